<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplateOptions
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
        Me.lblDays = New System.Windows.Forms.Label()
        Me.lblWeek1 = New System.Windows.Forms.Label()
        Me.chkMonday = New System.Windows.Forms.CheckBox()
        Me.chkTues = New System.Windows.Forms.CheckBox()
        Me.chkWed = New System.Windows.Forms.CheckBox()
        Me.chkThurs = New System.Windows.Forms.CheckBox()
        Me.chkFriday = New System.Windows.Forms.CheckBox()
        Me.chkSat = New System.Windows.Forms.CheckBox()
        Me.chkSun = New System.Windows.Forms.CheckBox()
        Me.panWeek2 = New System.Windows.Forms.Panel()
        Me.lblWeek2 = New System.Windows.Forms.Label()
        Me.chkMon2 = New System.Windows.Forms.CheckBox()
        Me.chkTue2 = New System.Windows.Forms.CheckBox()
        Me.chkWed2 = New System.Windows.Forms.CheckBox()
        Me.chkThurs2 = New System.Windows.Forms.CheckBox()
        Me.chkFriday2 = New System.Windows.Forms.CheckBox()
        Me.chkSat2 = New System.Windows.Forms.CheckBox()
        Me.chkSun2 = New System.Windows.Forms.CheckBox()
        Me.lblIncludeIf = New System.Windows.Forms.Label()
        Me.txtIncludeIf = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.panWeek2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDays
        '
        Me.lblDays.Location = New System.Drawing.Point(12, 9)
        Me.lblDays.Name = "lblDays"
        Me.lblDays.Size = New System.Drawing.Size(470, 30)
        Me.lblDays.TabIndex = 0
        Me.lblDays.Text = "Insert this template only on the days ticked. With no day ticked it is inserted on any day."
        '
        'lblWeek1
        '
        Me.lblWeek1.Location = New System.Drawing.Point(12, 46)
        Me.lblWeek1.Name = "lblWeek1"
        Me.lblWeek1.Size = New System.Drawing.Size(60, 20)
        Me.lblWeek1.TabIndex = 1
        Me.lblWeek1.Text = "Week 1"
        '
        'chkMonday
        '
        Me.chkMonday.Location = New System.Drawing.Point(75, 45)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(55, 20)
        Me.chkMonday.TabIndex = 2
        Me.chkMonday.Text = "Mon"
        Me.chkMonday.UseVisualStyleBackColor = True
        '
        'chkTues
        '
        Me.chkTues.Location = New System.Drawing.Point(133, 45)
        Me.chkTues.Name = "chkTues"
        Me.chkTues.Size = New System.Drawing.Size(55, 20)
        Me.chkTues.TabIndex = 3
        Me.chkTues.Text = "Tue"
        Me.chkTues.UseVisualStyleBackColor = True
        '
        'chkWed
        '
        Me.chkWed.Location = New System.Drawing.Point(191, 45)
        Me.chkWed.Name = "chkWed"
        Me.chkWed.Size = New System.Drawing.Size(55, 20)
        Me.chkWed.TabIndex = 4
        Me.chkWed.Text = "Wed"
        Me.chkWed.UseVisualStyleBackColor = True
        '
        'chkThurs
        '
        Me.chkThurs.Location = New System.Drawing.Point(249, 45)
        Me.chkThurs.Name = "chkThurs"
        Me.chkThurs.Size = New System.Drawing.Size(55, 20)
        Me.chkThurs.TabIndex = 5
        Me.chkThurs.Text = "Thu"
        Me.chkThurs.UseVisualStyleBackColor = True
        '
        'chkFriday
        '
        Me.chkFriday.Location = New System.Drawing.Point(307, 45)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(55, 20)
        Me.chkFriday.TabIndex = 6
        Me.chkFriday.Text = "Fri"
        Me.chkFriday.UseVisualStyleBackColor = True
        '
        'chkSat
        '
        Me.chkSat.Location = New System.Drawing.Point(365, 45)
        Me.chkSat.Name = "chkSat"
        Me.chkSat.Size = New System.Drawing.Size(55, 20)
        Me.chkSat.TabIndex = 7
        Me.chkSat.Text = "Sat"
        Me.chkSat.UseVisualStyleBackColor = True
        '
        'chkSun
        '
        Me.chkSun.Location = New System.Drawing.Point(423, 45)
        Me.chkSun.Name = "chkSun"
        Me.chkSun.Size = New System.Drawing.Size(55, 20)
        Me.chkSun.TabIndex = 8
        Me.chkSun.Text = "Sun"
        Me.chkSun.UseVisualStyleBackColor = True
        '
        'panWeek2
        '
        Me.panWeek2.Controls.Add(Me.lblWeek2)
        Me.panWeek2.Controls.Add(Me.chkMon2)
        Me.panWeek2.Controls.Add(Me.chkTue2)
        Me.panWeek2.Controls.Add(Me.chkWed2)
        Me.panWeek2.Controls.Add(Me.chkThurs2)
        Me.panWeek2.Controls.Add(Me.chkFriday2)
        Me.panWeek2.Controls.Add(Me.chkSat2)
        Me.panWeek2.Controls.Add(Me.chkSun2)
        Me.panWeek2.Location = New System.Drawing.Point(0, 70)
        Me.panWeek2.Name = "panWeek2"
        Me.panWeek2.Size = New System.Drawing.Size(490, 28)
        Me.panWeek2.TabIndex = 9
        '
        'lblWeek2
        '
        Me.lblWeek2.Location = New System.Drawing.Point(12, 5)
        Me.lblWeek2.Name = "lblWeek2"
        Me.lblWeek2.Size = New System.Drawing.Size(60, 20)
        Me.lblWeek2.TabIndex = 0
        Me.lblWeek2.Text = "Week 2"
        '
        'chkMon2
        '
        Me.chkMon2.Location = New System.Drawing.Point(75, 4)
        Me.chkMon2.Name = "chkMon2"
        Me.chkMon2.Size = New System.Drawing.Size(55, 20)
        Me.chkMon2.TabIndex = 1
        Me.chkMon2.Text = "Mon"
        Me.chkMon2.UseVisualStyleBackColor = True
        '
        'chkTue2
        '
        Me.chkTue2.Location = New System.Drawing.Point(133, 4)
        Me.chkTue2.Name = "chkTue2"
        Me.chkTue2.Size = New System.Drawing.Size(55, 20)
        Me.chkTue2.TabIndex = 2
        Me.chkTue2.Text = "Tue"
        Me.chkTue2.UseVisualStyleBackColor = True
        '
        'chkWed2
        '
        Me.chkWed2.Location = New System.Drawing.Point(191, 4)
        Me.chkWed2.Name = "chkWed2"
        Me.chkWed2.Size = New System.Drawing.Size(55, 20)
        Me.chkWed2.TabIndex = 3
        Me.chkWed2.Text = "Wed"
        Me.chkWed2.UseVisualStyleBackColor = True
        '
        'chkThurs2
        '
        Me.chkThurs2.Location = New System.Drawing.Point(249, 4)
        Me.chkThurs2.Name = "chkThurs2"
        Me.chkThurs2.Size = New System.Drawing.Size(55, 20)
        Me.chkThurs2.TabIndex = 4
        Me.chkThurs2.Text = "Thu"
        Me.chkThurs2.UseVisualStyleBackColor = True
        '
        'chkFriday2
        '
        Me.chkFriday2.Location = New System.Drawing.Point(307, 4)
        Me.chkFriday2.Name = "chkFriday2"
        Me.chkFriday2.Size = New System.Drawing.Size(55, 20)
        Me.chkFriday2.TabIndex = 5
        Me.chkFriday2.Text = "Fri"
        Me.chkFriday2.UseVisualStyleBackColor = True
        '
        'chkSat2
        '
        Me.chkSat2.Location = New System.Drawing.Point(365, 4)
        Me.chkSat2.Name = "chkSat2"
        Me.chkSat2.Size = New System.Drawing.Size(55, 20)
        Me.chkSat2.TabIndex = 6
        Me.chkSat2.Text = "Sat"
        Me.chkSat2.UseVisualStyleBackColor = True
        '
        'chkSun2
        '
        Me.chkSun2.Location = New System.Drawing.Point(423, 4)
        Me.chkSun2.Name = "chkSun2"
        Me.chkSun2.Size = New System.Drawing.Size(55, 20)
        Me.chkSun2.TabIndex = 7
        Me.chkSun2.Text = "Sun"
        Me.chkSun2.UseVisualStyleBackColor = True
        '
        'lblIncludeIf
        '
        Me.lblIncludeIf.Location = New System.Drawing.Point(12, 108)
        Me.lblIncludeIf.Name = "lblIncludeIf"
        Me.lblIncludeIf.Size = New System.Drawing.Size(470, 20)
        Me.lblIncludeIf.TabIndex = 10
        Me.lblIncludeIf.Text = "Insert it only when the appointment's subject includes (leave empty for any subject):"
        '
        'txtIncludeIf
        '
        Me.txtIncludeIf.Location = New System.Drawing.Point(12, 131)
        Me.txtIncludeIf.Name = "txtIncludeIf"
        Me.txtIncludeIf.Size = New System.Drawing.Size(470, 20)
        Me.txtIncludeIf.TabIndex = 11
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(326, 168)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(407, 168)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmTemplateOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(494, 205)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtIncludeIf)
        Me.Controls.Add(Me.lblIncludeIf)
        Me.Controls.Add(Me.panWeek2)
        Me.Controls.Add(Me.chkSun)
        Me.Controls.Add(Me.chkSat)
        Me.Controls.Add(Me.chkFriday)
        Me.Controls.Add(Me.chkThurs)
        Me.Controls.Add(Me.chkWed)
        Me.Controls.Add(Me.chkTues)
        Me.Controls.Add(Me.chkMonday)
        Me.Controls.Add(Me.lblWeek1)
        Me.Controls.Add(Me.lblDays)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTemplateOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ACal Template options"
        Me.panWeek2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDays As System.Windows.Forms.Label
    Friend WithEvents lblWeek1 As System.Windows.Forms.Label
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents chkTues As System.Windows.Forms.CheckBox
    Friend WithEvents chkWed As System.Windows.Forms.CheckBox
    Friend WithEvents chkThurs As System.Windows.Forms.CheckBox
    Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
    Friend WithEvents chkSat As System.Windows.Forms.CheckBox
    Friend WithEvents chkSun As System.Windows.Forms.CheckBox
    Friend WithEvents panWeek2 As System.Windows.Forms.Panel
    Friend WithEvents lblWeek2 As System.Windows.Forms.Label
    Friend WithEvents chkMon2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkTue2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkWed2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkThurs2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkFriday2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSat2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkSun2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblIncludeIf As System.Windows.Forms.Label
    Friend WithEvents txtIncludeIf As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
