<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.label10 = New System.Windows.Forms.Label()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.txtWeek = New System.Windows.Forms.TextBox()
        Me.label14 = New System.Windows.Forms.Label()
        Me.txtTerm = New System.Windows.Forms.TextBox()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkShowMmcFormNonModel = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkShowMultipleCalendarManager = New System.Windows.Forms.CheckBox()
        Me.btnDeleteLicence = New System.Windows.Forms.Button()
        Me.btnRebuildCalendarList = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabLanguage = New System.Windows.Forms.TabPage()
        Me.tabCalendars = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabRegistration = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tabSharedCalendarRegistration = New System.Windows.Forms.TabPage()
        Me.btnPrepareNewRegistrationRequest = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnShowSharedCalendarOwners = New System.Windows.Forms.Button()
        Me.tabMMC = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tabYears = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnDeleteYears = New System.Windows.Forms.Button()
        Me.tabMonitorEmail = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkMonitorIncomingEmails = New System.Windows.Forms.CheckBox()
        Me.tabCheckForNewerVersion = New System.Windows.Forms.TabPage()
        Me.lblCheckForNewerVersion = New System.Windows.Forms.Label()
        Me.chkForNewerVersion = New System.Windows.Forms.CheckBox()
        Me.btnShowCalendarList = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.tabLanguage.SuspendLayout()
        Me.tabCalendars.SuspendLayout()
        Me.tabRegistration.SuspendLayout()
        Me.tabSharedCalendarRegistration.SuspendLayout()
        Me.tabMMC.SuspendLayout()
        Me.tabYears.SuspendLayout()
        Me.tabMonitorEmail.SuspendLayout()
        Me.tabCheckForNewerVersion.SuspendLayout()
        Me.SuspendLayout()
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(267, 108)
        Me.label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(26, 13)
        Me.label10.TabIndex = 6
        Me.label10.Text = "Day"
        '
        'txtDay
        '
        Me.txtDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDay.Location = New System.Drawing.Point(270, 128)
        Me.txtDay.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.txtDay.Name = "txtDay"
        Me.txtDay.Size = New System.Drawing.Size(100, 20)
        Me.txtDay.TabIndex = 5
        '
        'txtWeek
        '
        Me.txtWeek.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWeek.Location = New System.Drawing.Point(140, 128)
        Me.txtWeek.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.txtWeek.Name = "txtWeek"
        Me.txtWeek.Size = New System.Drawing.Size(100, 20)
        Me.txtWeek.TabIndex = 4
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label14.Location = New System.Drawing.Point(137, 108)
        Me.label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(36, 13)
        Me.label14.TabIndex = 3
        Me.label14.Text = "Week"
        '
        'txtTerm
        '
        Me.txtTerm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTerm.Location = New System.Drawing.Point(10, 128)
        Me.txtTerm.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.txtTerm.Name = "txtTerm"
        Me.txtTerm.Size = New System.Drawing.Size(100, 20)
        Me.txtTerm.TabIndex = 2
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label13.Location = New System.Drawing.Point(12, 108)
        Me.label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(31, 13)
        Me.label13.TabIndex = 1
        Me.label13.Text = "Term"
        '
        'label12
        '
        Me.label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label12.Location = New System.Drawing.Point(15, 15)
        Me.label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(497, 76)
        Me.label12.TabIndex = 0
        Me.label12.Text = resources.GetString("label12.Text")
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(463, 254)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(544, 254)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'chkShowMmcFormNonModel
        '
        Me.chkShowMmcFormNonModel.AutoSize = True
        Me.chkShowMmcFormNonModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowMmcFormNonModel.Location = New System.Drawing.Point(18, 165)
        Me.chkShowMmcFormNonModel.Name = "chkShowMmcFormNonModel"
        Me.chkShowMmcFormNonModel.Size = New System.Drawing.Size(253, 17)
        Me.chkShowMmcFormNonModel.TabIndex = 2
        Me.chkShowMmcFormNonModel.Text = "Block access to Outlook while wizard is running."
        Me.chkShowMmcFormNonModel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(471, 75)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'chkShowMultipleCalendarManager
        '
        Me.chkShowMultipleCalendarManager.AutoSize = True
        Me.chkShowMultipleCalendarManager.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowMultipleCalendarManager.Location = New System.Drawing.Point(18, 46)
        Me.chkShowMultipleCalendarManager.Name = "chkShowMultipleCalendarManager"
        Me.chkShowMultipleCalendarManager.Size = New System.Drawing.Size(335, 17)
        Me.chkShowMultipleCalendarManager.TabIndex = 0
        Me.chkShowMultipleCalendarManager.Text = " Show the Manage Many Calendars buttons on the ribbon/toolbar"
        Me.chkShowMultipleCalendarManager.UseVisualStyleBackColor = True
        '
        'btnDeleteLicence
        '
        Me.btnDeleteLicence.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteLicence.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDeleteLicence.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteLicence.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteLicence.Location = New System.Drawing.Point(41, 172)
        Me.btnDeleteLicence.Name = "btnDeleteLicence"
        Me.btnDeleteLicence.Size = New System.Drawing.Size(236, 23)
        Me.btnDeleteLicence.TabIndex = 4
        Me.btnDeleteLicence.Text = "Delete &licence registration details"
        Me.btnDeleteLicence.UseVisualStyleBackColor = True
        '
        'btnRebuildCalendarList
        '
        Me.btnRebuildCalendarList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRebuildCalendarList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnRebuildCalendarList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRebuildCalendarList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRebuildCalendarList.Location = New System.Drawing.Point(41, 169)
        Me.btnRebuildCalendarList.Name = "btnRebuildCalendarList"
        Me.btnRebuildCalendarList.Size = New System.Drawing.Size(236, 23)
        Me.btnRebuildCalendarList.TabIndex = 7
        Me.btnRebuildCalendarList.Text = "&Rebuild calendar list"
        Me.btnRebuildCalendarList.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Location = New System.Drawing.Point(625, 254)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 8
        Me.btnHelp.Text = "&Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.TabControl1.Controls.Add(Me.tabLanguage)
        Me.TabControl1.Controls.Add(Me.tabCalendars)
        Me.TabControl1.Controls.Add(Me.tabRegistration)
        Me.TabControl1.Controls.Add(Me.tabSharedCalendarRegistration)
        Me.TabControl1.Controls.Add(Me.tabMMC)
        Me.TabControl1.Controls.Add(Me.tabYears)
        Me.TabControl1.Controls.Add(Me.tabMonitorEmail)
        Me.TabControl1.Controls.Add(Me.tabCheckForNewerVersion)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.ItemSize = New System.Drawing.Size(25, 200)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(727, 238)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 10
        '
        'tabLanguage
        '
        Me.tabLanguage.Controls.Add(Me.label12)
        Me.tabLanguage.Controls.Add(Me.label10)
        Me.tabLanguage.Controls.Add(Me.txtDay)
        Me.tabLanguage.Controls.Add(Me.txtWeek)
        Me.tabLanguage.Controls.Add(Me.label13)
        Me.tabLanguage.Controls.Add(Me.label14)
        Me.tabLanguage.Controls.Add(Me.txtTerm)
        Me.tabLanguage.Location = New System.Drawing.Point(204, 4)
        Me.tabLanguage.Name = "tabLanguage"
        Me.tabLanguage.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLanguage.Size = New System.Drawing.Size(519, 230)
        Me.tabLanguage.TabIndex = 0
        Me.tabLanguage.Text = "Language"
        Me.tabLanguage.UseVisualStyleBackColor = True
        '
        'tabCalendars
        '
        Me.tabCalendars.Controls.Add(Me.btnShowCalendarList)
        Me.tabCalendars.Controls.Add(Me.Label6)
        Me.tabCalendars.Controls.Add(Me.btnRebuildCalendarList)
        Me.tabCalendars.Location = New System.Drawing.Point(204, 4)
        Me.tabCalendars.Name = "tabCalendars"
        Me.tabCalendars.Size = New System.Drawing.Size(519, 230)
        Me.tabCalendars.TabIndex = 2
        Me.tabCalendars.Text = "Calendars"
        Me.tabCalendars.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(496, 126)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'tabRegistration
        '
        Me.tabRegistration.Controls.Add(Me.Label7)
        Me.tabRegistration.Controls.Add(Me.btnDeleteLicence)
        Me.tabRegistration.Location = New System.Drawing.Point(204, 4)
        Me.tabRegistration.Name = "tabRegistration"
        Me.tabRegistration.Size = New System.Drawing.Size(519, 230)
        Me.tabRegistration.TabIndex = 3
        Me.tabRegistration.Text = "Registration"
        Me.tabRegistration.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(15, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(496, 134)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'tabSharedCalendarRegistration
        '
        Me.tabSharedCalendarRegistration.Controls.Add(Me.btnPrepareNewRegistrationRequest)
        Me.tabSharedCalendarRegistration.Controls.Add(Me.Label5)
        Me.tabSharedCalendarRegistration.Controls.Add(Me.btnShowSharedCalendarOwners)
        Me.tabSharedCalendarRegistration.Location = New System.Drawing.Point(204, 4)
        Me.tabSharedCalendarRegistration.Name = "tabSharedCalendarRegistration"
        Me.tabSharedCalendarRegistration.Size = New System.Drawing.Size(519, 230)
        Me.tabSharedCalendarRegistration.TabIndex = 6
        Me.tabSharedCalendarRegistration.Text = "Register shared calendars"
        Me.tabSharedCalendarRegistration.UseVisualStyleBackColor = True
        '
        'btnPrepareNewRegistrationRequest
        '
        Me.btnPrepareNewRegistrationRequest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrepareNewRegistrationRequest.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnPrepareNewRegistrationRequest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrepareNewRegistrationRequest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrepareNewRegistrationRequest.Location = New System.Drawing.Point(41, 189)
        Me.btnPrepareNewRegistrationRequest.Name = "btnPrepareNewRegistrationRequest"
        Me.btnPrepareNewRegistrationRequest.Size = New System.Drawing.Size(236, 23)
        Me.btnPrepareNewRegistrationRequest.TabIndex = 8
        Me.btnPrepareNewRegistrationRequest.Text = "&Prepare new registration request"
        Me.btnPrepareNewRegistrationRequest.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(481, 115)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'btnShowSharedCalendarOwners
        '
        Me.btnShowSharedCalendarOwners.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowSharedCalendarOwners.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnShowSharedCalendarOwners.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowSharedCalendarOwners.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowSharedCalendarOwners.Location = New System.Drawing.Point(41, 160)
        Me.btnShowSharedCalendarOwners.Name = "btnShowSharedCalendarOwners"
        Me.btnShowSharedCalendarOwners.Size = New System.Drawing.Size(236, 23)
        Me.btnShowSharedCalendarOwners.TabIndex = 6
        Me.btnShowSharedCalendarOwners.Text = "&Show shared calendar registration details"
        Me.btnShowSharedCalendarOwners.UseVisualStyleBackColor = True
        '
        'tabMMC
        '
        Me.tabMMC.Controls.Add(Me.Label3)
        Me.tabMMC.Controls.Add(Me.chkShowMultipleCalendarManager)
        Me.tabMMC.Controls.Add(Me.Label1)
        Me.tabMMC.Controls.Add(Me.chkShowMmcFormNonModel)
        Me.tabMMC.Location = New System.Drawing.Point(204, 4)
        Me.tabMMC.Name = "tabMMC"
        Me.tabMMC.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMMC.Size = New System.Drawing.Size(519, 230)
        Me.tabMMC.TabIndex = 1
        Me.tabMMC.Text = "Manage Many Calendars"
        Me.tabMMC.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(15, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(602, 28)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "By default the Managing Many Calendars option is hidden as it is not relevant to a" & _
    " single user."
        '
        'tabYears
        '
        Me.tabYears.Controls.Add(Me.Label4)
        Me.tabYears.Controls.Add(Me.btnDeleteYears)
        Me.tabYears.Location = New System.Drawing.Point(204, 4)
        Me.tabYears.Name = "tabYears"
        Me.tabYears.Size = New System.Drawing.Size(519, 230)
        Me.tabYears.TabIndex = 4
        Me.tabYears.Text = "Years"
        Me.tabYears.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(15, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(481, 80)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "If you have files in the Data Folder that relate to a year that is over and they s" & _
    "are no longer needed click the button to select and delete all the files for a p" & _
    "articular year."
        '
        'btnDeleteYears
        '
        Me.btnDeleteYears.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteYears.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteYears.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteYears.Location = New System.Drawing.Point(98, 146)
        Me.btnDeleteYears.Name = "btnDeleteYears"
        Me.btnDeleteYears.Size = New System.Drawing.Size(123, 23)
        Me.btnDeleteYears.TabIndex = 3
        Me.btnDeleteYears.Text = "&Delete Years"
        Me.btnDeleteYears.UseVisualStyleBackColor = True
        '
        'tabMonitorEmail
        '
        Me.tabMonitorEmail.Controls.Add(Me.Label2)
        Me.tabMonitorEmail.Controls.Add(Me.chkMonitorIncomingEmails)
        Me.tabMonitorEmail.Location = New System.Drawing.Point(204, 4)
        Me.tabMonitorEmail.Name = "tabMonitorEmail"
        Me.tabMonitorEmail.Size = New System.Drawing.Size(519, 230)
        Me.tabMonitorEmail.TabIndex = 5
        Me.tabMonitorEmail.Text = "Monitoring email"
        Me.tabMonitorEmail.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(496, 110)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'chkMonitorIncomingEmails
        '
        Me.chkMonitorIncomingEmails.AutoSize = True
        Me.chkMonitorIncomingEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMonitorIncomingEmails.Location = New System.Drawing.Point(16, 18)
        Me.chkMonitorIncomingEmails.Name = "chkMonitorIncomingEmails"
        Me.chkMonitorIncomingEmails.Size = New System.Drawing.Size(161, 17)
        Me.chkMonitorIncomingEmails.TabIndex = 1
        Me.chkMonitorIncomingEmails.Text = "Monitor incoming emails"
        Me.chkMonitorIncomingEmails.UseVisualStyleBackColor = True
        '
        'tabCheckForNewerVersion
        '
        Me.tabCheckForNewerVersion.Controls.Add(Me.lblCheckForNewerVersion)
        Me.tabCheckForNewerVersion.Controls.Add(Me.chkForNewerVersion)
        Me.tabCheckForNewerVersion.Location = New System.Drawing.Point(204, 4)
        Me.tabCheckForNewerVersion.Name = "tabCheckForNewerVersion"
        Me.tabCheckForNewerVersion.Size = New System.Drawing.Size(519, 230)
        Me.tabCheckForNewerVersion.TabIndex = 7
        Me.tabCheckForNewerVersion.Text = "Check for newer version"
        Me.tabCheckForNewerVersion.UseVisualStyleBackColor = True
        '
        'lblCheckForNewerVersion
        '
        Me.lblCheckForNewerVersion.Location = New System.Drawing.Point(22, 44)
        Me.lblCheckForNewerVersion.Name = "lblCheckForNewerVersion"
        Me.lblCheckForNewerVersion.Size = New System.Drawing.Size(409, 148)
        Me.lblCheckForNewerVersion.TabIndex = 1
        Me.lblCheckForNewerVersion.Text = resources.GetString("lblCheckForNewerVersion.Text")
        '
        'chkForNewerVersion
        '
        Me.chkForNewerVersion.AutoSize = True
        Me.chkForNewerVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForNewerVersion.Location = New System.Drawing.Point(21, 20)
        Me.chkForNewerVersion.Name = "chkForNewerVersion"
        Me.chkForNewerVersion.Size = New System.Drawing.Size(164, 17)
        Me.chkForNewerVersion.TabIndex = 0
        Me.chkForNewerVersion.Text = "Check for newer version"
        Me.chkForNewerVersion.UseVisualStyleBackColor = True
        '
        'btnShowCalendarList
        '
        Me.btnShowCalendarList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowCalendarList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnShowCalendarList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowCalendarList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowCalendarList.Location = New System.Drawing.Point(280, 169)
        Me.btnShowCalendarList.Name = "btnShowCalendarList"
        Me.btnShowCalendarList.Size = New System.Drawing.Size(206, 23)
        Me.btnShowCalendarList.TabIndex = 9
        Me.btnShowCalendarList.Text = "&Show Calendar list"
        Me.btnShowCalendarList.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(727, 289)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Academic Calendar Options"
        Me.TabControl1.ResumeLayout(False)
        Me.tabLanguage.ResumeLayout(False)
        Me.tabLanguage.PerformLayout()
        Me.tabCalendars.ResumeLayout(False)
        Me.tabRegistration.ResumeLayout(False)
        Me.tabSharedCalendarRegistration.ResumeLayout(False)
        Me.tabMMC.ResumeLayout(False)
        Me.tabMMC.PerformLayout()
        Me.tabYears.ResumeLayout(False)
        Me.tabMonitorEmail.ResumeLayout(False)
        Me.tabMonitorEmail.PerformLayout()
        Me.tabCheckForNewerVersion.ResumeLayout(False)
        Me.tabCheckForNewerVersion.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents txtDay As System.Windows.Forms.TextBox
    Private WithEvents txtWeek As System.Windows.Forms.TextBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents txtTerm As System.Windows.Forms.TextBox
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkShowMultipleCalendarManager As System.Windows.Forms.CheckBox
    Friend WithEvents btnDeleteLicence As System.Windows.Forms.Button
    Friend WithEvents btnRebuildCalendarList As System.Windows.Forms.Button
    Friend WithEvents chkShowMmcFormNonModel As System.Windows.Forms.CheckBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabLanguage As System.Windows.Forms.TabPage
    Friend WithEvents tabMMC As System.Windows.Forms.TabPage
    Friend WithEvents tabCalendars As System.Windows.Forms.TabPage
    Friend WithEvents tabRegistration As System.Windows.Forms.TabPage
    Friend WithEvents tabYears As System.Windows.Forms.TabPage
    Friend WithEvents tabMonitorEmail As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteYears As System.Windows.Forms.Button
    Friend WithEvents chkMonitorIncomingEmails As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tabSharedCalendarRegistration As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnShowSharedCalendarOwners As System.Windows.Forms.Button
    Friend WithEvents btnPrepareNewRegistrationRequest As System.Windows.Forms.Button
    Friend WithEvents tabCheckForNewerVersion As System.Windows.Forms.TabPage
    Friend WithEvents lblCheckForNewerVersion As System.Windows.Forms.Label
    Friend WithEvents chkForNewerVersion As System.Windows.Forms.CheckBox
    Friend WithEvents btnShowCalendarList As System.Windows.Forms.Button
End Class
