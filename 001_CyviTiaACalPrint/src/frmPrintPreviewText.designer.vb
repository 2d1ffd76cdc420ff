<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintPreviewText
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintPreviewText))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.txtEstablishmentName = New System.Windows.Forms.TextBox
        Me.txtReportTitle = New System.Windows.Forms.TextBox
        Me.txtReportMemo = New System.Windows.Forms.TextBox
        Me.lbl = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Location = New System.Drawing.Point(167, 280)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'txtEstablishmentName
        '
        Me.txtEstablishmentName.Location = New System.Drawing.Point(33, 45)
        Me.txtEstablishmentName.Name = "txtEstablishmentName"
        Me.txtEstablishmentName.Size = New System.Drawing.Size(350, 20)
        Me.txtEstablishmentName.TabIndex = 1
        '
        'txtReportTitle
        '
        Me.txtReportTitle.Location = New System.Drawing.Point(33, 98)
        Me.txtReportTitle.Name = "txtReportTitle"
        Me.txtReportTitle.Size = New System.Drawing.Size(350, 20)
        Me.txtReportTitle.TabIndex = 2
        '
        'txtReportMemo
        '
        Me.txtReportMemo.Location = New System.Drawing.Point(33, 156)
        Me.txtReportMemo.Multiline = True
        Me.txtReportMemo.Name = "txtReportMemo"
        Me.txtReportMemo.Size = New System.Drawing.Size(350, 99)
        Me.txtReportMemo.TabIndex = 3
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Location = New System.Drawing.Point(33, 26)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(101, 13)
        Me.lbl.TabIndex = 4
        Me.lbl.Text = "Establishment name"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(33, 79)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(80, 13)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Title for printout"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 137)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Memo for printout"
        '
        'frmPrintPreviewText
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 315)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.txtReportMemo)
        Me.Controls.Add(Me.txtReportTitle)
        Me.Controls.Add(Me.txtEstablishmentName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintPreviewText"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Enter or edit the text for your calendar printout."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents txtEstablishmentName As System.Windows.Forms.TextBox
    Friend WithEvents txtReportTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtReportMemo As System.Windows.Forms.TextBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
