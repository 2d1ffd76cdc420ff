/*
 * Works out the wizard's next step and runs the screens for task choices, MIS login and staff
 * import. The step functions read the current step, the selected action mode, the first
 * TaskSettings row, form controls and the loaded Staff and Timetable tables, and return a
 * WizardStep; some ask the user first in a message box. The screen methods fill controls from
 * TaskSettings[0], show one panel and set the help page. The event handlers write the user's
 * choices back into that same row, and several save the dataset at once. The staff-mapping
 * handlers write to StaffMappings[0], and the staff-instructions screen creates that row.
 */
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using static CyviTia.ACalWinFormLib.Logic.ACalHelp;
using static CyviTia.ACalWinFormLib.Logic.MMC;
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;

namespace CyviTia.ACalWinFormLib.Forms
{
    // ManageMultipleCalendars wizard step implementations
    public partial class frmManageMultipleCalendars : Form
    {
        /// <summary>
        /// Chooses the next step on the mail-server connection path from currentStep, the EWS
        /// connection state and connectionTryCount.
        /// </summary>
        private WizardStep NextStepInSequenceForConnectingToExchange()
        {
            // Once EWS is connected, any step other than Exchange_AlreadyConnected jumps there
            // first. From that step the switch below moves on by action mode, so the jump can't
            // repeat.
            if (EWS.IsConnected && currentStep != WizardStep.Exchange_AlreadyConnected)
                return WizardStep.Exchange_AlreadyConnected;
            switch (currentStep)
            {
                case WizardStep.SelectDeploymentMethod:
                    return WizardStep.Exchange_ShowLoginForConnecting;
                case WizardStep.Exchange_ShowLoginForConnecting:
                    return WizardStep.Exchange_Connect;
                case WizardStep.Exchange_Connect:
                    // The third attempt ends the wizard whatever the response label says. For
                    // example, a count of 2 with the failure text shown goes back to
                    // Exchange_Connect, while a count of 3 goes to Exit.
                    if (connectionTryCount == 3)
                        return WizardStep.Exit;
                    // The retry decision depends on lblResponse holding exactly
                    // strUnableToConnectToExchange, so the connect step has to put that text in
                    // the label when it fails. Any other text counts as success.
                    if (lblResponse.Text == strUnableToConnectToExchange && connectionTryCount < 3)
                        return WizardStep.Exchange_Connect; 
                    return NextStepAfterConnectingToExchange();
                case WizardStep.Exchange_AlreadyConnected:
                    return NextStepAfterConnectingToExchange();
                // Any step not listed, including one reached from an unexpected place, starts the
                // login screen again.
                default:
                    return WizardStep.Exchange_ShowLoginForConnecting;
            }
        }

        /// <summary>
        /// Maps the selected action mode to the step that follows a connection: create and
        /// timetable update go to making appointments, delete goes to deletion, and any other mode
        /// gets NotImplemented.
        /// </summary>
        private WizardStep NextStepAfterConnectingToExchange()
        {
            if (MMC.SelectedActionMode == ActionMode.UpdateTT || MMC.SelectedActionMode == ActionMode.Create)
            {
                return WizardStep.MakeAppointments;
            }
            else if (MMC.SelectedActionMode == ActionMode.Delete)
            {
                return WizardStep.DeleteFromExchange;
            }
            else
            {
                return WizardStep.NotImplemented;
            }
        }

        /// <summary>
        /// Same mapping as NextStepAfterConnectingToExchange, except an unmatched mode returns
        /// NoChange, so the wizard stays where it is instead of showing the not-implemented step.
        /// </summary>
        private WizardStep NextStepAfterConnectingToOffice365()
        {
            if (MMC.SelectedActionMode == ActionMode.Create || MMC.SelectedActionMode == ActionMode.UpdateTT)
            {
                return WizardStep.MakeAppointments;
            }
            else if (MMC.SelectedActionMode == ActionMode.Delete)
            {
                return WizardStep.DeleteFromExchange;
            }
            else
            {
                return WizardStep.NoChange;
            }
                
        }

