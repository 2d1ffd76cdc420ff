Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADXOlFormTemplateListViewHeader
    Inherits AddinExpress.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADXOlFormTemplateListViewHeader))
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblText = New System.Windows.Forms.Label()
        Me.btnNewTemplate = New System.Windows.Forms.Button()
        Me.ImageList32bit = New System.Windows.Forms.ImageList(Me.components)
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(2, 2)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(83, 13)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Template List"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.lblText)
        Me.Panel1.Controls.Add(Me.lblTitle)
        Me.Panel1.Location = New System.Drawing.Point(103, 8)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(404, 70)
        Me.Panel1.TabIndex = 1
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(3, 15)
        Me.lblText.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(337, 47)
        Me.lblText.TabIndex = 1
        Me.lblText.Text = "Here is a load of text." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "And here is some more."
        '
        'btnNewTemplate
        '
        Me.btnNewTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnNewTemplate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewTemplate.ImageKey = "AppointmentTemplate32.ico"
        Me.btnNewTemplate.ImageList = Me.ImageList32bit
        Me.btnNewTemplate.Location = New System.Drawing.Point(38, 8)
        Me.btnNewTemplate.Margin = New System.Windows.Forms.Padding(2)
        Me.btnNewTemplate.Name = "btnNewTemplate"
        Me.btnNewTemplate.Size = New System.Drawing.Size(54, 51)
        Me.btnNewTemplate.TabIndex = 2
        Me.btnNewTemplate.Text = "New"
        Me.btnNewTemplate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewTemplate.UseVisualStyleBackColor = True
        '
        'ImageList32bit
        '
        Me.ImageList32bit.ImageStream = CType(resources.GetObject("ImageList32bit.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList32bit.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList32bit.Images.SetKeyName(0, "AppointmentTemplate32.ico")
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(512, 10)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(54, 51)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'ADXOlFormTemplateListViewHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 79)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnNewTemplate)
        Me.Controls.Add(Me.Panel1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ADXOlFormTemplateListViewHeader"
        Me.Text = "ADXOlFormTemplateListViewHeader"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblText As Label
    Friend WithEvents btnNewTemplate As Button
    Friend WithEvents ImageList32bit As ImageList
    Friend WithEvents btnHelp As Button
End Class
