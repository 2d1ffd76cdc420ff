''' <summary>
''' A dialog whose button layout depends on the MessageBoxButtons value passed to the constructor.
''' On load, OK shows only the single-button panel and OKCancel shows only the OK/Cancel panel. Any
''' other value leaves both panels as the designer set them. Both OK buttons return OK and Cancel
''' returns Cancel. Each handler sets DialogResult before calling Close, so a caller using
''' ShowDialog gets the result of the button that was pressed.
''' </summary>
Public Class frmSendingDataToMultipleCalendars
    Private localMode As MessageBoxButtons
    Private closeOnButtonClick As Boolean
    Public Sub New(ByVal mode As MessageBoxButtons)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        localMode = mode
    End Sub

    Public WriteOnly Property CloseOnNextButton() As Boolean
        Set(ByVal value As Boolean)
            closeOnButtonClick = value
        End Set
    End Property
    Private Sub frmSendingDataToMultipleCalendars_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub frmSendingDataToMultipleCalendars_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case localMode
            Case MessageBoxButtons.OK
                panOK.Visible = True
                panOkCancel.Visible = False
            Case MessageBoxButtons.OKCancel
                panOkCancel.Visible = True
                panOK.Visible = False
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub btnOK2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK2.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
