<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrint))
        Me.panLeft = New System.Windows.Forms.Panel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnExportToWord = New System.Windows.Forms.Button()
        Me.btnExportToPDF = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnEditText = New System.Windows.Forms.Button()
        Me.grpCustomiseListView = New System.Windows.Forms.GroupBox()
        Me.chkShowBody = New System.Windows.Forms.CheckBox()
        Me.optNewPageEachTerm = New System.Windows.Forms.RadioButton()
        Me.optNewPageEachWeek = New System.Windows.Forms.RadioButton()
        Me.optNewPageEachDay = New System.Windows.Forms.RadioButton()
        Me.lblNewPageEach = New System.Windows.Forms.Label()
        Me.grpPrintmode = New System.Windows.Forms.GroupBox()
        Me.optRowPerWeek = New System.Windows.Forms.RadioButton()
        Me.optWorkWeek = New System.Windows.Forms.RadioButton()
        Me.optDay = New System.Windows.Forms.RadioButton()
        Me.optList = New System.Windows.Forms.RadioButton()
        Me.grpView = New System.Windows.Forms.GroupBox()
        Me.optPageWidth = New System.Windows.Forms.RadioButton()
        Me.optWholePage = New System.Windows.Forms.RadioButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.panProgress = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CrystalReportViewer2 = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.crptWeekToRow1 = New CyviTia.ACalPrint.crptWeekToRow()
        Me.panLeft.SuspendLayout()
        Me.grpCustomiseListView.SuspendLayout()
        Me.grpPrintmode.SuspendLayout()
        Me.grpView.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.panProgress.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panLeft
        '
        Me.panLeft.Controls.Add(Me.btnHelp)
        Me.panLeft.Controls.Add(Me.btnExportToWord)
        Me.panLeft.Controls.Add(Me.btnExportToPDF)
        Me.panLeft.Controls.Add(Me.btnPrint)
        Me.panLeft.Controls.Add(Me.btnEditText)
        Me.panLeft.Controls.Add(Me.grpCustomiseListView)
        Me.panLeft.Controls.Add(Me.grpPrintmode)
        Me.panLeft.Controls.Add(Me.grpView)
        Me.panLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panLeft.Location = New System.Drawing.Point(0, 0)
        Me.panLeft.Name = "panLeft"
        Me.panLeft.Padding = New System.Windows.Forms.Padding(10)
        Me.panLeft.Size = New System.Drawing.Size(200, 607)
        Me.panLeft.TabIndex = 0
        '
        'btnHelp
        '
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnHelp.Location = New System.Drawing.Point(45, 562)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(101, 36)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnExportToWord
        '
        Me.btnExportToWord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportToWord.Image = My.Resources.Resources.winword
        Me.btnExportToWord.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportToWord.Location = New System.Drawing.Point(45, 520)
        Me.btnExportToWord.Name = "btnExportToWord"
        Me.btnExportToWord.Size = New System.Drawing.Size(101, 36)
        Me.btnExportToWord.TabIndex = 6
        Me.btnExportToWord.Text = "Export to "
        Me.btnExportToWord.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportToWord.UseVisualStyleBackColor = True
        '
        'btnExportToPDF
        '
        Me.btnExportToPDF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportToPDF.Image = My.Resources.Resources.pdfshell
        Me.btnExportToPDF.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnExportToPDF.Location = New System.Drawing.Point(45, 478)
        Me.btnExportToPDF.Name = "btnExportToPDF"
        Me.btnExportToPDF.Size = New System.Drawing.Size(101, 36)
        Me.btnExportToPDF.TabIndex = 5
        Me.btnExportToPDF.Text = "Export to "
        Me.btnExportToPDF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportToPDF.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.Image = My.Resources.Resources.PrintHS
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPrint.Location = New System.Drawing.Point(45, 436)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(101, 36)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "&Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnEditText
        '
        Me.btnEditText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditText.Image = My.Resources.Resources.CommentHS
        Me.btnEditText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditText.Location = New System.Drawing.Point(45, 394)
        Me.btnEditText.Name = "btnEditText"
        Me.btnEditText.Size = New System.Drawing.Size(101, 36)
        Me.btnEditText.TabIndex = 3
        Me.btnEditText.Text = "Edit &text"
        Me.btnEditText.UseVisualStyleBackColor = True
        '
        'grpCustomiseListView
        '
        Me.grpCustomiseListView.Controls.Add(Me.chkShowBody)
        Me.grpCustomiseListView.Controls.Add(Me.optNewPageEachTerm)
        Me.grpCustomiseListView.Controls.Add(Me.optNewPageEachWeek)
        Me.grpCustomiseListView.Controls.Add(Me.optNewPageEachDay)
        Me.grpCustomiseListView.Controls.Add(Me.lblNewPageEach)
        Me.grpCustomiseListView.Location = New System.Drawing.Point(10, 246)
        Me.grpCustomiseListView.Name = "grpCustomiseListView"
        Me.grpCustomiseListView.Size = New System.Drawing.Size(180, 139)
        Me.grpCustomiseListView.TabIndex = 2
        Me.grpCustomiseListView.TabStop = False
        Me.grpCustomiseListView.Text = "Customise list view"
        '
        'chkShowBody
        '
        Me.chkShowBody.AutoSize = True
        Me.chkShowBody.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowBody.Location = New System.Drawing.Point(23, 106)
        Me.chkShowBody.Name = "chkShowBody"
        Me.chkShowBody.Size = New System.Drawing.Size(102, 17)
        Me.chkShowBody.TabIndex = 8
        Me.chkShowBody.Text = "Show apt. detail"
        Me.chkShowBody.UseVisualStyleBackColor = True
        '
        'optNewPageEachTerm
        '
        Me.optNewPageEachTerm.AutoSize = True
        Me.optNewPageEachTerm.Location = New System.Drawing.Point(23, 82)
        Me.optNewPageEachTerm.Name = "optNewPageEachTerm"
        Me.optNewPageEachTerm.Size = New System.Drawing.Size(45, 17)
        Me.optNewPageEachTerm.TabIndex = 7
        Me.optNewPageEachTerm.TabStop = True
        Me.optNewPageEachTerm.Text = "term"
        Me.optNewPageEachTerm.UseVisualStyleBackColor = True
        '
        'optNewPageEachWeek
        '
        Me.optNewPageEachWeek.AutoSize = True
        Me.optNewPageEachWeek.Location = New System.Drawing.Point(23, 59)
        Me.optNewPageEachWeek.Name = "optNewPageEachWeek"
        Me.optNewPageEachWeek.Size = New System.Drawing.Size(51, 17)
        Me.optNewPageEachWeek.TabIndex = 6
        Me.optNewPageEachWeek.TabStop = True
        Me.optNewPageEachWeek.Text = "week"
        Me.optNewPageEachWeek.UseVisualStyleBackColor = True
        '
        'optNewPageEachDay
        '
        Me.optNewPageEachDay.AutoSize = True
        Me.optNewPageEachDay.Location = New System.Drawing.Point(23, 36)
        Me.optNewPageEachDay.Name = "optNewPageEachDay"
        Me.optNewPageEachDay.Size = New System.Drawing.Size(42, 17)
        Me.optNewPageEachDay.TabIndex = 5
        Me.optNewPageEachDay.TabStop = True
        Me.optNewPageEachDay.Text = "day"
        Me.optNewPageEachDay.UseVisualStyleBackColor = True
        '
        'lblNewPageEach
        '
        Me.lblNewPageEach.AutoSize = True
        Me.lblNewPageEach.Location = New System.Drawing.Point(7, 20)
        Me.lblNewPageEach.Name = "lblNewPageEach"
        Me.lblNewPageEach.Size = New System.Drawing.Size(95, 13)
        Me.lblNewPageEach.TabIndex = 0
        Me.lblNewPageEach.Text = "New page each ..."
        '
        'grpPrintmode
        '
        Me.grpPrintmode.Controls.Add(Me.optRowPerWeek)
        Me.grpPrintmode.Controls.Add(Me.optWorkWeek)
        Me.grpPrintmode.Controls.Add(Me.optDay)
        Me.grpPrintmode.Controls.Add(Me.optList)
        Me.grpPrintmode.Location = New System.Drawing.Point(10, 105)
        Me.grpPrintmode.Name = "grpPrintmode"
        Me.grpPrintmode.Size = New System.Drawing.Size(180, 119)
        Me.grpPrintmode.TabIndex = 1
        Me.grpPrintmode.TabStop = False
        Me.grpPrintmode.Text = "Print format"
        '
        'optRowPerWeek
        '
        Me.optRowPerWeek.AutoSize = True
        Me.optRowPerWeek.Location = New System.Drawing.Point(23, 88)
        Me.optRowPerWeek.Name = "optRowPerWeek"
        Me.optRowPerWeek.Size = New System.Drawing.Size(94, 17)
        Me.optRowPerWeek.TabIndex = 4
        Me.optRowPerWeek.TabStop = True
        Me.optRowPerWeek.Text = "Row per week"
        Me.optRowPerWeek.UseVisualStyleBackColor = True
        '
        'optWorkWeek
        '
        Me.optWorkWeek.AutoSize = True
        Me.optWorkWeek.Location = New System.Drawing.Point(23, 65)
        Me.optWorkWeek.Name = "optWorkWeek"
        Me.optWorkWeek.Size = New System.Drawing.Size(101, 17)
        Me.optWorkWeek.TabIndex = 3
        Me.optWorkWeek.TabStop = True
        Me.optWorkWeek.Text = "Week per sheet"
        Me.optWorkWeek.UseVisualStyleBackColor = True
        '
        'optDay
        '
        Me.optDay.AutoSize = True
        Me.optDay.Location = New System.Drawing.Point(23, 42)
        Me.optDay.Name = "optDay"
        Me.optDay.Size = New System.Drawing.Size(91, 17)
        Me.optDay.TabIndex = 2
        Me.optDay.TabStop = True
        Me.optDay.Text = "Day per sheet"
        Me.optDay.UseVisualStyleBackColor = True
        '
        'optList
        '
        Me.optList.AutoSize = True
        Me.optList.Location = New System.Drawing.Point(23, 19)
        Me.optList.Name = "optList"
        Me.optList.Size = New System.Drawing.Size(41, 17)
        Me.optList.TabIndex = 1
        Me.optList.TabStop = True
        Me.optList.Text = "List"
        Me.optList.UseVisualStyleBackColor = True
        '
        'grpView
        '
        Me.grpView.Controls.Add(Me.optPageWidth)
        Me.grpView.Controls.Add(Me.optWholePage)
        Me.grpView.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpView.Location = New System.Drawing.Point(10, 10)
        Me.grpView.Name = "grpView"
        Me.grpView.Size = New System.Drawing.Size(180, 75)
        Me.grpView.TabIndex = 0
        Me.grpView.TabStop = False
        Me.grpView.Text = "View"
        '
        'optPageWidth
        '
        Me.optPageWidth.AutoSize = True
        Me.optPageWidth.Location = New System.Drawing.Point(23, 42)
        Me.optPageWidth.Name = "optPageWidth"
        Me.optPageWidth.Size = New System.Drawing.Size(78, 17)
        Me.optPageWidth.TabIndex = 1
        Me.optPageWidth.TabStop = True
        Me.optPageWidth.Text = "PageWidth"
        Me.optPageWidth.UseVisualStyleBackColor = True
        '
        'optWholePage
        '
        Me.optWholePage.AutoSize = True
        Me.optWholePage.Location = New System.Drawing.Point(23, 19)
        Me.optWholePage.Name = "optWholePage"
        Me.optWholePage.Size = New System.Drawing.Size(83, 17)
        Me.optWholePage.TabIndex = 0
        Me.optWholePage.TabStop = True
        Me.optWholePage.Text = "Whole page"
        Me.optWholePage.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(200, 585)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(571, 22)
        Me.StatusStrip1.TabIndex = 7
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusMessage
        '
        Me.StatusMessage.Name = "StatusMessage"
        Me.StatusMessage.Size = New System.Drawing.Size(88, 17)
        Me.StatusMessage.Text = "Status message"
        '
        'panProgress
        '
        Me.panProgress.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panProgress.Controls.Add(Me.PictureBox1)
        Me.panProgress.Location = New System.Drawing.Point(232, 535)
        Me.panProgress.Name = "panProgress"
        Me.panProgress.Size = New System.Drawing.Size(32, 37)
        Me.panProgress.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ProgressFiller
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(87, 69)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'CrystalReportViewer2
        '
        Me.CrystalReportViewer2.ActiveViewIndex = -1
        Me.CrystalReportViewer2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CrystalReportViewer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrystalReportViewer2.Cursor = System.Windows.Forms.Cursors.Default
        Me.CrystalReportViewer2.DisplayBackgroundEdge = False
        Me.CrystalReportViewer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CrystalReportViewer2.EnableDrillDown = False
        Me.CrystalReportViewer2.Location = New System.Drawing.Point(200, 0)
        Me.CrystalReportViewer2.Name = "CrystalReportViewer2"
        Me.CrystalReportViewer2.ShowCopyButton = False
        Me.CrystalReportViewer2.ShowExportButton = False
        Me.CrystalReportViewer2.ShowGotoPageButton = False
        Me.CrystalReportViewer2.ShowGroupTreeButton = False
        Me.CrystalReportViewer2.ShowLogo = False
        Me.CrystalReportViewer2.ShowParameterPanelButton = False
        Me.CrystalReportViewer2.ShowPrintButton = False
        Me.CrystalReportViewer2.ShowRefreshButton = False
        Me.CrystalReportViewer2.ShowZoomButton = False
        Me.CrystalReportViewer2.Size = New System.Drawing.Size(571, 585)
        Me.CrystalReportViewer2.TabIndex = 8
        Me.CrystalReportViewer2.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
        '
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 607)
        Me.Controls.Add(Me.CrystalReportViewer2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.panProgress)
        Me.Controls.Add(Me.panLeft)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Academic Calendar"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panLeft.ResumeLayout(False)
        Me.grpCustomiseListView.ResumeLayout(False)
        Me.grpCustomiseListView.PerformLayout()
        Me.grpPrintmode.ResumeLayout(False)
        Me.grpPrintmode.PerformLayout()
        Me.grpView.ResumeLayout(False)
        Me.grpView.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panProgress.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panLeft As System.Windows.Forms.Panel
    Friend WithEvents grpView As System.Windows.Forms.GroupBox
    Friend WithEvents optWholePage As System.Windows.Forms.RadioButton
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnEditText As System.Windows.Forms.Button
    Friend WithEvents grpCustomiseListView As System.Windows.Forms.GroupBox
    Friend WithEvents chkShowBody As System.Windows.Forms.CheckBox
    Friend WithEvents optNewPageEachTerm As System.Windows.Forms.RadioButton
    Friend WithEvents optNewPageEachWeek As System.Windows.Forms.RadioButton
    Friend WithEvents optNewPageEachDay As System.Windows.Forms.RadioButton
    Friend WithEvents lblNewPageEach As System.Windows.Forms.Label
    Friend WithEvents grpPrintmode As System.Windows.Forms.GroupBox
    Friend WithEvents optRowPerWeek As System.Windows.Forms.RadioButton
    Friend WithEvents optWorkWeek As System.Windows.Forms.RadioButton
    Friend WithEvents optDay As System.Windows.Forms.RadioButton
    Friend WithEvents optList As System.Windows.Forms.RadioButton
    Friend WithEvents optPageWidth As System.Windows.Forms.RadioButton
    Friend WithEvents btnExportToPDF As System.Windows.Forms.Button
    Friend WithEvents btnExportToWord As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panProgress As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents CrystalReportViewer2 As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Friend WithEvents crptWeekToRow1 As crptWeekToRow

End Class
