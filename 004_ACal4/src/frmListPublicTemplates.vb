''' <summary>
''' A dialog that asks for a template name, starting from TemplateName. OK is accepted only when the
''' typed text matches no entry in TemplateListBox, and the accepted text is then stored back in
''' TemplateName. Cancel closes the dialog without changing TemplateName.
''' </summary>
Public Class frmListPublicTemplates
    ''' <summary>
    ''' Set by CheckTemplateNameHasChanged so that OK_Button_Click knows whether to keep the dialog
    ''' open.
    ''' </summary>
    Private blnDoNotExit As Boolean
    Private _templateName As String
    Public Property TemplateName() As String
        Get
            Return _templateName
        End Get
        Set(value As String)
            _templateName = value
        End Set
    End Property
    Private Sub frmListPublicTemplates_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtSubject.Text = _templateName
        txtSubject.Focus()

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        CheckTemplateNameHasChanged()
        If Not blnDoNotExit Then
            _templateName = txtSubject.Text
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub CheckTemplateNameHasChanged()

        blnDoNotExit = False

        ' The match is an exact, case-sensitive string comparison, so "Weekly" and "weekly" count
        ' as different names.
        For Each it As Object In Me.TemplateListBox.Items
            If it.ToString = txtSubject.Text Then
                MessageBox.Show("The template name is still the same as an existing template.", "Change the template name.")
                blnDoNotExit = True
            End If
        Next

    End Sub

End Class
