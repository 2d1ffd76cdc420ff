<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendData))
        Me.lblTickBoxInstructions = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSchoolYear = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.panSelectYear = New System.Windows.Forms.Panel()
        Me.panTickBoxInstructions = New System.Windows.Forms.Panel()
        Me.panTickBoxes = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkTermDates = New System.Windows.Forms.CheckBox()
        Me.chkEvents = New System.Windows.Forms.CheckBox()
        Me.chkTimetable = New System.Windows.Forms.CheckBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtSenderMessage = New System.Windows.Forms.TextBox()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.panSelectYear.SuspendLayout()
        Me.panTickBoxInstructions.SuspendLayout()
        Me.panTickBoxes.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTickBoxInstructions
        '
        Me.lblTickBoxInstructions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTickBoxInstructions.Location = New System.Drawing.Point(0, 0)
        Me.lblTickBoxInstructions.Name = "lblTickBoxInstructions"
        Me.lblTickBoxInstructions.Size = New System.Drawing.Size(467, 35)
        Me.lblTickBoxInstructions.TabIndex = 12
        Me.lblTickBoxInstructions.Text = "Tick the boxes for the data you want to send."
        Me.lblTickBoxInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(53, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Select the school year"
        '
        'cmbSchoolYear
        '
        Me.cmbSchoolYear.FormattingEnabled = True
        Me.cmbSchoolYear.Location = New System.Drawing.Point(175, 6)
        Me.cmbSchoolYear.Name = "cmbSchoolYear"
        Me.cmbSchoolYear.Size = New System.Drawing.Size(121, 21)
        Me.cmbSchoolYear.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(0, 215)
        Me.Label5.Margin = New System.Windows.Forms.Padding(25)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(25, 10, 25, 10)
        Me.Label5.Size = New System.Drawing.Size(467, 103)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(211, 489)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(59, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(123, 489)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 23)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "&Send"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreview.Location = New System.Drawing.Point(123, 456)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(220, 23)
        Me.btnPreview.TabIndex = 12
        Me.btnPreview.Text = "Preview the message recipients will see."
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'panSelectYear
        '
        Me.panSelectYear.Controls.Add(Me.cmbSchoolYear)
        Me.panSelectYear.Controls.Add(Me.Label3)
        Me.panSelectYear.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSelectYear.Location = New System.Drawing.Point(0, 42)
        Me.panSelectYear.Name = "panSelectYear"
        Me.panSelectYear.Size = New System.Drawing.Size(467, 36)
        Me.panSelectYear.TabIndex = 13
        '
        'panTickBoxInstructions
        '
        Me.panTickBoxInstructions.Controls.Add(Me.lblTickBoxInstructions)
        Me.panTickBoxInstructions.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTickBoxInstructions.Location = New System.Drawing.Point(0, 78)
        Me.panTickBoxInstructions.Name = "panTickBoxInstructions"
        Me.panTickBoxInstructions.Size = New System.Drawing.Size(467, 35)
        Me.panTickBoxInstructions.TabIndex = 14
        '
        'panTickBoxes
        '
        Me.panTickBoxes.Controls.Add(Me.FlowLayoutPanel1)
        Me.panTickBoxes.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTickBoxes.Location = New System.Drawing.Point(0, 113)
        Me.panTickBoxes.Margin = New System.Windows.Forms.Padding(50, 3, 50, 3)
        Me.panTickBoxes.Name = "panTickBoxes"
        Me.panTickBoxes.Padding = New System.Windows.Forms.Padding(150, 0, 150, 0)
        Me.panTickBoxes.Size = New System.Drawing.Size(467, 102)
        Me.panTickBoxes.TabIndex = 18
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.chkTermDates)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkEvents)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkTimetable)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(150, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(167, 102)
        Me.FlowLayoutPanel1.TabIndex = 0
        '
        'chkTermDates
        '
        Me.chkTermDates.AutoSize = True
        Me.chkTermDates.Location = New System.Drawing.Point(3, 3)
        Me.chkTermDates.Name = "chkTermDates"
        Me.chkTermDates.Size = New System.Drawing.Size(79, 17)
        Me.chkTermDates.TabIndex = 1
        Me.chkTermDates.Text = "Term dates"
        Me.chkTermDates.UseVisualStyleBackColor = True
        '
        'chkEvents
        '
        Me.chkEvents.AutoSize = True
        Me.chkEvents.Location = New System.Drawing.Point(3, 26)
        Me.chkEvents.Name = "chkEvents"
        Me.chkEvents.Size = New System.Drawing.Size(59, 17)
        Me.chkEvents.TabIndex = 2
        Me.chkEvents.Text = "Events"
        Me.chkEvents.UseVisualStyleBackColor = True
        '
        'chkTimetable
        '
        Me.chkTimetable.AutoSize = True
        Me.chkTimetable.Location = New System.Drawing.Point(3, 49)
        Me.chkTimetable.Name = "chkTimetable"
        Me.chkTimetable.Size = New System.Drawing.Size(72, 17)
        Me.chkTimetable.TabIndex = 3
        Me.chkTimetable.Text = "Timetable"
        Me.chkTimetable.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Location = New System.Drawing.Point(284, 489)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(59, 23)
        Me.btnHelp.TabIndex = 19
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtSenderMessage)
        Me.GroupBox1.Controls.Add(Me.lblUserName)
        Me.GroupBox1.Location = New System.Drawing.Point(37, 335)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(387, 107)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        '
        'txtSenderMessage
        '
        Me.txtSenderMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSenderMessage.Location = New System.Drawing.Point(3, 59)
        Me.txtSenderMessage.Multiline = True
        Me.txtSenderMessage.Name = "txtSenderMessage"
        Me.txtSenderMessage.Size = New System.Drawing.Size(381, 41)
        Me.txtSenderMessage.TabIndex = 1
        '
        'lblUserName
        '
        Me.lblUserName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUserName.Location = New System.Drawing.Point(3, 16)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(381, 43)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "Label2"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblTop)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(467, 42)
        Me.Panel1.TabIndex = 21
        '
        'lblTop
        '
        Me.lblTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTop.Location = New System.Drawing.Point(0, 0)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(467, 42)
        Me.lblTop.TabIndex = 8
        Me.lblTop.Text = "Select the data to send to colleagues."
        Me.lblTop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSendData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 524)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.panTickBoxes)
        Me.Controls.Add(Me.panTickBoxInstructions)
        Me.Controls.Add(Me.panSelectYear)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSendData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Sending Data to Colleagues"
        Me.panSelectYear.ResumeLayout(False)
        Me.panSelectYear.PerformLayout()
        Me.panTickBoxInstructions.ResumeLayout(False)
        Me.panTickBoxes.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTickBoxInstructions As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSchoolYear As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents panSelectYear As System.Windows.Forms.Panel
    Friend WithEvents panTickBoxInstructions As System.Windows.Forms.Panel
    Friend WithEvents panTickBoxes As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtSenderMessage As System.Windows.Forms.TextBox
    Friend WithEvents chkTermDates As System.Windows.Forms.CheckBox
    Friend WithEvents chkEvents As System.Windows.Forms.CheckBox
    Friend WithEvents chkTimetable As System.Windows.Forms.CheckBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTop As System.Windows.Forms.Label
End Class
