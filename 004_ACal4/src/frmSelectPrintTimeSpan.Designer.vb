<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectPrintTimeSpan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectPrintTimeSpan))
        Me.optDay = New System.Windows.Forms.RadioButton
        Me.optWeek = New System.Windows.Forms.RadioButton
        Me.optTerm = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblTop = New System.Windows.Forms.Label
        Me.lblCurrentCalendars = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'optDay
        '
        Me.optDay.AutoSize = True
        Me.optDay.Location = New System.Drawing.Point(51, 10)
        Me.optDay.Name = "optDay"
        Me.optDay.Size = New System.Drawing.Size(44, 17)
        Me.optDay.TabIndex = 1
        Me.optDay.TabStop = True
        Me.optDay.Text = "&Day"
        Me.optDay.UseVisualStyleBackColor = True
        '
        'optWeek
        '
        Me.optWeek.AutoSize = True
        Me.optWeek.Location = New System.Drawing.Point(143, 10)
        Me.optWeek.Name = "optWeek"
        Me.optWeek.Size = New System.Drawing.Size(54, 17)
        Me.optWeek.TabIndex = 2
        Me.optWeek.TabStop = True
        Me.optWeek.Text = "&Week"
        Me.optWeek.UseVisualStyleBackColor = True
        '
        'optTerm
        '
        Me.optTerm.AutoSize = True
        Me.optTerm.Location = New System.Drawing.Point(235, 10)
        Me.optTerm.Name = "optTerm"
        Me.optTerm.Size = New System.Drawing.Size(49, 17)
        Me.optTerm.TabIndex = 3
        Me.optTerm.TabStop = True
        Me.optTerm.Text = "&Term"
        Me.optTerm.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(312, 292)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(63, 34)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(230, 292)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 34)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblCurrentCalendars)
        Me.Panel1.Controls.Add(Me.lblTop)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Panel1.Size = New System.Drawing.Size(415, 232)
        Me.Panel1.TabIndex = 7
        '
        'lblTop
        '
        Me.lblTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTop.Location = New System.Drawing.Point(5, 0)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Padding = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.lblTop.Size = New System.Drawing.Size(405, 33)
        Me.lblTop.TabIndex = 7
        Me.lblTop.Text = "ACal will print whichever calendar, or calendars, are currenlty selected."
        '
        'lblCurrentCalendars
        '
        Me.lblCurrentCalendars.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCurrentCalendars.Location = New System.Drawing.Point(5, 33)
        Me.lblCurrentCalendars.Name = "lblCurrentCalendars"
        Me.lblCurrentCalendars.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.lblCurrentCalendars.Size = New System.Drawing.Size(405, 36)
        Me.lblCurrentCalendars.TabIndex = 9
        Me.lblCurrentCalendars.Text = "This current calendar is your default calendar." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(5, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 10)
        Me.Label1.Size = New System.Drawing.Size(405, 109)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optDay)
        Me.Panel2.Controls.Add(Me.optWeek)
        Me.Panel2.Controls.Add(Me.optTerm)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(5, 178)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(405, 30)
        Me.Panel2.TabIndex = 11
        '
        'frmSelectPrintTimeSpan
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(415, 349)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectPrintTimeSpan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ACal - the Academic Calendar"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optDay As System.Windows.Forms.RadioButton
    Friend WithEvents optWeek As System.Windows.Forms.RadioButton
    Friend WithEvents optTerm As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lblCurrentCalendars As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel


End Class
