<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChooseTemplate))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblTop = New System.Windows.Forms.Label()
        Me.BodyChoicesPanel = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optInsertAfter = New System.Windows.Forms.RadioButton()
        Me.optInsertBefore = New System.Windows.Forms.RadioButton()
        Me.optReplaceAllText = New System.Windows.Forms.RadioButton()
        Me.lblTextWillBeReplaced = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.BodyChoicesPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(370, 580)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(219, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(4, 5)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 35)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblTop
        '
        Me.lblTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTop.Location = New System.Drawing.Point(18, 14)
        Me.lblTop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(567, 86)
        Me.lblTop.TabIndex = 4
        Me.lblTop.Text = "Templates provide ready formed text created by you or your organisation that can b" & _
    "ecome the text of your appointment."
        '
        'BodyChoicesPanel
        '
        Me.BodyChoicesPanel.Controls.Add(Me.Label2)
        Me.BodyChoicesPanel.Controls.Add(Me.optInsertAfter)
        Me.BodyChoicesPanel.Controls.Add(Me.optInsertBefore)
        Me.BodyChoicesPanel.Controls.Add(Me.optReplaceAllText)
        Me.BodyChoicesPanel.Location = New System.Drawing.Point(34, 18)
        Me.BodyChoicesPanel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BodyChoicesPanel.Name = "BodyChoicesPanel"
        Me.BodyChoicesPanel.Size = New System.Drawing.Size(423, 15)
        Me.BodyChoicesPanel.TabIndex = 5
        Me.BodyChoicesPanel.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 6)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(315, 43)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "There is already text in this appoinment.  Do you want to .."
        '
        'optInsertAfter
        '
        Me.optInsertAfter.AutoSize = True
        Me.optInsertAfter.Location = New System.Drawing.Point(90, 122)
        Me.optInsertAfter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optInsertAfter.Name = "optInsertAfter"
        Me.optInsertAfter.Size = New System.Drawing.Size(265, 24)
        Me.optInsertAfter.TabIndex = 2
        Me.optInsertAfter.Text = "Insert template after exisitng text"
        Me.optInsertAfter.UseVisualStyleBackColor = True
        '
        'optInsertBefore
        '
        Me.optInsertBefore.AutoSize = True
        Me.optInsertBefore.Location = New System.Drawing.Point(90, 86)
        Me.optInsertBefore.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optInsertBefore.Name = "optInsertBefore"
        Me.optInsertBefore.Size = New System.Drawing.Size(278, 24)
        Me.optInsertBefore.TabIndex = 1
        Me.optInsertBefore.Text = "Insert template before existing text"
        Me.optInsertBefore.UseVisualStyleBackColor = True
        '
        'optReplaceAllText
        '
        Me.optReplaceAllText.AutoSize = True
        Me.optReplaceAllText.Checked = True
        Me.optReplaceAllText.Location = New System.Drawing.Point(90, 51)
        Me.optReplaceAllText.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optReplaceAllText.Name = "optReplaceAllText"
        Me.optReplaceAllText.Size = New System.Drawing.Size(180, 24)
        Me.optReplaceAllText.TabIndex = 0
        Me.optReplaceAllText.TabStop = True
        Me.optReplaceAllText.Text = "Replace exisitng text"
        Me.optReplaceAllText.UseVisualStyleBackColor = True
        '
        'lblTextWillBeReplaced
        '
        Me.lblTextWillBeReplaced.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextWillBeReplaced.Location = New System.Drawing.Point(22, 346)
        Me.lblTextWillBeReplaced.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTextWillBeReplaced.Name = "lblTextWillBeReplaced"
        Me.lblTextWillBeReplaced.Size = New System.Drawing.Size(562, 112)
        Me.lblTextWillBeReplaced.TabIndex = 7
        Me.lblTextWillBeReplaced.Text = "There is already text present." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " If you click OK it will be replaced by the ne" & _
    "w template." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(22, 89)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(560, 204)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 8
        '
        'frmChooseTemplate
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(608, 643)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblTextWillBeReplaced)
        Me.Controls.Add(Me.lblTop)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.BodyChoicesPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChooseTemplate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Appointment Template"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.BodyChoicesPanel.ResumeLayout(False)
        Me.BodyChoicesPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents BodyChoicesPanel As System.Windows.Forms.Panel
    Friend WithEvents optInsertAfter As System.Windows.Forms.RadioButton
    Friend WithEvents optInsertBefore As System.Windows.Forms.RadioButton
    Friend WithEvents optReplaceAllText As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTextWillBeReplaced As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