        /// <summary>
        /// The MIS option goes to the login step. Otherwise the choice depends on whether staff
        /// data is already loaded.
        /// </summary>
        private WizardStep ImportfromMISorLocateTimetableFile()
        {
            if (optGetDataFromMIS.Checked)
                return WizardStep.LogInToMIS;
            else
                return ShowInstructionsForLocatingStaffData_or_ImportAndShowStaff();
        }

        /// <summary>
        /// An empty Staff table sends the user to the file instructions; loaded staff goes to the
        /// import step. ShowInstructionsForLocatingStaffData_or_ImportAndShowStaff makes the same
        /// choice.
        /// </summary>
        private WizardStep ShowImportedStaff_or_StartImportProcess()
        {
            if (ACalData.MMCDataset.Staff.Count == 0)
                return WizardStep.Staff_ShowInstructionsForLocatingDataFile;
            else
                return WizardStep.Staff_Import;
        }

        /// <summary>
        /// In Create mode, heading mapping is needed when individual timetables are on, or when
        /// more than one tree node is checked. For example, Create with individual timetables off
        /// and one checked node goes to Staff_Import. Delete also goes to Staff_Import, and any
        /// other mode gets NotImplemented.
        /// </summary>
        private WizardStep MapStaffDataHeadings_or_ImportAndShow()
        {
            if (MMC.SelectedActionMode == ActionMode.Create && ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
                return WizardStep.Staff_MapStaffDataHeadings;
            else if (MMC.SelectedActionMode == ActionMode.Create && ACalData.MMCDataset.TaskSettings[0].IndividualTimetables == false &&
                NumberOfCheckedNodesInTreeView(treeView1.Nodes) > 1)
                return WizardStep.Staff_MapStaffDataHeadings;
            else if (MMC.SelectedActionMode == ActionMode.Create)
                return WizardStep.Staff_Import;
            else if (MMC.SelectedActionMode == ActionMode.Delete)
                return WizardStep.Staff_Import;
            else
                return WizardStep.NotImplemented;
        }

        private WizardStep ShowInstructionsForLocatingStaffData_or_ImportAndShowStaff()
        {
            if (ACalData.MMCDataset.Staff.Count == 0)
                return WizardStep.Staff_ShowInstructionsForLocatingDataFile;
            else
                return WizardStep.Staff_Import;
        }

        /// <summary>
        /// Timetable data is only needed with individual timetables. An empty Timetable table asks
        /// for a file, and a loaded one is shown. Without individual timetables the wizard skips to
        /// category colours.
        /// </summary>
        private WizardStep ShowInstructionsForLocatingTimetableData_or_ShowTT_or_SetCategoryColours()
        {
            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                if (ACalData.MMCDataset.Timetable.Count == 0)
                    return WizardStep.ShowInstructionsForLocatingTimetableData;
                else
                    return WizardStep.ShowTimetable;
            }
            else
                return WizardStep.SetCategoryColours;
        }

        /// <summary>
        /// The first branch reads the checkbox on screen, not the stored IndividualTimetables
        /// setting, and applies only to the import source that uses the MIS login. Loaded timetable
        /// rows go to ShowTimetable; otherwise the user chooses whether to log in.
        /// </summary>
        private WizardStep ShowInstructionsForLocatingStaffData_or_ShowStaff_or_ShowInstructionsforLoadingTT_or_ShowTT()
        {
            if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage" && individualTimetablesCheckBox.Checked)
            {
                if (ACalData.MMCDataset.Timetable.Count > 0)
                    return WizardStep.ShowTimetable;
                else
                    return WizardStep.ChooseWhetherToLoginToMIS;
            }
            // For other sources the order is: staff first, then timetable data when individual
            // timetables are on, then session-name matching once both are loaded.
            if (ACalData.MMCDataset.Staff.Count == 0)
                return WizardStep.Staff_ShowInstructionsForLocatingDataFile;
            else if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                if (ACalData.MMCDataset.Timetable.Count == 0)
                    return WizardStep.ShowInstructionsForLocatingTimetableData;
                else
                    return WizardStep.MatchImportSessionNamesWithACalSessionNames;
            }
            else
                return WizardStep.Staff_Show;
        }

