/*
 * Decides whether the multi-calendar wizard may leave its current step, and if it may, which step
 * comes next. WizardStepValidated dispatches on currentStep to a per-step check. Each check reads
 * form controls and the shared MMCDataset, and returns false, usually after a message box, to keep
 * the user on the page. Some checks also save settings or clear imported data as a side effect.
 * SetWizardNextPreviousAndCurrentSteps picks a route table by MMC.SelectedActionMode and
 * direction, fills nextStep or previousStep, and UpdateNextOrPreviousStepToCurrentStep commits the
 * move. The fields currentStep, nextStep, previousStep and direction are shared, so direction must
 * be set before these methods run, because most of them branch on it.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using System.Drawing;
using Syncfusion.Windows.Forms.Tools;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form
    {
        /// <summary>
        /// Returns false to keep the wizard on the current step. Steps without a case pass, and so
        /// do the two display-only steps that reset the Cancel button. Most checks ignore Back, but
        /// a few run in either direction.
        /// </summary>
        private bool WizardStepValidated()
        {

            switch (currentStep)
            {
                case WizardStep.TaskChoices: return ValidateTaskChoicesStep();
                case WizardStep.ChooseWhetherToLoginToMIS: return ValidateLogInToDataBase();
                case WizardStep.Staff_IdentifyWhichDataFileHeadingsToUse: return ValidateIdentifyWhichStaffHeadingsToUse();
                case WizardStep.Staff_Import: return ValidateShowStaff();
                // Both staff-selection pages share one check, and that check only applies when
                // moving Next.
                case WizardStep.ShowAndSelectStaffWithTTDetails:
                case WizardStep.TTUpdateShowStaffWithChangesForSelection:
                    return ValidateShowStaffWithTTChangesForSelection();
                case WizardStep.ShowTimetable:
                case WizardStep.TTUpdateShowInstructions:
                    // These lines run on every call, Back included: leaving either page restores
                    // the Cancel button's caption and system colour and hides it.
                    btnCancel.Text = "&Cancel";
                    btnCancel.BackColor = SystemColors.Control;
                    btnCancel.Visible = false;
                    return true;
                case WizardStep.SpecifyDeleteFilters: return ValidateSpecifyWhatToDelete();
                case WizardStep.MatchImportSessionNamesWithACalSessionNames:
                    return ValidateMatchImportSessionNamesWithACalSessionNames();
                case WizardStep.SetDateRange:
                    // The dates are saved whichever direction is taken, and this step can never
                    // block.
                    SaveUpdateDates();
                    return true;
                case WizardStep.SelectDeploymentMethod: return ValidateSetDeploymentMethod();
                default: return true;
            }
        }

        /// <summary>
        /// Only the MIS option is checked here; when it is not selected the step passes and nothing
        /// is saved. A box holding only spaces counts as filled, because IsNullOrEmpty does not
        /// trim.
        /// </summary>
        private bool ValidateLogInToDataBase()
        {
            if (optGetDataFromMIS.Checked)
            {
                // Each box is tested on its own, so the flag ends false if any one of the four is
                // empty. The connection details are saved only when all four have entries.
                bool allBoxesHaveEntries = true;
                if (string.IsNullOrEmpty(txtMISServerName.Text)) { allBoxesHaveEntries = false; }
                if (string.IsNullOrEmpty(txtMISdbName.Text)) { allBoxesHaveEntries = false; }
                if (string.IsNullOrEmpty(txtMISUserName.Text)) { allBoxesHaveEntries = false; }
                if (string.IsNullOrEmpty(txtMISPassword.Text)) { allBoxesHaveEntries = false; }
                if (allBoxesHaveEntries)
                {
                    SaveMISConnectionDetails();
                    return true;
                }

                MessageBox.Show("All four boxes must have entries.");
                return false;
            }
            return true;
        }


        /// <summary>
        /// Going Back never blocks. Going forward, at least one of the four task boxes must be
        /// ticked. When individual timetables is among them, the result depends on whether data
        /// already loaded fits the chosen import source. Example: only term dates ticked returns
        /// true at once; individual timetables ticked runs ValidateImportTimetableOptions.
        /// </summary>
        private bool ValidateTaskChoicesStep()
        {
            if (direction == Direction.Back) { return true; }

            if ((termDatesCheckBox.Checked) || (eventsCheckBox.Checked) || (individualTimetablesCheckBox.Checked) || (daysCheckBox.Checked))
            {
                if (individualTimetablesCheckBox.Checked)
                {
                    return ValidateImportTimetableOptions();
                }
                return true;
            }

            MessageBox.Show("No boxes are ticked.");
            return false;
        }

        /// <summary>
        /// The number of ticked headings required comes from the first TaskSettings row, not from
        /// the task checkboxes: one when IndividualTimetables is null or false, two when it is
        /// true. Only the count of ticked nodes is checked, not which headings they are.
        /// </summary>
        private bool ValidateIdentifyWhichStaffHeadingsToUse()
        {
            if (direction == Direction.Back) { return true; }
            // The null test comes first because reading a typed DataSet column that holds DBNull
            // throws. The || short-circuits, so the property is read only when a value is present.
            if (ACalData.MMCDataset.TaskSettings[0].IsIndividualTimetablesNull() || !ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                if (NumberOfCheckedNodesInTreeView(treeView1.Nodes) == 0)
                {
                    MessageBox.Show("Please tick the box for Email Address.");
                    return false;
                }
                return true;
            }
            else
            {
                if (NumberOfCheckedNodesInTreeView(treeView1.Nodes) < 2)
                {
                    MessageBox.Show("Please tick the email and staff boxes.");
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Passes when the email-selection checkbox column is missing from the grid or hidden,
        /// since there is then nothing to select. Otherwise at least one staff member must be
        /// selected, and every selected member must have a valid address. The || operators
        /// short-circuit, so the dataset check and its messages run only when the column is present
        /// and visible.
        /// </summary>
        private bool ValidateShowStaff()
        {
            return ((!staffDataGridView.Columns.Contains(emailSelectedCheckBoxColumn))
                   || (!emailSelectedCheckBoxColumn.Visible)
                   || ValidateAtLeastOneStaffIsSelectedAndAllSelectedStaffHaveVaildEmail());

        }

        /// <summary>
        /// Only Next is checked. emailSelectionOK stays false when the selection column is missing
        /// or hidden. In that case the step passes only under the import-source and file-import
        /// combination tested below, and otherwise returns false without a message. Example: column
        /// visible and one selected member with a valid address gives true.
        /// </summary>
        private bool ValidateShowStaffWithTTChangesForSelection()
        {
            if (direction != Direction.Next) { return true; }

            bool emailSelectionOK = false;
            if (staffDataGridView.Columns.Contains(emailSelectedCheckBoxColumn)
                && emailSelectedCheckBoxColumn.Visible)
            {
                // The selection check runs before the import-source test, so its message boxes can
                // appear even when that test then lets the step pass.
                emailSelectionOK = ValidateAtLeastOneStaffIsSelectedAndAllSelectedStaffHaveVaildEmail();
            }
            if ((ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage") && optImportMISFromFile.Checked) { return true; }
            if (emailSelectionOK) { return true; }
            return false;
        }

        /// <summary>
        /// Blocks only a forward move made while creating calendars with the Exchange option
        /// ticked; in that case the duplicate-checking prompt decides. Update and delete modes, and
        /// other deployment options, pass.
        /// </summary>
        private bool ValidateSetDeploymentMethod()
        {

            if (direction != Direction.Next) { return true; }
            if ((optExchange.Checked) && (MMC.SelectedActionMode == MMC.ActionMode.Create))
            {
                return CheckForNeedToAskUserToTurnOnCheckingForDuplicates();
            }
            return true;
        }

        /// <summary>
        /// With nobody selected the check still passes when direction is not Next, so an empty
        /// selection never blocks Back. An empty selection on Next shows a message and fails. Once
        /// anyone is selected, the address test runs whatever the direction, and any selected
        /// member without a valid address fails the step.
        /// </summary>
        private bool ValidateAtLeastOneStaffIsSelectedAndAllSelectedStaffHaveVaildEmail()
        {
            if (!ACalData.MMCDataset.AtLeastOneStaffSelected())
            {
                if (direction != Direction.Next)
                {
                    return true;
                }
                MessageBox.Show("Please select at least one member of staff/email address", "No email selected");
                return false;
            }
            if (ACalData.MMCDataset.SelectedStaffHaveValideEmails())
            {
                return true;
            }
            else
            {
                MessageBox.Show("Every member of staff selected must have a valid email address.");
                return false;
            }
        }

        /// <summary>
        /// Runs in either direction. It requires a category or some search text. The category is
        /// trimmed for the test but the search text is not, so spaces alone count as search text.
        /// </summary>
        private bool ValidateSpecifyWhatToDelete()
        {
            if (string.IsNullOrEmpty(categoryComboBox.Text.Trim()) && string.IsNullOrEmpty(txtSearchText.Text))
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("You have not specified what to delete.");
                sb.AppendLine();
                sb.AppendLine("Enter some text to be found in the subject line of appointments to be deleted");
                sb.AppendLine();
                sb.AppendLine("and / or");
                sb.AppendLine();
                sb.AppendLine("Select a category from the drop down-list.");
                MessageBox.Show(sb.ToString(), "No search text");
                return false;
            }
            // The filters are written to the first TaskSettings row only after the emptiness check
            // passes, so a rejected page leaves the earlier settings unchanged. The category is
            // stored untrimmed, as the combo box shows it.
            ACalData.MMCDataset.TaskSettings[0].SearchText = txtSearchText.Text;
            ACalData.MMCDataset.TaskSettings[0].SelectedCategory = categoryComboBox.Text;
            ACalData.MMCDataset.TaskSettings[0].IgnoreCaseInSearch = chkIgnoreCase.Checked;
            ACalData.MMCDataset.TaskSettings[0].ConfirmDeletions = chkConfirmDeletions.Checked;
            return true;
        }

        /// <summary>
        /// Back always passes. Going forward, the ACal timetable must define at least one session,
        /// and its count must equal the number of imported sessions.
        /// </summary>
        private bool ValidateMatchImportSessionNamesWithACalSessionNames()
        {
           if (direction == Direction.Back)
            {
                return true;
            }

            if ((aCalTimetable.TimetableSessions.Count == 0) && (direction == Direction.Next))
            {
                MessageBox.Show("The are no timetable sessions defined.", "No sessions");
                return false;
            }

            // Pending edits are saved as school timetable sessions before the counts are compared.
            // They are saved even when the comparison then fails, so edits made on this page
            // persist while the user stays on it.
            if (aCalTimetable.HasChanges())
            {
                aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.SchoolTimetableSessions, false);
            }

            // Example: 6 imported and 6 ACal sessions passes; 4 imported and 6 ACal fails, and the
            // message is given 5 and 6.
            int sessionCount = ACalData.MMCDataset.CountOfImportedSessions();
            if (aCalTimetable.TimetableSessions.Count != sessionCount)
            {
                // The message takes the list count, which holds the extra "none" entry that this count has not.
                NotifyUserThatSessionsDoNotMatch(sessionCount + 1, aCalTimetable.TimetableSessions.Count);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Checks consistency only when both staff and timetable rows already exist and the import
        /// source is the one compared. If either table is empty there is nothing to conflict with,
        /// and the step passes.
        /// </summary>
        private bool ValidateImportTimetableOptions()
        {
            if ((ACalData.MMCDataset.Staff.Count > 0)
                && (ACalData.MMCDataset.Timetable.Count > 0))
            {
                // The comparison is exact and case-sensitive, so any other stored source skips the
                // full-name checks.
                if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
                {
                    return EntriesAreConsistentWithImportFromSIMS();
                }
            }
            return true;
        }

        /// <summary>
        /// Samples only the first timetable row and the first staff row, which the caller has
        /// already required to exist. Full-name teacher with a staff full name passes. Full-name
        /// teacher without a staff full name offers to clear the staff data. Neither full-named
        /// asks the three-way question below. Staff full-named but teacher not asks which table to
        /// clear.
        /// </summary>
        private bool EntriesAreConsistentWithImportFromSIMS()
        {
            if (TTUtils.IsFullName(ACalData.MMCDataset.Timetable[0].Teacher))
            {
                if (!ACalData.MMCDataset.Staff[0].IsFullNameNull())
                {
                    return true; //full names have been imported for both staff and timetable
                }
                return SimsSelectedButStaffLacksFullNames();
            }

            if (ACalData.MMCDataset.Staff[0].IsFullNameNull())
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("Neither the staff data nor the timetable data currently loaded uses full names.");
                sb.AppendLine();
                sb.AppendLine("SIMS XML export files use staff full names and, if they are to be imported, the staff data must have matching staff names.");
                sb.AppendLine();
                sb.AppendLine("Click Yes if you want to clear the current data and load new files.");
                sb.AppendLine("Click No to leave the data but change the option to 'Import from other systems'.");
                sb.AppendLine("Click Cancel to stay on the current page");
                DialogResult response = MessageBox.Show(sb.ToString(), "Current data not recognised as SIMS data", MessageBoxButtons.YesNoCancel);
                // Yes clears both tables so new files can be loaded, and moves on. No switches the
                // import option to other systems, keeps the data and moves on. Cancel, or closing
                // the box, returns false and keeps the user on the page.
                if (response == DialogResult.Yes)
                {
                    ACalData.MMCDataset.Staff.Clear();
                    ACalData.MMCDataset.ClearTimetable();
                    return true;
                }
                if (response == DialogResult.No)
                {
                    optOtherTT.Checked = true;
                    return true;
                }
                return false;
            }
            return SimsSelectedButTimetableLacksFullNames();
        }

        /// <summary>
        /// Quotes the first row's Teacher value as a sample. Yes clears the staff data and No
        /// clears the timetable, and either lets the wizard move on. Cancel returns false so the
        /// import option can be changed.
        /// </summary>
        private bool SimsSelectedButTimetableLacksFullNames()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("You have selected to import from SIMS.");
            sb.AppendLine();
            // Append rather than AppendLine, so this sentence and the next run together on one
            // line of the message.
            sb.Append("Both staff and timetable data have already been imported but the SIMS timetable data seems to have entries in Teacher that are not full names.");
            sb.AppendLine("This is required to link with the staff data you have loaded.");
            sb.AppendLine();
            sb.AppendLine("The first timetable entry has a Teacher entry like this: " + ACalData.MMCDataset.Timetable[0].Teacher);
            sb.AppendLine();
            sb.Append("You can either clear the timetable data and import new timetable data that uses staff full names ");
            sb.AppendLine("or you can clear the staff table and load new data that uses full names.");
            sb.AppendLine();
            sb.AppendLine("Click Yes to clear the Staff data.");
            sb.AppendLine("Click No to clear the Timetable data.");
            sb.AppendLine("Click Cancel to remain on this page so you can change the 'Import from' option.");
            DialogResult response = MessageBox.Show(sb.ToString(), "Conflicting data", MessageBoxButtons.YesNoCancel);
            if (response == DialogResult.Yes)
            {
                ACalData.MMCDataset.Staff.Clear();
                return true;
            }
            if (response == DialogResult.No)
            {
                ACalData.MMCDataset.ClearTimetable();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Offers only Yes or No. Yes clears the staff table and lets the wizard continue. No
        /// leaves the data as it is and keeps the user on the page.
        /// </summary>
        private bool SimsSelectedButStaffLacksFullNames()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("You have selected to import from SIMS.");
            sb.AppendLine();
            // Append joins this text and the next line into one sentence in the message.
            sb.Append("Both staff and timetable data have already been imported but the staff data seems to lack the Full Name entry ");
            sb.AppendLine("that is required to link with the normal export files produced by SIMS.");
            sb.AppendLine();
            sb.AppendLine("If you click Yes the Staff data table will be cleared and you will then be able to import a file that does include the Full Name entries.");
            DialogResult response = MessageBox.Show(sb.ToString(), "Conflicting data", MessageBoxButtons.YesNo);
            if (response == DialogResult.Yes)
            {
                ACalData.MMCDataset.Staff.Clear();
                return true;
            }
            return false;
        }

        /// <summary>
        /// Create and UpdateTT share one route table and Delete has its own. Both ifs compare the
        /// same mode value, so at most one branch runs; any other mode leaves the step fields
        /// untouched.
        /// </summary>
        private void SetWizardNextPreviousAndCurrentSteps()
        {
            if ((MMC.SelectedActionMode == MMC.ActionMode.Create) || (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT))
            {
                if (direction == Direction.Next)
                {
                    SetWizardNextStepForCreate();
                }
                else
                {
                    SetWizardPreviousStepForCreate();
                }
            }
            if (MMC.SelectedActionMode == MMC.ActionMode.Delete) //Delete existing Timetables
            {
                if (direction == Direction.Next)
                {
                    SetWizardNextStepForDelete();
                }
                else
                {
                    SetWizardPreviousStepForDelete();
                }
            }
        }

        /// <summary>
        /// Steps whose enum name starts with Staff_ or Exchange_ are routed by their own sequence
        /// helpers and return early after committing. Every other step is looked up in the switch.
        /// A step without a case keeps whatever nextStep already holds, and that value is then
        /// committed.
        /// </summary>
        private void SetWizardNextStepForCreate()
        {
            // Matching on the enum name's text means a step joins these sequences just by carrying
            // the prefix.
            if (currentStep.ToString().StartsWith("Staff_"))
            {
                nextStep = NextStepInSequenceForLoadingAndShowingStaff();
                UpdateNextOrPreviousStepToCurrentStep();
                return;
            }

            if (currentStep.ToString().StartsWith("Exchange_"))
            {
                nextStep = NextStepInSequenceForConnectingToExchange();
                UpdateNextOrPreviousStepToCurrentStep();
                return;
            }

            switch (currentStep)
            {
                // The helper picks among the staff instructions, staff display, timetable
                // instructions and timetable display pages, as its name lists.
                case WizardStep.TaskChoices:
                    nextStep = ShowInstructionsForLocatingStaffData_or_ShowStaff_or_ShowInstructionsforLoadingTT_or_ShowTT();
                    break;
                case WizardStep.ChooseWhetherToLoginToMIS:
                    nextStep = ImportfromMISorLocateTimetableFile();
                    break;
                case WizardStep.LogInToMIS:
                    nextStep = WizardStep.MatchImportSessionNamesWithACalSessionNames;
                    break;
                case WizardStep.ShowInstructionsForLocatingTimetableData:
                    nextStep = WizardStep.LocateTimetableDataFile;
                    break;
                case WizardStep.LocateTimetableDataFile:
                    if (timetableFileHasBeenLocated) { nextStep = ImportTTUsingKnownFileFormat_or_IdentifyTTDataFileHeadingsToUse(); }
                    else { currentStep = WizardStep.ShowInstructionsForLocatingTimetableData; }
                    break;
                case WizardStep.IdentifyWhichTimetableDataFileHeadingsToUse:
                    nextStep = MapTTDataHeadingsForXmlOrOneLinePerPerson_or_ImportAndShowTT();
                    break;
                case WizardStep.MapTimetableDataHeadings:
                    nextStep = WizardStep.MatchImportSessionNamesWithACalSessionNames;
                    break;
                case WizardStep.MatchImportSessionNamesWithACalSessionNames:
                    nextStep = WizardStep.ShowTimetable;
                    break;
                case WizardStep.ShowTimetable:
                    nextStep = WizardStep.ShowAndSelectStaffWithTTDetails;
                    break;
                case WizardStep.ShowAndSelectStaffWithTTDetails:
                    nextStep = WizardStep.SetDateRange;
                    break;
                case WizardStep.SetDateRange:
                    nextStep = WizardStep.SetCategoryColours;
                    break;
                case WizardStep.SetCategoryColours:
                    nextStep = WizardStep.SelectDeploymentMethod;
                    break;
                case WizardStep.SelectDeploymentMethod:
                    nextStep = NextStepInSelectingDeploymentMethod();
                    break;
                case WizardStep.ConnectToOffice365:
                    nextStep = NextStepAfterConnectingToOffice365();
                    break;
                case WizardStep.MakeAppointments:
                    nextStep = FeedBackFromExchange_or_Exit();
                    break;

                case WizardStep.FeedackFromExchange:
                    nextStep = WizardStep.Exit;
                    break;
                // These steps form the UpdateTT route: instructions, options, locate file, show
                // the changed timetable and choose the affected staff. The route then rejoins the
                // create route at SetDateRange.
                case WizardStep.TTUpdateShowInstructions:
                    nextStep = WizardStep.TTUpdateShowTimetableOptions;
                    break;
                case WizardStep.TTUpdateShowTimetableOptions:
                    nextStep = WizardStep.TTUpdateInstructionsForLocatingFile;
                    break;
                case WizardStep.TTUpdateInstructionsForLocatingFile:
                    nextStep = WizardStep.TTUpdateLocateFile;
                    break;
                // Without a located file, Next returns the user to the locating instructions
                // instead of moving forward.
                case WizardStep.TTUpdateLocateFile:
                    if (timetableFileHasBeenLocated) { nextStep = WizardStep.TTUpdateShowTTWithChanges; }
                    else { nextStep = WizardStep.TTUpdateInstructionsForLocatingFile; }
                    break;

                case WizardStep.TTUpdateShowTTWithChanges:
                    nextStep = WizardStep.TTUpdateShowStaffWithChangesForSelection;
                    break;
                case WizardStep.TTUpdateShowStaffWithChangesForSelection:
                    nextStep = WizardStep.SetDateRange;
                    break;

                // Exit maps to itself, so Next on the last page stays there.
                case WizardStep.Exit: nextStep = WizardStep.Exit; break;
            }
            UpdateNextOrPreviousStepToCurrentStep();
        }

        /// <summary>
        /// Maps each page to the one Back returns to. Several steps defer to helpers that may
        /// restart an import instead of stepping back one page. A step with no case keeps whatever
        /// previousStep already holds, and the commit then uses it.
        /// </summary>
        private void SetWizardPreviousStepForCreate()
        {
            switch (currentStep)
            {
                case WizardStep.TaskChoices:
                    previousStep = WizardStep.Exit; break;

                case WizardStep.Staff_ShowInstructionsForLocatingDataFile:
                    previousStep = WizardStep.TaskChoices;
                    break;
                case WizardStep.Staff_LocateStaffDataFile:
                    previousStep = WizardStep.TaskChoices;
                    break;
                case WizardStep.Staff_IdentifyWhichDataFileHeadingsToUse:
                    previousStep = WizardStep.Staff_ShowInstructionsForLocatingDataFile;
                    break;
                case WizardStep.Staff_MapStaffDataHeadings:
                    // NoChange is the fallback here; if it comes back, the commit skips the move
                    // and the user stays on this page.
                    previousStep = ReStartStaffImportOr(WizardStep.NoChange);
                    break;
                case WizardStep.Staff_Import:
                    previousStep = ReStartStaffImportOr(WizardStep.NoChange);
                    break;
                case WizardStep.Staff_Show:
                    previousStep = ReStartStaffImport_or_ShowTT_orTaskChoices();
                    break;
                case WizardStep.ShowInstructionsForLocatingTimetableData:
                    previousStep = WizardStep.Staff_Import;
                    break;
                case WizardStep.IdentifyWhichTimetableDataFileHeadingsToUse:
                    previousStep = WizardStep.ShowInstructionsForLocatingTimetableData;
                    break;
                case WizardStep.MapTimetableDataHeadings:
                    previousStep = WizardStep.ShowInstructionsForLocatingTimetableData;
                    break;
                case WizardStep.ShowTimetable:
                    previousStep = ReStartTimetableImportOr(WizardStep.TaskChoices);
                    break;
                case WizardStep.MatchImportSessionNamesWithACalSessionNames:
                    previousStep = ReStartTimetableImportOr(WizardStep.TaskChoices); break;
                case WizardStep.MatchImportSessionNamesWithACalSessionNamesRestart:
                    previousStep = WizardStep.MatchImportSessionNamesWithACalSessionNames;
                    break;
                case WizardStep.ShowAndSelectStaffWithTTDetails:
                    previousStep = ReStartStaffImportOr(WizardStep.ShowTimetable);
                    break;
                case WizardStep.SetDateRange:
                    previousStep = WizardStep.ShowAndSelectStaffWithTTDetails;
                    break;
                case WizardStep.SetCategoryColours:
                    previousStep = SetDateRange_or_ShowStaff();
                    break;
                case WizardStep.SelectDeploymentMethod:
                    previousStep = WizardStep.SetCategoryColours;
                    break;
                case WizardStep.Exchange_ShowLoginForConnecting:
                    previousStep = WizardStep.SelectDeploymentMethod;
                    break;
                // When EWS reports a connection, Back goes straight to the deployment choice;
                // otherwise it goes to the login page.
                case WizardStep.Exchange_Connect:
                    if (EWS.IsConnected)
                    { previousStep = WizardStep.SelectDeploymentMethod; }
                    else { previousStep = WizardStep.Exchange_ShowLoginForConnecting; }
                    break;
                case WizardStep.Exchange_AlreadyConnected:
                    previousStep = WizardStep.SelectDeploymentMethod;
                    break;
                // Both pages after connecting return to the already-connected page rather than to
                // each other.
                case WizardStep.MakeAppointments:
                    previousStep = WizardStep.Exchange_AlreadyConnected;
                    break;
                case WizardStep.FeedackFromExchange:
                    previousStep = WizardStep.Exchange_AlreadyConnected;
                    break;
                case WizardStep.TTUpdateShowInstructions:
                    previousStep = WizardStep.Exit;
                    break;
                case WizardStep.TTUpdateShowTimetableOptions:
                    previousStep = WizardStep.TTUpdateShowInstructions;
                    break;
                case WizardStep.TTUpdateShowTTWithChanges:
                    previousStep = WizardStep.ShowTimetable;
                    break;
            }
            UpdateNextOrPreviousStepToCurrentStep();
        }

        /// <summary>
        /// Delete route: intro, staff import, delete filters, date range, confirmation, deployment
        /// and deleting, then exit. Unlike the create route, the Staff_ branch does not return, so
        /// the switch can replace the helper's answer. For Staff_Import both give
        /// SpecifyDeleteFilters, and other Staff_ steps have no case here, so the helper's value
        /// stands.
        /// </summary>
        private void SetWizardNextStepForDelete()
        {
            if (currentStep.ToString().StartsWith("Staff_"))
            {
                nextStep = NextStepInSequenceForLoadingAndShowingStaff();
            }

            if (currentStep.ToString().StartsWith("Exchange_"))
            {
                nextStep = NextStepInSequenceForConnectingToExchange();
                UpdateNextOrPreviousStepToCurrentStep();
                return;
            }

            switch (currentStep)
            {
                // NotImplemented, the value returned when no route applies, leads into the delete
                // introduction.
                case WizardStep.NotImplemented:
                    nextStep = WizardStep.IntroToDelete;
                    break;
                case WizardStep.IntroToDelete:
                    nextStep = ShowImportedStaff_or_StartImportProcess();
                    break;
                case WizardStep.Staff_Import:
                    nextStep = WizardStep.SpecifyDeleteFilters;
                    break;
                case WizardStep.SpecifyDeleteFilters:
                    nextStep = WizardStep.SetDateRange;
                    break;
                case WizardStep.SetDateRange:
                    nextStep = WizardStep.ConfirmDeletion;
                    break;
                case WizardStep.ConfirmDeletion:
                    nextStep = NextStepInSelectingDeploymentMethod();
                    // E-mail cannot delete: after an e-mail deployment deleting connects to Exchange.
                    if (nextStep == WizardStep.DeployByEmail) { nextStep = NextStepInSequenceForConnectingToExchange(); }
                    break;
                case WizardStep.ConnectToOffice365:
                    nextStep = WizardStep.DeleteFromExchange;
                    break;
                case WizardStep.DeleteFromExchange:
                    nextStep = WizardStep.Exit;
                    break;
            }
            UpdateNextOrPreviousStepToCurrentStep();
        }

        /// <summary>
        /// Back route for deletion. Steps without a case, DeleteFromOutlook included, leave
        /// previousStep as it was.
        /// </summary>
        private void SetWizardPreviousStepForDelete()
        {
            switch (currentStep)
            {
                case WizardStep.Exchange_ShowLoginForConnecting:
                    previousStep = WizardStep.ConfirmDeletion;
                    break;
                case WizardStep.ConfirmDeletion:
                    previousStep = WizardStep.SetDateRange;
                    break;
                case WizardStep.SetDateRange:
                    previousStep = WizardStep.SpecifyDeleteFilters;
                    break;
                case WizardStep.SpecifyDeleteFilters:
                    previousStep = WizardStep.Staff_Import;
                    break;
                case WizardStep.Staff_Import:
                    previousStep = WizardStep.IntroToDelete;
                    break;
                // Back from deleting skips the confirmation and date range pages and returns to
                // the filters.
                case WizardStep.DeleteFromExchange:
                    previousStep = WizardStep.SpecifyDeleteFilters;
                    break;
                case WizardStep.DeleteFromOutlook:
                    break;
            }
            UpdateNextOrPreviousStepToCurrentStep();
        }

        /// <summary>
        /// Commits the move chosen by the routing methods, and NoChange in the relevant field means
        /// stay put. Going forward records the page left as previousStep. Example: Next from
        /// SetDateRange with nextStep SetCategoryColours gives previousStep SetDateRange and
        /// currentStep SetCategoryColours.
        /// </summary>
        private void UpdateNextOrPreviousStepToCurrentStep()
        {
            if (direction == Direction.Next  && (nextStep != WizardStep.NoChange))
            {
                previousStep = currentStep;
                currentStep = nextStep;
            }
            if ((direction == Direction.Back) && (previousStep != WizardStep.NoChange))
            {
                currentStep = previousStep;
                // Landing on either starting page marks Exit as the page before it, so a further
                // Back leaves the wizard.
                if ((currentStep == WizardStep.TaskChoices) || (currentStep == WizardStep.IntroToDelete))
                {
                    previousStep = WizardStep.Exit;
                }
            }
        }

        /// <summary>
        /// Sequence for the Staff_ pages: instructions, locate file, choose headings, then heading
        /// mapping or direct import. After that it goes to the delete filters in delete mode, or to
        /// timetable work otherwise. A step not listed yields NotImplemented.
        /// </summary>
        private WizardStep NextStepInSequenceForLoadingAndShowingStaff()
        {
            switch (currentStep)
            {
                case WizardStep.Staff_ShowInstructionsForLocatingDataFile:
                    return WizardStep.Staff_LocateStaffDataFile;
                case WizardStep.Staff_LocateStaffDataFile:
                    // If no file was located, the sequence loops back to the instructions page.
                    if (staffFileHasBeenLocated)
                    {
                        return WizardStep.Staff_IdentifyWhichDataFileHeadingsToUse;
                    }
                    return WizardStep.Staff_ShowInstructionsForLocatingDataFile;
                case WizardStep.Staff_IdentifyWhichDataFileHeadingsToUse:
                    return MapStaffDataHeadings_or_ImportAndShow();
                case WizardStep.Staff_MapStaffDataHeadings:
                    return WizardStep.Staff_Import;
                case WizardStep.Staff_Import:
                    if (MMC.SelectedActionMode == MMC.ActionMode.Delete)
                    {
                        return WizardStep.SpecifyDeleteFilters;
                    }
                    return ShowInstructionsForLocatingTimetableData_or_ShowTT_or_SetCategoryColours();
                case WizardStep.Staff_Show:
                    return ShowInstructionsForLocatingTimetableData_or_ShowTT_or_SetCategoryColours();
                default:
                    return WizardStep.NotImplemented;
            }
        }

        /// <summary>
        /// Chooses the page after deployment from the text stored in DeploymentMethod. The
        /// comparisons are exact and case-sensitive, so any other wording, or an empty value,
        /// yields NotImplemented. The Exchange choice is routed through the connection sequence
        /// helper rather than to a fixed page.
        /// </summary>
        private WizardStep NextStepInSelectingDeploymentMethod()
        {
            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy via email")
            {
                return WizardStep.DeployByEmail;
            }

            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Exchange")
            {
                return NextStepInSequenceForConnectingToExchange();
            }

            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Office365")
            {
                return WizardStep.ConnectToOffice365;
            }

            return WizardStep.NotImplemented;
        }
    }
}
