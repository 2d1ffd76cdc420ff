/*
 * Drives the delete and timetable-update branches of a multi-calendar wizard form: each step shows
 * one panel through ShowWizardPanel, and a matching "SetText" method fills the step title and
 * instructions labels. Delete criteria and the date range are read from and written back to the
 * first TaskSettings row of the shared MMCDataset, so that row must exist before any of these
 * steps run. The delete step walks the selected Staff rows and asks Logic.EWS to remove
 * appointments by category within the saved range, adding each calendar's count into a shared
 * total. The update path locates and imports a new timetable file, marks the staff whose timetable
 * changed, then collects a date range and a deployment method. The helpers at the end open data
 * files through openFileDialog1, show CSV headings or XML structure in a TreeView, read and count
 * checked nodes, and record the staff file mappings.
 */
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;


namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form
    {
        /// <summary>
        /// Fills the delete-criteria controls from TaskSettings[0] before showing the panel. The
        /// category and the two check boxes each sit in their own try, so a failed read does not
        /// stop the panel from appearing. A typed row throws when a column holds DBNull. A category
        /// failure is reported through ErrorHandler. A check-box failure is dropped silently, and
        /// if IgnoreCaseInSearch throws, ConfirmDeletions is never read either.
        /// </summary>
        private void SpecifyDeleteSearch()
        {
            currentWebPage = Logic.ACalHelp.ACalWebPage.MmcDeleteSpecify;
            txtSearchText.Text = Data.ACalData.MMCDataset.TaskSettings[0].SearchText;
            try
            {
                categoryComboBox.Text = Data.ACalData.MMCDataset.TaskSettings[0].SelectedCategory;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex,"","");
            }
            try
            {
                chkIgnoreCase.Checked = Data.ACalData.MMCDataset.TaskSettings[0].IgnoreCaseInSearch;
                chkConfirmDeletions.Checked= Data.ACalData.MMCDataset.TaskSettings[0].ConfirmDeletions;
            }
            catch (Exception)
            {
            }
            SetupCategoriesComboBox();
            ShowWizardPanel(panSpecifyWhatToDelete);
        }
        /// <summary>
        /// Clears the list before refilling it from CommonCategories, so each visit to the step
        /// shows every category once. The empty string added last gives the user a blank entry to
        /// choose.
        /// </summary>
        private void SetupCategoriesComboBox()
        {
            this.categoryComboBox.Items.Clear();
            foreach (Data.ACalMcmDataset.CommonCategoriesRow cat in Data.ACalData.MMCDataset.CommonCategories)
            {
                categoryComboBox.Items.Add(cat.Name);
            }
            categoryComboBox.Items.Add(string.Empty);
        }
        /// <summary>
        /// Shows panBlank for the confirmation step. No deletion parameters are read or changed
        /// here.
        /// </summary>
        private void ConfirmDeletionParameters()
        {
            ShowWizardPanel(panBlank);
        }
        /// <summary>
        /// Deletes appointments from every selected staff calendar and then reports the outcome.
        /// For each selected row with a valid mailbox, it passes the category text, the saved
        /// UpdateFrom/UpdateTo dates, this form, the staff label and the ignore-case flag to
        /// Logic.EWS. It then adds that calendar's count to the run total. Each row has its own
        /// try, so one failing mailbox does not stop the others.
        /// </summary>
        private void DeleteItemsFromExchange()
        {
            Cursor = Cursors.WaitCursor;
            txtExchangeActivitySummary.Cursor = Cursors.WaitCursor;
            txtExchangeActivitySummary.Text = String.Empty;
            string filter = string.Empty;
            int calendarsUpdated = 0;
            // The total is held on Logic.EWS rather than locally, so it is reset here; otherwise
            // the count from an earlier run would be added to this one.
            Logic.EWS.AppointmentsDeletedTotal = 0;
            currentWebPage = Logic.ACalHelp.ACalWebPage.MmcDeleteFeedback;
            // The feedback panel and its text are shown before the loop starts, so the summary box
            // is on screen while the deletions run.
            ShowWizardPanel(panFeedback);
            SetWizardTextAndHeight();
            foreach (Data.ACalMcmDataset.StaffRow row in Data.ACalData.MMCDataset.Staff)
            {
                try
                {
                    if (row.Selected)
                    {
                        calendarsUpdated++;
                        // Filter is only assigned inside a selected row. If no row is selected it
                        // stays empty, and the usage-log entry below then reports an empty filter
                        // with 0 staff.
                        filter = categoryComboBox.Text;
                        // Rows whose mailbox fails this check are skipped, but they have already
                        // been counted in calendarsUpdated. For example, 3 selected rows with one
                        // invalid mailbox still log "3 staff".
                        if (Logic.EWS.ImpersonatedMailBoxIsValid(row.Email))
                        {
                            string staffDetails = Data.ACalData.MMCDataset.StaffCodeOrFullName(row);
                            // The date range comes from the saved TaskSettings values, not from
                            // the pickers. SaveUpdateDates must therefore have run after the
                            // user's last date change for that change to apply here.
                            Logic.EWS.DeleteAppointmentsInExchangeSinglyByCategory(filter, Data.ACalData.MMCDataset.TaskSettings[0].UpdateFrom, Data.ACalData.MMCDataset.TaskSettings[0].UpdateTo, this, staffDetails,chkIgnoreCase.Checked);
                            // Reads AppointmentsDeletedPerCalendar from Logic.EWS after the call
                            // returns and adds it to the run total that the messages below report.
                            Logic.EWS.AppointmentsDeletedTotal += Logic.EWS.AppointmentsDeletedPerCalendar;
                        }
                    }
                }
                catch (System.Exception ex)
                {
                    // Only an exception whose message is exactly this text is dropped silently.
                    // The comparison is exact and case-sensitive, so any other wording goes to
                    // ErrorHandler. Either way the loop moves on to the next staff row.
                    if (ex.Message != "The SMTP address has no mailbox associated with it.")
                    {
                        ErrorHandler.Handle(ex, "","");
                    }
                }
            }
            Cursor = Cursors.Default;
            txtExchangeActivitySummary.Cursor = Cursors.Default;
            // The logged staff count is the number of selected rows, not the number of calendars
            // actually changed.
            Data.ACalData.UsageLog.AddLogEntry(Data.ACalUsageLog.Action.ExchangeDelete,1,"Appointments deleted for " + calendarsUpdated.ToString() + " staff. Filter: " + filter);
            // The message reports the total held by Logic.EWS for this run.
            if(Logic.EWS.AppointmentsDeletedTotal == 0)
            {
                // A zero total covers both cases: nothing matched, or every selected mailbox was
                // skipped or failed.
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("No appointments were deleted.");
                sb.AppendLine();
                sb.AppendLine("This is probably because none were found matching the search criteria.");
                MessageBox.Show(sb.ToString());
            }
            else
            {
                MessageBox.Show(Logic.EWS.AppointmentsDeletedTotal.ToString() + " deletions completed");
            }
            // After the run, Next becomes the exit button, so this step is the end of the delete
            // path.
            EnableNextAndBackButtons();
            btnNext.Text = strExit;
        }
        /// <summary>
        /// Switches the wizard into timetable-update mode, logs the mode, and jumps straight to the
        /// instructions step. ProcessCurrentWizardStep dispatches on currentStep, so currentStep
        /// must be set before that call.
        /// </summary>
        private void UserClickedUpdateButton()
        {
            Logic.MMC.SelectedActionMode = Logic.MMC.ActionMode.UpdateTT;
            Log.BlankLine();
            Log.Record("MMC.SelectedActionmode: " + Logic.MMC.SelectedActionMode.ToString());
            currentStep = WizardStep.TTUpdateShowInstructions;
            ProcessCurrentWizardStep();
        }

        /// <summary>
        /// Shows only the blank panel. The step's explanation comes from
        /// TTUpdateShowInstructionsSetText, which fills the title and instructions labels.
        /// </summary>
        private void TTUpdateShowInstructions()
        {
            ShowWizardPanel(panBlank);
            currentWebPage = Logic.ACalHelp.ACalWebPage.MmcImportingStaff;
        }
        /// <summary>
        /// Builds the opening explanation of the update path and sets panTopHeight for this step,
        /// so the instructions area is sized for this longer text.
        /// </summary>
        private void TTUpdateShowInstructionsSetText()
        {
            lblWizardStepTitle.Text = "Updating the timetable";
            StringBuilder sb = new StringBuilder();
            sb.Length = 0;
            sb.Append("If you have already imported timetable details into ACal and used them to make Outlook appointments in staff calendars");
            sb.AppendLine(" you can now import updated timetable details and use them to make the necessary changes to the calendars.");
            sb.AppendLine(); 
            sb.AppendLine("This wizard will guide you through the necessary steps, including:");
            sb.AppendLine();
            sb.AppendLine("    locating and importing the file containing timetable updates;");
            sb.AppendLine();
            sb.AppendLine("    selecting the staff whose timetables you want to update;");
            sb.AppendLine();
            sb.AppendLine("    selecting the deployment method for creating the appointments in staff calendars.");
            sb.AppendLine();
            sb.AppendLine("Click Next to continue.");
            lblWizardInstructions.Text = sb.ToString();
            panTopHeight = 250; 
        }
        /// <summary>
        /// Restricts the task-choices panel to the timetable import type before showing it, so the
        /// shared panel can be reused for the update path.
        /// </summary>
        private void TTUpdateShowTimetableOptions()
        {
            ShowOnlyTimetableImportTypeOptions();
            ShowWizardPanel(panTaskChoices); 
        }
        /// <summary>
        /// Checks individualTimetablesCheckBox before hiding it. The option stays selected while
        /// the user has no way to clear it. Events, days, term dates and the deployment group are
        /// hidden, so only the import-type choice remains.
        /// </summary>
        private void ShowOnlyTimetableImportTypeOptions() {
            individualTimetablesCheckBox.Checked = true;
            eventsCheckBox.Visible = false;
            daysCheckBox.Visible = false;
            termDatesCheckBox.Visible = false;
            grpDeploymentOptions.Visible = false;
            grpImportOptions.Text = "Select timetable import type.";
            individualTimetablesCheckBox.Visible = false;
        }
        private void TTUpdateShowTimetableOptionsSetText()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Timetable file options";
            sb.Length = 0;
            sb.AppendLine("Indicate the format of the timetable file you are going to import.");
            sb.AppendLine();
            sb.Append("This will be a file you have exported from you timetable or management system. ");
            sb.AppendLine("It does not have to be the same as the format of the timetable data previously imported ");
            sb.AppendLine("as ACal will copy it to its own internal data format before comparing it to the previous timetable data.");
            sb.AppendLine();
            sb.AppendLine("Click Next to continue.");
            lblWizardInstructions.Text = sb.ToString();
        }
        private void SetTextForTTUpdatesInstructionForLocatingFile()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Locate the Timetable Update file";
            sb.Length = 0;
            sb.AppendLine("You should have exported a new data file from your timetable or management system ");
            sb.AppendLine("that contains the latest version of the timetable.");
            sb.AppendLine();
            sb.AppendLine("Click Next and navigate to your file.");
            lblWizardInstructions.Text = sb.ToString();
        }
        /// <summary>
        /// Clears the flag first, so a cancelled dialog leaves it false and the wizard stays on
        /// this step. On OK the chosen file is copied into the data folder and its details are
        /// remembered, then the current step is processed again.
        /// </summary>
        private void TTUpdateLocateFile()
        {
            timetableFileHasBeenLocated = false;
            if (LocateDataFile("timetable") == DialogResult.OK)
            {
                timetableFileHasBeenLocated = true;
                CopyTimetableDataFileToDataFolderAndRememberDetails();
                ProcessCurrentWizardStep();
            }

        }
        /// <summary>
        /// The new timetable is imported only when moving forward. Coming back to this step
        /// re-shows the data already imported without reading the file again. ClearTimetable2 runs
        /// first, so the second timetable table holds only the rows from this import.
        /// </summary>
        private void TTUpdateShowTTWithChanges()
        {
            if (direction == Direction.Next)
            {
                ShowWizardPanel(panFeedback);
                Data.ACalData.MMCDataset.ClearTimetable2();
                ImportTimetableData();
                TTUpdateCompletedSetText();
            }
            // Clearing the binding filter shows every timetable row, and UpdateAction exposes the
            // column describing what will change for each row.
            timetableBindingSource.Filter = string.Empty;
            UpdateAction.Visible = true;
            ShowWizardPanel(panShowTTData);
        }
        private void TTUpdateInProgessSetText()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Updating Timetable";
            sb.Length = 0;
            sb.AppendLine("ACal's internal record of the timetable data is now being updated to show the changes made in the new timetable data.");
            lblWizardInstructions.Text = sb.ToString();
            // DoEvents lets the label repaint before the caller continues with work that may block
            // the UI thread.
            Application.DoEvents();
        }
        private void TTUpdateCompletedSetText()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Updated Timetable";
            sb.Length = 0;
            sb.AppendLine("ACal's internal record of the timetable data has now been updated to show the changes made in the new timetable data.");
            sb.AppendLine();
            sb.AppendLine("The Status Column describes the actions that will be taken to update the Outlook appointments to match the new timetable.");
            sb.AppendLine();
            lblWizardInstructions.Text = sb.ToString();
            Application.DoEvents();
        }
        private void TTUpdateShowStaffWithChangesForSelection()
        {
            // The order matters here. Staff who appear only in the new timetable are first added
            // to the Staff table, so MarkStaffThatHaveTimetableUpdates can mark them along with
            // existing staff.
            Data.ACalData.MMCDataset.EnsureAllStaffWithTimetableDetailsAreInStaffTable();
            Data.ACalData.MMCDataset.MarkStaffThatHaveTimetableUpdates();
            SetStaffGridColumns(true, true);
            panStaffDataTop.Visible = true;
            ShowWizardPanel(panShowStaffTable);
        }
        private void TTUpdateShowStaffWithChangesForSelectionSetText()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Select Staff";
            sb.Length = 0;
            sb.AppendLine("The staff grid now has an extra column indicating whether there are timetable updates for each teacher.");
            sb.AppendLine();
            sb.AppendLine("Only those staff with changes to their timetable are shown.");
            sb.AppendLine();
            sb.Append("If there are new staff in the timetable data they will not have an email address. ");
            sb.AppendLine("They have been highlighted red. You will need to add an email address for them.");
            sb.AppendLine();
            sb.AppendLine("Select those whose Outlook calendars you want to update.");
            lblWizardInstructions.Text = sb.ToString();
        }
        /// <summary>
        /// The From list holds every term name, while the To list holds only the remaining terms.
        /// Saved dates are tried first. If that throws, the controls fall back to the first term
        /// and the last remaining term, and the pickers are set to that term's start date and the
        /// last term's end date.
        /// </summary>
        private void SetDateRange()
        {
            AlignDateLabelsWithDatePickers();
            cmbUpdateFrom.DataSource = Data.ACalData.BasicData.TermNames();
            List<string> remainingTerms = Data.ACalData.BasicData.RemainingTermNames();
            cmbUpdateTo.DataSource = remainingTerms;
            try
            {
                SetDateControlsFromSavedValues();
            }
            catch (Exception)
            {
                cmbUpdateFrom.Text = Data.ACalData.BasicData.Terms[0].Name;
                cmbUpdateTo.Text = remainingTerms[remainingTerms.Count - 1];
                dateTimePickerUpdateFrom.Value = Data.ACalData.BasicData.TermStartDateFromName(cmbUpdateFrom.Text);
                dateTimePickerUpdateTo.Value = Data.ACalData.BasicData.LastTermEndDate();
            }
            // The labels are set from the pickers after either path, so they show the long-date
            // form of whatever range was chosen.
            lblDateFrom.Text = dateTimePickerUpdateFrom.Value.ToLongDateString();
            lblDateTo.Text = dateTimePickerUpdateTo.Value.ToLongDateString();
            // Only Create mode rewrites the option captions. Other modes keep the captions the
            // designer gave them.
            if (Logic.MMC.SelectedActionMode == Logic.MMC.ActionMode.Create)
            {
                optStartDate.Text = "Select a date for the appointments to start.";
                optStartTerm.Text = "Select the term for the appointments to start.";
                optEndDate.Text = "Select a date for the appointments to finish.";
                optEndTerm.Text = "Select a term for the appointments to finish (last day).";
            }
            currentWebPage = Logic.ACalHelp.ACalWebPage.MmcSetDateRange;
            ShowWizardPanel(panUpdateDates);
        }
        /// <summary>
        /// For the start, a saved UpdateFrom that matches a term start date selects that term. A
        /// saved date with no matching term selects the date option and sets the picker. With no
        /// saved value, the first term is used. The end works the same way with term end dates,
        /// defaulting to the last term and its end date. Checking a radio button here raises its
        /// CheckedChanged handler, which switches which controls are visible.
        /// </summary>
        private void SetDateControlsFromSavedValues()
        {
            DateTime startDate;
            string startTermComboBoxText = Data.ACalData.BasicData.Terms[0].Name;
            
            if (!(Data.ACalData.MMCDataset.TaskSettings[0].IsUpdateFromNull()))
            {
                startDate = Data.ACalData.MMCDataset.TaskSettings[0].UpdateFrom;
                startTermComboBoxText = Data.ACalData.BasicData.TermNameFromStartDate(startDate);
                if (string.IsNullOrEmpty(startTermComboBoxText))
                {
                    optStartDate.Checked = true;
                    dateTimePickerUpdateFrom.Value = startDate;
                }
                else
                {
                    optStartTerm.Checked = true;
                    cmbUpdateFrom.Text = startTermComboBoxText;
                }
            }
            else
            {
                optStartTerm.Checked = true;
                cmbUpdateFrom.Text = startTermComboBoxText;
            }
            // Both end defaults are read before the saved value is checked, so a null UpdateTo
            // leaves the last term selected.
            string endTermComboBoxText = Data.ACalData.BasicData.LastTermName();
            DateTime endDate = Data.ACalData.BasicData.LastTermEndDate();
            if (!(Data.ACalData.MMCDataset.TaskSettings[0].IsUpdateToNull()))
            {
                endDate = Data.ACalData.MMCDataset.TaskSettings[0].UpdateTo;
                endTermComboBoxText = Data.ACalData.BasicData.TermNameFromEndDate(endDate);
            }
            // This test sits outside the saved-value branch. An empty last-term name therefore
            // also falls through to the date picker, with the last term's end date.
            if (string.IsNullOrEmpty(endTermComboBoxText))
            {
                optEndDate.Checked = true;
                dateTimePickerUpdateTo.Value = endDate;
            }
            else
            {
                optEndTerm.Checked = true;
                cmbUpdateTo.Text = endTermComboBoxText;
            }

        }
        /// <summary>
        /// The label is placed exactly over the picker. When term mode hides the picker and shows
        /// the label, the computed date appears in the same spot.
        /// </summary>
        private void AlignDateLabelsWithDatePickers()
        {
            lblDateFrom.Left = dateTimePickerUpdateFrom.Left;
            lblDateFrom.Width = dateTimePickerUpdateFrom.Width;
            lblDateTo.Left = dateTimePickerUpdateTo.Left;
            lblDateTo.Width = dateTimePickerUpdateTo.Width;
        }
        /// <summary>
        /// In term mode the pickers are kept in step with the selected term by the
        /// UpdateFrom/UpdateTo helpers. Saving the picker values therefore stores the term dates
        /// too. The search text is saved here as well, so the delete path picks up the latest text.
        /// </summary>
        private void SaveUpdateDates()
        {
            Data.ACalData.MMCDataset.TaskSettings[0].UpdateFrom = dateTimePickerUpdateFrom.Value;
            Data.ACalData.MMCDataset.TaskSettings[0].UpdateTo = dateTimePickerUpdateTo.Value;
            Data.ACalData.MMCDataset.TaskSettings[0].SearchText = txtSearchText.Text;
        }
        /// <summary>
        /// The else branch relies on the start date and start term options being an exclusive radio
        /// pair. Unchecking the date option means the term option is now the checked one.
        /// </summary>
        private void optStartDate_CheckedChanged(object sender, EventArgs e)
        {
            if (optStartDate.Checked)
            {
                ActivateFromDatePicker(); 
            }
            else
            {
                // optStartTerm is checked
                ActivateFromTermComboBox();
            }
        }
        private void ActivateFromDatePicker()
        {
            dateTimePickerUpdateFrom.Visible = true;
            lblDateFrom.Visible = false;
            cmbUpdateFrom.Visible = false;
        }
        /// <summary>
        /// Besides switching visibility, this recomputes the picker and label from the selected
        /// term. As a result, the saved From date always follows the visible term.
        /// </summary>
        private void ActivateFromTermComboBox()
        {
            cmbUpdateFrom.Visible = true;
            dateTimePickerUpdateFrom.Visible = false;
            lblDateFrom.Visible = true;
            UpdateFromDatePickerAndLableFromComboBoxText();
        }
        /// <summary>
        /// Although named for the term option, this handler tests optEndDate and switches between
        /// the To picker and the To term list.
        /// </summary>
        private void optEndTerm_CheckedChanged(object sender, EventArgs e)
        {
            if (optEndDate.Checked)
            {
                ActivateToDatePicker(); 
            }
            else
            {
                // optEndTerm is checked
                ActiveToTermComboBox();
            }
        }
        private void ActivateToDatePicker()
        {
            dateTimePickerUpdateTo.Visible = true;
            lblDateTo.Visible = false;
            cmbUpdateTo.Visible = false;
        }
        private void ActiveToTermComboBox()
        {
            cmbUpdateTo.Visible = true;
            dateTimePickerUpdateTo.Visible = false;
            lblDateTo.Visible = true;
            UpdateToDatePickerAndLabelFromComboBoxText();
        }
        /// <summary>
        /// Start-option switching is handled entirely by optStartDate_CheckedChanged, so nothing is
        /// done here.
        /// </summary>
        private void optStartTerm_CheckedChanged(object sender, EventArgs e)
        {
        }
        private void cmbUpdateFrom_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateFromDatePickerAndLableFromComboBoxText();
        }
        /// <summary>
        /// Looks up the start date of the term named in the combo box, sets the picker to it, and
        /// shows the same date in long form on the label.
        /// </summary>
        private void UpdateFromDatePickerAndLableFromComboBoxText()
        {
            dateTimePickerUpdateFrom.Value = Data.ACalData.BasicData.TermStartDateFromName(cmbUpdateFrom.Text);
            lblDateFrom.Text = Data.ACalData.BasicData.TermStartDateFromName(cmbUpdateFrom.Text).ToLongDateString();
        }
        private void cmbUpdateTo_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateToDatePickerAndLabelFromComboBoxText();
        }
        /// <summary>
        /// When the To text is empty, for example when the To list has no remaining terms, the
        /// picker and label keep their previous values.
        /// </summary>
        private void UpdateToDatePickerAndLabelFromComboBoxText()
        {
            if (!string.IsNullOrEmpty(cmbUpdateTo.Text))
            {
                dateTimePickerUpdateTo.Value = Data.ACalData.BasicData.TermEndDateFromName(cmbUpdateTo.Text);
                lblDateTo.Text = Data.ACalData.BasicData.TermEndDateFromName(cmbUpdateTo.Text).ToLongDateString();
            }
        }
        private void TTUpdateSetDateRangeSetText()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Set date range";
            sb.Length = 0;
            sb.AppendLine("Define the period for which the updates will be applied.");
            sb.AppendLine();
            sb.AppendLine("For both the From and To entries you can select a term or enter a specific date.");
            sb.AppendLine();
            sb.AppendLine("Click Next when the dates have been entered.");
            lblWizardInstructions.Text = sb.ToString();
        }
        /// <summary>
        /// Swaps the shared options panel from import choices to deployment choices before showing
        /// the deployment-method panel.
        /// </summary>
        private void TTUpdateSelectDeploymentMethod()
        {
            grpImportOptions.Visible = false;
            grpDeploymentOptions.Visible = true;
            ShowWizardPanel(panDeploymentMethod);
        }
        private void TTUpdateSelectDeploymentMethodSetText()
        {
            StringBuilder sb = new StringBuilder();
            lblWizardStepTitle.Text = "Select Deployment Method";
            sb.Length = 0;
            sb.AppendLine("Now select the method to create the appointments in staff calendars.");
            sb.AppendLine();
            sb.Append("Deploying data by email will send the relevant data to each individual selected. ");
            sb.Append("If they receive the email on a computer that has Outlook and ACal installed ");
            sb.Append("then ACal will recognise the incoming email and ask the member of staff to confirm ");
            sb.Append("that they want the appointments created make the relevant appointments. ");
            sb.AppendLine("If they do so the appointments care created.");
            sb.AppendLine();
            sb.Append( "Creating the appointment in Exchange (including Office 365) usually takes longer ");
            sb.Append( "but does not require staff to have ACal installed or to confirm ");
            sb.AppendLine("that they want the appointments created.");
            lblWizardInstructions.Text = sb.ToString();
            // panTopHeight is set again because this step's instructions are also long.
            panTopHeight = 250;
        }

        /// <summary>
        /// Prepares and shows openFileDialog1 for the given mode, "staff" or "timetable". Any other
        /// mode keeps the default title and filter. The file name is cleared, and the dialog starts
        /// in the user's Personal folder with a CSV-or-XML filter. The dialog result is returned,
        /// and the chosen name is logged even on cancel, when it is empty.
        /// </summary>
        private DialogResult LocateDataFile(string mode)
        {
            string locateTitle = string.Empty;
            string managementSystem = string.Empty;
            // ImportFrom is trimmed before use, but the comparisons below are exact and
            // case-sensitive.
            managementSystem = Data.ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim();
            openFileDialog1.FileName = string.Empty;
            openFileDialog1.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);
            openFileDialog1.Filter = ".csv or .xml files|*.csv;*.xml";
            switch (mode)
            {
                // For the NT, KJ and SIMS codes, the final title is the "codes" one. Any other
                // ImportFrom value gets the "code or IDs" title.
                case "staff":
                    if (managementSystem == "SIMS")
                    {
                        locateTitle = "Locate the data file holding staff email addresses and full name (as shown on the SIMS timetable).";
                    }
                    if (managementSystem == "NT" || managementSystem == "KJ" || managementSystem == "SIMS")
                    {
                        locateTitle = "Locate the data file holding staff email addresses and codes";
                    }
                    else
                    {
                        locateTitle = "Locate the data file holding staff email addresses and code or IDs (CSV or XML)";
                    }
                    break;
                case "timetable":
                    if (managementSystem == "NT")
                    {
                        locateTitle = "Locate CSV file prepared from Nova-T";
                        openFileDialog1.Filter = "CSV|*.csv";
                    }
                    else
                    {
                        if (managementSystem == "SIMS")
                        {
                            locateTitle = "Locate the SIMS XML export file";
                            openFileDialog1.Filter = "XML|*.xml";
                        }
                        else
                        {
                            if (managementSystem == "KJ")
                            {
                                locateTitle = "Locate the TimeTabler XML export file";
                                openFileDialog1.Filter = "XML|*.xml";
                            }
                            else
                            {
                                // For other systems the radio options decide the filter. XML is
                                // tested last, so it wins if both are checked. If no option is
                                // checked, the title stays empty and the combined CSV/XML filter
                                // remains.
                                if (optOneLinePerLesson.Checked || optOneLinePerStaffMember.Checked)
                                {
                                    locateTitle = "Locate the CSV data file holding timetable details";
                                    openFileDialog1.Filter = "CSV|*.csv";
                                }
                                if (optXML.Checked)
                                {
                                    locateTitle = "Locate the XML data file holding timetable details";
                                    openFileDialog1.Filter = "XML|*.xml";
                                }
                            }
                        }
                    }
                    break;
                default:
                    break;
            }
            openFileDialog1.Title = locateTitle;
            DialogResult dr = openFileDialog1.ShowDialog();
            Log.Record("User selected " + openFileDialog1.FileName);
            return dr;
        }

        /// <summary>
        /// Chooses the loader by the file's extension and stores that extension in the TreeView's
        /// Tag, so later code can tell which format the nodes came from. Both loaders read
        /// openFileDialog1.FileName, so fileName must name that same file.
        /// </summary>
        private void LoadFileToTreeView(TreeView tv, string fileName)
        {
            switch (FileExtentionFromfileName(fileName))
            {
                case csvExtension:
                    tv.Tag = csvExtension;
                    LoadCsvFileHeadingsToTreeView(tv);
                    break;
                case xmlExtension:
                    tv.Tag = xmlExtension;
                    LoadXmlFileHeadingsToTreeView(tv);
                    break;
                default:
                    MessageBox.Show("This version of Academic Calendar can only open CSV files or XML files");
                    break;
            }
        }

        /// <summary>
        /// Splits one CSV line into values. Lines containing a quote followed by a comma are
        /// treated as quoted: each quote-comma becomes a colon, the line is split on colons, and
        /// surrounding quotes are stripped. For example, "A","B","C" becomes "A:"B:"C", then "A,
        /// "B, "C", then A, B, C. Lines without any quote-comma are split on plain commas.
        /// </summary>
        private string[] CsvLineSplit(string line)
        {
            const char quote = '\"';
            string searchFor = quote.ToString() + ",";
            if(line.Contains(searchFor))
            {
                string[] culines = line.Replace(searchFor, ":").Split(':');
                for(int i = 0; i < culines.Length; i++)
                {
                    culines[i] = culines[i].WithLeadingAndTrainingQuotesRemoved();
                }
                return culines;
            }
            else
            {
                return line.Split(',');
            }
        }

        // reads the heading line and the first data line of the file and sets tree nodes using the values
        private void LoadCsvFileHeadingsToTreeView(TreeView tv)
        {
            try
            {
                // Only the heading line and the first data line are read, and the reader is closed
                // before any parsing.
                StreamReader sr = new StreamReader(openFileDialog1.FileName);
                string[] uLine;
                string[] firstDataValues;
                string line = sr.ReadLine();
                string dataLine = sr.ReadLine();
                sr.Close();
                // Headings are split on plain commas, while the data line goes through
                // CsvLineSplit. Both are then stripped of quotes and cleaned the same way.
                uLine = line.Split(',');
                for (int i = 0; i < uLine.Length; i++)
                {
                    uLine[i] = uLine[i].WithLeadingAndTrainingQuotesRemoved();
                    uLine[i] = ACalUtils.CleanString(uLine[i]);
                }
                firstDataValues = CsvLineSplit(dataLine);
                for (int i = 0; i < firstDataValues.Length; i++)
                {
                    firstDataValues[i] = firstDataValues[i].WithLeadingAndTrainingQuotesRemoved();
                    firstDataValues[i] = ACalUtils.CleanString(firstDataValues[i]);
                }
                tv.Nodes.Clear();

                // Empty headings get no node. Each node shows the heading with its first data
                // value in brackets. Its Tag holds the column index i, which
                // GetCheckedTreeViewNode later returns as nodeTag. A data line with fewer values
                // than headings, or a file with no second line, throws and is reported by the
                // general catch.
                for (int i = 0; i < uLine.Length; i++)
                {
                    if (!string.IsNullOrEmpty(uLine[i]))
                    {
                        TreeNode nod = new TreeNode(uLine[i] + " (" + firstDataValues[i] + ")");
                        nod.Tag = i;
                        // Headings are lower-cased, so "Email Address" or "EMAIL" still pre-checks
                        // the email column.
                        string heading = uLine[i].ToLower();
                        if (heading.Contains("email"))
                        {
                            nod.Checked = true;
                        }
                        if (Data.ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS" && heading.Contains("full name"))
                        {
                            nod.Checked = true;
                        }
                        if (Data.ACalData.MMCDataset.TaskSettings[0].ImportFrom == "KJ" && heading.Contains("code"))
                        {
                            nod.Checked = true;
                        }
                        // For this import source, the email and staffid column indexes are written
                        // straight into StaffMappings[0], so that mapping row must already exist.
                        if (Data.ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage")
                        {
                            if (heading.Contains("email"))
                            {
                                Data.ACalData.MMCDataset.StaffMappings[0].LinkForEmail = i.ToString();
                            }
                            if (heading.Contains("staffid"))
                            {
                                nod.Checked = true;
                                Data.ACalData.MMCDataset.StaffMappings[0].LinkForStaffID = i.ToString();
                            }
                        }
                        tv.Nodes.Add(nod);
                    }
                }
            }
            catch (IOException ex)
            {
                MessageBox.Show("The file cannot be opened, probably because it is already open."
                + Environment.NewLine + Environment.NewLine + "Please close the file and try again.");
            }
            catch (System.Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
            }
        }

        /// <summary>
        /// XML files are parsed by xmlParser, which builds the node structure into the given
        /// TreeView. Errors are handled the same way as in the CSV loader.
        /// </summary>
        private void LoadXmlFileHeadingsToTreeView(TreeView tv)
        {
            try
            {
                xmlParser.ParseXmlFileAndShowDataStructureInTreeviw(openFileDialog1.FileName, tv);
            }
            catch (IOException ex)
            {
                MessageBox.Show("The file cannot be opened, probably because it is already open."
                + Environment.NewLine + Environment.NewLine + "Please close the file and try again.");
            }
            catch (System.Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
            }
        }


        /// <summary>
        /// Copies the connection fields into TaskSettings[0] and writes the dataset to storage at
        /// once, so the values persist even if the wizard is left before finishing.
        /// </summary>
        private void SaveMISConnectionDetails()
        {
            Data.ACalData.MMCDataset.TaskSettings[0].MISServerName = txtMISServerName.Text;
            Data.ACalData.MMCDataset.TaskSettings[0].MISDBName = txtMISdbName.Text;
            Data.ACalData.MMCDataset.TaskSettings[0].MISUserName = txtMISUserName.Text;
            // The password is written only when the user asks for it to be remembered. Otherwise
            // any password saved earlier is cleared.
            if (chkRememberMISPassword.Checked)
            {
                Data.ACalData.MMCDataset.TaskSettings[0].MISPassword = txtMISPassword.Text;
            }
            else
            {
                Data.ACalData.MMCDataset.TaskSettings[0].MISPassword = string.Empty;
            }
            Data.ACalData.MMCDataset.SaveACalManagerDataset();
        }


        /// <summary>
        /// Walks the tree depth-first and overwrites nodeText and nodeTag at each checked node.
        /// After the call they hold the last checked node in that order. If nothing is checked,
        /// they keep whatever they held before.
        /// </summary>
        private void GetCheckedTreeViewNode(TreeNodeCollection tnc)
        {
            foreach (TreeNode tn in tnc)
            {
                if (tn.Checked == true)
                {
                    nodeText = tn.Text;
                    nodeTag = tn.Tag.ToString(); // is an ordinal number in a csv file
                }
                GetCheckedTreeViewNode(tn.Nodes);
            }
        }

        /// <summary>
        /// Returns false at once for an empty collection. Children are searched only while nothing
        /// checked has been found yet, so the walk stops descending after the first hit.
        /// </summary>
        private bool HasCheckedNodes(TreeNodeCollection tnc)
        {
            if (tnc.Count == 0)
            {
                return false;
            }
            else
            {
                bool checkedNodesFound = false;
                foreach (TreeNode tn in tnc)
                {
                    if (tn.Checked == true)
                    {
                        checkedNodesFound = true;
                    }
                    if (!checkedNodesFound && tn.Nodes.Count > 0)
                    {
                        checkedNodesFound = HasCheckedNodes(tn.Nodes);
                    }
                }
                return checkedNodesFound;
            }
        }

        // check how many nodes in tree view have been checked (by the user)
        private int NumberOfCheckedNodesInTreeView(TreeNodeCollection tnc)
        {
            int iChecked = 0;
            foreach (TreeNode tn in tnc)
            {
                if (tn.Checked == true)
                {
                    iChecked += 1;
                }
                if (tn.Nodes.Count > 0)
                {
                    iChecked += NumberOfCheckedNodesInTreeView(tn.Nodes);
                }
            }
            return iChecked;
        }

        private void RememberDetailsOfStaffFileBeingImported()
        {
            // The literal "openFileDialog1" is treated as meaning no file has been chosen, so no
            // mapping row is added or changed.
            if (openFileDialog1.FileName == "openFileDialog1")
            {
                return;
            }
            string fileName = FileMovedToACalDataFolder(openFileDialog1.FileName, false);
            staffMappingsBindingSource.DataSource = Data.ACalData.MMCDataset.StaffMappings;
            // With no mapping row yet, a new one is built from the file name returned by
            // FileMovedToACalDataFolder, with the link fields blank. Otherwise row 0 is updated in
            // place using the path from openFileDialog1 itself. Its link fields are left
            // untouched, which keeps any column indexes already recorded by
            // LoadCsvFileHeadingsToTreeView.
            if (staffMappingsBindingSource.Count == 0)
            {   // first time addin has been used
                Data.ACalMcmDataset.StaffMappingsRow newRow = Data.ACalData.MMCDataset.StaffMappings.NewStaffMappingsRow();
                newRow.FileName = fileName;
                newRow.Format = FileExtentionFromfileName(fileName);
                newRow.LastImported = DateTime.Today;
                newRow.FieldMappedToEmail = mappedToEmailComboBox.Text.CleanString();
                newRow.FieldMappedToStaffCode = mappedToStaffCodeComboBox.Text.CleanString();
                newRow.FieldMappedToStaffID = mappedToStaffIDComboBox.Text.CleanString();
                newRow.FieldMappedToFullName = mappedToFullNameComboBox.Text.CleanString();
                newRow.LinkForEmail = string.Empty;
                newRow.LinkForStaffCode = string.Empty;
                newRow.LinkForStaffID = string.Empty;
                Data.ACalData.MMCDataset.StaffMappings.AddStaffMappingsRow(newRow);
            }
            else
            {   // update values
                Data.ACalData.MMCDataset.StaffMappings[0].Format = FileExtentionFromfileName(openFileDialog1.FileName);
                Data.ACalData.MMCDataset.StaffMappings[0].FileName = openFileDialog1.FileName;
                Data.ACalData.MMCDataset.StaffMappings[0].LastImported = DateTime.Today;
                Data.ACalData.MMCDataset.StaffMappings[0].FieldMappedToEmail = mappedToEmailComboBox.Text.CleanString();
                Data.ACalData.MMCDataset.StaffMappings[0].FieldMappedToFullName = mappedToFullNameComboBox.Text.CleanString();
                Data.ACalData.MMCDataset.StaffMappings[0].FieldMappedToStaffCode = mappedToStaffCodeComboBox.Text.CleanString();
                Data.ACalData.MMCDataset.StaffMappings[0].FieldMappedToStaffID = mappedToStaffIDComboBox.Text.CleanString();
            }
        }
    }
}
