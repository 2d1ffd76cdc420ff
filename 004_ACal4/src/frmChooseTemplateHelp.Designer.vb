<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChooseTemplateHelp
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optTemplateWebPage = New System.Windows.Forms.RadioButton()
        Me.optShowMeWhatIs = New System.Windows.Forms.RadioButton()
        Me.optHowToCreate = New System.Windows.Forms.RadioButton()
        Me.optHowToPrepare = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(207, 214)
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
        Me.Cancel_Button.Location = New System.Drawing.Point(114, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Choose one of the following:"
        '
        'optTemplateWebPage
        '
        Me.optTemplateWebPage.AutoSize = True
        Me.optTemplateWebPage.Location = New System.Drawing.Point(20, 52)
        Me.optTemplateWebPage.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optTemplateWebPage.Name = "optTemplateWebPage"
        Me.optTemplateWebPage.Size = New System.Drawing.Size(314, 24)
        Me.optTemplateWebPage.TabIndex = 2
        Me.optTemplateWebPage.TabStop = True
        Me.optTemplateWebPage.Text = "Creating and using templates web page"
        Me.optTemplateWebPage.UseVisualStyleBackColor = True
        '
        'optShowMeWhatIs
        '
        Me.optShowMeWhatIs.AutoSize = True
        Me.optShowMeWhatIs.Location = New System.Drawing.Point(20, 89)
        Me.optShowMeWhatIs.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optShowMeWhatIs.Name = "optShowMeWhatIs"
        Me.optShowMeWhatIs.Size = New System.Drawing.Size(364, 24)
        Me.optShowMeWhatIs.TabIndex = 3
        Me.optShowMeWhatIs.TabStop = True
        Me.optShowMeWhatIs.Text = "Show me: What is a template (You Tube video)"
        Me.optShowMeWhatIs.UseVisualStyleBackColor = True
        '
        'optHowToCreate
        '
        Me.optHowToCreate.AutoSize = True
        Me.optHowToCreate.Location = New System.Drawing.Point(20, 126)
        Me.optHowToCreate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optHowToCreate.Name = "optHowToCreate"
        Me.optHowToCreate.Size = New System.Drawing.Size(286, 24)
        Me.optHowToCreate.TabIndex = 4
        Me.optHowToCreate.TabStop = True
        Me.optHowToCreate.Text = "Show me: How to create a template"
        Me.optHowToCreate.UseVisualStyleBackColor = True
        '
        'optHowToPrepare
        '
        Me.optHowToPrepare.AutoSize = True
        Me.optHowToPrepare.Location = New System.Drawing.Point(20, 163)
        Me.optHowToPrepare.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optHowToPrepare.Name = "optHowToPrepare"
        Me.optHowToPrepare.Size = New System.Drawing.Size(399, 24)
        Me.optHowToPrepare.TabIndex = 5
        Me.optHowToPrepare.TabStop = True
        Me.optHowToPrepare.Text = "Show me: How to prepare a template for auto-insert"
        Me.optHowToPrepare.UseVisualStyleBackColor = True
        '
        'frmChooseTemplateHelp
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(144.0!, 144.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(444, 277)
        Me.Controls.Add(Me.optHowToPrepare)
        Me.Controls.Add(Me.optHowToCreate)
        Me.Controls.Add(Me.optShowMeWhatIs)
        Me.Controls.Add(Me.optTemplateWebPage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChooseTemplateHelp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Academic Calendar"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optTemplateWebPage As System.Windows.Forms.RadioButton
    Friend WithEvents optShowMeWhatIs As System.Windows.Forms.RadioButton
    Friend WithEvents optHowToCreate As System.Windows.Forms.RadioButton
    Friend WithEvents optHowToPrepare As System.Windows.Forms.RadioButton

End Class
