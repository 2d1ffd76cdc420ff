' Licence warning dialog that takes warning text from its caller, closes with an OK result, and
' opens a web page in the default browser from its link.
Imports System.Windows.Forms

Public Class frmLicenceWarning
    ''' <summary>
    ''' Backing field for the write-only Warning property, so callers can set the text but not read
    ''' it back.
    ''' </summary>
    Dim m_warning As String
    
    Public WriteOnly Property Warning As String
        Set(value As String)
            m_warning = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' A wait cursor shows while Process.Start hands the address to the shell, then the default
        ' cursor is restored.
        Me.Cursor = Cursors.WaitCursor
        System.Diagnostics.Process.Start("http://www.vendor-site.example/Buy")
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmLicenceWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