        /// <summary>
        /// An empty Timetable table means the file still needs its headings identified.
        /// </summary>
        private WizardStep ImportAndShowTT_or_IdentifyTTDataFileHeadings()
        {
            if (ACalData.MMCDataset.Timetable.Count == 0)
                return WizardStep.IdentifyWhichTimetableDataFileHeadingsToUse;
            else
                return WizardStep.ShowTimetable;
        }

        /// <summary>
        /// The four named import sources have known layouts, so heading mapping is skipped and the
        /// wizard goes straight to session-name matching. Any other source falls back to the chosen
        /// timetableImportLayout.
        /// </summary>
        private WizardStep ImportTTUsingKnownFileFormat_or_IdentifyTTDataFileHeadingsToUse()
        {
            if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS" ||
                ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim() == "KJ" ||
                ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim() == "Tabulex" ||
                ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim() == "Engage"
                )
                return WizardStep.MatchImportSessionNamesWithACalSessionNames;
            if (timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
                return WizardStep.MapTimetableDataHeadings;
            else
                return WizardStep.IdentifyWhichTimetableDataFileHeadingsToUse;
        }

        /// <summary>
        /// One-line-per-lesson CSV and XML both need headings mapped. One line per member of staff
        /// goes straight to showing the timetable, and any other layout gets NotImplemented.
        /// </summary>
        private WizardStep MapTTDataHeadingsForXmlOrOneLinePerPerson_or_ImportAndShowTT()
        {
            if (timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
                return WizardStep.MapTimetableDataHeadings;
            else if (timetableImportLayout == TimetableFileLayout.XML)
                return WizardStep.MapTimetableDataHeadings;
            else if (timetableImportLayout == TimetableFileLayout.CSVOneLinePerMemberOfStaff)
                return WizardStep.ShowTimetable;
            else
                return WizardStep.NotImplemented;
        }

        /// <summary>
        /// The step after a staff reload is declined depends on the mode: ShowTimetable with
        /// individual timetables, TaskChoices without.
        /// </summary>
        private WizardStep ReStartStaffImport_or_ShowTT_orTaskChoices()
        {
            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
                return ReStartStaffImportOr(WizardStep.ShowTimetable);
            else
                return ReStartStaffImportOr(WizardStep.TaskChoices);
        }

        /// <summary>
        /// Asks before discarding loaded staff. Yes goes back to locating a staff file, and No
        /// continues to alternateStep. A Yes/No box returns only those two results, so the default
        /// branch is a fallback.
        /// </summary>
        private WizardStep ReStartStaffImportOr(WizardStep alternateStep)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("Do you want to discard the staff details currently loaded and start the import again?");
            sb.AppendLine();
            sb.AppendLine("If you answer yes you can locate a data file again.");

            switch (MessageBox.Show(sb.ToString(),
                    "Reload staff details?",
                    MessageBoxButtons.YesNo))
            {
                case DialogResult.Yes:
                    return WizardStep.Staff_ShowInstructionsForLocatingDataFile;
                case DialogResult.No:
                    return alternateStep;
                default:
                    return WizardStep.NotImplemented;
            }
        }

        /// <summary>
        /// Builds the reload prompt from the import source and the pending updates, then maps Yes,
        /// No and Cancel to steps.
        /// </summary>
        private WizardStep ReStartTimetableImportOr(WizardStep alternateStep)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("Do you want to discard the timetable details currently loaded and start the import again?");
            sb.AppendLine();
            // The source that is read from the MIS restarts the import rather than asking for a
            // file again, so the prompt wording differs.
            if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage")
            {
                sb.AppendLine("If you answer Yes you can start the import again.");
            }
            else
            {
                sb.AppendLine("If you answer YES you can locate a data file again.");
            }
            // The extra warning appears only when TimetableHasUpdates reports pending changes,
            // since a re-import sets every item's status back to CREATE.
            if (ACalData.MMCDataset.TimetableHasUpdates())
            {
                sb.AppendLine();
                sb.AppendLine("Beware! ");
                sb.AppendLine();
                sb.AppendLine("If you re-import timetable data the currently held data will be cleared. ");
                sb.AppendLine();
                sb.AppendLine("The Status information that indicates what updates are pending will be lost.");
                sb.AppendLine();
                sb.AppendLine("ACal will give all the timetable items the status of CREATE.");
                sb.AppendLine();
                sb.AppendLine("Clicking NO will take you to the start of the Wizard without change any data.");
            }

