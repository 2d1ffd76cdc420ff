/*
 * A multi-tab Windows Forms editor for a calendar year's setup: year options, terms, day types,
 * sessions, events, timetables and categories, bound to shared datasets held by ACalData. On load
 * it clears and reloads ACalData.BasicData from XML or defaults and points the binding sources at
 * it and at ACalData.YearsDataset. If the years data file exists, it positions on a year and shows
 * full detail; otherwise it opens the welcome step. It then wires event handlers, adds categories
 * and copies the first year's values into controls. The caller sets the public properties before
 * showing the form and reads ExitMode afterwards.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using CyviTia.ACalWinFormLib.Logic;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using System.IO;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmDataSetup : Form
    {
        private DataView dvCategories;
        private List<string> UpdateActions;

        /// <summary>
        /// Flags and cached values kept between event handlers; in the code shown here only
        /// blnFormLoaded is assigned.
        /// </summary>
        private bool blnDaysWithSessionsMayNeedChanging = false;
        /// <summary>
        /// Becomes true only as the last step of a load that threw no exception, so it stays false
        /// while the data is being read and positioned.
        /// </summary>
        private bool blnFormLoaded = false;
        private bool blnDayTypeChanging = false;
        private bool blnTimetabledTabEntered = false;
        private bool[] sessionsTimetabled;
        private int intNormalDaySessions;
        private DateTime dtLastDateAbove;
        private DateTime[] sessionsStarts;
        private DateTime[] sessionsEnds;
        private TimeSpan previousSessionLength;
        /// <summary>
        /// Fixed texts held as constants so that every place that writes or compares them uses
        /// exactly the same string.
        /// </summary>
        private const string strNewCategory = "* New Category";
        private const string strNoCategory = "* None";
        private const string missingEventName = "Please give this event a name";
        private string oldWeekAName = string.Empty;
        private string oldWeekBName = string.Empty;
        private string[] sessionsNames;//Will be used to keep track of the session names on the current tab.

        private int currentTimetableID;
        private bool allowCreateOutlookAppointments;
        private bool allowCreateExchangeAppointments;
        private List<TabPage> hiddenPages = new List<TabPage>();

        /// <summary>
        /// What the caller is to do once the form is hidden: create the year's appointments in
        /// Outlook, update the timetables, or nothing.
        /// </summary>
        public enum ExitModes
        {
            /// <summary>
            /// Being the first member, NotSet is the enum's default value, so exitMode reads NotSet
            /// until something assigns it.
            /// </summary>
            NotSet,
            CreateOutlookAppointments,
            UpdateTimetables
        }

        /// <summary>
        /// Returned by ExitMode, and it starts at NotSet because it has no initializer.
        /// </summary>
        private ExitModes exitMode;
        private int numEvalAppointmentsAllowed;
        private int evalCounter;
        private string dataFileName;
        /// <summary>
        /// One hour (1 h, 0 min, 0 s), the starting length for a session.
        /// </summary>
        private TimeSpan defaultSessionLength = new TimeSpan(1, 0, 0);

        private string sartTimeOfEventAbove = string.Empty;
        private string endTimeOfEventAbove = string.Empty;
        private DateTime dtStartDateOfEventAbove;
        private bool enableEventValidation;

        /// <summary>
        /// Controls, grid columns, binding sources and typed datasets that make up the tabs of the
        /// form; their own names are used as they stand.
        /// </summary>
        private IContainer components;
        private Panel panMainTop;
        private TabControl tabControl1;
        private TabPage tabYearOptions;
        private Panel panYears1;
        private BindingSource yearOptionsBindingSource;
        private ACalDataset aCalDataset;
        private Panel panYearsTop;
        private TabPage tabTerms;
        private Label label1;
        private Panel panYears2;
        private FlowLayoutPanel flowLayoutWeekStartDoW;
        private Label label2;
        private Button btnNextYear;
        private Panel panYears3;
        private Panel panYears5;
        private Panel panYears5a;
        private Label label5;
        private CheckBox dayCountCycleCheckBox;
        private Panel panYears4;
        private Panel panYears4a;
        private TextBox weekBnameTextBox;
        private TextBox weekAnameTextBox;
        private CheckBox twoWeekTimeTableCheckBox;
        private Label label4;
        private Label label3;
        private RadioButton optSunday;
        private RadioButton optMonday;
        private RadioButton optTuesday;
        private RadioButton optWednesday;
        private RadioButton optThursday;
        private RadioButton optFriday;
        private RadioButton optSaturday;
        private Button btnYearsNext5;
        private Button btnYearsNext4;
        private Button btnYearsNext3;
        private Button btnYearsNext2;
        private Button btnYearsNext1;
        private FlowLayoutPanel flowLayoutPanel2;
        private DateTimePicker yearStartDateDateTimePicker;
        private TextBox yearOptionsNameTextBox;
        private Button btnPreviousYear;
        private Panel panNavigation;
        private BindingSource termsBindingSource;
        private DataGridView termsDataGridView;
        private Panel panel2;
        private Panel panel1;
        private DataGridViewCheckBoxColumn dvgWeekNumberingCheckBoxColumn;
        private DataGridViewCheckBoxColumn dgvRestartNumberingCheckBoxColumn;
        private DataGridViewComboBoxColumn dgvStartWithWeekComboBoxColumn;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn12;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn13;
        private BindingSource dayTypesBindingSource;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn15;
        private BindingSource sessionsBindingSource;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn20;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn25;
        private Label lblDate;
        private Label lblYearName;
        private Label lblDateInstructions;
        private BindingSource daysWithSessionSetsBindingSource;
        private NumericUpDown daysInCycleNumericUpDown;
        private DataGridViewTextBoxColumn DayOfWeekTextBoxColumn;
        private Button btnNextOnTerms;
        private Label label9;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private TabPage tabEvents;
        private DataGridView eventsDataGridView;
        private BindingSource eventsBindingSource;
        private Label label11;
        private TabPage tabTimetable;
        private TabPage tabOutlook;
        private Button btnCreateOutlookApointments;
        private Panel panHeader;
        private Label label15;
        private Panel panWelcome;
        private Button btnStart;
        private Label lblWelcome;
        private Panel panMain;
        private Label label16;
        private Panel panel4;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn17;
        private DataGridViewTextBoxColumn TextBoxColumnTTWeek;
        private DataGridViewTextBoxColumn TextBoxColumnTTDoW;
        private DataGridViewTextBoxColumn TextBoxColumnTTCycleDay;
        private DataGridViewTextBoxColumn TextBoxColumnTTSession;
        private Button btnNextOnEvents;
        private Panel panTimetableBottom;
        private Button btnNextOnTimetable;
        private DataGridViewTextBoxColumn uttsCycleDayDataGridView;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn42;
        private Panel panTimetableProperties;
        private TextBox defaultTemplateTextBox;
        private TextBox defaultReminderTextBox;
        private TextBox defaultLocationTextBox;
        private Label lblUserTimetableID;
        private Label label21;
        private TabPage tabSessions;
        private Panel panSessionBottom;
        private Button btnAddDayType;
        private Button btnNextOnSessions;
        private CheckBox chkMultipleDayTypes;
        private Panel panSessionsCentre;
        private DataGridView sessionsDataGridView;
        private TabControl tabControlSessionSets;
        private TabPage tabNormalDay;
        private TabPage tabSessionSet2;
        private Label lblSessionsInstructions;
        private DataGridView dayTypesDataGridView;
        private TabPage tabDayTypes;
        private Button btnNextOnDayTypes;
        private Panel panTypesOfDay;
        private DataGridView daysWithSessionSetsDataGridView;
        private Label label8;
        private TabPage tabSessionSet3;
        private TabPage tabSessionSet4;
        private TabPage tabSessionSet5;
        private Panel panSessionsTop;
        private Label label6;
        private Panel panTypesOfDayTop;
        private Label label7;
        private Panel panTimetableHeader;
        private Label lblMyTmetableInstructions;
        private Button btnCleartimetableEntries;
        private Panel panSessionsLeft;
        private Panel panSessionsRight;
        private Button btnDeleteDayType;
        private OpenFileDialog openFileDialog1;
        private BindingSource staffMappingsBindingSource;
        private BindingSource staffBindingSource1;
        private ACalMcmDataset aCalMcmDataset;
        private BindingSource staffMappingsBindingSource1;
        private Button btnHelp;
        private CheckBox saturdaysTimeTabledCheckBox;
        private CheckBox fridaysTimeTabledCheckBox;
        private CheckBox thursdaysTimeTabledCheckBox;
        private CheckBox wednesdaysTimeTabledCheckBox;
        private CheckBox tuesdaysTimeTabledCheckBox;
        private CheckBox mondaysTimeTabledCheckBox;
        private CheckBox sundaysTimeTabledCheckBox;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn40;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn41;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn43;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn44;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn45;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn46;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn47;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn48;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn49;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn50;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn51;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn52;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn53;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn54;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn55;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn10;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn32;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn33;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn34;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn35;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn36;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn37;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn38;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn39;
        private DataGridView timetableSessionsDataGridView;
        private BindingSource timetableSessionsBindingSource;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn56;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn57;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn58;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn59;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn60;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn61;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn62;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn63;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn64;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn65;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn66;
        private DataGridViewTextBoxColumn ttsWeekTypeTextBoxColumn;
        private DataGridViewTextBoxColumn ttsDayOfWeekNameTextBoxColumn;
        private DataGridViewTextBoxColumn ttsCycleDayTextBoxColumn;
        private DataGridViewTextBoxColumn ttsSessionNameTextBoxColumn;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn ttsStartTimeTextBoxColumn;
        private DataGridViewTextBoxColumn ttsEndTimeTextBoxColumn;
        private DataGridViewTextBoxColumn ttsSubjectTextBoxColumn;
        private DataGridViewTextBoxColumn ttsLocationTextBoxColumn;
        private DataGridViewTextBoxColumn ttsReminderTextBoxColumn;
        private DataGridViewTextBoxColumn ttsBodyTextBoxColumn;
        private DataGridViewTextBoxColumn ttsTemplateTextBoxColumn;
        private DataGridViewTextBoxColumn ttsImportedTTSessionTextBoxColumn;
        private ACalTimetable aCalTimetable;
        private DataGridViewTextBoxColumn userNameDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn calendarIDDataGridViewTextBoxColumn;
        private Label lblPreview;
        private Label label10;
        private Panel panTimetableTabs;
        private TabControl tabControlTimetables;
        private TabPage tabTimetable1;
        private TabPage tabTimetable2;
        private TabPage tabTimetable3;
        private TabPage tabTimetable4;
        private TabPage tabTimetable5;
        private Button btnAddTimetable;
        private DataGridViewTextBoxColumn userNameDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn calendarIDDataGridViewTextBoxColumn1;
        private Label label12;
        private DataGridView timetablesDataGridView;
        private BindingSource timetablesBindingSource;
        private Label calendarNameLabel1;
        private Label userNameLabel1;
        private Label lblCalendarNameCaption;
        private Label lblCalendarOwnerCaption;
        private BindingSource fKTimetablesTimetableSessionsBindingSource;
        private ToolTip toolTip1;
        private Label lblCurrentYearDisplayName;
        private BindingSource yearsBindingSource;
        private ACalYears aCalYears;
        private DataGridViewTextBoxColumn yearIDDataGridViewTextBoxColumn5;
        private DataGridViewTextBoxColumn dayTypeIDDataGridViewTextBoxColumn2;
        private DataGridViewTextBoxColumn yearIDDataGridViewTextBoxColumn4;
        private DataGridViewTextBoxColumn DayTypeNameDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn TermNameTextBoxColumn;
        /// <summary>
        /// Date columns of type CalendarColumn from CyviTia.ACalLibVB, used for term start and end
        /// dates and for event start and end.
        /// </summary>
        private CyviTia.ACalLibVB.CalendarColumn StartDateCalendarColumn;
        private CyviTia.ACalLibVB.CalendarColumn EndDateCalendarColumn;
        private DataGridViewCheckBoxColumn TimetabledCheckBoxColumn;
        private DataGridViewCheckBoxColumn WeekNumberingCheckBoxColumn;
        private DataGridViewCheckBoxColumn RestartNumberingCheckBoxColumn;
        private DataGridViewComboBoxColumn StartWithWeekComboBoxColumn;
        private DataGridViewTextBoxColumn StartWithDayTextBoxColumn;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn18;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn68;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn69;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn70;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn71;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn72;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn73;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn74;
        private DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn10;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn75;
        private DataGridViewCheckBoxColumn dataGridViewCheckBoxColumn15;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn76;
        private DataGridViewTextBoxColumn tabLabelTextBoxColumn;
        private DataGridViewTextBoxColumn SessionNameTextBoxColumn;
        private DataGridViewTextBoxColumn SessionStartTimeTextBoxColumn;
        private DataGridViewTextBoxColumn SessionEndTimeTextBoxColumn;
        private DataGridViewCheckBoxColumn SessionTimetabledCheckBoxColumn;
        private DataGridViewTextBoxColumn sessionIDDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn dayTypeIDDataGridViewTextBoxColumn;
        private DataGridViewTextBoxColumn startTimeDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn endTimeDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn nameDataGridViewTextBoxColumn;
        private DataGridViewCheckBoxColumn timetabledDataGridViewCheckBoxColumn;
        private CheckBox chkIncludeAllEvents;
        private CheckBox chkShowLocationColumn;
        private CheckBox chkShowBodyColumn;
        private CheckBox chkShowIncludeColumn;
        private CheckBox chkShowDeleteColumn;
        private DataGridViewTextBoxColumn EventSubjectTextBoxColumn;
        private CyviTia.ACalLibVB.CalendarColumn EventStartCalendarColumn;
        private CyviTia.ACalLibVB.CalendarColumn EventEndCalendarColumn;
        private DataGridViewCheckBoxColumn EventAllDayCheckBoxColumn;
        private DataGridViewTextBoxColumn EventStartTimeTextboxColumn;
        private DataGridViewTextBoxColumn EventEndTimeTextBoxColumn;
        private DataGridViewComboBoxColumn EventCategoryComboBoxColumn;
        private DataGridViewTextBoxColumn EventBodyDataGridViewTextBoxColumn2;
        private DataGridViewTextBoxColumn EventLocationDataGridViewTextBoxColumn2;
        private DataGridViewCheckBoxColumn EventsToBeDeletedColumn;
        private DataGridViewCheckBoxColumn EventsIncludeColumn;
        private ContextMenuStrip contextMenuForTimetableTabs;
        private ToolStripMenuItem mnuRenameTimetableTab;
        private ToolStripMenuItem mnuDeleteTimetableTab;
        private ToolStripMenuItem mnuCleartimetableEntries;
        private DataGridViewTextBoxColumn DayOfWeekNameTextBoxColumn;
        private DataGridViewTextBoxColumn CycleDayTextBoxColumn;
        private DataGridViewTextBoxColumn WeekTypeTextBoxColumn;
        private DataGridViewComboBoxColumn DayTypeComboBoxColumn;
        private DataGridViewTextBoxColumn WeekType;
        private DataGridViewTextBoxColumn DayOfWeekName;
        private DataGridViewTextBoxColumn CycleDay;
        private DataGridViewTextBoxColumn SessionName;
        private DataGridViewTextBoxColumn FullSessionName;
        private DataGridViewTextBoxColumn StartTime;
        private DataGridViewTextBoxColumn EndTime;
        private DataGridViewTextBoxColumn Subject;
        private DataGridViewTextBoxColumn Location;
        private DataGridViewTextBoxColumn Reminder;
        private DataGridViewTextBoxColumn Body;
        private DataGridViewTextBoxColumn timetableSessionIDDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn timetableIDDataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn importedTTSessionDataGridViewTextBoxColumn1;
        private DataGridViewComboBoxColumn Status;
        private CheckBox chkShowUpdateActionColumn;
        private TabPage tabCategories;
        private DataGridView categoriesDataGridView;
        private BindingSource categoriesBindingSource;
        private Label label13;
        private DataGridView timetableCategoriesDataGridView;
        private BindingSource timetableCategoriesBindingSource;
        private DataGridViewTextBoxColumn categoryNameTextBoxColumn;
        private DataGridViewComboBoxColumn categoryColourComboBoxColumn;
        private DataGridViewTextBoxColumn categoryColourNumberTextBoxColumn;
        private DataGridViewTextBoxColumn timetableCategoryNameTextBoxColumn;
        private DataGridViewComboBoxColumn timetableCategoryComboBoxColumn;
        private Button btnNextOnCategories;

        /// <summary>
        /// InitializeComponent must run first so that the grids and binding sources passed to
        /// Attach already exist.
        /// </summary>
        public frmDataSetup()
        {
            InitializeComponent();
            // Attach is called three times, once each for terms, events and sessions, always
            // pairing a grid with its own binding source.
            MonoGridNewRow.Attach(termsDataGridView, termsBindingSource);
            MonoGridNewRow.Attach(eventsDataGridView, eventsBindingSource);
            MonoGridNewRow.Attach(sessionsDataGridView, sessionsBindingSource);
        }
        /// <summary>
        /// Timetable identifier that the caller can set and read, stored as given with no checks.
        /// </summary>
        public int CurrentTimetableID
        {
            get { return currentTimetableID; }
            set
            {
                currentTimetableID = value;
            }
        }
        /// <summary>
        /// Flags stored exactly as the caller sets them; nothing in the load code shown here reads
        /// them.
        /// </summary>
        public bool AllowCreateOutlookAppointments
        {
            get
            { return allowCreateOutlookAppointments; }
            set
            {
                allowCreateOutlookAppointments = value;
            }
        }
        public bool AllowCreateExchangeAppointments
        {
            get { return allowCreateExchangeAppointments; }
            set { allowCreateExchangeAppointments = value; }
        }

        /// <summary>
        /// Reports exitMode, which starts as NotSet; the caller reads it after the form is hidden.
        /// </summary>
        public ExitModes ExitMode
        {
            get { return exitMode; }
            set { }
        }

        /// <summary>
        /// Stored as given, with no check on range or sign.
        /// </summary>
        public int NumEvalAppointmentsAllowed
        {
            set { numEvalAppointmentsAllowed = value; }
            get { return numEvalAppointmentsAllowed; }
        }
        public int EvalCounter
        {
            get { return evalCounter; }
            set { evalCounter = value; }
        }

        /// <summary>
        /// Stored as given; the load method does not use it and checks for the years file under
        /// Locations.AppDataFolderPath instead.
        /// </summary>
        public string DataFileName
        {
            get { return dataFileName; }
            set { dataFileName = value; }
        }



        #region i) Form load and associated methods

        /// <summary>
        /// Order matters: data is loaded before the binding sources are pointed at it, and the
        /// binding sources are set before any year positioning, because that positioning moves
        /// yearsBindingSource.
        /// </summary>
        private void frmDataSetup_Load(object sender, EventArgs e)
        {
            try
            {
                // Clearing first stops rows already held in the shared BasicData from mixing with
                // the rows read next, for example when the form is opened a second time.
                ACalData.BasicData.Clear();
                ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues();

                // After this call every binding source except yearsBindingSource points at
                // BasicData, so the steps below see the freshly read data.
                SetBindingSourceDataSources();
                // The file path is built as the app data folder, a backslash and the years file
                // name. If that file exists, an earlier setup is assumed and the form opens on a
                // year with full detail; if not, it starts the wizard at the welcome step.
                if (File.Exists(Locations.AppDataFolderPath + "\\" + ACalStrings.YearsDataFileName))
                {
                    MoveToSelectedYearOrLastYear();
                    ShowFullDetail();
                }
                else
                {
                    ShowWelcomeScreenAsFirstStepOfWizard();
                }
                // Handlers are attached only after the data has been loaded and positioned, so the
                // positioning above is done before they are attached.
                SetupEventHandlers();
                AddCategoriesToDataset();
                // Runs last of the setup calls so that the controls show the first year's values
                // from the data just loaded.
                RenewDataBindings();
                // If any earlier step throws, control jumps to the catch block and this flag stays
                // false.
                blnFormLoaded = true;
                // Reached only on the success path; a failed load goes to ErrorHandler instead.
                Log.EndMethod();

            }
            catch (Exception ex)
            {
                // Any failure during load is passed to ErrorHandler with two empty strings, and
                // the form carries on with whatever data was loaded before the exception.
                ErrorHandler.Handle(ex, "", "");
            }

        }
        /// <summary>
        /// Six binding sources share the one BasicData dataset, so changes made through one tab are
        /// visible to the others. Years are kept apart in YearsDataset.
        /// </summary>
        private void SetBindingSourceDataSources()
        {
            categoriesBindingSource.DataSource = ACalData.BasicData;
            dayTypesBindingSource.DataSource = ACalData.BasicData;
            daysWithSessionSetsBindingSource.DataSource = ACalData.BasicData;
            eventsBindingSource.DataSource = ACalData.BasicData;
            termsBindingSource.DataSource = ACalData.BasicData;
            yearOptionsBindingSource.DataSource = ACalData.BasicData; //Need to do this so that the settings get updated in memory when moving to previous/next
            yearsBindingSource.DataSource = ACalData.YearsDataset;

        }
        /// <summary>
        /// Pushes the first year's start date, name and working days into the controls directly, in
        /// addition to the binding sources.
        /// </summary>
        private void RenewDataBindings()
        {

            // Only the first row of the Years table is used; with no rows the controls keep their
            // current values and the helper calls are skipped.
            if (ACalData.BasicData.Years.Count > 0)
            {
                // Setting Value and Text directly puts the values into the controls even when the
                // bindings have not refreshed them yet.
                yearStartDateDateTimePicker.Value = ACalData.BasicData.Years[0].YearStartDate;
                yearOptionsNameTextBox.Text = ACalData.BasicData.Years[0].YearName;
                
                // Runs after the date and name are set, so the radio buttons and working-day
                // values match the same first year.
                SetCorrectRadioButtonToStartWeekDoW();
                ShowDaysOfWorkingWeekValues();
            }
        }

        /// <summary>
        /// Reposition binding source on the selected number, or that for today, or just on the last one
        /// </summary>
        private void MoveToSelectedYearOrLastYear()
        {
            // An empty years list would leave nothing to position on, so a record is first built
            // from BasicData's first year.
            if (yearsBindingSource.Count == 0)
            {
                CreateNewYearRecordFromCurrentYear();
            }
            // The search always starts from the first record. With a single record the loop is
            // skipped and position 0 is kept.
            yearsBindingSource.MoveFirst();
            if (yearsBindingSource.Count > 1)
            {
                // The loop depends on lblCurrentYearDisplayName showing the name for the current
                // position and advances until it matches SelectedYearDisplayName. Example: with 3
                // records and no match, the position goes 0, 1, 2 and stops because 2 is not less
                // than 3 − 1, so it ends on the last record.
                while (this.lblCurrentYearDisplayName.Text != ACalData.YearsDataset.SelectedYearDisplayName() && yearsBindingSource.Position < yearsBindingSource.Count - 1)
                {
                    yearsBindingSource.MoveNext();
                }
            }
            // Called only after positioning, so it works on the year that was finally selected.
            GetCurrentTimetableAndDisableYearOptionsIfAppropriate();
        }
        /// <summary>
        /// Adds a year using the start date and name of the first row in BasicData.Years, with true
        /// passed as the third argument to AddYear.
        /// </summary>
        private void CreateNewYearRecordFromCurrentYear()
        {
            // Only Years[0] is read, so the first year in BasicData is the one copied into
            // YearsDataset.
            ACalData.YearsDataset.AddYear(ACalData.BasicData.Years[0].YearStartDate, ACalData.BasicData.Years[0].YearName, true);
        }
        #endregion
    }
}
