/*
 * Runs a multi-step Windows Forms wizard for creating, deleting or updating calendar entries for
 * many staff at once, with the first step chosen from MMC.SelectedActionMode. Load binds the form
 * to the shared ACalData datasets and then runs the step machine once. After that, each Next or
 * Back click sets direction and calls ProcessCurrentWizardStep. That method validates the step,
 * moves the currentStep/nextStep/previousStep trio, refreshes the captions, title and log, and
 * then uses a switch to call the method for the new step. Task choices live in the first
 * TaskSettings row, which must be loaded before anything reads it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using static CyviTia.ACalWinFormLib.Logic.ACalHelp;
using CyviTia.ACalWinFormLib.Data;
using static CyviTia.AddinUtils.FormUtils;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form
    {
        private ACalDataset.YearsRow acCurrentYear;
        DateTime dtCreatingStartForSingleMemberOfStaff = DateTime.MinValue;
        DateTime dtCreatingEndForSingleMemberOfStaff = DateTime.MinValue;
        private Cursor rememberedCursor;
        private bool staffFileHasBeenLocated = false;
        private bool timetableFileHasBeenLocated = false;
        private double scaling; // To deal with Tablet mode on Touch Screens in Windows 8 operating systems.

        private ACalWebPage currentWebPage = ACalWebPage.MmcOverview;

        private const string csvExtension = "csv";
        private const string xmlExtension = "xml";
        private string lastDataFileLocation = string.Empty;
        /// <summary>
        /// DataView row-filter expression that keeps only rows whose Selected column is true.
        /// </summary>
        private const string staffSelectedFilter = "[Selected]=true";

        private int connectionTryCount = 0;

        private string nodeText = string.Empty;
        private string nodeTag = string.Empty;

        /// <summary>
        /// Pending and completed actions differ only in tense: 'Create' is still to be done, while
        /// 'Created' has already been carried out. These two filter strings separate the two groups
        /// of timetable rows.
        /// </summary>
        private string filterOnPendingActions = "[UpdateAction]='Create' OR [UpdateAction]='Delete' OR [UpdateAction]='Change'";
        private string filterOnCompletedActions = "[UpdateAction]='Created' OR [UpdateAction]='Deleted' OR [UpdateAction]='Changed'";

        /// <summary>
        /// Unscaled height of the top panel. ShowWizardPanel sets panTop to this value times
        /// scaling, so while it stays 0 the top panel gets zero height.
        /// </summary>
        private int panTopHeight = 0;

        private const string strUnableToConnectToExchange = "Unable to connect to Exchange";
        /// <summary>
        /// The &amp; marks the keyboard mnemonic, so Alt+X or Alt+N triggers the button. The click
        /// handlers compare button captions against these exact strings, so changing them changes
        /// how the exit check behaves.
        /// </summary>
        private const string strExit = "E&xit";
        private const string strNext = "&Next";
        private const string strBack = "&Back";

        /// <summary>
        /// Set together on every move: SetButtonTexts reads nextStep and previousStep, and the
        /// dispatch switch reads currentStep. An Exit value in either neighbour turns that button
        /// into an exit button.
        /// </summary>
        private WizardStep currentStep;
        private WizardStep nextStep;
        private WizardStep previousStep;
        private Direction direction;
        private TimetableFileLayout timetableImportLayout;

        /// <summary>
        /// Fields from here on hold the designer-created controls and binding sources that
        /// InitializeComponent builds.
        /// </summary>
        private IContainer components;
        private TextBox fileNameTextBox;
        private ComboBox mappedToStaffCodeComboBox;
        private ComboBox mappedToStaffIDComboBox;
        private ComboBox mappedToEmailComboBox;
        private Label label28;
        private Label label27;
        private OpenFileDialog openFileDialog1;
        private BindingSource staffMappingsBindingSource;
        private BindingSource settingsBindingSource;
        private ACalMcmDataset aCalMcmDataset;
        private TextBox lastImportedTextBox;
        private BindingSource timetableMappingsBindingSource;
        private BindingSource timetableBindingSource;
        private Label linkForStaffCodeLabel1;
        private Label linkForEmailLabel1;
        private Label linkForStaffIDLabel1;
        private Panel panBottom;
        private Button btnNext;
        private Button btnBack;
        private Panel panTaskChoices;
        private BindingSource taskSettingsBindingSource;
        private Panel panBlank;
        private Panel panTreeView;
        private TreeView treeView1;
        private Panel panTop;
        private Label lblWizardStepTitle;
        private Panel panMapStaffHeadings;
        private Panel panShowStaffTable;
        private Label lblWizardInstructions;
        private Label lblAddressesSelected;
        private Panel panStaffDataTop;
        private CheckBox chkSelectAll;
        private DataGridView staffDataGridView;
        private BindingSource staffBindingSource;
        private Panel panStaffID;
        private Panel panel5;
        private Panel panel3;
        private Panel panStaffCode;
        private Panel panel1;
        private Panel panMapTimetableLinks;
        private Label linkForTeacherLabel1;
        private Label linkForLocationLabel1;
        private Label linkForSubjectLabel1;
        private Label linkForFullSessionNameLabel1;
        private TextBox lastImportedTextBox1;
        private TextBox fileNameTextBox1;
        private ComboBox fieldMappedtoTeacherComboBox;
        private ComboBox fieldMappedToLocationComboBox;
        private ComboBox fieldMappedToSubjectComboBox;
        private ComboBox fieldMappedToFullSessionNameComboBox;
        private Panel panShowTTData;
        private DataGridView timetableDataGridView;
        private Panel panConnectToExchange;
        private Panel panFeedback;
        private TextBox txtExchangeActivitySummary;
        private Label lblCalendarBeingProcessed;
        private CheckBox chkShowOnlySelectedStaff;
        private Panel panLogIn;
        private Label label22;
        private TextBox txtPassword;
        private Label label23;
        private TextBox txtEmail;
        private Panel panSpecifyWhatToDelete;
        private ComboBox categoryComboBox;
        private BindingSource termsBindingSource;
        private Panel panConnectionResponse;
        private Label lblResponse;
        private CheckBox chkCheckForDuplicates;
        private Panel panChooseTimetableInputLayout;
        private RadioButton optOneLinePerStaffMember;
        private RadioButton optOneLinePerLesson;
        private Panel panIdentifyHeadingsFromRowHeader;
        private Label label4;
        private ComboBox cmbFirstTTSession;
        private Label label3;
        private ComboBox cmbStaffCode;
        private BindingSource timetableSessionsBindingSource;
        private ACalDataset aCalDataset;
        private Button btnHelp;
        private Panel panMapSessionTimes;
        private DataGridView timetableSessionsDataGridView;
        private BindingSource timetableSessionsBindingSource1;
        private ACalTimetable aCalTimetable;
        private RadioButton optXML;
        private GroupBox grpImportOptions;
        private Panel panTimetableImportOptions;
        private RadioButton optSIMS;
        private RadioButton optOtherTT;
        private RadioButton optTimeTablerKeithJohnson;
        private CheckBox individualTimetablesCheckBox;
        private CheckBox eventsCheckBox;
        private CheckBox daysCheckBox;
        private CheckBox termDatesCheckBox;
        private TextBox txtServiceURI;
        private CheckBox chkUseExchangeURL;
        private Label label6;
        private Label label5;
        private TextBox txtDomain;
        private TextBox txtUserName;
        private Panel panLogInExtra;
        private Button btnConnectionOptions;
        private CheckBox chkTrace;
        private Button btnCancel;
        private ComboBox comboBoxForTimetableTemplates;
        private CheckBox chkUseTemplateForTT;
        private Panel panFullName;
        private Label linkForFullNameLabel1;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn9;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn10;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;
        private DataGridViewComboBoxColumn importedSessionNameColumn;
        private ComboBox mappedToFullNameComboBox;
        private Button btnClear;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private DataGridViewTextBoxColumn Subject;
        private DataGridViewTextBoxColumn Location;
        private DataGridViewTextBoxColumn UpdateAction;
        private DataGridViewCheckBoxColumn emailSelectedCheckBoxColumn;
        private DataGridViewTextBoxColumn emailTextBoxColumn;
        private DataGridViewTextBoxColumn staffIdTextBoxColumn;
        private DataGridViewTextBoxColumn staffCodeTextBoxColumn;
        private DataGridViewTextBoxColumn staffFullNameTextBoxColumn;
        private DataGridViewCheckBoxColumn HasUpdatesColumn;
        private Panel panUpdateDates;
        private ComboBox cmbUpdateFrom;
        private DateTimePicker dateTimePickerUpdateFrom;
        private GroupBox groupBox1;
        private RadioButton optStartTerm;
        private GroupBox groupBox2;
        private RadioButton optEndDate;
        private RadioButton optEndTerm;
        private ComboBox cmbUpdateTo;
        private DateTimePicker dateTimePickerUpdateTo;
        private RadioButton optStartDate;
        private Label lblDateTo;
        private Label lblDateFrom;
        private Label label7;
        private CheckBox chkUseExchange2007;
        private Panel panColourChoices;
        private DataGridView categoriesDataGridView;
        private BindingSource timetableCategoriesBindingSource;
        private ACalMcmDataset aCalMcmDataset1;
        private DataGridView yearGroupColoursDataGridView;
        private BindingSource yearGroupColoursBindingSource;
        private DataGridViewTextBoxColumn yearNameTextBoxColumn;
        private DataGridViewComboBoxColumn yearColourNameComboBoxColumn;
        private DataGridViewTextBoxColumn categoryNameTextBoxColumn;
        private DataGridViewComboBoxColumn categoryColourComboBoxColumn;
        private Panel panTTOptions;
        private RadioButton optTTCompletedEntries;
        private RadioButton optTTShowPending;
        private RadioButton optTTShowAll;
        private Label lblTTOptionDescription;
        private ToolTip toolTip1;
        private Label lblSearchText;
        private TextBox txtSearchText;
        private Label lblCategory;
        private CheckBox chkIgnoreCase;
        private CheckBox chkConfirmDeletions;
        private RadioButton optTabulex;
        private RadioButton optEngage;
        private Panel panDataBaseLogIn;
        private RadioButton optImportMISFromFile;
        private RadioButton optGetDataFromMIS;
        private GroupBox grpGetDataFromMIS;
        private Label label8;
        private TextBox txtMISdbName;
        private Label label2;
        private TextBox txtMISServerName;
        private CheckBox chkRememberMISPassword;
        private CheckBox chkShowDBPassword;
        private TextBox txtMISPassword;
        private Label lblPassword;
        private Label lblUser;
        private TextBox txtMISUserName;
        private Panel panDeploymentMethod;
        private GroupBox grpDeploymentOptions;
        private RadioButton optDeployByEmail;
        private RadioButton optExchange;
        private Label lblExplanationOfCheckForDuplicates;
        private RadioButton optDeployToOffice365;
        private CheckBox chkCheckForDuplicates2;

        public frmManageMultipleCalendars()
        {
            // Only builds the controls. Data binding, the first step and the captions are all set
            // up later in the Load handler.
            InitializeComponent();
        }

        private void frmManageMultipleCalendars_Load(object sender, EventArgs e)
        {
            try
            {
                // The scale factor is kept for the whole session and multiplies panel heights when
                // steps are shown.
                scaling = ScreenMagnification(this);

                    // The window title is the name of the action-mode enum value, such as Create,
                    // Delete or UpdateTT.
                    this.Text = MMC.SelectedActionMode.ToString();

                // Hands MMC this form's label and text box, so progress written by the MMC
                // processing code appears on this form.
                MMC.OneLineFeedbackLabel = lblCalendarBeingProcessed;
                MMC.SummaryTextBox = txtExchangeActivitySummary;

                toolTip1.SetToolTip(btnNext, "Click Next to move to the next step in the wizard.");
                toolTip1.SetToolTip(btnBack, "Click Back to go back a step or more.");

                // Must run first, because the next calls index TaskSettings[0] and would fail if
                // no row had been loaded yet.
                SetDataSources();

                // Clears the three task flags, so each run of the wizard starts with none of the
                // main tasks chosen.
                UncheckMainTaskChooices();

                SetUseExchange2007CheckBox();

                    // If no year is selected the form closes at once and no step is shown.
                    if (string.IsNullOrEmpty(ACalData.YearsDataset.SelectedYearDisplayName()))
                    {
                        Close();
                        return;
                    }

                // Every mode sets previousStep to Exit, so after SetButtonTexts the Back button
                // reads E&xit on the first screen.
                SetFirstStepAccordingToActionMode();

                SetButtonTexts();

                // Resets the cancel and completion flags left over from any earlier run, before
                // the first step runs.
                MMC.CancelMmcWizard = false;                
                ACalRef.MmcWizardReachedEnd = false;

                CenterToScreen();

                // Moves the wizard off the NotImplemented placeholder to the mode's first real
                // step, through the same path a Next click uses.
                ProcessCurrentWizardStep();
            }
            catch (Exception ex)
            {
                // Any failure during loading, such as a missing TaskSettings row, is passed to the
                // shared handler instead of ending the program.
                ErrorHandler.Handle(ex);
            }

        }

        /// <summary>
        /// Puts the wizard just before the mode's first step. currentStep is NotImplemented so that
        /// LogWizardStep writes nothing for this placeholder. Action modes without a case here
        /// leave the step fields unchanged.
        /// </summary>
        private void SetFirstStepAccordingToActionMode()
        {
            switch (MMC.SelectedActionMode)
            {
                case MMC.ActionMode.Create:
                    // Only Create mode rescales the top panel here. Convert.ToInt32 rounds halves
                    // to even, so a height of 90 at scaling 1.25 gives 112.5, which becomes 112.
                    this.panTop.Height = Convert.ToInt32(this.panTop.Height * scaling);
                    currentStep = WizardStep.NotImplemented;
                    nextStep = WizardStep.TaskChoices;
                    previousStep = WizardStep.Exit;
                    break;

                case MMC.ActionMode.Delete:
                    currentStep = WizardStep.NotImplemented;
                    nextStep = WizardStep.IntroToDelete;
                    previousStep = WizardStep.Exit;
                    break;

                case MMC.ActionMode.UpdateTT:
                    currentStep = WizardStep.NotImplemented;
                    nextStep = WizardStep.TTUpdateShowInstructions;
                    previousStep = WizardStep.Exit;
                    break;
            }
        }

        /// <summary>
        /// Asks whether to review unfinished timetable update actions. It returns true only when
        /// the user clicks Yes; No means new timetable data should be imported instead.
        /// </summary>
        private bool ReviewPendingUpdateActions()
        {
            var sb = new StringBuilder();
            sb.AppendLine("ACal's timetable data contains update actions that have not yet been carried out.");
            sb.AppendLine();
            sb.AppendLine("Click Yes to review these actions and, if appropriate, implement them.");
            sb.AppendLine();
            sb.AppendLine( "Click No to import newly updated timetable data.");

            var doReview = (MessageBox.Show(sb.ToString(), "View pending updates?", MessageBoxButtons.YesNo) == DialogResult.Yes);

            return doReview;
        }

        /// <summary>
        /// Reading the first TaskSettings row throws if the table is empty or the value is null in
        /// the typed dataset. Such an exception is ignored and the checkbox keeps its designer
        /// state.
        /// </summary>
        private void SetUseExchange2007CheckBox()
        {
            try
            {
                chkUseExchange2007.Checked = ACalData.MMCDataset.TaskSettings[0].UseExchange2007;
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Requires at least one TaskSettings row; with none, the indexer throws and Load's catch
        /// handles it.
        /// </summary>
        private void UncheckMainTaskChooices()
        {
            ACalData.MMCDataset.TaskSettings[0].TermDates = false;
            ACalData.MMCDataset.TaskSettings[0].Events = false;
            ACalData.MMCDataset.TaskSettings[0].IndividualTimetables = false;
        }

        /// <summary>
        /// Loads the data from XML before binding, so the binding sources see the loaded rows. Six
        /// binding sources share the one MMC dataset, and the sessions source uses the basic
        /// calendar data, which is read from XML or filled with defaults.
        /// </summary>
        private void SetDataSources()
        {
            ACalData.MMCDataset.ReadACalManagerDatatFromXML();

            this.taskSettingsBindingSource.DataSource = ACalData.MMCDataset;
            this.staffMappingsBindingSource.DataSource = ACalData.MMCDataset;
            this.staffBindingSource.DataSource = ACalData.MMCDataset;
            this.timetableMappingsBindingSource.DataSource = ACalData.MMCDataset;
            this.timetableBindingSource.DataSource = ACalData.MMCDataset;
            this.timetableCategoriesBindingSource.DataSource = ACalData.MMCDataset;

            ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues();
            this.timetableSessionsBindingSource.DataSource = ACalData.BasicData;
        }

        /// <summary>
        /// The final step is detected by caption: either E&amp;xit or the "Prepare emails" text
        /// marks the end of the wizard, sets the completion flag and closes the form.
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            if (this.btnNext.Text == strExit || this.btnNext.Text == "Prepare emails")
            {
                ACalRef.MmcWizardReachedEnd = true;
                currentStep = WizardStep.Exit;
                nextStep = WizardStep.Exit;
                this.Close();
            }

            direction = Direction.Next;
            // The dataset is saved on every Next click before the step is validated. Edits made on
            // the current screen are therefore kept even when validation stops the move.
            ACalData.MMCDataset.SaveACalManagerDataset();
            ProcessCurrentWizardStep();

            // True only when this click took the exit branch above, so the completion line is
            // logged once at the end.
            if (ACalRef.MmcWizardReachedEnd)
            {
                Log.Record("Wizard completed.");
            }
        }

        /// <summary>
        /// Going back means the wizard can no longer be on its last step, so the Next caption is
        /// reset to &amp;Next. DoEvents lets the new caption paint before the step work, which may
        /// be slow.
        /// </summary>
        private void btnBack_Click(object sender, EventArgs e)
        {
            if (this.btnBack.Text == strExit)
            {
                this.Close();
            }

            this.btnNext.Text = strNext;
            Application.DoEvents();
       
            direction = Direction.Back;
            ProcessCurrentWizardStep();
        }

        /// <summary>
        /// Central step machine shared by Load, Next and Back. If WizardStepValidated returns false
        /// nothing changes and the user stays on the current screen. Otherwise the steps move
        /// first, because the captions, title and log all read the new step fields.
        /// </summary>
        private void ProcessCurrentWizardStep()
        {
            if (!WizardStepValidated())
            {
                return;
            }

            SetWizardNextPreviousAndCurrentSteps();
            SetButtonTexts();
            SetWizardTextAndHeight();
            LogWizardStep();

            // Hidden on every move; a step that needs the Clear button has to show it again inside
            // its own method.
            btnClear.Visible = false;

            // Runs last, so the step method can override captions or layout already set above.
            SelectMainSubForCurrentWizardStep();
        }

        /// <summary>
        /// Writes one log entry per step, skipping the NotImplemented placeholder. The task choices
        /// are logged only when the screen just left was TaskChoices, which is the point where
        /// those choices take effect.
        /// </summary>
        private void LogWizardStep()
        {
            if (currentStep != WizardStep.NotImplemented)
            {
                if (direction == Direction.Back)
                {
                    Log.BlankLine();
                    Log.Record("Going back");
                }

                if (previousStep == WizardStep.TaskChoices)
                {
                    if (termDatesCheckBox.Checked)
                    {
                        Log.Record("Task choices: Term Dates selected");
                    }

                    if (eventsCheckBox.Checked)
                    {
                        Log.Record("Task choices: Events selected");
                    }

                    if (individualTimetablesCheckBox.Checked)
                    {
                        // Adds the import source from the first TaskSettings row, so the log shows
                        // where the timetable data came from.
                        Log.Record("Task choices: Individual timetables selected - imported from " 
                            + ACalData.MMCDataset.TaskSettings[0].ImportFrom);
                    }                    
                }

                Log.BlankLine();
                Log.Record("WizardStep: " + currentStep.ToString());
            }
        }

        /// <summary>
        /// Sets both button captions from the neighbour steps. For example, nextStep Exit with
        /// previousStep TaskChoices gives E&amp;xit on Next and &amp;Back on Back.
        /// </summary>
        private void SetButtonTexts()
        {
            if (nextStep == WizardStep.Exit)
            {
                this.btnNext.Text = strExit;
            }
            else
            {
                this.btnNext.Text = strNext;
            }

            if (previousStep == WizardStep.Exit)
            {
                this.btnBack.Text = strExit;
            }
            else
            {
                this.btnBack.Text = strBack;
            }
        }

        /// <summary>
        /// Calls the method for currentStep. Steps with no case show "Not yet implemented".
        /// </summary>
        private void SelectMainSubForCurrentWizardStep()
        {
            switch (currentStep)
            {
                case WizardStep.TaskChoices:
                    TaskChoices();
                    break;

                case WizardStep.ChooseWhetherToLoginToMIS:
                    ChooseWhetherToLoginToMIS();
                    break;

                case WizardStep.LogInToMIS:
                    LogInToMIS();
                    break;

                case WizardStep.Staff_ShowInstructionsForLocatingDataFile:
                    ShowInstructionsForLocatingStaffDataFile();
                    break;

                case WizardStep.Staff_LocateStaffDataFile:
                    LocateStaffDataFile();
                    break;

                case WizardStep.Staff_IdentifyWhichDataFileHeadingsToUse:
                    IdentifyWhichStaffDataFileHeadingsToUse();
                    break;

                case WizardStep.Staff_MapStaffDataHeadings:
                    MapStaffDataHeadings();
                    break;

                // Import and Show both use the one method, so the same screen serves both step
                // values.
                case WizardStep.Staff_Import:
                case WizardStep.Staff_Show:
                    ImportAndShowStaffData();
                    break;

                case WizardStep.ShowInstructionsForLocatingTimetableData:
                    ShowInstructionsForLocatingTimetableData();
                    break;

                case WizardStep.LocateTimetableDataFile:
                    LocateTimetableDataFile();
                    break;

                case WizardStep.IdentifyWhichTimetableDataFileHeadingsToUse:
                    IdentifyWhichTimetableDataFileHeadingsToUse();
                    break;

                case WizardStep.MapTimetableDataHeadings:
                    MapTimetableDataHeadings();
                    break;

                // The session-matching step starts by importing the timetable, while the restart
                // step only re-runs the matching, passing true.
                case WizardStep.MatchImportSessionNamesWithACalSessionNames:
                    ImportTimetable();
                    break;

                case WizardStep.MatchImportSessionNamesWithACalSessionNamesRestart:
                    MatchImportedSessionNamesWithACalSessionNames(true);
                    break;

                // The timetable is imported again before it is shown, so the grid reflects the
                // current file.
                case WizardStep.ShowTimetable:
                    ImportTimetable();
                    ShowTimetable();
                    break;

                case WizardStep.ShowAndSelectStaffWithTTDetails:
                    ShowAndSelectStaffWithTTDetails();
                    break;

                case WizardStep.SetDateRange:
                    SetDateRange();
                    break;

                case WizardStep.SetCategoryColours:
                    SetCategoryColours();
                    break;

                case WizardStep.SelectDeploymentMethod:
                    SelectDeploymentMethod();
                    break;

                case WizardStep.DeployByEmail:
                    DeployByEmail();
                    break;

                case WizardStep.ConnectToOffice365:
                    ConnectToOffice365();
                    break;

                case WizardStep.Exchange_ShowLoginForConnecting:
                    Exchange_ShowLogInForConnecting();
                    break;

                case WizardStep.Exchange_Connect:
                    Exchange_Connect();
                    break;

                case WizardStep.Exchange_AlreadyConnected:
                    Exchange_AleadyConnected();
                    break;

                case WizardStep.MakeAppointments:
                    MakeExchangeAppointments();
                    break;

                // Feedback needs no work of its own; it only brings forward the panel that the
                // Exchange steps write to.
                case WizardStep.FeedackFromExchange:
                    ShowWizardPanel(this.panFeedback);
                    break;

                case WizardStep.Exit:
                    Close();
                    break;

                case WizardStep.IntroToDelete:
                    IntroToDelete();
                    break;

                case WizardStep.SpecifyDeleteFilters:
                    SpecifyDeleteSearch();
                    break;

                case WizardStep.ConfirmDeletion:
                    ConfirmDeletionParameters();
                    break;

                case WizardStep.DeleteFromExchange:
                    DeleteItemsFromExchange();
                    break;

                case WizardStep.TTUpdateShowInstructions:
                    TTUpdateShowInstructions();
                    break;
                            
                case WizardStep.TTUpdateShowTimetableOptions:
                    TTUpdateShowTimetableOptions();
                    break;

                // The update flow reuses the create flow's instruction screen for locating
                // timetable data.
                case WizardStep.TTUpdateInstructionsForLocatingFile:
                    ShowInstructionsForLocatingTimetableData();
                    break;

                case WizardStep.TTUpdateLocateFile:
                    TTUpdateLocateFile();
                    break;

                case WizardStep.TTUpdateShowTTWithChanges:
                    TTUpdateShowTTWithChanges();                                               
                    break;

                case WizardStep.TTUpdateShowStaffWithChangesForSelection:
                    TTUpdateShowStaffWithChangesForSelection();
                    break;

                // DeleteFromOutlook does nothing, which leaves the current panel on screen.
                case WizardStep.DeleteFromOutlook:
                    break;

                default:
                    MessageBox.Show("Not yet implemented");
                    break;
            }
        }

        /// <summary>
        /// BringToFront together with Dock Fill makes the step's panel cover the working area.
        /// Refresh repaints at once, so the new panel and title colour appear before any long work
        /// that follows.
        /// </summary>
        private void ShowWizardPanel(Panel pan)
        {
            this.panTop.Height = Convert.ToInt32(this.panTopHeight * scaling);
            pan.BringToFront();
            pan.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblWizardStepTitle.BackColor = TitleBackColour();
            Refresh();
        }

        /// <summary>
        /// Shows the connection state in the title colour, but only for the "Deploy to Office365"
        /// method, matched by exact string. LawnGreen means connected, Yellow means not connected,
        /// and every other method gives White.
        /// </summary>
        private System.Drawing.Color TitleBackColour()
        {
            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Office365")
            {
                if (EWS.IsConnected)
                {
                    return Color.LawnGreen;
                }
                else
                {
                    return Color.Yellow;
                }
            }
            else
            {
                return Color.White;
            }
        }
    }
}