            switch (MessageBox.Show(sb.ToString(),
                    "Reload timetable details?",
                    MessageBoxButtons.YesNoCancel))
            {
                case DialogResult.Yes:
                    // Yes follows the same split as the prompt: the MIS source returns to the
                    // login choice, and the others return to the file instructions.
                    if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage")
                    {
                        return WizardStep.ChooseWhetherToLoginToMIS;
                    }
                    else
                    {
                        return WizardStep.ShowInstructionsForLocatingTimetableData;
                    }

                case DialogResult.No:
                    return alternateStep;
                // Cancel and any unexpected result both return NoChange, so the wizard stays on
                // the current step.
                case DialogResult.Cancel:
                    return WizardStep.NoChange;
                default:
                    return WizardStep.NoChange;
            }
        }

        /// <summary>
        /// Yes restarts session-name matching. No saves the dataset first and then shows the
        /// timetable; a closed box returns NoChange.
        /// </summary>
        private WizardStep ReSetTimetableSessionsOr(WizardStep alternateStep)
        {
            switch (MessageBox.Show("Do you want to reset the Imported TT Sessions heading?",
                    "Reset?",
                    MessageBoxButtons.YesNo))
            {
                case DialogResult.Yes:
                    return WizardStep.MatchImportSessionNamesWithACalSessionNamesRestart;
                case DialogResult.No:
                    ACalData.MMCDataset.SaveACalManagerDataset(); // save a-cal master copy
                    return WizardStep.ShowTimetable;
                default:
                    return WizardStep.NoChange;
            }
        }

        /// <summary>
        /// With individual timetables the date range is set next; otherwise the staff list is
        /// shown.
        /// </summary>
        private WizardStep SetDateRange_or_ShowStaff()
        {
            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
                return WizardStep.SetDateRange;
            else
                return WizardStep.Staff_Show;
        }

        /// <summary>
        /// Uses the same lblResponse text test as the connect step: the failure text ends the
        /// wizard, and any other text moves on to feedback.
        /// </summary>
        private WizardStep FeedBackFromExchange_or_Exit()
        {
            if (lblResponse.Text == strUnableToConnectToExchange)
                return WizardStep.Exit;
            else
                return WizardStep.FeedackFromExchange;
        }

        /// <summary>
        /// Shows the task-choice panel after the radio buttons are restored from TaskSettings[0].
        /// BindRadioButtons runs before the panel visibility is set so the import options match the
        /// stored settings.
        /// </summary>
        private void TaskChoices()
        {
            btnClear.Visible = true;
            BindRadioButtons();
            acCurrentYear = ACalData.BasicData.LastSelectedYear();
            // LastSelectedYear can return null. In that case the days checkbox keeps its previous
            // visibility.
            if (acCurrentYear != null)
            {
                daysCheckBox.Visible = acCurrentYear.DayCountCycle;
            }
            grpImportOptions.Visible = true;
            grpDeploymentOptions.Visible= false;
            ShowTimetableImportPanelIfNeeded();
            SetupUseTemplateOption();
            toolTip1.SetToolTip(btnClear, "Clear all data and choices in order to start again.");
            currentWebPage = ACalWebPage.MmcCreateAppointmentOptions;
            ShowWizardPanel(panTaskChoices);
        }

        /// <summary>
        /// After OK, Reset(false) clears the imported staff and timetable data, then the wizard
        /// text and the task-choice screen are rebuilt from the reset settings. Cancel changes
        /// nothing.
        /// </summary>
        private void btnClear_Click(object sender, EventArgs e)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("This will clear the imported staff and timetable data that ACal is currently holding.");
            if (MessageBox.Show(sb.ToString(), "Continue?", MessageBoxButtons.OKCancel)
                == DialogResult.OK)
            {
                ACalData.MMCDataset.Reset(false);
                SetWizardTextAndHeight();            
                ShowTimetableImportPanelIfNeeded();
                TaskChoices();
                MessageBox.Show("Done");
            }
        }

        /// <summary>
        /// Loads the template option and list from TaskSettings[0], keeping the saved template
        /// selected when it is still in the list.
        /// </summary>
        private void SetupUseTemplateOption()
        {
            try
            {
                // If reading the stored flag throws, for instance when the column holds no value,
                // the catch below stores false and shows that instead.
                chkUseTemplateForTT.Checked = ACalData.MMCDataset.TaskSettings[0].UseTemplatesForTT;
            }
            catch (Exception)
            {
                ACalData.MMCDataset.TaskSettings[0].UseTemplatesForTT = false;
                chkUseTemplateForTT.Checked = ACalData.MMCDataset.TaskSettings[0].UseTemplatesForTT;
            }
            ACalTemplates.FillTemplateList();
            // The saved name is read before the combo is bound. Binding a data source selects the
            // first item and raises SelectedValueChanged, whose handler overwrites
            // SelectedTemplate.
            string s = ACalData.MMCDataset.TaskSettings[0].SelectedTemplate;
            comboBoxForTimetableTemplates.DataSource = ACalTemplates.TemplateList;

            // A saved name no longer in the list is left unselected, so the combo stays on the
            // first item.
            if (ACalTemplates.TemplateList.Contains(s))
                comboBoxForTimetableTemplates.SelectedItem = s;

            comboBoxForTimetableTemplates.Visible = chkUseTemplateForTT.Checked;
            Application.DoEvents();
        }

        /// <summary>
        /// Restores the radio buttons from the stored strings. An unrecognised ImportFrom value
        /// checks the Other option. A DeploymentMethod that matches none of the three strings
        /// leaves the deployment buttons as they are.
        /// </summary>
        private void BindRadioButtons()
        {
            switch (ACalData.MMCDataset.TaskSettings[0].ImportFrom)
            {
                case "KJ":
                    optTimeTablerKeithJohnson.Checked = true;
                    break;
                case "SIMS":
                    optSIMS.Checked = true;
                    break;
                case "Engage":
                    optEngage.Checked = true;
                    break;
                case "Tabulex":
                    optTabulex.Checked = true;
                    break;
                default:
                    optOtherTT.Checked = true;
                    break;
            }
            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Exchange")
                optExchange.Checked = true;
            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Office365")
                optDeployToOffice365.Checked = true;
            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy via email")
                optDeployByEmail.Checked = true;
        }

        /// <summary>
        /// Only acts while the checkbox is visible. Settings are reset to defaults first and the
        /// new flag is written after, so the defaults can't overwrite the user's choice.
        /// </summary>
        private void individualTimetablesCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            if (individualTimetablesCheckBox.Visible)
            {
                ACalData.MMCDataset.SetTaskSettingsToDefault();
                ACalData.MMCDataset.TaskSettings[0].IndividualTimetables = individualTimetablesCheckBox.Checked;
                ShowTimetableImportPanelIfNeeded();
            }
        }

        /// <summary>
        /// Enables the timetable import panel and shows the source options only when individual
        /// timetables are on.
        /// </summary>
        private void ShowTimetableImportPanelIfNeeded()
        {
            bool timetabling = false;
            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
                timetabling = true;
            panTimetableImportOptions.Enabled = timetabling;
            optTimeTablerKeithJohnson.Visible = timetabling;
            optEngage.Visible = timetabling;
            optTabulex.Visible = timetabling;
            optOtherTT.Visible = timetabling;
            optSIMS.Visible = timetabling;
        }

        /// <summary>
        /// Stores the checked source as the string that BindRadioButtons and the step functions
        /// compare against.
        /// </summary>
        private void optTimetableImport_CheckedChanged(object sender, EventArgs e)
        {
            if (optTimeTablerKeithJohnson.Checked)
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = "KJ";
            else if (optSIMS.Checked)
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = "SIMS";
            else if (optEngage.Checked)
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = "Engage";
            else if (optTabulex.Checked)
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = "Tabulex";
            else // OTHER
            {
                // Choosing Other clears the three layout options, so the user has to pick a layout
                // again.
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = "Other";
                optOneLinePerLesson.Checked = false;
                optOneLinePerStaffMember.Checked = false;
                optXML.Checked = false;
            }
        }

        /// <summary>
        /// The three deployment options are tested separately, and each match also sets the email
        /// flag. The dataset is saved on every change, even when no option is checked.
        /// </summary>
        private void optMethod_CheckedChanged(object sender, EventArgs e)
        {
            if (optExchange.Checked)
            {
                ACalData.MMCDataset.TaskSettings[0].DeploymentMethod = "Deploy to Exchange";
                ACalRef.DataIsToBeSentByEmail = false;
            }
            if (optDeployByEmail.Checked)
            {
                ACalData.MMCDataset.TaskSettings[0].DeploymentMethod = "Deploy via email";
                ACalRef.DataIsToBeSentByEmail = true;
            }
            if (optDeployToOffice365.Checked)
            {
                ACalData.MMCDataset.TaskSettings[0].DeploymentMethod = "Deploy to Office365";
                ACalRef.DataIsToBeSentByEmail = false;
            }
            ACalData.MMCDataset.SaveACalManagerDataset();
        }

        private void chkUseTemplateForTT_CheckedChanged(object sender, EventArgs e)
        {
            comboBoxForTimetableTemplates.Visible = chkUseTemplateForTT.Checked;
            ACalData.MMCDataset.TaskSettings[0].UseTemplatesForTT = chkUseTemplateForTT.Checked;
        }

        /// <summary>
        /// An empty selection is ignored. Otherwise the name is saved and made the current template
        /// straight away.
        /// </summary>
        private void comboBoxForTimetableTemplates_SelectedValueChanged(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(comboBoxForTimetableTemplates.Text))
            {
                ACalData.MMCDataset.TaskSettings[0].SelectedTemplate = comboBoxForTimetableTemplates.Text;
                ACalData.MMCDataset.SaveACalManagerDataset();
                ACalTemplates.SetCurrentTemplateFromDataset();
            }
        }

        /// <summary>
        /// Prefills the login boxes from TaskSettings[0] and labels both options with the current
        /// ImportFrom value. The direct-login option starts out checked.
        /// </summary>
        private void ChooseWhetherToLoginToMIS()
        {
            txtMISServerName.Text = ACalData.MMCDataset.TaskSettings[0].MISServerName;
            txtMISdbName.Text = ACalData.MMCDataset.TaskSettings[0].MISDBName;
            txtMISUserName.Text = ACalData.MMCDataset.TaskSettings[0].MISUserName;
            txtMISPassword.Text = ACalData.MMCDataset.TaskSettings[0].MISPassword;
            optGetDataFromMIS.Checked = true;
            optGetDataFromMIS.Text = "Get data directly from " + ACalData.MMCDataset.TaskSettings[0].ImportFrom;
            optImportMISFromFile.Text = "Import file already exported from " + ACalData.MMCDataset.TaskSettings[0].ImportFrom;
            chkShowDBPassword.CheckedChanged += new System.EventHandler(this.chkShowDBPassword_CheckedChanged);
            // ACalData.Engage is created only when it is null, so a dataset that already exists is
            // kept.
            if (ACalData.Engage == null)
            {
                ACalData.Engage = new EngageDemoDataSet();
            }
            ShowWizardPanel(panDataBaseLogIn);
        }

        private void chkShowDBPassword_CheckedChanged(object sender, EventArgs e)
        {
            if (chkShowDBPassword.Checked)
                txtMISPassword.UseSystemPasswordChar = false;
            else
                txtMISPassword.UseSystemPasswordChar = true;
        }

        /// <summary>
        /// Runs the database import with the typed details, then processes the current step again
        /// so the wizard moves on with the imported data. The wait cursor covers the whole call.
        /// </summary>
        private void LogInToMIS()
        {
            this.Cursor = Cursors.WaitCursor;
            ACalData.MMCDataset.ImportFromEngageDB(
                                        txtMISServerName.Text,
                                        txtMISdbName.Text,
                                        txtMISUserName.Text,
                                        txtMISPassword.Text);
            ProcessCurrentWizardStep();
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Clears StaffMappings and adds one blank row. The mapping combo handlers write to
        /// StaffMappings[0], so this row must exist before they run.
        /// </summary>
        private void ShowInstructionsForLocatingStaffDataFile()
        {
            ACalData.MMCDataset.StaffMappings.Clear();
            ACalMcmDataset.StaffMappingsRow sm = ACalData.MMCDataset.StaffMappings.NewStaffMappingsRow();
            ACalData.MMCDataset.StaffMappings.AddStaffMappingsRow(sm);
            ShowWizardPanel(panBlank);
            currentWebPage = ACalWebPage.MmcImportingStaff;
        }

        /// <summary>
        /// The flag is cleared before the dialog, so a cancelled dialog leaves it false and the
        /// current data untouched.
        /// </summary>
        private void LocateStaffDataFile()
        {
            staffFileHasBeenLocated = false;
            if (LocateDataFile("staff") == DialogResult.OK)
            {
                staffFileHasBeenLocated = true;
                // Staff rows and tree nodes are cleared on OK.
                // IdentifyWhichStaffDataFileHeadingsToUse loads the tree only when it has no
                // nodes, so the new file is read on the next step.
                ACalData.MMCDataset.Staff.Clear();
                treeView1.Nodes.Clear();
                RememberDetailsOfStaffFileBeingImported();
                ProcessCurrentWizardStep();
            }
        }

        /// <summary>
        /// Reuses the tree if it already has nodes, so going back to this step keeps the user's
        /// checked headings.
        /// </summary>
        private void IdentifyWhichStaffDataFileHeadingsToUse()
        {
            if (treeView1.Nodes.Count == 0)
                LoadFileToTreeView(treeView1, openFileDialog1.FileName);
            ShowWizardPanel(panTreeView);
            currentWebPage = ACalWebPage.MmcImportingStaff;
        }

        /// <summary>
        /// Shows only the mapping fields that the import source needs. With individual timetables
        /// and a source not listed here, the panels keep the visibility they had before. Without
        /// individual timetables, all three panels are shown.
        /// </summary>
        private void MapStaffDataHeadings()
        {
            string importFrom = ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim();
            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                // These two sources hide the ID and full-name panels and leave the staff-code
                // panel as it was.
                if (importFrom == "NT" || importFrom == "KJ")
                {
                    panStaffID.Visible = false;
                    panFullName.Visible = false;
                }
                else if (importFrom == "SIMS") // no staffID needed
                {
                    panStaffCode.Visible = false;
                    panStaffID.Visible = false;
                    panFullName.Visible = true;
                }
                else if (importFrom == "Engage")
                {
                    panStaffCode.Visible = false;
                    panStaffID.Visible = true;
                    panFullName.Visible = false;
                }
            }
            else
            {
                panStaffCode.Visible = true;
                panStaffID.Visible = true;
                panFullName.Visible = true;
            }
            RememberDetailsOfStaffFileBeingImported();
            LoadCheckedItemsFromTreeViewToStaffDropDowns();
            ShowWizardPanel(panMapStaffHeadings);
        }

        /// <summary>
        /// Empties all four combos before refilling them, so headings left over from an earlier
        /// pass don't stay.
        /// </summary>
        private void LoadCheckedItemsFromTreeViewToStaffDropDowns()
        {
            mappedToEmailComboBox.Items.Clear();
            mappedToStaffCodeComboBox.Items.Clear();
            mappedToStaffIDComboBox.Items.Clear();
            mappedToFullNameComboBox.Items.Clear();

            AddCheckedNodeItemsToStaffMappingComboBoxes(treeView1.Nodes);
            Application.DoEvents();
        }

        /// <summary>
        /// Walks the tree depth-first and adds each checked node's heading to all four combos. When
        /// several headings match a pattern, the last one visited becomes the default.
        /// </summary>
        private void AddCheckedNodeItemsToStaffMappingComboBoxes(TreeNodeCollection nodes)
        {
            foreach (TreeNode n in nodes)
            {
                if (n.Checked)
                {
                    // The heading name is the text before the first '(', so "Email (x)" gives
                    // "Email " with its trailing space. The node text must contain '(' for this to
                    // work.
                    string s = n.Text.ToString().Substring(0, n.Text.ToString().IndexOf('('));
                    mappedToEmailComboBox.Items.Add(s);
                    mappedToStaffCodeComboBox.Items.Add(s);
                    mappedToStaffIDComboBox.Items.Add(s);
                    mappedToFullNameComboBox.Items.Add(s);
                    if (n.Checked && s.ToLower().Contains("email"))
                    {
                        mappedToEmailComboBox.Text = s;
                    }
                    // A full-name heading is only picked by default for one import source. Other
                    // sources leave the full-name combo empty.
                    if (n.Checked && s.ToLower().Contains("full") && s.ToLower().Contains("name") &&
                                ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
                    {
                        mappedToFullNameComboBox.Text = s;
                    }
                    if (n.Checked && (s.ToLower().Contains("code") || s.ToLower().Contains("initial")))
                    {
                        mappedToStaffCodeComboBox.Text = s;
                    }
                }
                // Child nodes are visited whether or not their parent is checked.
                if (n.Nodes.Count > 0)
                {
                    AddCheckedNodeItemsToStaffMappingComboBoxes(n.Nodes);
                }
            }
        }

        /// <summary>
        /// Stores the chosen email heading after cleaning it. The link is then stored in the form
        /// the import type needs, read from treeView1.Tag, which holds the file extension.
        /// </summary>
        private void mappedToEmailComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            string s = ACalUtils.CleanString(mappedToEmailComboBox.Text);
            ACalData.MMCDataset.StaffMappings[0].FieldMappedToEmail = s;

            string importType = treeView1.Tag.ToString();
            switch (importType)
            {
                // For CSV, the link is the tag of the tree node whose text matches the heading.
                case csvExtension:
                    string elt = TreeNodeTagToMatchTreeNodeWithText(s);
                    ACalData.MMCDataset.StaffMappings[0].LinkForEmail = elt;
                    break;
                // For XML, the fully qualified field name is written into the label first, and the
                // link is then read back from that label.
                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToStaffMappingsDataset(s, linkForEmailLabel1);
                    ACalData.MMCDataset.StaffMappings[0].LinkForEmail = linkForEmailLabel1.Text;
                    break;
                // Other import types leave the stored link unchanged.
                default:
                    break;
            }
        }

        /// <summary>
        /// Works like the email handler, except the raw combo text is stored without cleaning.
        /// </summary>
        private void mappedToStaffIDComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            string s = mappedToStaffIDComboBox.Text;
            ACalData.MMCDataset.StaffMappings[0].FieldMappedToStaffID = s;

            string importType = treeView1.Tag.ToString();
            switch (importType)
            {
                case csvExtension:
                    string elt = TreeNodeTagToMatchTreeNodeWithText(mappedToStaffIDComboBox.Text);
                    ACalData.MMCDataset.StaffMappings[0].LinkForStaffID = elt;
                    break;
                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToStaffMappingsDataset(s, linkForStaffIDLabel1);
                    ACalData.MMCDataset.StaffMappings[0].LinkForStaffID = linkForStaffIDLabel1.Text;
                    break;
                default:
                    break;
            }
        }
    }
}
