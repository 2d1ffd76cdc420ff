Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data

''' <summary>
''' Lists the registered owners of shared calendars, as received in ACalUsers.xml in reply to a
''' registration request.
''' </summary>
Public Class frmShowRegisteredUsers2

    Private users As ACalLicencedUsers

    Private Sub frmShowRegisteredUsers2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            users = New ACalLicencedUsers
            users.ReadACalUsersFromXML()
            If users.Tables.Count > 0 Then
                dgvUsers.DataSource = users.Tables(0)
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "frmShowRegisteredUsers2_Load", "")
        End Try
    End Sub

End Class
