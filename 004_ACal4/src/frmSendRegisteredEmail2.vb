''' <summary>
''' Asks whether to send a request for the registration details of shared calendar owners.
''' SendUsersFile is True only when the user clicked Send.
''' </summary>
Public Class frmSendRegisteredEmail2

    Private _sendUsersFile As Boolean

    Public ReadOnly Property SendUsersFile() As Boolean
        Get
            Return _sendUsersFile
        End Get
    End Property

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        _sendUsersFile = True
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        _sendUsersFile = False
    End Sub

End Class
