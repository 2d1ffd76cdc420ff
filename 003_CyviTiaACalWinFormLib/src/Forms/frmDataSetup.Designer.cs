namespace CyviTia.ACalWinFormLib.Forms {
    partial class frmDataSetup {

        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.Label label30;
            System.Windows.Forms.Label label29;
            System.Windows.Forms.Label label17;
            System.Windows.Forms.Label defaultLocationLabel;
            System.Windows.Forms.Label defaultReminderLabel;
            System.Windows.Forms.Label defaultTemplateLabel;
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle6 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle7 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle8 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle9 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle10 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle11 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle12 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle13 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle14 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle15 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle16 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle17 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle18 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle19 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle20 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmDataSetup));
            this.panMainTop = new System.Windows.Forms.Panel();
            this.panNavigation = new System.Windows.Forms.Panel();
            this.lblCurrentYearDisplayName = new System.Windows.Forms.Label();
            this.yearsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.aCalYears = new CyviTia.ACalWinFormLib.Data.ACalYears();
            this.btnNextYear = new System.Windows.Forms.Button();
            this.btnPreviousYear = new System.Windows.Forms.Button();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabYearOptions = new System.Windows.Forms.TabPage();
            this.panYears5 = new System.Windows.Forms.Panel();
            this.btnYearsNext5 = new System.Windows.Forms.Button();
            this.panYears5a = new System.Windows.Forms.Panel();
            this.daysInCycleNumericUpDown = new System.Windows.Forms.NumericUpDown();
            this.yearOptionsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.aCalDataset = new CyviTia.ACalWinFormLib.Data.ACalDataset();
            this.label5 = new System.Windows.Forms.Label();
            this.dayCountCycleCheckBox = new System.Windows.Forms.CheckBox();
            this.panYears4 = new System.Windows.Forms.Panel();
            this.btnYearsNext4 = new System.Windows.Forms.Button();
            this.panYears4a = new System.Windows.Forms.Panel();
            this.weekBnameTextBox = new System.Windows.Forms.TextBox();
            this.weekAnameTextBox = new System.Windows.Forms.TextBox();
            this.twoWeekTimeTableCheckBox = new System.Windows.Forms.CheckBox();
            this.label4 = new System.Windows.Forms.Label();
            this.panYears3 = new System.Windows.Forms.Panel();
            this.saturdaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.fridaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.thursdaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.wednesdaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.tuesdaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.mondaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.sundaysTimeTabledCheckBox = new System.Windows.Forms.CheckBox();
            this.btnYearsNext3 = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.panYears2 = new System.Windows.Forms.Panel();
            this.btnYearsNext2 = new System.Windows.Forms.Button();
            this.flowLayoutWeekStartDoW = new System.Windows.Forms.FlowLayoutPanel();
            this.optSunday = new System.Windows.Forms.RadioButton();
            this.optMonday = new System.Windows.Forms.RadioButton();
            this.optTuesday = new System.Windows.Forms.RadioButton();
            this.optWednesday = new System.Windows.Forms.RadioButton();
            this.optThursday = new System.Windows.Forms.RadioButton();
            this.optFriday = new System.Windows.Forms.RadioButton();
            this.optSaturday = new System.Windows.Forms.RadioButton();
            this.label2 = new System.Windows.Forms.Label();
            this.panYears1 = new System.Windows.Forms.Panel();
            this.flowLayoutPanel2 = new System.Windows.Forms.FlowLayoutPanel();
            this.lblDate = new System.Windows.Forms.Label();
            this.yearStartDateDateTimePicker = new System.Windows.Forms.DateTimePicker();
            this.lblYearName = new System.Windows.Forms.Label();
            this.yearOptionsNameTextBox = new System.Windows.Forms.TextBox();
            this.lblDateInstructions = new System.Windows.Forms.Label();
            this.btnYearsNext1 = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.panYearsTop = new System.Windows.Forms.Panel();
            this.label21 = new System.Windows.Forms.Label();
            this.tabTerms = new System.Windows.Forms.TabPage();
            this.termsDataGridView = new System.Windows.Forms.DataGridView();
            this.TermNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.StartDateCalendarColumn = new CyviTia.ACalLibVB.CalendarColumn();
            this.EndDateCalendarColumn = new CyviTia.ACalLibVB.CalendarColumn();
            this.TimetabledCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.WeekNumberingCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.RestartNumberingCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.StartWithWeekComboBoxColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.StartWithDayTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.termsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.panel2 = new System.Windows.Forms.Panel();
            this.lblPreview = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.btnNextOnTerms = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.label9 = new System.Windows.Forms.Label();
            this.tabEvents = new System.Windows.Forms.TabPage();
            this.chkShowIncludeColumn = new System.Windows.Forms.CheckBox();
            this.chkShowDeleteColumn = new System.Windows.Forms.CheckBox();
            this.chkShowLocationColumn = new System.Windows.Forms.CheckBox();
            this.chkShowBodyColumn = new System.Windows.Forms.CheckBox();
            this.chkIncludeAllEvents = new System.Windows.Forms.CheckBox();
            this.eventsDataGridView = new System.Windows.Forms.DataGridView();
            this.EventSubjectTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EventStartCalendarColumn = new CyviTia.ACalLibVB.CalendarColumn();
            this.EventEndCalendarColumn = new CyviTia.ACalLibVB.CalendarColumn();
            this.EventAllDayCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.EventStartTimeTextboxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EventEndTimeTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EventCategoryComboBoxColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.EventBodyDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EventLocationDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EventsToBeDeletedColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.EventsIncludeColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.eventsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.panel4 = new System.Windows.Forms.Panel();
            this.btnNextOnEvents = new System.Windows.Forms.Button();
            this.label11 = new System.Windows.Forms.Label();
            this.tabSessions = new System.Windows.Forms.TabPage();
            this.panSessionsCentre = new System.Windows.Forms.Panel();
            this.sessionsDataGridView = new System.Windows.Forms.DataGridView();
            this.SessionNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SessionStartTimeTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SessionEndTimeTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SessionTimetabledCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.sessionIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dayTypeIDDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.startTimeDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.endTimeDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.nameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.timetabledDataGridViewCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.sessionsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.dayTypesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.tabControlSessionSets = new System.Windows.Forms.TabControl();
            this.tabNormalDay = new System.Windows.Forms.TabPage();
            this.tabSessionSet2 = new System.Windows.Forms.TabPage();
            this.tabSessionSet3 = new System.Windows.Forms.TabPage();
            this.tabSessionSet4 = new System.Windows.Forms.TabPage();
            this.tabSessionSet5 = new System.Windows.Forms.TabPage();
            this.lblSessionsInstructions = new System.Windows.Forms.Label();
            this.panSessionsLeft = new System.Windows.Forms.Panel();
            this.dayTypesDataGridView = new System.Windows.Forms.DataGridView();
            this.dayTypeIDDataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DayTypeNameDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panSessionsRight = new System.Windows.Forms.Panel();
            this.panSessionsTop = new System.Windows.Forms.Panel();
            this.label6 = new System.Windows.Forms.Label();
            this.panSessionBottom = new System.Windows.Forms.Panel();
            this.btnDeleteDayType = new System.Windows.Forms.Button();
            this.btnAddDayType = new System.Windows.Forms.Button();
            this.btnNextOnSessions = new System.Windows.Forms.Button();
            this.chkMultipleDayTypes = new System.Windows.Forms.CheckBox();
            this.tabDayTypes = new System.Windows.Forms.TabPage();
            this.panTypesOfDay = new System.Windows.Forms.Panel();
            this.btnNextOnDayTypes = new System.Windows.Forms.Button();
            this.daysWithSessionSetsDataGridView = new System.Windows.Forms.DataGridView();
            this.DayOfWeekNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CycleDayTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.WeekTypeTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DayTypeComboBoxColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.daysWithSessionSetsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.label8 = new System.Windows.Forms.Label();
            this.panTypesOfDayTop = new System.Windows.Forms.Panel();
            this.label7 = new System.Windows.Forms.Label();
            this.tabTimetable = new System.Windows.Forms.TabPage();
            this.timetableSessionsDataGridView = new System.Windows.Forms.DataGridView();
            this.WeekType = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.DayOfWeekName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CycleDay = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SessionName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.FullSessionName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.StartTime = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.EndTime = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Subject = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Location = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Reminder = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Body = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.timetableSessionIDDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.timetableIDDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.importedTTSessionDataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Status = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.timetableSessionsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.fKTimetablesTimetableSessionsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.timetablesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.aCalTimetable = new CyviTia.ACalWinFormLib.Data.ACalTimetable();
            this.panTimetableProperties = new System.Windows.Forms.Panel();
            this.lblCalendarNameCaption = new System.Windows.Forms.Label();
            this.lblCalendarOwnerCaption = new System.Windows.Forms.Label();
            this.calendarNameLabel1 = new System.Windows.Forms.Label();
            this.userNameLabel1 = new System.Windows.Forms.Label();
            this.lblUserTimetableID = new System.Windows.Forms.Label();
            this.defaultTemplateTextBox = new System.Windows.Forms.TextBox();
            this.defaultReminderTextBox = new System.Windows.Forms.TextBox();
            this.defaultLocationTextBox = new System.Windows.Forms.TextBox();
            this.panTimetableTabs = new System.Windows.Forms.Panel();
            this.tabControlTimetables = new System.Windows.Forms.TabControl();
            this.contextMenuForTimetableTabs = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuRenameTimetableTab = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuCleartimetableEntries = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuDeleteTimetableTab = new System.Windows.Forms.ToolStripMenuItem();
            this.tabTimetable1 = new System.Windows.Forms.TabPage();
            this.tabTimetable2 = new System.Windows.Forms.TabPage();
            this.tabTimetable3 = new System.Windows.Forms.TabPage();
            this.tabTimetable4 = new System.Windows.Forms.TabPage();
            this.tabTimetable5 = new System.Windows.Forms.TabPage();
            this.panTimetableHeader = new System.Windows.Forms.Panel();
            this.chkShowUpdateActionColumn = new System.Windows.Forms.CheckBox();
            this.lblMyTmetableInstructions = new System.Windows.Forms.Label();
            this.panTimetableBottom = new System.Windows.Forms.Panel();
            this.label12 = new System.Windows.Forms.Label();
            this.btnAddTimetable = new System.Windows.Forms.Button();
            this.btnCleartimetableEntries = new System.Windows.Forms.Button();
            this.btnNextOnTimetable = new System.Windows.Forms.Button();
            this.timetablesDataGridView = new System.Windows.Forms.DataGridView();
            this.dataGridViewTextBoxColumn18 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn68 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn69 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn70 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn71 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn72 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn73 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn74 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewCheckBoxColumn10 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn75 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewCheckBoxColumn15 = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.dataGridViewTextBoxColumn76 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabLabelTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.tabCategories = new System.Windows.Forms.TabPage();
            this.btnNextOnCategories = new System.Windows.Forms.Button();
            this.timetableCategoriesDataGridView = new System.Windows.Forms.DataGridView();
            this.timetableCategoryNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.timetableCategoryComboBoxColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.timetableCategoriesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.categoriesDataGridView = new System.Windows.Forms.DataGridView();
            this.categoryNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.categoryColourComboBoxColumn = new System.Windows.Forms.DataGridViewComboBoxColumn();
            this.categoryColourNumberTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.categoriesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.label13 = new System.Windows.Forms.Label();
            this.tabOutlook = new System.Windows.Forms.TabPage();
            this.label16 = new System.Windows.Forms.Label();
            this.btnCreateOutlookApointments = new System.Windows.Forms.Button();
            this.staffBindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.aCalMcmDataset = new CyviTia.ACalWinFormLib.Data.ACalMcmDataset();
            this.staffMappingsBindingSource1 = new System.Windows.Forms.BindingSource(this.components);
            this.staffMappingsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.panHeader = new System.Windows.Forms.Panel();
            this.btnHelp = new System.Windows.Forms.Button();
            this.label15 = new System.Windows.Forms.Label();
            this.panWelcome = new System.Windows.Forms.Panel();
            this.btnStart = new System.Windows.Forms.Button();
            this.lblWelcome = new System.Windows.Forms.Label();
            this.panMain = new System.Windows.Forms.Panel();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            label30 = new System.Windows.Forms.Label();
            label29 = new System.Windows.Forms.Label();
            label17 = new System.Windows.Forms.Label();
            defaultLocationLabel = new System.Windows.Forms.Label();
            defaultReminderLabel = new System.Windows.Forms.Label();
            defaultTemplateLabel = new System.Windows.Forms.Label();
            this.panNavigation.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.yearsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalYears)).BeginInit();
            this.tabControl1.SuspendLayout();
            this.tabYearOptions.SuspendLayout();
            this.panYears5.SuspendLayout();
            this.panYears5a.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.daysInCycleNumericUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.yearOptionsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalDataset)).BeginInit();
            this.panYears4.SuspendLayout();
            this.panYears4a.SuspendLayout();
            this.panYears3.SuspendLayout();
            this.panYears2.SuspendLayout();
            this.flowLayoutWeekStartDoW.SuspendLayout();
            this.panYears1.SuspendLayout();
            this.flowLayoutPanel2.SuspendLayout();
            this.panYearsTop.SuspendLayout();
            this.tabTerms.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.termsDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.termsBindingSource)).BeginInit();
            this.panel2.SuspendLayout();
            this.panel1.SuspendLayout();
            this.tabEvents.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.eventsDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.eventsBindingSource)).BeginInit();
            this.panel4.SuspendLayout();
            this.tabSessions.SuspendLayout();
            this.panSessionsCentre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.sessionsDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.sessionsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dayTypesBindingSource)).BeginInit();
            this.tabControlSessionSets.SuspendLayout();
            this.panSessionsLeft.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dayTypesDataGridView)).BeginInit();
            this.panSessionsTop.SuspendLayout();
            this.panSessionBottom.SuspendLayout();
            this.tabDayTypes.SuspendLayout();
            this.panTypesOfDay.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.daysWithSessionSetsDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.daysWithSessionSetsBindingSource)).BeginInit();
            this.panTypesOfDayTop.SuspendLayout();
            this.tabTimetable.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetableSessionsDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetableSessionsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKTimetablesTimetableSessionsBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalTimetable)).BeginInit();
            this.panTimetableProperties.SuspendLayout();
            this.panTimetableTabs.SuspendLayout();
            this.tabControlTimetables.SuspendLayout();
            this.contextMenuForTimetableTabs.SuspendLayout();
            this.panTimetableHeader.SuspendLayout();
            this.panTimetableBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesDataGridView)).BeginInit();
            this.tabCategories.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetableCategoriesDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetableCategoriesBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.categoriesDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.categoriesBindingSource)).BeginInit();
            this.tabOutlook.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.staffBindingSource1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalMcmDataset)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.staffMappingsBindingSource1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.staffMappingsBindingSource)).BeginInit();
            this.panHeader.SuspendLayout();
            this.panWelcome.SuspendLayout();
            this.panMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // label30
            // 
            label30.AutoSize = true;
            label30.Location = new System.Drawing.Point(33, 6);
            label30.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label30.Name = "weekAnameLabel";
            label30.Size = new System.Drawing.Size(127, 13);
            label30.TabIndex = 0;
            label30.Text = "Timetable Week A name:";
            // 
            // label29
            // 
            label29.AutoSize = true;
            label29.Location = new System.Drawing.Point(313, 6);
            label29.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label29.Name = "weekBnameLabel";
            label29.Size = new System.Drawing.Size(127, 13);
            label29.TabIndex = 2;
            label29.Text = "Timetable Week B name:";
            // 
            // label17
            // 
            label17.AutoSize = true;
            label17.Location = new System.Drawing.Point(33, 5);
            label17.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            label17.Name = "daysInCycleLabel";
            label17.Size = new System.Drawing.Size(75, 13);
            label17.TabIndex = 0;
            label17.Text = "Days In Cycle:";
            // 
            // defaultLocationLabel
            // 
            defaultLocationLabel.AutoSize = true;
            defaultLocationLabel.Location = new System.Drawing.Point(368, 17);
            defaultLocationLabel.Name = "defaultLocationLabel";
            defaultLocationLabel.Size = new System.Drawing.Size(88, 13);
            defaultLocationLabel.TabIndex = 4;
            defaultLocationLabel.Text = "Default Location:";
            // 
            // defaultReminderLabel
            // 
            defaultReminderLabel.AutoSize = true;
            defaultReminderLabel.Location = new System.Drawing.Point(541, 17);
            defaultReminderLabel.Name = "defaultReminderLabel";
            defaultReminderLabel.Size = new System.Drawing.Size(92, 13);
            defaultReminderLabel.TabIndex = 6;
            defaultReminderLabel.Text = "Default Reminder:";
            // 
            // defaultTemplateLabel
            // 
            defaultTemplateLabel.AutoSize = true;
            defaultTemplateLabel.Location = new System.Drawing.Point(687, 17);
            defaultTemplateLabel.Name = "defaultTemplateLabel";
            defaultTemplateLabel.Size = new System.Drawing.Size(91, 13);
            defaultTemplateLabel.TabIndex = 8;
            defaultTemplateLabel.Text = "Default Template:";
            defaultTemplateLabel.Visible = false;
            // 
            // panMainTop
            // 
            this.panMainTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panMainTop.Location = new System.Drawing.Point(0, 0);
            this.panMainTop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panMainTop.Name = "panMainTop";
            this.panMainTop.Size = new System.Drawing.Size(1027, 22);
            this.panMainTop.TabIndex = 0;
            // 
            // panNavigation
            // 
            this.panNavigation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.panNavigation.Controls.Add(this.lblCurrentYearDisplayName);
            this.panNavigation.Controls.Add(this.btnNextYear);
            this.panNavigation.Controls.Add(this.btnPreviousYear);
            this.panNavigation.Location = new System.Drawing.Point(542, 9);
            this.panNavigation.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panNavigation.Name = "panNavigation";
            this.panNavigation.Size = new System.Drawing.Size(403, 54);
            this.panNavigation.TabIndex = 3;
            // 
            // lblCurrentYearDisplayName
            // 
            this.lblCurrentYearDisplayName.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.yearsBindingSource, "DisplayName", true));
            this.lblCurrentYearDisplayName.Location = new System.Drawing.Point(144, 3);
            this.lblCurrentYearDisplayName.Name = "lblCurrentYearDisplayName";
            this.lblCurrentYearDisplayName.Size = new System.Drawing.Size(100, 23);
            this.lblCurrentYearDisplayName.TabIndex = 3;
            this.lblCurrentYearDisplayName.Text = "label13";
            this.lblCurrentYearDisplayName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // yearsBindingSource
            // 
            this.yearsBindingSource.DataMember = "Years";
            this.yearsBindingSource.DataSource = this.aCalYears;
            this.yearsBindingSource.PositionChanged += new System.EventHandler(this.yearsBindingSource_PositionChanged);
            // 
            // aCalYears
            // 
            this.aCalYears.DataSetName = "ACalYears";
            this.aCalYears.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // btnNextYear
            // 
            this.btnNextYear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextYear.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnNextYear.Location = new System.Drawing.Point(256, 2);
            this.btnNextYear.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextYear.Name = "btnNextYear";
            this.btnNextYear.Size = new System.Drawing.Size(127, 24);
            this.btnNextYear.TabIndex = 1;
            this.btnNextYear.Text = "Next year >";
            this.btnNextYear.UseVisualStyleBackColor = true;
            this.btnNextYear.Click += new System.EventHandler(this.btnNextYear_Click);
            // 
            // btnPreviousYear
            // 
            this.btnPreviousYear.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPreviousYear.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnPreviousYear.Location = new System.Drawing.Point(8, 2);
            this.btnPreviousYear.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnPreviousYear.Name = "btnPreviousYear";
            this.btnPreviousYear.Size = new System.Drawing.Size(127, 24);
            this.btnPreviousYear.TabIndex = 2;
            this.btnPreviousYear.Text = "< Previous Year";
            this.btnPreviousYear.UseVisualStyleBackColor = true;
            this.btnPreviousYear.Click += new System.EventHandler(this.btnPreviousYear_Click);
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabYearOptions);
            this.tabControl1.Controls.Add(this.tabTerms);
            this.tabControl1.Controls.Add(this.tabEvents);
            this.tabControl1.Controls.Add(this.tabSessions);
            this.tabControl1.Controls.Add(this.tabDayTypes);
            this.tabControl1.Controls.Add(this.tabTimetable);
            this.tabControl1.Controls.Add(this.tabCategories);
            this.tabControl1.Controls.Add(this.tabOutlook);
            this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControl1.ItemSize = new System.Drawing.Size(125, 30);
            this.tabControl1.Location = new System.Drawing.Point(0, 22);
            this.tabControl1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabControl1.Multiline = true;
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(1027, 456);
            this.tabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            this.tabControl1.TabIndex = 2;
            // 
            // tabYearOptions
            // 
            this.tabYearOptions.Controls.Add(this.panYears5);
            this.tabYearOptions.Controls.Add(this.panYears4);
            this.tabYearOptions.Controls.Add(this.panYears3);
            this.tabYearOptions.Controls.Add(this.panYears2);
            this.tabYearOptions.Controls.Add(this.panYears1);
            this.tabYearOptions.Controls.Add(this.panYearsTop);
            this.tabYearOptions.Location = new System.Drawing.Point(4, 34);
            this.tabYearOptions.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabYearOptions.Name = "tabYearOptions";
            this.tabYearOptions.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabYearOptions.Size = new System.Drawing.Size(1019, 418);
            this.tabYearOptions.TabIndex = 0;
            this.tabYearOptions.Text = "Year Options";
            this.tabYearOptions.ToolTipText = "Enter the details of each school year and the options associated with them.";
            this.tabYearOptions.UseVisualStyleBackColor = true;
            // 
            // panYears5
            // 
            this.panYears5.Controls.Add(this.btnYearsNext5);
            this.panYears5.Controls.Add(this.panYears5a);
            this.panYears5.Controls.Add(this.label5);
            this.panYears5.Controls.Add(this.dayCountCycleCheckBox);
            this.panYears5.Dock = System.Windows.Forms.DockStyle.Top;
            this.panYears5.Location = new System.Drawing.Point(4, 355);
            this.panYears5.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears5.Name = "panYears5";
            this.panYears5.Size = new System.Drawing.Size(1011, 78);
            this.panYears5.TabIndex = 7;
            // 
            // btnYearsNext5
            // 
            this.btnYearsNext5.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYearsNext5.Location = new System.Drawing.Point(884, 28);
            this.btnYearsNext5.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnYearsNext5.Name = "btnYearsNext5";
            this.btnYearsNext5.Size = new System.Drawing.Size(58, 24);
            this.btnYearsNext5.TabIndex = 13;
            this.btnYearsNext5.Text = "&Next";
            this.btnYearsNext5.UseVisualStyleBackColor = true;
            this.btnYearsNext5.Click += new System.EventHandler(this.btnYearsNext5_Click);
            // 
            // panYears5a
            // 
            this.panYears5a.Controls.Add(this.daysInCycleNumericUpDown);
            this.panYears5a.Controls.Add(label17);
            this.panYears5a.Location = new System.Drawing.Point(152, 29);
            this.panYears5a.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears5a.Name = "panYears5a";
            this.panYears5a.Size = new System.Drawing.Size(426, 24);
            this.panYears5a.TabIndex = 12;
            this.panYears5a.Visible = false;
            // 
            // daysInCycleNumericUpDown
            // 
            this.daysInCycleNumericUpDown.DataBindings.Add(new System.Windows.Forms.Binding("Value", this.yearOptionsBindingSource, "DaysInCycle", true));
            this.daysInCycleNumericUpDown.Location = new System.Drawing.Point(116, 0);
            this.daysInCycleNumericUpDown.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.daysInCycleNumericUpDown.Name = "daysInCycleNumericUpDown";
            this.daysInCycleNumericUpDown.Size = new System.Drawing.Size(52, 20);
            this.daysInCycleNumericUpDown.TabIndex = 2;
            this.daysInCycleNumericUpDown.Value = new decimal(new int[] {
            5,
            0,
            0,
            0});
            // 
            // yearOptionsBindingSource
            // 
            this.yearOptionsBindingSource.DataMember = "Years";
            this.yearOptionsBindingSource.DataSource = this.aCalDataset;
            this.yearOptionsBindingSource.PositionChanged += new System.EventHandler(this.yearOptionsBindingSource_PositionChanged);
            // 
            // aCalDataset
            // 
            this.aCalDataset.DataSetName = "ACalDataset";
            this.aCalDataset.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.Location = new System.Drawing.Point(6, 2);
            this.label5.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(644, 15);
            this.label5.TabIndex = 11;
            this.label5.Text = "5. Do you have a timetable that cycles over a set number of days other than a wee" +
    "k or double week?";
            // 
            // dayCountCycleCheckBox
            // 
            this.dayCountCycleCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.yearOptionsBindingSource, "DayCountCycle", true));
            this.dayCountCycleCheckBox.Location = new System.Drawing.Point(72, 29);
            this.dayCountCycleCheckBox.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.dayCountCycleCheckBox.Name = "dayCountCycleCheckBox";
            this.dayCountCycleCheckBox.Size = new System.Drawing.Size(104, 24);
            this.dayCountCycleCheckBox.TabIndex = 1;
            this.dayCountCycleCheckBox.Text = "Yes";
            this.dayCountCycleCheckBox.UseVisualStyleBackColor = true;
            // 
            // panYears4
            // 
            this.panYears4.Controls.Add(this.btnYearsNext4);
            this.panYears4.Controls.Add(this.panYears4a);
            this.panYears4.Controls.Add(this.twoWeekTimeTableCheckBox);
            this.panYears4.Controls.Add(this.label4);
            this.panYears4.Dock = System.Windows.Forms.DockStyle.Top;
            this.panYears4.Location = new System.Drawing.Point(4, 277);
            this.panYears4.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears4.Name = "panYears4";
            this.panYears4.Size = new System.Drawing.Size(1011, 78);
            this.panYears4.TabIndex = 6;
            // 
            // btnYearsNext4
            // 
            this.btnYearsNext4.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYearsNext4.Location = new System.Drawing.Point(884, 28);
            this.btnYearsNext4.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnYearsNext4.Name = "btnYearsNext4";
            this.btnYearsNext4.Size = new System.Drawing.Size(58, 24);
            this.btnYearsNext4.TabIndex = 13;
            this.btnYearsNext4.Text = "&Next";
            this.btnYearsNext4.UseVisualStyleBackColor = true;
            this.btnYearsNext4.Click += new System.EventHandler(this.btnYearsNext4_Click);
            // 
            // panYears4a
            // 
            this.panYears4a.Controls.Add(label29);
            this.panYears4a.Controls.Add(this.weekBnameTextBox);
            this.panYears4a.Controls.Add(label30);
            this.panYears4a.Controls.Add(this.weekAnameTextBox);
            this.panYears4a.Location = new System.Drawing.Point(150, 28);
            this.panYears4a.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears4a.Name = "panYears4a";
            this.panYears4a.Size = new System.Drawing.Size(698, 33);
            this.panYears4a.TabIndex = 12;
            this.panYears4a.Visible = false;
            // 
            // weekBnameTextBox
            // 
            this.weekBnameTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.yearOptionsBindingSource, "WeekBname", true));
            this.weekBnameTextBox.Location = new System.Drawing.Point(448, 3);
            this.weekBnameTextBox.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.weekBnameTextBox.Name = "weekBnameTextBox";
            this.weekBnameTextBox.Size = new System.Drawing.Size(146, 20);
            this.weekBnameTextBox.TabIndex = 3;
            this.weekBnameTextBox.Enter += new System.EventHandler(this.weekBnameTextBox_Enter);
            this.weekBnameTextBox.Validated += new System.EventHandler(this.weekBnameTextBox_Validated);
            // 
            // weekAnameTextBox
            // 
            this.weekAnameTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.yearOptionsBindingSource, "WeekAname", true));
            this.weekAnameTextBox.Location = new System.Drawing.Point(168, 3);
            this.weekAnameTextBox.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.weekAnameTextBox.Name = "weekAnameTextBox";
            this.weekAnameTextBox.Size = new System.Drawing.Size(120, 20);
            this.weekAnameTextBox.TabIndex = 1;
            this.weekAnameTextBox.Enter += new System.EventHandler(this.weekAnameTextBox_Enter);
            this.weekAnameTextBox.Validated += new System.EventHandler(this.weekAnameTextBox_Validated);
            // 
            // twoWeekTimeTableCheckBox
            // 
            this.twoWeekTimeTableCheckBox.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.yearOptionsBindingSource, "TwoWeekTimeTable", true));
            this.twoWeekTimeTableCheckBox.Location = new System.Drawing.Point(72, 29);
            this.twoWeekTimeTableCheckBox.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.twoWeekTimeTableCheckBox.Name = "twoWeekTimeTableCheckBox";
            this.twoWeekTimeTableCheckBox.Size = new System.Drawing.Size(104, 24);
            this.twoWeekTimeTableCheckBox.TabIndex = 11;
            this.twoWeekTimeTableCheckBox.Text = "Yes";
            this.twoWeekTimeTableCheckBox.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.Location = new System.Drawing.Point(6, 2);
            this.label4.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(249, 15);
            this.label4.TabIndex = 10;
            this.label4.Text = "4. Do you have a two-week timetable?";
            // 
            // panYears3
            // 
            this.panYears3.AutoScroll = true;
            this.panYears3.Controls.Add(this.saturdaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.fridaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.thursdaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.wednesdaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.tuesdaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.mondaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.sundaysTimeTabledCheckBox);
            this.panYears3.Controls.Add(this.btnYearsNext3);
            this.panYears3.Controls.Add(this.label3);
            this.panYears3.Dock = System.Windows.Forms.DockStyle.Top;
            this.panYears3.Location = new System.Drawing.Point(4, 199);
            this.panYears3.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears3.Name = "panYears3";
            this.panYears3.Size = new System.Drawing.Size(1011, 78);
            this.panYears3.TabIndex = 5;
            // 
            // saturdaysTimeTabledCheckBox
            // 
            this.saturdaysTimeTabledCheckBox.Location = new System.Drawing.Point(748, 29);
            this.saturdaysTimeTabledCheckBox.Name = "saturdaysTimeTabledCheckBox";
            this.saturdaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.saturdaysTimeTabledCheckBox.TabIndex = 18;
            this.saturdaysTimeTabledCheckBox.Text = "Saturday";
            this.saturdaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // fridaysTimeTabledCheckBox
            // 
            this.fridaysTimeTabledCheckBox.Location = new System.Drawing.Point(634, 29);
            this.fridaysTimeTabledCheckBox.Name = "fridaysTimeTabledCheckBox";
            this.fridaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.fridaysTimeTabledCheckBox.TabIndex = 17;
            this.fridaysTimeTabledCheckBox.Text = "Friday";
            this.fridaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // thursdaysTimeTabledCheckBox
            // 
            this.thursdaysTimeTabledCheckBox.Location = new System.Drawing.Point(524, 29);
            this.thursdaysTimeTabledCheckBox.Name = "thursdaysTimeTabledCheckBox";
            this.thursdaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.thursdaysTimeTabledCheckBox.TabIndex = 16;
            this.thursdaysTimeTabledCheckBox.Text = "Thursday";
            this.thursdaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // wednesdaysTimeTabledCheckBox
            // 
            this.wednesdaysTimeTabledCheckBox.Location = new System.Drawing.Point(412, 29);
            this.wednesdaysTimeTabledCheckBox.Name = "wednesdaysTimeTabledCheckBox";
            this.wednesdaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.wednesdaysTimeTabledCheckBox.TabIndex = 15;
            this.wednesdaysTimeTabledCheckBox.Text = "Wednesday";
            this.wednesdaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // tuesdaysTimeTabledCheckBox
            // 
            this.tuesdaysTimeTabledCheckBox.Location = new System.Drawing.Point(300, 29);
            this.tuesdaysTimeTabledCheckBox.Name = "tuesdaysTimeTabledCheckBox";
            this.tuesdaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.tuesdaysTimeTabledCheckBox.TabIndex = 14;
            this.tuesdaysTimeTabledCheckBox.Text = "Tuesday";
            this.tuesdaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // mondaysTimeTabledCheckBox
            // 
            this.mondaysTimeTabledCheckBox.Location = new System.Drawing.Point(186, 29);
            this.mondaysTimeTabledCheckBox.Name = "mondaysTimeTabledCheckBox";
            this.mondaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.mondaysTimeTabledCheckBox.TabIndex = 13;
            this.mondaysTimeTabledCheckBox.Text = "Monday";
            this.mondaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // sundaysTimeTabledCheckBox
            // 
            this.sundaysTimeTabledCheckBox.Location = new System.Drawing.Point(72, 29);
            this.sundaysTimeTabledCheckBox.Name = "sundaysTimeTabledCheckBox";
            this.sundaysTimeTabledCheckBox.Size = new System.Drawing.Size(104, 24);
            this.sundaysTimeTabledCheckBox.TabIndex = 12;
            this.sundaysTimeTabledCheckBox.Text = "Sunday";
            this.sundaysTimeTabledCheckBox.UseVisualStyleBackColor = true;
            // 
            // btnYearsNext3
            // 
            this.btnYearsNext3.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYearsNext3.Location = new System.Drawing.Point(884, 28);
            this.btnYearsNext3.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnYearsNext3.Name = "btnYearsNext3";
            this.btnYearsNext3.Size = new System.Drawing.Size(58, 24);
            this.btnYearsNext3.TabIndex = 11;
            this.btnYearsNext3.Text = "&Next";
            this.btnYearsNext3.UseVisualStyleBackColor = true;
            this.btnYearsNext3.Click += new System.EventHandler(this.btnYearsNext3_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(6, 2);
            this.label3.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(364, 15);
            this.label3.TabIndex = 9;
            this.label3.Text = "3. Which days of the week are working timetabled days?";
            // 
            // panYears2
            // 
            this.panYears2.Controls.Add(this.btnYearsNext2);
            this.panYears2.Controls.Add(this.flowLayoutWeekStartDoW);
            this.panYears2.Controls.Add(this.label2);
            this.panYears2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panYears2.Location = new System.Drawing.Point(4, 121);
            this.panYears2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears2.Name = "panYears2";
            this.panYears2.Size = new System.Drawing.Size(1011, 78);
            this.panYears2.TabIndex = 4;
            // 
            // btnYearsNext2
            // 
            this.btnYearsNext2.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYearsNext2.Location = new System.Drawing.Point(884, 28);
            this.btnYearsNext2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnYearsNext2.Name = "btnYearsNext2";
            this.btnYearsNext2.Size = new System.Drawing.Size(58, 24);
            this.btnYearsNext2.TabIndex = 7;
            this.btnYearsNext2.Text = "&Next";
            this.btnYearsNext2.UseVisualStyleBackColor = true;
            this.btnYearsNext2.Click += new System.EventHandler(this.btnYearsNext2_Click);
            // 
            // flowLayoutWeekStartDoW
            // 
            this.flowLayoutWeekStartDoW.Controls.Add(this.optSunday);
            this.flowLayoutWeekStartDoW.Controls.Add(this.optMonday);
            this.flowLayoutWeekStartDoW.Controls.Add(this.optTuesday);
            this.flowLayoutWeekStartDoW.Controls.Add(this.optWednesday);
            this.flowLayoutWeekStartDoW.Controls.Add(this.optThursday);
            this.flowLayoutWeekStartDoW.Controls.Add(this.optFriday);
            this.flowLayoutWeekStartDoW.Controls.Add(this.optSaturday);
            this.flowLayoutWeekStartDoW.Location = new System.Drawing.Point(72, 28);
            this.flowLayoutWeekStartDoW.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.flowLayoutWeekStartDoW.Name = "flowLayoutWeekStartDoW";
            this.flowLayoutWeekStartDoW.Size = new System.Drawing.Size(796, 28);
            this.flowLayoutWeekStartDoW.TabIndex = 6;
            // 
            // optSunday
            // 
            this.optSunday.Location = new System.Drawing.Point(4, 2);
            this.optSunday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optSunday.Name = "optSunday";
            this.optSunday.Size = new System.Drawing.Size(104, 17);
            this.optSunday.TabIndex = 0;
            this.optSunday.TabStop = true;
            this.optSunday.Tag = "0";
            this.optSunday.Text = "Sunday";
            this.optSunday.UseVisualStyleBackColor = true;
            // 
            // optMonday
            // 
            this.optMonday.Location = new System.Drawing.Point(116, 2);
            this.optMonday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optMonday.Name = "optMonday";
            this.optMonday.Size = new System.Drawing.Size(104, 17);
            this.optMonday.TabIndex = 1;
            this.optMonday.TabStop = true;
            this.optMonday.Tag = "1";
            this.optMonday.Text = "Monday";
            this.optMonday.UseVisualStyleBackColor = true;
            // 
            // optTuesday
            // 
            this.optTuesday.Location = new System.Drawing.Point(228, 2);
            this.optTuesday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optTuesday.Name = "optTuesday";
            this.optTuesday.Size = new System.Drawing.Size(104, 17);
            this.optTuesday.TabIndex = 2;
            this.optTuesday.TabStop = true;
            this.optTuesday.Tag = "2";
            this.optTuesday.Text = "Tuesday";
            this.optTuesday.UseVisualStyleBackColor = true;
            // 
            // optWednesday
            // 
            this.optWednesday.Location = new System.Drawing.Point(340, 2);
            this.optWednesday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optWednesday.Name = "optWednesday";
            this.optWednesday.Size = new System.Drawing.Size(104, 17);
            this.optWednesday.TabIndex = 3;
            this.optWednesday.TabStop = true;
            this.optWednesday.Tag = "3";
            this.optWednesday.Text = "Wednesday";
            this.optWednesday.UseVisualStyleBackColor = true;
            // 
            // optThursday
            // 
            this.optThursday.Location = new System.Drawing.Point(452, 2);
            this.optThursday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optThursday.Name = "optThursday";
            this.optThursday.Size = new System.Drawing.Size(104, 17);
            this.optThursday.TabIndex = 4;
            this.optThursday.TabStop = true;
            this.optThursday.Tag = "4";
            this.optThursday.Text = "Thursday";
            this.optThursday.UseVisualStyleBackColor = true;
            // 
            // optFriday
            // 
            this.optFriday.Location = new System.Drawing.Point(564, 2);
            this.optFriday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optFriday.Name = "optFriday";
            this.optFriday.Size = new System.Drawing.Size(104, 17);
            this.optFriday.TabIndex = 5;
            this.optFriday.TabStop = true;
            this.optFriday.Tag = "5";
            this.optFriday.Text = "Friday";
            this.optFriday.UseVisualStyleBackColor = true;
            // 
            // optSaturday
            // 
            this.optSaturday.Location = new System.Drawing.Point(676, 2);
            this.optSaturday.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.optSaturday.Name = "optSaturday";
            this.optSaturday.Size = new System.Drawing.Size(104, 17);
            this.optSaturday.TabIndex = 6;
            this.optSaturday.TabStop = true;
            this.optSaturday.Tag = "6";
            this.optSaturday.Text = "Saturday";
            this.optSaturday.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(4, 2);
            this.label2.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(390, 15);
            this.label2.TabIndex = 5;
            this.label2.Text = "2. On which day of the week does your working week begin?";
            // 
            // panYears1
            // 
            this.panYears1.Controls.Add(this.flowLayoutPanel2);
            this.panYears1.Controls.Add(this.btnYearsNext1);
            this.panYears1.Controls.Add(this.label1);
            this.panYears1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panYears1.Location = new System.Drawing.Point(4, 48);
            this.panYears1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYears1.Name = "panYears1";
            this.panYears1.Size = new System.Drawing.Size(1011, 73);
            this.panYears1.TabIndex = 1;
            // 
            // flowLayoutPanel2
            // 
            this.flowLayoutPanel2.Controls.Add(this.lblDate);
            this.flowLayoutPanel2.Controls.Add(this.yearStartDateDateTimePicker);
            this.flowLayoutPanel2.Controls.Add(this.lblYearName);
            this.flowLayoutPanel2.Controls.Add(this.yearOptionsNameTextBox);
            this.flowLayoutPanel2.Controls.Add(this.lblDateInstructions);
            this.flowLayoutPanel2.Location = new System.Drawing.Point(72, 30);
            this.flowLayoutPanel2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.flowLayoutPanel2.Name = "flowLayoutPanel2";
            this.flowLayoutPanel2.Size = new System.Drawing.Size(796, 35);
            this.flowLayoutPanel2.TabIndex = 7;
            // 
            // lblDate
            // 
            this.lblDate.Location = new System.Drawing.Point(4, 0);
            this.lblDate.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblDate.Name = "lblDate";
            this.lblDate.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblDate.Size = new System.Drawing.Size(38, 24);
            this.lblDate.TabIndex = 8;
            this.lblDate.Text = "Date:";
            // 
            // yearStartDateDateTimePicker
            // 
            this.yearStartDateDateTimePicker.Location = new System.Drawing.Point(50, 2);
            this.yearStartDateDateTimePicker.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.yearStartDateDateTimePicker.Name = "yearStartDateDateTimePicker";
            this.yearStartDateDateTimePicker.Size = new System.Drawing.Size(200, 20);
            this.yearStartDateDateTimePicker.TabIndex = 2;
            this.yearStartDateDateTimePicker.CloseUp += new System.EventHandler(this.yearStartDateDateTimePicker_CloseUp);
            this.yearStartDateDateTimePicker.ValueChanged += new System.EventHandler(this.yearStartDateDateTimePicker_ValueChanged);
            // 
            // lblYearName
            // 
            this.lblYearName.Location = new System.Drawing.Point(258, 0);
            this.lblYearName.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblYearName.Name = "lblYearName";
            this.lblYearName.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblYearName.Size = new System.Drawing.Size(38, 24);
            this.lblYearName.TabIndex = 9;
            this.lblYearName.Text = "Name:";
            // 
            // yearOptionsNameTextBox
            // 
            this.yearOptionsNameTextBox.Location = new System.Drawing.Point(304, 2);
            this.yearOptionsNameTextBox.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.yearOptionsNameTextBox.Name = "yearOptionsNameTextBox";
            this.yearOptionsNameTextBox.Size = new System.Drawing.Size(100, 20);
            this.yearOptionsNameTextBox.TabIndex = 4;
            this.yearOptionsNameTextBox.Validated += new System.EventHandler(this.yearOptionsNameTextBox_Validated);
            // 
            // lblDateInstructions
            // 
            this.lblDateInstructions.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDateInstructions.Location = new System.Drawing.Point(412, 0);
            this.lblDateInstructions.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblDateInstructions.Name = "lblDateInstructions";
            this.lblDateInstructions.Padding = new System.Windows.Forms.Padding(0, 4, 0, 0);
            this.lblDateInstructions.Size = new System.Drawing.Size(364, 24);
            this.lblDateInstructions.TabIndex = 10;
            this.lblDateInstructions.Text = "Select a start date for the Academic Year.";
            // 
            // btnYearsNext1
            // 
            this.btnYearsNext1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnYearsNext1.Location = new System.Drawing.Point(884, 32);
            this.btnYearsNext1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnYearsNext1.Name = "btnYearsNext1";
            this.btnYearsNext1.Size = new System.Drawing.Size(58, 24);
            this.btnYearsNext1.TabIndex = 5;
            this.btnYearsNext1.Text = "&Next";
            this.btnYearsNext1.UseVisualStyleBackColor = true;
            this.btnYearsNext1.Click += new System.EventHandler(this.btnYearsNext1_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(6, 9);
            this.label1.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(270, 15);
            this.label1.TabIndex = 4;
            this.label1.Text = "1. When does your Academic year begin?";
            // 
            // panYearsTop
            // 
            this.panYearsTop.Controls.Add(this.label21);
            this.panYearsTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panYearsTop.Location = new System.Drawing.Point(4, 2);
            this.panYearsTop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panYearsTop.Name = "panYearsTop";
            this.panYearsTop.Size = new System.Drawing.Size(1011, 46);
            this.panYearsTop.TabIndex = 0;
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.Salmon;
            this.label21.Location = new System.Drawing.Point(20, 12);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(922, 32);
            this.label21.TabIndex = 0;
            this.label21.Text = "You can not alter the settings for this year because timetable entries have been " +
    "made.  If appropriate go to the timetable tab and clear the entries.";
            this.label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabTerms
            // 
            this.tabTerms.Controls.Add(this.termsDataGridView);
            this.tabTerms.Controls.Add(this.panel2);
            this.tabTerms.Controls.Add(this.panel1);
            this.tabTerms.Location = new System.Drawing.Point(4, 34);
            this.tabTerms.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabTerms.Name = "tabTerms";
            this.tabTerms.Padding = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabTerms.Size = new System.Drawing.Size(1019, 418);
            this.tabTerms.TabIndex = 1;
            this.tabTerms.Text = "Terms";
            this.tabTerms.ToolTipText = "Enter the dates of the blocks into which the year is divided";
            this.tabTerms.UseVisualStyleBackColor = true;
            // 
            // termsDataGridView
            // 
            this.termsDataGridView.AutoGenerateColumns = false;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.termsDataGridView.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.termsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.termsDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.TermNameTextBoxColumn,
            this.StartDateCalendarColumn,
            this.EndDateCalendarColumn,
            this.TimetabledCheckBoxColumn,
            this.WeekNumberingCheckBoxColumn,
            this.RestartNumberingCheckBoxColumn,
            this.StartWithWeekComboBoxColumn,
            this.StartWithDayTextBoxColumn});
            this.termsDataGridView.DataSource = this.termsBindingSource;
            this.termsDataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.termsDataGridView.Location = new System.Drawing.Point(4, 52);
            this.termsDataGridView.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.termsDataGridView.Name = "termsDataGridView";
            this.termsDataGridView.Size = new System.Drawing.Size(1011, 314);
            this.termsDataGridView.TabIndex = 0;
            this.termsDataGridView.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.termsDataGridView_CellFormatting_1);
            this.termsDataGridView.CellParsing += new System.Windows.Forms.DataGridViewCellParsingEventHandler(this.termsDataGridView_CellParsing);
            this.termsDataGridView.CellValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.termsDataGridView_CellValidated);
            this.termsDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.termsDataGridView_DataError_1);
            this.termsDataGridView.DefaultValuesNeeded += new System.Windows.Forms.DataGridViewRowEventHandler(this.termsDataGridView_DefaultValuesNeeded_1);
            this.termsDataGridView.RowEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.termsDataGridView_RowEnter);
            this.termsDataGridView.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.termsDataGridView_RowValidating_1);
            this.termsDataGridView.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.termsDataGridView_UserDeletingRow);
            // 
            // TermNameTextBoxColumn
            // 
            this.TermNameTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.TermNameTextBoxColumn.DataPropertyName = "Name";
            this.TermNameTextBoxColumn.HeaderText = "Name";
            this.TermNameTextBoxColumn.Name = "TermNameTextBoxColumn";
            // 
            // StartDateCalendarColumn
            // 
            this.StartDateCalendarColumn.DataPropertyName = "StartDate";
            this.StartDateCalendarColumn.HeaderText = "StartDate";
            this.StartDateCalendarColumn.Name = "StartDateCalendarColumn";
            this.StartDateCalendarColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.StartDateCalendarColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // EndDateCalendarColumn
            // 
            this.EndDateCalendarColumn.DataPropertyName = "EndDate";
            this.EndDateCalendarColumn.HeaderText = "EndDate";
            this.EndDateCalendarColumn.Name = "EndDateCalendarColumn";
            this.EndDateCalendarColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.EndDateCalendarColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // TimetabledCheckBoxColumn
            // 
            this.TimetabledCheckBoxColumn.DataPropertyName = "Timetabled";
            this.TimetabledCheckBoxColumn.HeaderText = "Timetabled";
            this.TimetabledCheckBoxColumn.Name = "TimetabledCheckBoxColumn";
            // 
            // WeekNumberingCheckBoxColumn
            // 
            this.WeekNumberingCheckBoxColumn.DataPropertyName = "WeekNumbering";
            this.WeekNumberingCheckBoxColumn.HeaderText = "Week Numbering";
            this.WeekNumberingCheckBoxColumn.Name = "WeekNumberingCheckBoxColumn";
            this.WeekNumberingCheckBoxColumn.ToolTipText = "Tick this box if you want each week to be numbered, starting with 1 for the first" +
    " week of the academic year.";
            // 
            // RestartNumberingCheckBoxColumn
            // 
            this.RestartNumberingCheckBoxColumn.DataPropertyName = "RestartNumbering";
            this.RestartNumberingCheckBoxColumn.HeaderText = "Restart Numbering";
            this.RestartNumberingCheckBoxColumn.Name = "RestartNumberingCheckBoxColumn";
            this.RestartNumberingCheckBoxColumn.ToolTipText = "Tick this box if you have ticked week numbering and you want the numbers to start" +
    " again from 1 for this block.";
            // 
            // StartWithWeekComboBoxColumn
            // 
            this.StartWithWeekComboBoxColumn.DataPropertyName = "StartWithWeek";
            this.StartWithWeekComboBoxColumn.HeaderText = "StartWithWeek";
            this.StartWithWeekComboBoxColumn.Name = "StartWithWeekComboBoxColumn";
            this.StartWithWeekComboBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.StartWithWeekComboBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // StartWithDayTextBoxColumn
            // 
            this.StartWithDayTextBoxColumn.DataPropertyName = "StartWithDay";
            this.StartWithDayTextBoxColumn.HeaderText = "Start With Day";
            this.StartWithDayTextBoxColumn.Name = "StartWithDayTextBoxColumn";
            this.StartWithDayTextBoxColumn.ToolTipText = "Enter the day in the cycle with which this block starts.";
            // 
            // termsBindingSource
            // 
            this.termsBindingSource.DataMember = "Terms";
            this.termsBindingSource.DataSource = this.aCalDataset;
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.lblPreview);
            this.panel2.Controls.Add(this.label10);
            this.panel2.Controls.Add(this.btnNextOnTerms);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(4, 366);
            this.panel2.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(1011, 50);
            this.panel2.TabIndex = 2;
            // 
            // lblPreview
            // 
            this.lblPreview.Location = new System.Drawing.Point(415, 12);
            this.lblPreview.Name = "lblPreview";
            this.lblPreview.Size = new System.Drawing.Size(402, 29);
            this.lblPreview.TabIndex = 16;
            this.lblPreview.Text = "A preview of what your term header appointments will look like will appear here.";
            this.lblPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(15, 20);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(367, 13);
            this.label10.TabIndex = 15;
            this.label10.Text = "Preview of how weekly term date headings will appear in Outlook (see Help):";
            // 
            // btnNextOnTerms
            // 
            this.btnNextOnTerms.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextOnTerms.Location = new System.Drawing.Point(877, 14);
            this.btnNextOnTerms.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextOnTerms.Name = "btnNextOnTerms";
            this.btnNextOnTerms.Size = new System.Drawing.Size(58, 24);
            this.btnNextOnTerms.TabIndex = 14;
            this.btnNextOnTerms.Text = "&Next";
            this.btnNextOnTerms.UseVisualStyleBackColor = true;
            this.btnNextOnTerms.Click += new System.EventHandler(this.btnNextOnTerms_Click);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.label9);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(4, 2);
            this.panel1.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(1011, 50);
            this.panel1.TabIndex = 1;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.Location = new System.Drawing.Point(24, 16);
            this.label9.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(460, 15);
            this.label9.TabIndex = 0;
            this.label9.Text = "Enter the terms, semesters or blocks that make up your academic year.";
            // 
            // tabEvents
            // 
            this.tabEvents.AutoScroll = true;
            this.tabEvents.Controls.Add(this.chkShowIncludeColumn);
            this.tabEvents.Controls.Add(this.chkShowDeleteColumn);
            this.tabEvents.Controls.Add(this.chkShowLocationColumn);
            this.tabEvents.Controls.Add(this.chkShowBodyColumn);
            this.tabEvents.Controls.Add(this.chkIncludeAllEvents);
            this.tabEvents.Controls.Add(this.eventsDataGridView);
            this.tabEvents.Controls.Add(this.panel4);
            this.tabEvents.Controls.Add(this.label11);
            this.tabEvents.Location = new System.Drawing.Point(4, 34);
            this.tabEvents.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabEvents.Name = "tabEvents";
            this.tabEvents.Size = new System.Drawing.Size(1019, 418);
            this.tabEvents.TabIndex = 5;
            this.tabEvents.Text = "Events";
            this.tabEvents.ToolTipText = "Enter any one-off events";
            this.tabEvents.UseVisualStyleBackColor = true;
            // 
            // chkShowIncludeColumn
            // 
            this.chkShowIncludeColumn.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkShowIncludeColumn.AutoSize = true;
            this.chkShowIncludeColumn.Location = new System.Drawing.Point(788, 19);
            this.chkShowIncludeColumn.Name = "chkShowIncludeColumn";
            this.chkShowIncludeColumn.Size = new System.Drawing.Size(128, 17);
            this.chkShowIncludeColumn.TabIndex = 7;
            this.chkShowIncludeColumn.Text = "Show Include column";
            this.chkShowIncludeColumn.UseVisualStyleBackColor = true;
            this.chkShowIncludeColumn.CheckedChanged += new System.EventHandler(this.chkShowIncludeColumn_CheckedChanged);
            // 
            // chkShowDeleteColumn
            // 
            this.chkShowDeleteColumn.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkShowDeleteColumn.AutoSize = true;
            this.chkShowDeleteColumn.Location = new System.Drawing.Point(652, 19);
            this.chkShowDeleteColumn.Name = "chkShowDeleteColumn";
            this.chkShowDeleteColumn.Size = new System.Drawing.Size(124, 17);
            this.chkShowDeleteColumn.TabIndex = 6;
            this.chkShowDeleteColumn.Text = "Show Delete column";
            this.chkShowDeleteColumn.UseVisualStyleBackColor = true;
            this.chkShowDeleteColumn.CheckedChanged += new System.EventHandler(this.chkShowDeleteColumn_CheckedChanged);
            // 
            // chkShowLocationColumn
            // 
            this.chkShowLocationColumn.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkShowLocationColumn.AutoSize = true;
            this.chkShowLocationColumn.Location = new System.Drawing.Point(506, 19);
            this.chkShowLocationColumn.Name = "chkShowLocationColumn";
            this.chkShowLocationColumn.Size = new System.Drawing.Size(134, 17);
            this.chkShowLocationColumn.TabIndex = 5;
            this.chkShowLocationColumn.Text = "Show Location column";
            this.chkShowLocationColumn.UseVisualStyleBackColor = true;
            this.chkShowLocationColumn.CheckedChanged += new System.EventHandler(this.chkShowLocationColumn_CheckedChanged);
            // 
            // chkShowBodyColumn
            // 
            this.chkShowBodyColumn.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkShowBodyColumn.AutoSize = true;
            this.chkShowBodyColumn.Location = new System.Drawing.Point(377, 19);
            this.chkShowBodyColumn.Name = "chkShowBodyColumn";
            this.chkShowBodyColumn.Size = new System.Drawing.Size(117, 17);
            this.chkShowBodyColumn.TabIndex = 4;
            this.chkShowBodyColumn.Text = "Show Body column";
            this.chkShowBodyColumn.UseVisualStyleBackColor = true;
            this.chkShowBodyColumn.CheckedChanged += new System.EventHandler(this.chkShowBodyColumn_CheckedChanged);
            // 
            // chkIncludeAllEvents
            // 
            this.chkIncludeAllEvents.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkIncludeAllEvents.AutoSize = true;
            this.chkIncludeAllEvents.Location = new System.Drawing.Point(928, 19);
            this.chkIncludeAllEvents.Name = "chkIncludeAllEvents";
            this.chkIncludeAllEvents.Size = new System.Drawing.Size(72, 17);
            this.chkIncludeAllEvents.TabIndex = 3;
            this.chkIncludeAllEvents.Text = "IncludeAll";
            this.chkIncludeAllEvents.UseVisualStyleBackColor = true;
            this.chkIncludeAllEvents.Visible = false;
            this.chkIncludeAllEvents.CheckedChanged += new System.EventHandler(this.chkIncludeAllEvents_CheckedChanged);
            // 
            // eventsDataGridView
            // 
            this.eventsDataGridView.AutoGenerateColumns = false;
            this.eventsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.eventsDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.EventSubjectTextBoxColumn,
            this.EventStartCalendarColumn,
            this.EventEndCalendarColumn,
            this.EventAllDayCheckBoxColumn,
            this.EventStartTimeTextboxColumn,
            this.EventEndTimeTextBoxColumn,
            this.EventCategoryComboBoxColumn,
            this.EventBodyDataGridViewTextBoxColumn2,
            this.EventLocationDataGridViewTextBoxColumn2,
            this.EventsToBeDeletedColumn,
            this.EventsIncludeColumn});
            this.eventsDataGridView.DataSource = this.eventsBindingSource;
            this.eventsDataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.eventsDataGridView.Location = new System.Drawing.Point(0, 50);
            this.eventsDataGridView.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.eventsDataGridView.Name = "eventsDataGridView";
            this.eventsDataGridView.Size = new System.Drawing.Size(1019, 318);
            this.eventsDataGridView.TabIndex = 0;
            this.eventsDataGridView.CellBeginEdit += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.eventsDataGridView_CellBeginEdit);
            this.eventsDataGridView.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.eventsDataGridView_CellEndEdit);
            this.eventsDataGridView.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.eventsDataGridView_CellFormatting);
            this.eventsDataGridView.CellParsing += new System.Windows.Forms.DataGridViewCellParsingEventHandler(this.EventsDataGridView_CellParsing);
            this.eventsDataGridView.CellValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.eventsDataGridView_CellValidated);
            this.eventsDataGridView.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.eventsDataGridView_CellValidating);
            this.eventsDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.eventsDataGridView_DataError);
            this.eventsDataGridView.DefaultValuesNeeded += new System.Windows.Forms.DataGridViewRowEventHandler(this.eventsDataGridView_DefaultValuesNeeded);
            this.eventsDataGridView.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.eventsDataGridView_EditingControlShowing);
            this.eventsDataGridView.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.eventsDataGridView_RowValidating);
            this.eventsDataGridView.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.eventsDataGridView_UserDeletingRow);
            this.eventsDataGridView.Leave += new System.EventHandler(this.eventsDataGridView_Leave);
            this.eventsDataGridView.Validating += new System.ComponentModel.CancelEventHandler(this.eventsDataGridView_Validating);
            // 
            // EventSubjectTextBoxColumn
            // 
            this.EventSubjectTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.EventSubjectTextBoxColumn.DataPropertyName = "Subject";
            this.EventSubjectTextBoxColumn.HeaderText = "Subject";
            this.EventSubjectTextBoxColumn.Name = "EventSubjectTextBoxColumn";
            // 
            // EventStartCalendarColumn
            // 
            this.EventStartCalendarColumn.DataPropertyName = "Start";
            this.EventStartCalendarColumn.HeaderText = "Start";
            this.EventStartCalendarColumn.Name = "EventStartCalendarColumn";
            this.EventStartCalendarColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.EventStartCalendarColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // EventEndCalendarColumn
            // 
            this.EventEndCalendarColumn.DataPropertyName = "End";
            this.EventEndCalendarColumn.HeaderText = "End";
            this.EventEndCalendarColumn.Name = "EventEndCalendarColumn";
            this.EventEndCalendarColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.EventEndCalendarColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // EventAllDayCheckBoxColumn
            // 
            this.EventAllDayCheckBoxColumn.DataPropertyName = "AllDay";
            this.EventAllDayCheckBoxColumn.HeaderText = "All Day";
            this.EventAllDayCheckBoxColumn.Name = "EventAllDayCheckBoxColumn";
            this.EventAllDayCheckBoxColumn.Width = 50;
            // 
            // EventStartTimeTextboxColumn
            // 
            this.EventStartTimeTextboxColumn.DataPropertyName = "StartTime";
            dataGridViewCellStyle2.Format = "h:mm tt";
            dataGridViewCellStyle2.NullValue = null;
            this.EventStartTimeTextboxColumn.DefaultCellStyle = dataGridViewCellStyle2;
            this.EventStartTimeTextboxColumn.HeaderText = "Start time";
            this.EventStartTimeTextboxColumn.Name = "EventStartTimeTextboxColumn";
            // 
            // EventEndTimeTextBoxColumn
            // 
            this.EventEndTimeTextBoxColumn.DataPropertyName = "EndTime";
            dataGridViewCellStyle3.Format = "h:mm tt";
            dataGridViewCellStyle3.NullValue = null;
            this.EventEndTimeTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle3;
            this.EventEndTimeTextBoxColumn.HeaderText = "End time";
            this.EventEndTimeTextBoxColumn.Name = "EventEndTimeTextBoxColumn";
            // 
            // EventCategoryComboBoxColumn
            // 
            this.EventCategoryComboBoxColumn.DataPropertyName = "Category";
            this.EventCategoryComboBoxColumn.HeaderText = "Additional Category";
            this.EventCategoryComboBoxColumn.Name = "EventCategoryComboBoxColumn";
            this.EventCategoryComboBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.EventCategoryComboBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // EventBodyDataGridViewTextBoxColumn2
            // 
            this.EventBodyDataGridViewTextBoxColumn2.DataPropertyName = "Body";
            this.EventBodyDataGridViewTextBoxColumn2.HeaderText = "Body";
            this.EventBodyDataGridViewTextBoxColumn2.Name = "EventBodyDataGridViewTextBoxColumn2";
            this.EventBodyDataGridViewTextBoxColumn2.Visible = false;
            // 
            // EventLocationDataGridViewTextBoxColumn2
            // 
            this.EventLocationDataGridViewTextBoxColumn2.DataPropertyName = "Location";
            this.EventLocationDataGridViewTextBoxColumn2.HeaderText = "Location";
            this.EventLocationDataGridViewTextBoxColumn2.Name = "EventLocationDataGridViewTextBoxColumn2";
            this.EventLocationDataGridViewTextBoxColumn2.Visible = false;
            // 
            // EventsToBeDeletedColumn
            // 
            this.EventsToBeDeletedColumn.DataPropertyName = "ToBeDeleted";
            this.EventsToBeDeletedColumn.HeaderText = "To Be Deleted";
            this.EventsToBeDeletedColumn.MinimumWidth = 50;
            this.EventsToBeDeletedColumn.Name = "EventsToBeDeletedColumn";
            this.EventsToBeDeletedColumn.Visible = false;
            this.EventsToBeDeletedColumn.Width = 50;
            // 
            // EventsIncludeColumn
            // 
            this.EventsIncludeColumn.DataPropertyName = "Include";
            this.EventsIncludeColumn.HeaderText = "Include";
            this.EventsIncludeColumn.MinimumWidth = 60;
            this.EventsIncludeColumn.Name = "EventsIncludeColumn";
            this.EventsIncludeColumn.Visible = false;
            this.EventsIncludeColumn.Width = 60;
            // 
            // eventsBindingSource
            // 
            this.eventsBindingSource.DataMember = "Events";
            this.eventsBindingSource.DataSource = this.aCalDataset;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.btnNextOnEvents);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel4.Location = new System.Drawing.Point(0, 368);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(1019, 50);
            this.panel4.TabIndex = 2;
            // 
            // btnNextOnEvents
            // 
            this.btnNextOnEvents.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNextOnEvents.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextOnEvents.Location = new System.Drawing.Point(896, 14);
            this.btnNextOnEvents.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextOnEvents.Name = "btnNextOnEvents";
            this.btnNextOnEvents.Size = new System.Drawing.Size(58, 24);
            this.btnNextOnEvents.TabIndex = 16;
            this.btnNextOnEvents.Text = "&Next";
            this.btnNextOnEvents.UseVisualStyleBackColor = true;
            this.btnNextOnEvents.Click += new System.EventHandler(this.btnNextOnEvents_Click);
            // 
            // label11
            // 
            this.label11.Dock = System.Windows.Forms.DockStyle.Top;
            this.label11.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label11.Location = new System.Drawing.Point(0, 0);
            this.label11.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label11.Name = "label11";
            this.label11.Padding = new System.Windows.Forms.Padding(30, 0, 0, 0);
            this.label11.Size = new System.Drawing.Size(1019, 50);
            this.label11.TabIndex = 1;
            this.label11.Text = "Enter or edit events";
            this.label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // tabSessions
            // 
            this.tabSessions.AutoScroll = true;
            this.tabSessions.Controls.Add(this.panSessionsCentre);
            this.tabSessions.Controls.Add(this.panSessionsLeft);
            this.tabSessions.Controls.Add(this.panSessionsRight);
            this.tabSessions.Controls.Add(this.panSessionsTop);
            this.tabSessions.Controls.Add(this.panSessionBottom);
            this.tabSessions.Location = new System.Drawing.Point(4, 34);
            this.tabSessions.Margin = new System.Windows.Forms.Padding(2);
            this.tabSessions.Name = "tabSessions";
            this.tabSessions.Size = new System.Drawing.Size(1019, 418);
            this.tabSessions.TabIndex = 4;
            this.tabSessions.Text = "Sessions";
            this.tabSessions.ToolTipText = "Enter the times of the timetabled sessions";
            this.tabSessions.UseVisualStyleBackColor = true;
            // 
            // panSessionsCentre
            // 
            this.panSessionsCentre.Controls.Add(this.sessionsDataGridView);
            this.panSessionsCentre.Controls.Add(this.tabControlSessionSets);
            this.panSessionsCentre.Controls.Add(this.lblSessionsInstructions);
            this.panSessionsCentre.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panSessionsCentre.Location = new System.Drawing.Point(161, 46);
            this.panSessionsCentre.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panSessionsCentre.Name = "panSessionsCentre";
            this.panSessionsCentre.Padding = new System.Windows.Forms.Padding(20, 0, 20, 0);
            this.panSessionsCentre.Size = new System.Drawing.Size(740, 324);
            this.panSessionsCentre.TabIndex = 7;
            // 
            // sessionsDataGridView
            // 
            this.sessionsDataGridView.AutoGenerateColumns = false;
            this.sessionsDataGridView.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.sessionsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.sessionsDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.SessionNameTextBoxColumn,
            this.SessionStartTimeTextBoxColumn,
            this.SessionEndTimeTextBoxColumn,
            this.SessionTimetabledCheckBoxColumn,
            this.sessionIDDataGridViewTextBoxColumn,
            this.dayTypeIDDataGridViewTextBoxColumn,
            this.startTimeDataGridViewTextBoxColumn1,
            this.endTimeDataGridViewTextBoxColumn1,
            this.nameDataGridViewTextBoxColumn,
            this.timetabledDataGridViewCheckBoxColumn});
            this.sessionsDataGridView.DataSource = this.sessionsBindingSource;
            this.sessionsDataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.sessionsDataGridView.Location = new System.Drawing.Point(20, 80);
            this.sessionsDataGridView.Margin = new System.Windows.Forms.Padding(2);
            this.sessionsDataGridView.Name = "sessionsDataGridView";
            this.sessionsDataGridView.RowTemplate.Height = 28;
            this.sessionsDataGridView.Size = new System.Drawing.Size(700, 244);
            this.sessionsDataGridView.TabIndex = 0;
            this.sessionsDataGridView.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.sessionsDataGridView_CellFormatting);
            this.sessionsDataGridView.CellParsing += new System.Windows.Forms.DataGridViewCellParsingEventHandler(this.sessionsDataGridView_CellParsing);
            this.sessionsDataGridView.CellValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.sessionsDataGridView_CellValidated);
            this.sessionsDataGridView.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.sessionsDataGridView_CellValidating);
            this.sessionsDataGridView.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.sessionsDataGridView_CellValueChanged);
            this.sessionsDataGridView.ColumnAdded += new System.Windows.Forms.DataGridViewColumnEventHandler(this.sessionsDataGridView_ColumnAdded);
            this.sessionsDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.SessionsDataError);
            this.sessionsDataGridView.DefaultValuesNeeded += new System.Windows.Forms.DataGridViewRowEventHandler(this.SessionsDefaultValuesNeeded);
            this.sessionsDataGridView.RowValidated += new System.Windows.Forms.DataGridViewCellEventHandler(this.sessionsDataGridView_RowValidated);
            this.sessionsDataGridView.RowValidating += new System.Windows.Forms.DataGridViewCellCancelEventHandler(this.SessionsRowValidating);
            this.sessionsDataGridView.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.sessionsDataGridView_UserDeletingRow);
            // 
            // SessionNameTextBoxColumn
            // 
            this.SessionNameTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.SessionNameTextBoxColumn.DataPropertyName = "Name";
            this.SessionNameTextBoxColumn.HeaderText = "Name";
            this.SessionNameTextBoxColumn.Name = "SessionNameTextBoxColumn";
            // 
            // SessionStartTimeTextBoxColumn
            // 
            this.SessionStartTimeTextBoxColumn.DataPropertyName = "StartTime";
            dataGridViewCellStyle4.Format = "h:mm tt";
            dataGridViewCellStyle4.NullValue = null;
            this.SessionStartTimeTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle4;
            this.SessionStartTimeTextBoxColumn.HeaderText = "Start time";
            this.SessionStartTimeTextBoxColumn.Name = "SessionStartTimeTextBoxColumn";
            // 
            // SessionEndTimeTextBoxColumn
            // 
            this.SessionEndTimeTextBoxColumn.DataPropertyName = "EndTime";
            dataGridViewCellStyle5.Format = "h:mm tt";
            dataGridViewCellStyle5.NullValue = null;
            this.SessionEndTimeTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle5;
            this.SessionEndTimeTextBoxColumn.HeaderText = "End time";
            this.SessionEndTimeTextBoxColumn.Name = "SessionEndTimeTextBoxColumn";
            // 
            // SessionTimetabledCheckBoxColumn
            // 
            this.SessionTimetabledCheckBoxColumn.DataPropertyName = "Timetabled";
            this.SessionTimetabledCheckBoxColumn.HeaderText = "Timetabled";
            this.SessionTimetabledCheckBoxColumn.Name = "SessionTimetabledCheckBoxColumn";
            // 
            // sessionIDDataGridViewTextBoxColumn
            // 
            this.sessionIDDataGridViewTextBoxColumn.DataPropertyName = "SessionID";
            this.sessionIDDataGridViewTextBoxColumn.HeaderText = "SessionID";
            this.sessionIDDataGridViewTextBoxColumn.Name = "sessionIDDataGridViewTextBoxColumn";
            // 
            // dayTypeIDDataGridViewTextBoxColumn
            // 
            this.dayTypeIDDataGridViewTextBoxColumn.DataPropertyName = "DayTypeID";
            this.dayTypeIDDataGridViewTextBoxColumn.HeaderText = "DayTypeID";
            this.dayTypeIDDataGridViewTextBoxColumn.Name = "dayTypeIDDataGridViewTextBoxColumn";
            // 
            // startTimeDataGridViewTextBoxColumn1
            // 
            this.startTimeDataGridViewTextBoxColumn1.DataPropertyName = "StartTime";
            this.startTimeDataGridViewTextBoxColumn1.HeaderText = "StartTime";
            this.startTimeDataGridViewTextBoxColumn1.Name = "startTimeDataGridViewTextBoxColumn1";
            // 
            // endTimeDataGridViewTextBoxColumn1
            // 
            this.endTimeDataGridViewTextBoxColumn1.DataPropertyName = "EndTime";
            this.endTimeDataGridViewTextBoxColumn1.HeaderText = "EndTime";
            this.endTimeDataGridViewTextBoxColumn1.Name = "endTimeDataGridViewTextBoxColumn1";
            // 
            // nameDataGridViewTextBoxColumn
            // 
            this.nameDataGridViewTextBoxColumn.DataPropertyName = "Name";
            this.nameDataGridViewTextBoxColumn.HeaderText = "Name";
            this.nameDataGridViewTextBoxColumn.Name = "nameDataGridViewTextBoxColumn";
            // 
            // timetabledDataGridViewCheckBoxColumn
            // 
            this.timetabledDataGridViewCheckBoxColumn.DataPropertyName = "Timetabled";
            this.timetabledDataGridViewCheckBoxColumn.HeaderText = "Timetabled";
            this.timetabledDataGridViewCheckBoxColumn.Name = "timetabledDataGridViewCheckBoxColumn";
            // 
            // sessionsBindingSource
            // 
            this.sessionsBindingSource.DataMember = "FK_DayTypes_Sessions";
            this.sessionsBindingSource.DataSource = this.dayTypesBindingSource;
            // 
            // dayTypesBindingSource
            // 
            this.dayTypesBindingSource.DataMember = "DayTypes";
            this.dayTypesBindingSource.DataSource = this.aCalDataset;
            this.dayTypesBindingSource.CurrentChanged += new System.EventHandler(this.dayTypesBindingSource_CurrentChanged);
            this.dayTypesBindingSource.PositionChanged += new System.EventHandler(this.dayTypesBindingSource_PositionChanged);
            // 
            // tabControlSessionSets
            // 
            this.tabControlSessionSets.Controls.Add(this.tabNormalDay);
            this.tabControlSessionSets.Controls.Add(this.tabSessionSet2);
            this.tabControlSessionSets.Controls.Add(this.tabSessionSet3);
            this.tabControlSessionSets.Controls.Add(this.tabSessionSet4);
            this.tabControlSessionSets.Controls.Add(this.tabSessionSet5);
            this.tabControlSessionSets.Dock = System.Windows.Forms.DockStyle.Top;
            this.tabControlSessionSets.Location = new System.Drawing.Point(20, 50);
            this.tabControlSessionSets.Name = "tabControlSessionSets";
            this.tabControlSessionSets.SelectedIndex = 0;
            this.tabControlSessionSets.Size = new System.Drawing.Size(700, 30);
            this.tabControlSessionSets.TabIndex = 6;
            this.tabControlSessionSets.SelectedIndexChanged += new System.EventHandler(this.tabControlSessionSets_SelectedIndexChanged);
            // 
            // tabNormalDay
            // 
            this.tabNormalDay.Location = new System.Drawing.Point(4, 22);
            this.tabNormalDay.Name = "tabNormalDay";
            this.tabNormalDay.Padding = new System.Windows.Forms.Padding(3);
            this.tabNormalDay.Size = new System.Drawing.Size(692, 4);
            this.tabNormalDay.TabIndex = 0;
            this.tabNormalDay.Text = "Sessions for a Normal Day";
            this.tabNormalDay.UseVisualStyleBackColor = true;
            // 
            // tabSessionSet2
            // 
            this.tabSessionSet2.Location = new System.Drawing.Point(4, 22);
            this.tabSessionSet2.Name = "tabSessionSet2";
            this.tabSessionSet2.Padding = new System.Windows.Forms.Padding(3);
            this.tabSessionSet2.Size = new System.Drawing.Size(692, 4);
            this.tabSessionSet2.TabIndex = 1;
            this.tabSessionSet2.Text = "tabSessionSet2";
            this.tabSessionSet2.UseVisualStyleBackColor = true;
            // 
            // tabSessionSet3
            // 
            this.tabSessionSet3.Location = new System.Drawing.Point(4, 22);
            this.tabSessionSet3.Name = "tabSessionSet3";
            this.tabSessionSet3.Size = new System.Drawing.Size(692, 4);
            this.tabSessionSet3.TabIndex = 2;
            this.tabSessionSet3.Text = "tabSessionSet3";
            this.tabSessionSet3.UseVisualStyleBackColor = true;
            // 
            // tabSessionSet4
            // 
            this.tabSessionSet4.Location = new System.Drawing.Point(4, 22);
            this.tabSessionSet4.Name = "tabSessionSet4";
            this.tabSessionSet4.Size = new System.Drawing.Size(692, 4);
            this.tabSessionSet4.TabIndex = 3;
            this.tabSessionSet4.Text = "tabSessionSet4";
            this.tabSessionSet4.UseVisualStyleBackColor = true;
            // 
            // tabSessionSet5
            // 
            this.tabSessionSet5.Location = new System.Drawing.Point(4, 22);
            this.tabSessionSet5.Name = "tabSessionSet5";
            this.tabSessionSet5.Size = new System.Drawing.Size(692, 4);
            this.tabSessionSet5.TabIndex = 4;
            this.tabSessionSet5.Text = "tabSessionSet5";
            this.tabSessionSet5.UseVisualStyleBackColor = true;
            // 
            // lblSessionsInstructions
            // 
            this.lblSessionsInstructions.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblSessionsInstructions.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSessionsInstructions.Location = new System.Drawing.Point(20, 0);
            this.lblSessionsInstructions.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblSessionsInstructions.Name = "lblSessionsInstructions";
            this.lblSessionsInstructions.Size = new System.Drawing.Size(700, 50);
            this.lblSessionsInstructions.TabIndex = 2;
            this.lblSessionsInstructions.Text = "Enter or edit sessions for a normal day";
            this.lblSessionsInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // panSessionsLeft
            // 
            this.panSessionsLeft.Controls.Add(this.dayTypesDataGridView);
            this.panSessionsLeft.Dock = System.Windows.Forms.DockStyle.Left;
            this.panSessionsLeft.Location = new System.Drawing.Point(0, 46);
            this.panSessionsLeft.Name = "panSessionsLeft";
            this.panSessionsLeft.Size = new System.Drawing.Size(161, 324);
            this.panSessionsLeft.TabIndex = 11;
            // 
            // dayTypesDataGridView
            // 
            this.dayTypesDataGridView.AllowUserToAddRows = false;
            this.dayTypesDataGridView.AutoGenerateColumns = false;
            this.dayTypesDataGridView.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.dayTypesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dayTypesDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dayTypeIDDataGridViewTextBoxColumn2,
            this.DayTypeNameDataGridViewTextBoxColumn});
            this.dayTypesDataGridView.DataSource = this.dayTypesBindingSource;
            this.dayTypesDataGridView.Location = new System.Drawing.Point(12, 17);
            this.dayTypesDataGridView.Margin = new System.Windows.Forms.Padding(2);
            this.dayTypesDataGridView.Name = "dayTypesDataGridView";
            this.dayTypesDataGridView.RowHeadersWidth = 25;
            this.dayTypesDataGridView.RowTemplate.Height = 28;
            this.dayTypesDataGridView.Size = new System.Drawing.Size(143, 195);
            this.dayTypesDataGridView.TabIndex = 5;
            this.dayTypesDataGridView.Visible = false;
            this.dayTypesDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dayTypesDataGridView_DataError);
            this.dayTypesDataGridView.UserDeletingRow += new System.Windows.Forms.DataGridViewRowCancelEventHandler(this.dayTypesDataGridView_UserDeletingRow);
            // 
            // dayTypeIDDataGridViewTextBoxColumn2
            // 
            this.dayTypeIDDataGridViewTextBoxColumn2.DataPropertyName = "DayTypeID";
            this.dayTypeIDDataGridViewTextBoxColumn2.HeaderText = "DayTypeID";
            this.dayTypeIDDataGridViewTextBoxColumn2.Name = "dayTypeIDDataGridViewTextBoxColumn2";
            // 
            // DayTypeNameDataGridViewTextBoxColumn
            // 
            this.DayTypeNameDataGridViewTextBoxColumn.DataPropertyName = "Name";
            this.DayTypeNameDataGridViewTextBoxColumn.HeaderText = "Name";
            this.DayTypeNameDataGridViewTextBoxColumn.Name = "DayTypeNameDataGridViewTextBoxColumn";
            // 
            // panSessionsRight
            // 
            this.panSessionsRight.Dock = System.Windows.Forms.DockStyle.Right;
            this.panSessionsRight.Location = new System.Drawing.Point(901, 46);
            this.panSessionsRight.Name = "panSessionsRight";
            this.panSessionsRight.Size = new System.Drawing.Size(118, 324);
            this.panSessionsRight.TabIndex = 10;
            // 
            // panSessionsTop
            // 
            this.panSessionsTop.Controls.Add(this.label6);
            this.panSessionsTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panSessionsTop.Location = new System.Drawing.Point(0, 0);
            this.panSessionsTop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panSessionsTop.Name = "panSessionsTop";
            this.panSessionsTop.Size = new System.Drawing.Size(1019, 46);
            this.panSessionsTop.TabIndex = 9;
            // 
            // label6
            // 
            this.label6.BackColor = System.Drawing.Color.Salmon;
            this.label6.Location = new System.Drawing.Point(20, 12);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(922, 23);
            this.label6.TabIndex = 0;
            this.label6.Text = "You can not alter the sessions for this year (except the Timetabled column) becau" +
    "se timetable entries have been made.  If appropriate go to the timetable tab and" +
    " clear the entries.";
            this.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panSessionBottom
            // 
            this.panSessionBottom.Controls.Add(this.btnDeleteDayType);
            this.panSessionBottom.Controls.Add(this.btnAddDayType);
            this.panSessionBottom.Controls.Add(this.btnNextOnSessions);
            this.panSessionBottom.Controls.Add(this.chkMultipleDayTypes);
            this.panSessionBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panSessionBottom.Location = new System.Drawing.Point(0, 370);
            this.panSessionBottom.Name = "panSessionBottom";
            this.panSessionBottom.Size = new System.Drawing.Size(1019, 48);
            this.panSessionBottom.TabIndex = 8;
            // 
            // btnDeleteDayType
            // 
            this.btnDeleteDayType.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.btnDeleteDayType.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnDeleteDayType.Location = new System.Drawing.Point(711, 8);
            this.btnDeleteDayType.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnDeleteDayType.Name = "btnDeleteDayType";
            this.btnDeleteDayType.Size = new System.Drawing.Size(148, 24);
            this.btnDeleteDayType.TabIndex = 16;
            this.btnDeleteDayType.Text = "Delete current Day Type";
            this.btnDeleteDayType.UseVisualStyleBackColor = true;
            this.btnDeleteDayType.Visible = false;
            this.btnDeleteDayType.Click += new System.EventHandler(this.btnDeleteDayType_Click);
            // 
            // btnAddDayType
            // 
            this.btnAddDayType.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.btnAddDayType.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAddDayType.Location = new System.Drawing.Point(583, 8);
            this.btnAddDayType.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnAddDayType.Name = "btnAddDayType";
            this.btnAddDayType.Size = new System.Drawing.Size(120, 24);
            this.btnAddDayType.TabIndex = 5;
            this.btnAddDayType.Text = "Add new Day Type";
            this.btnAddDayType.UseVisualStyleBackColor = true;
            this.btnAddDayType.Visible = false;
            this.btnAddDayType.Click += new System.EventHandler(this.btnAddDayType_Click);
            // 
            // btnNextOnSessions
            // 
            this.btnNextOnSessions.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNextOnSessions.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextOnSessions.Location = new System.Drawing.Point(927, 8);
            this.btnNextOnSessions.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextOnSessions.Name = "btnNextOnSessions";
            this.btnNextOnSessions.Size = new System.Drawing.Size(58, 24);
            this.btnNextOnSessions.TabIndex = 15;
            this.btnNextOnSessions.Text = "&Next";
            this.btnNextOnSessions.UseVisualStyleBackColor = true;
            this.btnNextOnSessions.Click += new System.EventHandler(this.btnNextOnSessions_Click);
            // 
            // chkMultipleDayTypes
            // 
            this.chkMultipleDayTypes.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.chkMultipleDayTypes.AutoSize = true;
            this.chkMultipleDayTypes.Location = new System.Drawing.Point(331, 13);
            this.chkMultipleDayTypes.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.chkMultipleDayTypes.Name = "chkMultipleDayTypes";
            this.chkMultipleDayTypes.Size = new System.Drawing.Size(223, 17);
            this.chkMultipleDayTypes.TabIndex = 5;
            this.chkMultipleDayTypes.Text = "Some &days have different sets of sessions";
            this.chkMultipleDayTypes.UseVisualStyleBackColor = true;
            this.chkMultipleDayTypes.CheckedChanged += new System.EventHandler(this.chkMultipleDayTypes_CheckedChanged);
            // 
            // tabDayTypes
            // 
            this.tabDayTypes.Controls.Add(this.panTypesOfDay);
            this.tabDayTypes.Controls.Add(this.panTypesOfDayTop);
            this.tabDayTypes.Location = new System.Drawing.Point(4, 34);
            this.tabDayTypes.Name = "tabDayTypes";
            this.tabDayTypes.Size = new System.Drawing.Size(1019, 418);
            this.tabDayTypes.TabIndex = 9;
            this.tabDayTypes.Text = "Types of Day";
            this.tabDayTypes.ToolTipText = "If the is more than one type of timetabled day define them here.";
            this.tabDayTypes.UseVisualStyleBackColor = true;
            // 
            // panTypesOfDay
            // 
            this.panTypesOfDay.Controls.Add(this.btnNextOnDayTypes);
            this.panTypesOfDay.Controls.Add(this.daysWithSessionSetsDataGridView);
            this.panTypesOfDay.Controls.Add(this.label8);
            this.panTypesOfDay.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panTypesOfDay.Location = new System.Drawing.Point(0, 46);
            this.panTypesOfDay.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panTypesOfDay.Name = "panTypesOfDay";
            this.panTypesOfDay.Size = new System.Drawing.Size(1019, 372);
            this.panTypesOfDay.TabIndex = 7;
            // 
            // btnNextOnDayTypes
            // 
            this.btnNextOnDayTypes.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNextOnDayTypes.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextOnDayTypes.Location = new System.Drawing.Point(927, 331);
            this.btnNextOnDayTypes.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextOnDayTypes.Name = "btnNextOnDayTypes";
            this.btnNextOnDayTypes.Size = new System.Drawing.Size(58, 24);
            this.btnNextOnDayTypes.TabIndex = 16;
            this.btnNextOnDayTypes.Text = "&Next";
            this.btnNextOnDayTypes.UseVisualStyleBackColor = true;
            this.btnNextOnDayTypes.Click += new System.EventHandler(this.btnNextOnDayTypes_Click);
            // 
            // daysWithSessionSetsDataGridView
            // 
            this.daysWithSessionSetsDataGridView.AllowUserToAddRows = false;
            this.daysWithSessionSetsDataGridView.AllowUserToDeleteRows = false;
            this.daysWithSessionSetsDataGridView.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.daysWithSessionSetsDataGridView.AutoGenerateColumns = false;
            this.daysWithSessionSetsDataGridView.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.daysWithSessionSetsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.daysWithSessionSetsDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.DayOfWeekNameTextBoxColumn,
            this.CycleDayTextBoxColumn,
            this.WeekTypeTextBoxColumn,
            this.DayTypeComboBoxColumn});
            this.daysWithSessionSetsDataGridView.DataSource = this.daysWithSessionSetsBindingSource;
            dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle6.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.daysWithSessionSetsDataGridView.DefaultCellStyle = dataGridViewCellStyle6;
            this.daysWithSessionSetsDataGridView.Location = new System.Drawing.Point(357, 52);
            this.daysWithSessionSetsDataGridView.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.daysWithSessionSetsDataGridView.Name = "daysWithSessionSetsDataGridView";
            this.daysWithSessionSetsDataGridView.RowHeadersVisible = false;
            this.daysWithSessionSetsDataGridView.Size = new System.Drawing.Size(330, 304);
            this.daysWithSessionSetsDataGridView.TabIndex = 0;
            this.daysWithSessionSetsDataGridView.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.daysWithSessionSetsDataGridView_CellPainting);
            this.daysWithSessionSetsDataGridView.ColumnAdded += new System.Windows.Forms.DataGridViewColumnEventHandler(this.daysWithSessionSetsDataGridView_ColumnAdded);
            this.daysWithSessionSetsDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.daysWithSessionSetsDataGridView_DataError);
            // 
            // DayOfWeekNameTextBoxColumn
            // 
            this.DayOfWeekNameTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.DayOfWeekNameTextBoxColumn.DataPropertyName = "DayOfWeekName";
            this.DayOfWeekNameTextBoxColumn.HeaderText = "Day";
            this.DayOfWeekNameTextBoxColumn.Name = "DayOfWeekNameTextBoxColumn";
            // 
            // CycleDayTextBoxColumn
            // 
            this.CycleDayTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.CycleDayTextBoxColumn.DataPropertyName = "CycleDay";
            dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter;
            this.CycleDayTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle7;
            this.CycleDayTextBoxColumn.HeaderText = "CycleDay";
            this.CycleDayTextBoxColumn.Name = "CycleDayTextBoxColumn";
            this.CycleDayTextBoxColumn.ReadOnly = true;
            this.CycleDayTextBoxColumn.Visible = false;
            // 
            // WeekTypeTextBoxColumn
            // 
            this.WeekTypeTextBoxColumn.DataPropertyName = "WeekType";
            this.WeekTypeTextBoxColumn.HeaderText = "WeekType";
            this.WeekTypeTextBoxColumn.Name = "WeekTypeTextBoxColumn";
            this.WeekTypeTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            // 
            // DayTypeComboBoxColumn
            // 
            this.DayTypeComboBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.DayTypeComboBoxColumn.DataPropertyName = "DayType";
            this.DayTypeComboBoxColumn.HeaderText = "DayType";
            this.DayTypeComboBoxColumn.Name = "DayTypeComboBoxColumn";
            this.DayTypeComboBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.DayTypeComboBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // daysWithSessionSetsBindingSource
            // 
            this.daysWithSessionSetsBindingSource.DataMember = "DaysWithDayTypes";
            this.daysWithSessionSetsBindingSource.DataSource = this.aCalDataset;
            // 
            // label8
            // 
            this.label8.Dock = System.Windows.Forms.DockStyle.Top;
            this.label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label8.Location = new System.Drawing.Point(0, 0);
            this.label8.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.label8.Name = "label8";
            this.label8.Padding = new System.Windows.Forms.Padding(30, 0, 0, 0);
            this.label8.Size = new System.Drawing.Size(1019, 50);
            this.label8.TabIndex = 1;
            this.label8.Text = "Select the session set (Day Type) used on each day";
            this.label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panTypesOfDayTop
            // 
            this.panTypesOfDayTop.Controls.Add(this.label7);
            this.panTypesOfDayTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panTypesOfDayTop.Location = new System.Drawing.Point(0, 0);
            this.panTypesOfDayTop.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.panTypesOfDayTop.Name = "panTypesOfDayTop";
            this.panTypesOfDayTop.Size = new System.Drawing.Size(1019, 46);
            this.panTypesOfDayTop.TabIndex = 17;
            // 
            // label7
            // 
            this.label7.BackColor = System.Drawing.Color.Salmon;
            this.label7.Location = new System.Drawing.Point(20, 12);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(922, 23);
            this.label7.TabIndex = 0;
            this.label7.Text = "You can not alter these settings because timetable entries have been made.  If ap" +
    "propriate go to the timetable tab and clear the entries.";
            this.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabTimetable
            // 
            this.tabTimetable.AutoScroll = true;
            this.tabTimetable.Controls.Add(this.timetableSessionsDataGridView);
            this.tabTimetable.Controls.Add(this.panTimetableProperties);
            this.tabTimetable.Controls.Add(this.panTimetableTabs);
            this.tabTimetable.Controls.Add(this.panTimetableHeader);
            this.tabTimetable.Controls.Add(this.panTimetableBottom);
            this.tabTimetable.Controls.Add(this.timetablesDataGridView);
            this.tabTimetable.Location = new System.Drawing.Point(4, 34);
            this.tabTimetable.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabTimetable.Name = "tabTimetable";
            this.tabTimetable.Size = new System.Drawing.Size(1019, 418);
            this.tabTimetable.TabIndex = 6;
            this.tabTimetable.Text = "My Timetable";
            this.tabTimetable.ToolTipText = "Enter the details of your timetable.";
            this.tabTimetable.UseVisualStyleBackColor = true;
            // 
            // timetableSessionsDataGridView
            // 
            this.timetableSessionsDataGridView.AllowUserToAddRows = false;
            this.timetableSessionsDataGridView.AllowUserToDeleteRows = false;
            this.timetableSessionsDataGridView.AutoGenerateColumns = false;
            this.timetableSessionsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.timetableSessionsDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.WeekType,
            this.DayOfWeekName,
            this.CycleDay,
            this.SessionName,
            this.FullSessionName,
            this.StartTime,
            this.EndTime,
            this.Subject,
            this.Location,
            this.Reminder,
            this.Body,
            this.timetableSessionIDDataGridViewTextBoxColumn1,
            this.timetableIDDataGridViewTextBoxColumn1,
            this.importedTTSessionDataGridViewTextBoxColumn1,
            this.Status});
            this.timetableSessionsDataGridView.DataSource = this.timetableSessionsBindingSource;
            this.timetableSessionsDataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.timetableSessionsDataGridView.Location = new System.Drawing.Point(0, 160);
            this.timetableSessionsDataGridView.Name = "timetableSessionsDataGridView";
            this.timetableSessionsDataGridView.Size = new System.Drawing.Size(1019, 206);
            this.timetableSessionsDataGridView.TabIndex = 4;
            this.timetableSessionsDataGridView.CellEndEdit += new System.Windows.Forms.DataGridViewCellEventHandler(this.timetableSessionsDataGridView_CellEndEdit);
            this.timetableSessionsDataGridView.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.timetableSessionsDataGridView_CellFormatting);
            this.timetableSessionsDataGridView.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.timetableSessionsDataGridView_CellPainting);
            this.timetableSessionsDataGridView.CellParsing += new System.Windows.Forms.DataGridViewCellParsingEventHandler(this.timetableSessionsDataGridView_CellParsing);
            this.timetableSessionsDataGridView.CellValidating += new System.Windows.Forms.DataGridViewCellValidatingEventHandler(this.timetableSessionsDataGridView_CellValidating);
            this.timetableSessionsDataGridView.ColumnAdded += new System.Windows.Forms.DataGridViewColumnEventHandler(this.timetableSessionsDataGridView_ColumnAdded);
            this.timetableSessionsDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.timetableSessionsDataGridView_DataError);
            // 
            // WeekType
            // 
            this.WeekType.DataPropertyName = "WeekType";
            dataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control;
            this.WeekType.DefaultCellStyle = dataGridViewCellStyle8;
            this.WeekType.HeaderText = "WeekType";
            this.WeekType.Name = "WeekType";
            this.WeekType.ReadOnly = true;
            this.WeekType.Width = 70;
            // 
            // DayOfWeekName
            // 
            this.DayOfWeekName.DataPropertyName = "DayOfWeekName";
            dataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control;
            this.DayOfWeekName.DefaultCellStyle = dataGridViewCellStyle9;
            this.DayOfWeekName.HeaderText = "Day";
            this.DayOfWeekName.Name = "DayOfWeekName";
            this.DayOfWeekName.ReadOnly = true;
            this.DayOfWeekName.Width = 75;
            // 
            // CycleDay
            // 
            this.CycleDay.DataPropertyName = "CycleDay";
            dataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control;
            this.CycleDay.DefaultCellStyle = dataGridViewCellStyle10;
            this.CycleDay.HeaderText = "CycleDay";
            this.CycleDay.Name = "CycleDay";
            this.CycleDay.ReadOnly = true;
            this.CycleDay.Width = 75;
            // 
            // SessionName
            // 
            this.SessionName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.SessionName.DataPropertyName = "SessionName";
            dataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control;
            this.SessionName.DefaultCellStyle = dataGridViewCellStyle11;
            this.SessionName.HeaderText = "Session Name";
            this.SessionName.Name = "SessionName";
            this.SessionName.ReadOnly = true;
            this.SessionName.Width = 92;
            // 
            // FullSessionName
            // 
            this.FullSessionName.DataPropertyName = "FullSessionName";
            dataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control;
            this.FullSessionName.DefaultCellStyle = dataGridViewCellStyle12;
            this.FullSessionName.HeaderText = "FullSessionName";
            this.FullSessionName.Name = "FullSessionName";
            this.FullSessionName.ReadOnly = true;
            this.FullSessionName.Visible = false;
            // 
            // StartTime
            // 
            this.StartTime.DataPropertyName = "StartTime";
            dataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle13.Format = "h:mm tt";
            dataGridViewCellStyle13.NullValue = null;
            this.StartTime.DefaultCellStyle = dataGridViewCellStyle13;
            this.StartTime.HeaderText = "Start";
            this.StartTime.MinimumWidth = 50;
            this.StartTime.Name = "StartTime";
            this.StartTime.ReadOnly = true;
            this.StartTime.Width = 80;
            // 
            // EndTime
            // 
            this.EndTime.DataPropertyName = "EndTime";
            dataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle14.Format = "h:mm tt";
            dataGridViewCellStyle14.NullValue = null;
            this.EndTime.DefaultCellStyle = dataGridViewCellStyle14;
            this.EndTime.HeaderText = "End";
            this.EndTime.MinimumWidth = 50;
            this.EndTime.Name = "EndTime";
            this.EndTime.ReadOnly = true;
            this.EndTime.Width = 80;
            // 
            // Subject
            // 
            this.Subject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Subject.DataPropertyName = "Subject";
            this.Subject.HeaderText = "Subject";
            this.Subject.Name = "Subject";
            // 
            // Location
            // 
            this.Location.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.Location.DataPropertyName = "Location";
            this.Location.HeaderText = "Location";
            this.Location.Name = "Location";
            // 
            // Reminder
            // 
            this.Reminder.DataPropertyName = "Reminder";
            this.Reminder.HeaderText = "Reminder";
            this.Reminder.MinimumWidth = 20;
            this.Reminder.Name = "Reminder";
            // 
            // Body
            // 
            this.Body.DataPropertyName = "Body";
            this.Body.HeaderText = "Body";
            this.Body.Name = "Body";
            this.Body.Visible = false;
            // 
            // timetableSessionIDDataGridViewTextBoxColumn1
            // 
            this.timetableSessionIDDataGridViewTextBoxColumn1.DataPropertyName = "TimetableSessionID";
            this.timetableSessionIDDataGridViewTextBoxColumn1.HeaderText = "TimetableSessionID";
            this.timetableSessionIDDataGridViewTextBoxColumn1.Name = "timetableSessionIDDataGridViewTextBoxColumn1";
            // 
            // timetableIDDataGridViewTextBoxColumn1
            // 
            this.timetableIDDataGridViewTextBoxColumn1.DataPropertyName = "TimetableID";
            this.timetableIDDataGridViewTextBoxColumn1.HeaderText = "TimetableID";
            this.timetableIDDataGridViewTextBoxColumn1.Name = "timetableIDDataGridViewTextBoxColumn1";
            // 
            // importedTTSessionDataGridViewTextBoxColumn1
            // 
            this.importedTTSessionDataGridViewTextBoxColumn1.DataPropertyName = "ImportedTTSession";
            this.importedTTSessionDataGridViewTextBoxColumn1.HeaderText = "ImportedTTSession";
            this.importedTTSessionDataGridViewTextBoxColumn1.Name = "importedTTSessionDataGridViewTextBoxColumn1";
            // 
            // Status
            // 
            this.Status.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
            this.Status.DataPropertyName = "Status";
            this.Status.HeaderText = "Update actions";
            this.Status.Name = "Status";
            this.Status.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.Status.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            this.Status.Width = 96;
            // 
            // timetableSessionsBindingSource
            // 
            this.timetableSessionsBindingSource.DataSource = this.fKTimetablesTimetableSessionsBindingSource;
            this.timetableSessionsBindingSource.Sort = "";
            // 
            // fKTimetablesTimetableSessionsBindingSource
            // 
            this.fKTimetablesTimetableSessionsBindingSource.DataMember = "FK_Timetables_TimetableSessions";
            this.fKTimetablesTimetableSessionsBindingSource.DataSource = this.timetablesBindingSource;
            // 
            // timetablesBindingSource
            // 
            this.timetablesBindingSource.DataMember = "Timetables";
            this.timetablesBindingSource.DataSource = this.aCalTimetable;
            // 
            // aCalTimetable
            // 
            this.aCalTimetable.DataSetName = "ACalTimetable";
            this.aCalTimetable.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // panTimetableProperties
            // 
            this.panTimetableProperties.AutoScroll = true;
            this.panTimetableProperties.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panTimetableProperties.Controls.Add(this.lblCalendarNameCaption);
            this.panTimetableProperties.Controls.Add(this.lblCalendarOwnerCaption);
            this.panTimetableProperties.Controls.Add(this.calendarNameLabel1);
            this.panTimetableProperties.Controls.Add(this.userNameLabel1);
            this.panTimetableProperties.Controls.Add(this.lblUserTimetableID);
            this.panTimetableProperties.Controls.Add(defaultTemplateLabel);
            this.panTimetableProperties.Controls.Add(this.defaultTemplateTextBox);
            this.panTimetableProperties.Controls.Add(defaultReminderLabel);
            this.panTimetableProperties.Controls.Add(this.defaultReminderTextBox);
            this.panTimetableProperties.Controls.Add(defaultLocationLabel);
            this.panTimetableProperties.Controls.Add(this.defaultLocationTextBox);
            this.panTimetableProperties.Dock = System.Windows.Forms.DockStyle.Top;
            this.panTimetableProperties.Location = new System.Drawing.Point(0, 70);
            this.panTimetableProperties.Name = "panTimetableProperties";
            this.panTimetableProperties.Size = new System.Drawing.Size(1019, 90);
            this.panTimetableProperties.TabIndex = 3;
            // 
            // lblCalendarNameCaption
            // 
            this.lblCalendarNameCaption.AutoSize = true;
            this.lblCalendarNameCaption.Location = new System.Drawing.Point(209, 17);
            this.lblCalendarNameCaption.Name = "lblCalendarNameCaption";
            this.lblCalendarNameCaption.Size = new System.Drawing.Size(78, 13);
            this.lblCalendarNameCaption.TabIndex = 18;
            this.lblCalendarNameCaption.Text = "Calendar name";
            // 
            // lblCalendarOwnerCaption
            // 
            this.lblCalendarOwnerCaption.AutoSize = true;
            this.lblCalendarOwnerCaption.Location = new System.Drawing.Point(33, 17);
            this.lblCalendarOwnerCaption.Name = "lblCalendarOwnerCaption";
            this.lblCalendarOwnerCaption.Size = new System.Drawing.Size(81, 13);
            this.lblCalendarOwnerCaption.TabIndex = 17;
            this.lblCalendarOwnerCaption.Text = "Calendar owner";
            // 
            // calendarNameLabel1
            // 
            this.calendarNameLabel1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.timetablesBindingSource, "CalendarName", true));
            this.calendarNameLabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.calendarNameLabel1.Location = new System.Drawing.Point(209, 38);
            this.calendarNameLabel1.Name = "calendarNameLabel1";
            this.calendarNameLabel1.Size = new System.Drawing.Size(141, 23);
            this.calendarNameLabel1.TabIndex = 16;
            this.calendarNameLabel1.Text = "calendarName";
            // 
            // userNameLabel1
            // 
            this.userNameLabel1.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.timetablesBindingSource, "UserName", true));
            this.userNameLabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.userNameLabel1.Location = new System.Drawing.Point(33, 38);
            this.userNameLabel1.Name = "userNameLabel1";
            this.userNameLabel1.Size = new System.Drawing.Size(134, 23);
            this.userNameLabel1.TabIndex = 15;
            this.userNameLabel1.Text = "userName";
            // 
            // lblUserTimetableID
            // 
            this.lblUserTimetableID.ForeColor = System.Drawing.Color.White;
            this.lblUserTimetableID.Location = new System.Drawing.Point(654, 33);
            this.lblUserTimetableID.Name = "lblUserTimetableID";
            this.lblUserTimetableID.Size = new System.Drawing.Size(28, 23);
            this.lblUserTimetableID.TabIndex = 11;
            this.lblUserTimetableID.Text = "label21";
            // 
            // defaultTemplateTextBox
            // 
            this.defaultTemplateTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.timetablesBindingSource, "DefaultTemplate", true));
            this.defaultTemplateTextBox.Location = new System.Drawing.Point(690, 35);
            this.defaultTemplateTextBox.Name = "defaultTemplateTextBox";
            this.defaultTemplateTextBox.Size = new System.Drawing.Size(181, 20);
            this.defaultTemplateTextBox.TabIndex = 9;
            this.defaultTemplateTextBox.Visible = false;
            // 
            // defaultReminderTextBox
            // 
            this.defaultReminderTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.timetablesBindingSource, "DefaultReminder", true));
            this.defaultReminderTextBox.Location = new System.Drawing.Point(544, 35);
            this.defaultReminderTextBox.Name = "defaultReminderTextBox";
            this.defaultReminderTextBox.Size = new System.Drawing.Size(100, 20);
            this.defaultReminderTextBox.TabIndex = 7;
            // 
            // defaultLocationTextBox
            // 
            this.defaultLocationTextBox.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.timetablesBindingSource, "DefaultLocation", true));
            this.defaultLocationTextBox.Location = new System.Drawing.Point(371, 35);
            this.defaultLocationTextBox.Name = "defaultLocationTextBox";
            this.defaultLocationTextBox.Size = new System.Drawing.Size(136, 20);
            this.defaultLocationTextBox.TabIndex = 5;
            // 
            // panTimetableTabs
            // 
            this.panTimetableTabs.Controls.Add(this.tabControlTimetables);
            this.panTimetableTabs.Dock = System.Windows.Forms.DockStyle.Top;
            this.panTimetableTabs.Location = new System.Drawing.Point(0, 41);
            this.panTimetableTabs.Name = "panTimetableTabs";
            this.panTimetableTabs.Size = new System.Drawing.Size(1019, 29);
            this.panTimetableTabs.TabIndex = 5;
            this.panTimetableTabs.Visible = false;
            // 
            // tabControlTimetables
            // 
            this.tabControlTimetables.ContextMenuStrip = this.contextMenuForTimetableTabs;
            this.tabControlTimetables.Controls.Add(this.tabTimetable1);
            this.tabControlTimetables.Controls.Add(this.tabTimetable2);
            this.tabControlTimetables.Controls.Add(this.tabTimetable3);
            this.tabControlTimetables.Controls.Add(this.tabTimetable4);
            this.tabControlTimetables.Controls.Add(this.tabTimetable5);
            this.tabControlTimetables.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tabControlTimetables.Location = new System.Drawing.Point(0, 0);
            this.tabControlTimetables.Name = "tabControlTimetables";
            this.tabControlTimetables.SelectedIndex = 0;
            this.tabControlTimetables.Size = new System.Drawing.Size(1019, 29);
            this.tabControlTimetables.TabIndex = 0;
            this.tabControlTimetables.SelectedIndexChanged += new System.EventHandler(this.tabControlTimetables_SelectedIndexChanged);
            // 
            // contextMenuForTimetableTabs
            // 
            this.contextMenuForTimetableTabs.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuRenameTimetableTab,
            this.mnuCleartimetableEntries,
            this.mnuDeleteTimetableTab});
            this.contextMenuForTimetableTabs.Name = "contextMenuForTimetableTabs";
            this.contextMenuForTimetableTabs.Size = new System.Drawing.Size(140, 70);
            // 
            // mnuRenameTimetableTab
            // 
            this.mnuRenameTimetableTab.Name = "mnuRenameTimetableTab";
            this.mnuRenameTimetableTab.Size = new System.Drawing.Size(139, 22);
            this.mnuRenameTimetableTab.Text = "Rename tab";
            this.mnuRenameTimetableTab.Click += new System.EventHandler(this.mnuRenameTimetableTab_Click);
            // 
            // mnuCleartimetableEntries
            // 
            this.mnuCleartimetableEntries.Name = "mnuCleartimetableEntries";
            this.mnuCleartimetableEntries.Size = new System.Drawing.Size(139, 22);
            this.mnuCleartimetableEntries.Text = "Clear entries";
            this.mnuCleartimetableEntries.Click += new System.EventHandler(this.mnuCleartimetableEntries_Click);
            // 
            // mnuDeleteTimetableTab
            // 
            this.mnuDeleteTimetableTab.Name = "mnuDeleteTimetableTab";
            this.mnuDeleteTimetableTab.Size = new System.Drawing.Size(139, 22);
            this.mnuDeleteTimetableTab.Text = "Delete tab";
            this.mnuDeleteTimetableTab.Click += new System.EventHandler(this.mnuDeleteTimetableTab_Click);
            // 
            // tabTimetable1
            // 
            this.tabTimetable1.ContextMenuStrip = this.contextMenuForTimetableTabs;
            this.tabTimetable1.Location = new System.Drawing.Point(4, 22);
            this.tabTimetable1.Name = "tabTimetable1";
            this.tabTimetable1.Padding = new System.Windows.Forms.Padding(3);
            this.tabTimetable1.Size = new System.Drawing.Size(1011, 3);
            this.tabTimetable1.TabIndex = 0;
            this.tabTimetable1.Text = "My Timetable";
            this.tabTimetable1.UseVisualStyleBackColor = true;
            // 
            // tabTimetable2
            // 
            this.tabTimetable2.ContextMenuStrip = this.contextMenuForTimetableTabs;
            this.tabTimetable2.Location = new System.Drawing.Point(4, 22);
            this.tabTimetable2.Name = "tabTimetable2";
            this.tabTimetable2.Padding = new System.Windows.Forms.Padding(3);
            this.tabTimetable2.Size = new System.Drawing.Size(1011, 3);
            this.tabTimetable2.TabIndex = 1;
            this.tabTimetable2.Text = "Timetable 2";
            this.tabTimetable2.UseVisualStyleBackColor = true;
            // 
            // tabTimetable3
            // 
            this.tabTimetable3.ContextMenuStrip = this.contextMenuForTimetableTabs;
            this.tabTimetable3.Location = new System.Drawing.Point(4, 22);
            this.tabTimetable3.Name = "tabTimetable3";
            this.tabTimetable3.Size = new System.Drawing.Size(1011, 3);
            this.tabTimetable3.TabIndex = 2;
            this.tabTimetable3.Text = "Timetable 3";
            this.tabTimetable3.UseVisualStyleBackColor = true;
            // 
            // tabTimetable4
            // 
            this.tabTimetable4.ContextMenuStrip = this.contextMenuForTimetableTabs;
            this.tabTimetable4.Location = new System.Drawing.Point(4, 22);
            this.tabTimetable4.Name = "tabTimetable4";
            this.tabTimetable4.Size = new System.Drawing.Size(1011, 3);
            this.tabTimetable4.TabIndex = 3;
            this.tabTimetable4.Text = "Timetable 4";
            this.tabTimetable4.UseVisualStyleBackColor = true;
            // 
            // tabTimetable5
            // 
            this.tabTimetable5.ContextMenuStrip = this.contextMenuForTimetableTabs;
            this.tabTimetable5.Location = new System.Drawing.Point(4, 22);
            this.tabTimetable5.Name = "tabTimetable5";
            this.tabTimetable5.Size = new System.Drawing.Size(1011, 3);
            this.tabTimetable5.TabIndex = 4;
            this.tabTimetable5.Text = "Timetable 5";
            this.tabTimetable5.UseVisualStyleBackColor = true;
            // 
            // panTimetableHeader
            // 
            this.panTimetableHeader.Controls.Add(this.chkShowUpdateActionColumn);
            this.panTimetableHeader.Controls.Add(this.lblMyTmetableInstructions);
            this.panTimetableHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.panTimetableHeader.Location = new System.Drawing.Point(0, 0);
            this.panTimetableHeader.Name = "panTimetableHeader";
            this.panTimetableHeader.Size = new System.Drawing.Size(1019, 41);
            this.panTimetableHeader.TabIndex = 4;
            // 
            // chkShowUpdateActionColumn
            // 
            this.chkShowUpdateActionColumn.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.chkShowUpdateActionColumn.AutoSize = true;
            this.chkShowUpdateActionColumn.Location = new System.Drawing.Point(882, 14);
            this.chkShowUpdateActionColumn.Name = "chkShowUpdateActionColumn";
            this.chkShowUpdateActionColumn.Size = new System.Drawing.Size(129, 17);
            this.chkShowUpdateActionColumn.TabIndex = 23;
            this.chkShowUpdateActionColumn.Text = "Show Update Actions";
            this.chkShowUpdateActionColumn.UseVisualStyleBackColor = true;
            this.chkShowUpdateActionColumn.Visible = false;
            this.chkShowUpdateActionColumn.CheckedChanged += new System.EventHandler(this.chkShowUpdateActionColumn_CheckedChanged);
            // 
            // lblMyTmetableInstructions
            // 
            this.lblMyTmetableInstructions.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblMyTmetableInstructions.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMyTmetableInstructions.Location = new System.Drawing.Point(0, 0);
            this.lblMyTmetableInstructions.Name = "lblMyTmetableInstructions";
            this.lblMyTmetableInstructions.Size = new System.Drawing.Size(1019, 41);
            this.lblMyTmetableInstructions.TabIndex = 0;
            this.lblMyTmetableInstructions.Text = "Enter or edit the details of the timetable.";
            this.lblMyTmetableInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panTimetableBottom
            // 
            this.panTimetableBottom.Controls.Add(this.label12);
            this.panTimetableBottom.Controls.Add(this.btnAddTimetable);
            this.panTimetableBottom.Controls.Add(this.btnCleartimetableEntries);
            this.panTimetableBottom.Controls.Add(this.btnNextOnTimetable);
            this.panTimetableBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panTimetableBottom.Location = new System.Drawing.Point(0, 366);
            this.panTimetableBottom.Name = "panTimetableBottom";
            this.panTimetableBottom.Size = new System.Drawing.Size(1019, 52);
            this.panTimetableBottom.TabIndex = 2;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new System.Drawing.Point(10, 20);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(312, 13);
            this.label12.TabIndex = 21;
            this.label12.Text = "My Timetable appointments are created in your default calendar. ";
            // 
            // btnAddTimetable
            // 
            this.btnAddTimetable.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAddTimetable.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnAddTimetable.Location = new System.Drawing.Point(587, 14);
            this.btnAddTimetable.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnAddTimetable.Name = "btnAddTimetable";
            this.btnAddTimetable.Size = new System.Drawing.Size(144, 24);
            this.btnAddTimetable.TabIndex = 20;
            this.btnAddTimetable.Text = "Add &additional timetable";
            this.toolTip1.SetToolTip(this.btnAddTimetable, "Add a new timetable to be entered in a different calendar.");
            this.btnAddTimetable.UseVisualStyleBackColor = true;
            this.btnAddTimetable.Click += new System.EventHandler(this.btnAddTimetable_Click);
            // 
            // btnCleartimetableEntries
            // 
            this.btnCleartimetableEntries.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCleartimetableEntries.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCleartimetableEntries.Location = new System.Drawing.Point(742, 14);
            this.btnCleartimetableEntries.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnCleartimetableEntries.Name = "btnCleartimetableEntries";
            this.btnCleartimetableEntries.Size = new System.Drawing.Size(138, 24);
            this.btnCleartimetableEntries.TabIndex = 18;
            this.btnCleartimetableEntries.Text = "&Clear timetable entries";
            this.btnCleartimetableEntries.UseVisualStyleBackColor = true;
            this.btnCleartimetableEntries.Click += new System.EventHandler(this.btnCleartimetableEntries_Click);
            // 
            // btnNextOnTimetable
            // 
            this.btnNextOnTimetable.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNextOnTimetable.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextOnTimetable.Location = new System.Drawing.Point(888, 14);
            this.btnNextOnTimetable.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextOnTimetable.Name = "btnNextOnTimetable";
            this.btnNextOnTimetable.Size = new System.Drawing.Size(58, 24);
            this.btnNextOnTimetable.TabIndex = 17;
            this.btnNextOnTimetable.Text = "&Next";
            this.btnNextOnTimetable.UseVisualStyleBackColor = true;
            this.btnNextOnTimetable.Click += new System.EventHandler(this.btnNextOnTimetable_Click);
            // 
            // timetablesDataGridView
            // 
            this.timetablesDataGridView.AllowUserToAddRows = false;
            this.timetablesDataGridView.AutoGenerateColumns = false;
            this.timetablesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.timetablesDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dataGridViewTextBoxColumn18,
            this.dataGridViewTextBoxColumn68,
            this.dataGridViewTextBoxColumn69,
            this.dataGridViewTextBoxColumn70,
            this.dataGridViewTextBoxColumn71,
            this.dataGridViewTextBoxColumn72,
            this.dataGridViewTextBoxColumn73,
            this.dataGridViewTextBoxColumn74,
            this.dataGridViewCheckBoxColumn10,
            this.dataGridViewTextBoxColumn75,
            this.dataGridViewCheckBoxColumn15,
            this.dataGridViewTextBoxColumn76,
            this.tabLabelTextBoxColumn});
            this.timetablesDataGridView.DataSource = this.timetablesBindingSource;
            this.timetablesDataGridView.Location = new System.Drawing.Point(37, 191);
            this.timetablesDataGridView.Name = "timetablesDataGridView";
            this.timetablesDataGridView.Size = new System.Drawing.Size(243, 159);
            this.timetablesDataGridView.TabIndex = 5;
            this.timetablesDataGridView.Visible = false;
            // 
            // dataGridViewTextBoxColumn18
            // 
            this.dataGridViewTextBoxColumn18.DataPropertyName = "TimetableID";
            this.dataGridViewTextBoxColumn18.HeaderText = "TimetableID";
            this.dataGridViewTextBoxColumn18.Name = "dataGridViewTextBoxColumn18";
            // 
            // dataGridViewTextBoxColumn68
            // 
            this.dataGridViewTextBoxColumn68.DataPropertyName = "Description";
            this.dataGridViewTextBoxColumn68.HeaderText = "Description";
            this.dataGridViewTextBoxColumn68.Name = "dataGridViewTextBoxColumn68";
            // 
            // dataGridViewTextBoxColumn69
            // 
            this.dataGridViewTextBoxColumn69.DataPropertyName = "CalendarName";
            this.dataGridViewTextBoxColumn69.HeaderText = "CalendarName";
            this.dataGridViewTextBoxColumn69.Name = "dataGridViewTextBoxColumn69";
            // 
            // dataGridViewTextBoxColumn70
            // 
            this.dataGridViewTextBoxColumn70.DataPropertyName = "EntryID";
            this.dataGridViewTextBoxColumn70.HeaderText = "EntryID";
            this.dataGridViewTextBoxColumn70.Name = "dataGridViewTextBoxColumn70";
            // 
            // dataGridViewTextBoxColumn71
            // 
            this.dataGridViewTextBoxColumn71.DataPropertyName = "StoreID";
            this.dataGridViewTextBoxColumn71.HeaderText = "StoreID";
            this.dataGridViewTextBoxColumn71.Name = "dataGridViewTextBoxColumn71";
            // 
            // dataGridViewTextBoxColumn72
            // 
            this.dataGridViewTextBoxColumn72.DataPropertyName = "DefaultLocation";
            this.dataGridViewTextBoxColumn72.HeaderText = "DefaultLocation";
            this.dataGridViewTextBoxColumn72.Name = "dataGridViewTextBoxColumn72";
            // 
            // dataGridViewTextBoxColumn73
            // 
            this.dataGridViewTextBoxColumn73.DataPropertyName = "DefaultReminder";
            this.dataGridViewTextBoxColumn73.HeaderText = "DefaultReminder";
            this.dataGridViewTextBoxColumn73.Name = "dataGridViewTextBoxColumn73";
            // 
            // dataGridViewTextBoxColumn74
            // 
            this.dataGridViewTextBoxColumn74.DataPropertyName = "DefaultTemplate";
            this.dataGridViewTextBoxColumn74.HeaderText = "DefaultTemplate";
            this.dataGridViewTextBoxColumn74.Name = "dataGridViewTextBoxColumn74";
            // 
            // dataGridViewCheckBoxColumn10
            // 
            this.dataGridViewCheckBoxColumn10.DataPropertyName = "Selected";
            this.dataGridViewCheckBoxColumn10.HeaderText = "Selected";
            this.dataGridViewCheckBoxColumn10.Name = "dataGridViewCheckBoxColumn10";
            // 
            // dataGridViewTextBoxColumn75
            // 
            this.dataGridViewTextBoxColumn75.DataPropertyName = "Entries";
            this.dataGridViewTextBoxColumn75.HeaderText = "Entries";
            this.dataGridViewTextBoxColumn75.Name = "dataGridViewTextBoxColumn75";
            // 
            // dataGridViewCheckBoxColumn15
            // 
            this.dataGridViewCheckBoxColumn15.DataPropertyName = "IsShared";
            this.dataGridViewCheckBoxColumn15.HeaderText = "IsShared";
            this.dataGridViewCheckBoxColumn15.Name = "dataGridViewCheckBoxColumn15";
            // 
            // dataGridViewTextBoxColumn76
            // 
            this.dataGridViewTextBoxColumn76.DataPropertyName = "UserName";
            this.dataGridViewTextBoxColumn76.HeaderText = "UserName";
            this.dataGridViewTextBoxColumn76.Name = "dataGridViewTextBoxColumn76";
            // 
            // tabLabelTextBoxColumn
            // 
            this.tabLabelTextBoxColumn.DataPropertyName = "TabLabel";
            this.tabLabelTextBoxColumn.HeaderText = "TabLabel";
            this.tabLabelTextBoxColumn.Name = "tabLabelTextBoxColumn";
            // 
            // tabCategories
            // 
            this.tabCategories.AutoScroll = true;
            this.tabCategories.BackColor = System.Drawing.Color.White;
            this.tabCategories.Controls.Add(this.btnNextOnCategories);
            this.tabCategories.Controls.Add(this.timetableCategoriesDataGridView);
            this.tabCategories.Controls.Add(this.categoriesDataGridView);
            this.tabCategories.Controls.Add(this.label13);
            this.tabCategories.Location = new System.Drawing.Point(4, 34);
            this.tabCategories.Name = "tabCategories";
            this.tabCategories.Padding = new System.Windows.Forms.Padding(3);
            this.tabCategories.Size = new System.Drawing.Size(1019, 418);
            this.tabCategories.TabIndex = 10;
            this.tabCategories.Text = "Categories";
            // 
            // btnNextOnCategories
            // 
            this.btnNextOnCategories.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnNextOnCategories.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnNextOnCategories.Location = new System.Drawing.Point(934, 374);
            this.btnNextOnCategories.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.btnNextOnCategories.Name = "btnNextOnCategories";
            this.btnNextOnCategories.Size = new System.Drawing.Size(58, 24);
            this.btnNextOnCategories.TabIndex = 18;
            this.btnNextOnCategories.Text = "&Next";
            this.btnNextOnCategories.UseVisualStyleBackColor = true;
            this.btnNextOnCategories.Click += new System.EventHandler(this.btnNextOnCategories_Click);
            // 
            // timetableCategoriesDataGridView
            // 
            this.timetableCategoriesDataGridView.AllowUserToAddRows = false;
            this.timetableCategoriesDataGridView.AllowUserToDeleteRows = false;
            this.timetableCategoriesDataGridView.AutoGenerateColumns = false;
            this.timetableCategoriesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.timetableCategoriesDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.timetableCategoryNameTextBoxColumn,
            this.timetableCategoryComboBoxColumn});
            this.timetableCategoriesDataGridView.DataSource = this.timetableCategoriesBindingSource;
            dataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle15.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle15.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.timetableCategoriesDataGridView.DefaultCellStyle = dataGridViewCellStyle15;
            this.timetableCategoriesDataGridView.Location = new System.Drawing.Point(521, 75);
            this.timetableCategoriesDataGridView.Name = "timetableCategoriesDataGridView";
            this.timetableCategoriesDataGridView.RowHeadersVisible = false;
            dataGridViewCellStyle16.BackColor = System.Drawing.Color.White;
            this.timetableCategoriesDataGridView.RowsDefaultCellStyle = dataGridViewCellStyle16;
            this.timetableCategoriesDataGridView.Size = new System.Drawing.Size(355, 286);
            this.timetableCategoriesDataGridView.TabIndex = 2;
            // 
            // timetableCategoryNameTextBoxColumn
            // 
            this.timetableCategoryNameTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.timetableCategoryNameTextBoxColumn.DataPropertyName = "Name";
            dataGridViewCellStyle17.BackColor = System.Drawing.Color.White;
            this.timetableCategoryNameTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle17;
            this.timetableCategoryNameTextBoxColumn.HeaderText = "Timetable Categories";
            this.timetableCategoryNameTextBoxColumn.Name = "timetableCategoryNameTextBoxColumn";
            // 
            // timetableCategoryComboBoxColumn
            // 
            this.timetableCategoryComboBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.timetableCategoryComboBoxColumn.DataPropertyName = "ColourName";
            dataGridViewCellStyle18.BackColor = System.Drawing.Color.White;
            this.timetableCategoryComboBoxColumn.DefaultCellStyle = dataGridViewCellStyle18;
            this.timetableCategoryComboBoxColumn.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.timetableCategoryComboBoxColumn.HeaderText = "Colour";
            this.timetableCategoryComboBoxColumn.Name = "timetableCategoryComboBoxColumn";
            this.timetableCategoryComboBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.timetableCategoryComboBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // timetableCategoriesBindingSource
            // 
            this.timetableCategoriesBindingSource.DataMember = "Categories";
            this.timetableCategoriesBindingSource.DataSource = this.aCalTimetable;
            // 
            // categoriesDataGridView
            // 
            this.categoriesDataGridView.AllowUserToAddRows = false;
            this.categoriesDataGridView.AllowUserToDeleteRows = false;
            this.categoriesDataGridView.AllowUserToResizeColumns = false;
            this.categoriesDataGridView.AllowUserToResizeRows = false;
            this.categoriesDataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.categoriesDataGridView.AutoGenerateColumns = false;
            this.categoriesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.categoriesDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.categoryNameTextBoxColumn,
            this.categoryColourComboBoxColumn,
            this.categoryColourNumberTextBoxColumn});
            this.categoriesDataGridView.DataSource = this.categoriesBindingSource;
            dataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.categoriesDataGridView.DefaultCellStyle = dataGridViewCellStyle19;
            this.categoriesDataGridView.Location = new System.Drawing.Point(51, 75);
            this.categoriesDataGridView.Name = "categoriesDataGridView";
            this.categoriesDataGridView.RowHeadersVisible = false;
            this.categoriesDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.categoriesDataGridView.Size = new System.Drawing.Size(353, 286);
            this.categoriesDataGridView.TabIndex = 1;
            this.categoriesDataGridView.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.categoriesDataGridView_DataError);
            // 
            // categoryNameTextBoxColumn
            // 
            this.categoryNameTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.categoryNameTextBoxColumn.DataPropertyName = "Name";
            dataGridViewCellStyle20.BackColor = System.Drawing.Color.White;
            this.categoryNameTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle20;
            this.categoryNameTextBoxColumn.HeaderText = "General Categories";
            this.categoryNameTextBoxColumn.Name = "categoryNameTextBoxColumn";
            // 
            // categoryColourComboBoxColumn
            // 
            this.categoryColourComboBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.categoryColourComboBoxColumn.DataPropertyName = "ColourName";
            this.categoryColourComboBoxColumn.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.categoryColourComboBoxColumn.HeaderText = "Colour";
            this.categoryColourComboBoxColumn.Name = "categoryColourComboBoxColumn";
            this.categoryColourComboBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.categoryColourComboBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
            // 
            // categoryColourNumberTextBoxColumn
            // 
            this.categoryColourNumberTextBoxColumn.DataPropertyName = "ColourNumber";
            this.categoryColourNumberTextBoxColumn.HeaderText = "ColourNumber";
            this.categoryColourNumberTextBoxColumn.Name = "categoryColourNumberTextBoxColumn";
            this.categoryColourNumberTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.True;
            this.categoryColourNumberTextBoxColumn.Visible = false;
            // 
            // categoriesBindingSource
            // 
            this.categoriesBindingSource.DataMember = "Categories";
            this.categoriesBindingSource.DataSource = this.aCalDataset;
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.Location = new System.Drawing.Point(23, 17);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(776, 39);
            this.label13.TabIndex = 0;
            this.label13.Text = resources.GetString("label13.Text");
            // 
            // tabOutlook
            // 
            this.tabOutlook.Controls.Add(this.label16);
            this.tabOutlook.Controls.Add(this.btnCreateOutlookApointments);
            this.tabOutlook.Location = new System.Drawing.Point(4, 34);
            this.tabOutlook.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.tabOutlook.Name = "tabOutlook";
            this.tabOutlook.Size = new System.Drawing.Size(1019, 418);
            this.tabOutlook.TabIndex = 7;
            this.tabOutlook.Text = "Outlook";
            this.tabOutlook.ToolTipText = "Use the data you have entered to make appointments in Outlook.";
            this.tabOutlook.UseVisualStyleBackColor = true;
            // 
            // label16
            // 
            this.label16.AutoSize = true;
            this.label16.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label16.Location = new System.Drawing.Point(177, 68);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(562, 64);
            this.label16.TabIndex = 1;
            this.label16.Text = "Now you can use the data you have entered to create appointments in your Calendar." +
    "\r\n\r\nYou will be able to choose which items to create and which Outlook Calendar t" +
    "o create them in.\r\n\r\n";
            // 
            // btnCreateOutlookApointments
            // 
            this.btnCreateOutlookApointments.FlatAppearance.MouseOverBackColor = System.Drawing.Color.OrangeRed;
            this.btnCreateOutlookApointments.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCreateOutlookApointments.Location = new System.Drawing.Point(328, 161);
            this.btnCreateOutlookApointments.Name = "btnCreateOutlookApointments";
            this.btnCreateOutlookApointments.Size = new System.Drawing.Size(269, 32);
            this.btnCreateOutlookApointments.TabIndex = 0;
            this.btnCreateOutlookApointments.Text = "Create appointments in Outlook";
            this.btnCreateOutlookApointments.UseVisualStyleBackColor = true;
            this.btnCreateOutlookApointments.Click += new System.EventHandler(this.btnCreateOutlookApointments_Click);
            // 
            // staffBindingSource1
            // 
            this.staffBindingSource1.DataMember = "Staff";
            this.staffBindingSource1.DataSource = this.aCalMcmDataset;
            // 
            // aCalMcmDataset
            // 
            this.aCalMcmDataset.DataSetName = "ACalMcmDataset";
            this.aCalMcmDataset.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // staffMappingsBindingSource1
            // 
            this.staffMappingsBindingSource1.DataMember = "StaffMappings";
            this.staffMappingsBindingSource1.DataSource = this.aCalMcmDataset;
            // 
            // panHeader
            // 
            this.panHeader.BackColor = System.Drawing.Color.White;
            this.panHeader.Controls.Add(this.btnHelp);
            this.panHeader.Controls.Add(this.panNavigation);
            this.panHeader.Controls.Add(this.label15);
            this.panHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.panHeader.Location = new System.Drawing.Point(0, 0);
            this.panHeader.Name = "panHeader";
            this.panHeader.Size = new System.Drawing.Size(1027, 63);
            this.panHeader.TabIndex = 3;
            // 
            // btnHelp
            // 
            this.btnHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnHelp.Location = new System.Drawing.Point(964, 11);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(51, 23);
            this.btnHelp.TabIndex = 4;
            this.btnHelp.Text = "&Help";
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label15.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(64)))), ((int)(((byte)(0)))));
            this.label15.Location = new System.Drawing.Point(12, 9);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(193, 24);
            this.label15.TabIndex = 0;
            this.label15.Text = "Academic Calendar";
            // 
            // panWelcome
            // 
            this.panWelcome.BackColor = System.Drawing.Color.BlanchedAlmond;
            this.panWelcome.Controls.Add(this.btnStart);
            this.panWelcome.Controls.Add(this.lblWelcome);
            this.panWelcome.Location = new System.Drawing.Point(16, 71);
            this.panWelcome.Name = "panWelcome";
            this.panWelcome.Size = new System.Drawing.Size(168, 38);
            this.panWelcome.TabIndex = 4;
            // 
            // btnStart
            // 
            this.btnStart.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White;
            this.btnStart.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(64)))), ((int)(((byte)(0)))));
            this.btnStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnStart.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnStart.Location = new System.Drawing.Point(465, 315);
            this.btnStart.Name = "btnStart";
            this.btnStart.Size = new System.Drawing.Size(78, 30);
            this.btnStart.TabIndex = 2;
            this.btnStart.Text = "Start";
            this.btnStart.UseVisualStyleBackColor = true;
            this.btnStart.Click += new System.EventHandler(this.btnStart_Click);
            // 
            // lblWelcome
            // 
            this.lblWelcome.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcome.Location = new System.Drawing.Point(197, 74);
            this.lblWelcome.Name = "lblWelcome";
            this.lblWelcome.Size = new System.Drawing.Size(612, 219);
            this.lblWelcome.TabIndex = 1;
            this.lblWelcome.Text = "label16";
            // 
            // panMain
            // 
            this.panMain.BackColor = System.Drawing.Color.BlanchedAlmond;
            this.panMain.Controls.Add(this.tabControl1);
            this.panMain.Controls.Add(this.panMainTop);
            this.panMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panMain.Location = new System.Drawing.Point(0, 63);
            this.panMain.Name = "panMain";
            this.panMain.Size = new System.Drawing.Size(1027, 478);
            this.panMain.TabIndex = 5;
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.Title = "Locate the file containing staff email addresses";
            // 
            // frmDataSetup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(1027, 541);
            this.Controls.Add(this.panMain);
            this.Controls.Add(this.panWelcome);
            this.Controls.Add(this.panHeader);
            this.HelpButton = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(4, 2, 4, 2);
            this.Name = "frmDataSetup";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmDataSetup_FormClosing);
            this.Load += new System.EventHandler(this.frmDataSetup_Load);
            this.Shown += new System.EventHandler(this.frmDataSetup_Shown);
            this.panNavigation.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.yearsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalYears)).EndInit();
            this.tabControl1.ResumeLayout(false);
            this.tabYearOptions.ResumeLayout(false);
            this.panYears5.ResumeLayout(false);
            this.panYears5.PerformLayout();
            this.panYears5a.ResumeLayout(false);
            this.panYears5a.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.daysInCycleNumericUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.yearOptionsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalDataset)).EndInit();
            this.panYears4.ResumeLayout(false);
            this.panYears4.PerformLayout();
            this.panYears4a.ResumeLayout(false);
            this.panYears4a.PerformLayout();
            this.panYears3.ResumeLayout(false);
            this.panYears3.PerformLayout();
            this.panYears2.ResumeLayout(false);
            this.panYears2.PerformLayout();
            this.flowLayoutWeekStartDoW.ResumeLayout(false);
            this.panYears1.ResumeLayout(false);
            this.panYears1.PerformLayout();
            this.flowLayoutPanel2.ResumeLayout(false);
            this.flowLayoutPanel2.PerformLayout();
            this.panYearsTop.ResumeLayout(false);
            this.tabTerms.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.termsDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.termsBindingSource)).EndInit();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.tabEvents.ResumeLayout(false);
            this.tabEvents.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.eventsDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.eventsBindingSource)).EndInit();
            this.panel4.ResumeLayout(false);
            this.tabSessions.ResumeLayout(false);
            this.panSessionsCentre.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.sessionsDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.sessionsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dayTypesBindingSource)).EndInit();
            this.tabControlSessionSets.ResumeLayout(false);
            this.panSessionsLeft.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dayTypesDataGridView)).EndInit();
            this.panSessionsTop.ResumeLayout(false);
            this.panSessionBottom.ResumeLayout(false);
            this.panSessionBottom.PerformLayout();
            this.tabDayTypes.ResumeLayout(false);
            this.panTypesOfDay.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.daysWithSessionSetsDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.daysWithSessionSetsBindingSource)).EndInit();
            this.panTypesOfDayTop.ResumeLayout(false);
            this.tabTimetable.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.timetableSessionsDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetableSessionsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fKTimetablesTimetableSessionsBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalTimetable)).EndInit();
            this.panTimetableProperties.ResumeLayout(false);
            this.panTimetableProperties.PerformLayout();
            this.panTimetableTabs.ResumeLayout(false);
            this.tabControlTimetables.ResumeLayout(false);
            this.contextMenuForTimetableTabs.ResumeLayout(false);
            this.panTimetableHeader.ResumeLayout(false);
            this.panTimetableHeader.PerformLayout();
            this.panTimetableBottom.ResumeLayout(false);
            this.panTimetableBottom.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesDataGridView)).EndInit();
            this.tabCategories.ResumeLayout(false);
            this.tabCategories.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetableCategoriesDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetableCategoriesBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.categoriesDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.categoriesBindingSource)).EndInit();
            this.tabOutlook.ResumeLayout(false);
            this.tabOutlook.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.staffBindingSource1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalMcmDataset)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.staffMappingsBindingSource1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.staffMappingsBindingSource)).EndInit();
            this.panHeader.ResumeLayout(false);
            this.panHeader.PerformLayout();
            this.panWelcome.ResumeLayout(false);
            this.panMain.ResumeLayout(false);
            this.ResumeLayout(false);
            // The sorts are set once the binding sources have finished initialising: Mono's
            // BindingSource refuses a sort while it is still being initialised, and, for the
            // sessions of a day type, while there is no day type to take them from.
            this.yearsBindingSource.Sort = "StartDate";
            this.yearOptionsBindingSource.Sort = "YearStartDate";
            this.termsBindingSource.Sort = "StartDate";
            if (this.sessionsBindingSource.GetItemProperties(null)["StartTime"] != null) this.sessionsBindingSource.Sort = "StartTime";

        }
    }
}
