''' <summary>
''' OK and Cancel set the dialog result and hide the form rather than closing it, so the caller can
''' still read its controls.
''' </summary>
Public Class frmSelectPrintTimeSpan

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Hide()
    End Sub

End Class
