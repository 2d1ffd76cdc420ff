/*
 * Runs the Exchange stage of the multiple-calendar wizard. It first connects with credentials from
 * the form, prompting for any missing email or password. It then creates appointments in each
 * selected staff member's mailbox. The first selected member is timed, and that time is used to
 * ask whether to carry on for the rest. Settings pass between steps through static state on EWS
 * and MMC, such as the duplicate-check and batch-mode flags, the skip and cancel flags and the
 * running tallies. The duplicate and batch flags must be set before PreviewTotalsMessage builds
 * its warning, and the tallies are zeroed before the staff loop so the closing totals cover only
 * this run.
 */
namespace CyviTia.ACalWinFormLib.Forms
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Linq;
    using System.Text;
    using System.Windows.Forms;
    using CyviTia.ACalWinFormLib.Data;
    using CyviTia.ACalWinFormLib.Logic;

    public partial class frmManageMultipleCalendars : Form
    {
        /// <summary>
        /// The only test is whether any timetables are held in memory. With a count of 0 the school
        /// timetable sessions are read, or an empty timetable is populated; with one or more, the
        /// held timetables are saved instead.
        /// </summary>
        private void OpenACalTimetableIfNecessaryOrSave()
        {
            if (this.aCalTimetable.Timetables.Count == 0)
            {
                this.aCalTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.SchoolTimetableSessions, true, false);
            }
            else
            {
                this.aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.SchoolTimetableSessions, false);
            }
        }

        /// <summary>
        /// Used when a connection already exists. It shows the connect panel with the login fields
        /// hidden and the current connection text in green. The duplicate-check box is shown only
        /// in Create mode, where it is preset from EWS.CheckForDuplicateBeforeCreating so the
        /// earlier choice is kept.
        /// </summary>
        private void Exchange_AleadyConnected()
        {
            this.OpenACalTimetableIfNecessaryOrSave();
            ShowWizardPanel(panConnectToExchange);
            panLogIn.Visible = false;
            lblResponse.BackColor = System.Drawing.Color.LawnGreen;
            lblResponse.Text = EWS.ConnectedTo;
            if (MMC.SelectedActionMode == MMC.ActionMode.Create)
            {
                chkCheckForDuplicates.Visible = true;
                chkCheckForDuplicates.Checked = EWS.CheckForDuplicateBeforeCreating;
                lblExplanationOfCheckForDuplicates.Visible = true;
            }
            else
            {
                chkCheckForDuplicates.Visible = false;
                lblExplanationOfCheckForDuplicates.Visible = false;
            }

            this.currentWebPage = ACalHelp.ACalWebPage.MmcConnectToExchange;
        }

        /// <summary>
        /// Exchange_Connect also ignores the URL text unless this box is ticked, so disabling the
        /// text box keeps the screen in line with what is sent.
        /// </summary>
        private void chkUseExchangeURL_CheckedChanged(object sender, EventArgs e)
        {
            txtServiceURI.Enabled = chkUseExchangeURL.Checked;
        }

        /// <summary>
        /// Connects with the form's credentials and shows the outcome in lblResponse. Success is
        /// judged only by a non-empty response string. A failure bumps connectionTryCount, and any
        /// exception goes to the shared error handler. The cursor is restored in finally, whatever
        /// the outcome.
        /// </summary>
        private void Exchange_Connect()
        {
            try
            {
                CyviTia.AddinUtils.Log.Record("Wizard Step: Exchange_Connect");
                this.EnforceCompletionOfEmailAndPassword();
                lblResponse.Text = "Trying to connect ... please wait.";
                lblResponse.BackColor = Color.Orange;
                // Lets the orange "please wait" text paint before the blocking connection call
                // ties up the UI thread.
                Application.DoEvents();
                this.Cursor = Cursors.WaitCursor;
                // The URL stays empty when the box is unticked or the text is empty. A ticked box
                // with blank text still passes true as the first argument, but with an empty URL.
                string exchangeUrlToPass = string.Empty;
                if (chkUseExchangeURL.Checked && !string.IsNullOrEmpty(txtServiceURI.Text))
                {
                    exchangeUrlToPass = txtServiceURI.Text;
                }

                string response = string.Empty;
                CyviTia.AddinUtils.Log.Record("Logging onto Exchange as " + txtEmail.Text);
                response = EWS.ConnectToExchange(chkUseExchangeURL.Checked, txtEmail.Text, txtPassword.Text, exchangeUrlToPass, txtUserName.Text, txtDomain.Text);
                // A null or empty response counts as a failed connection. Each failure adds one to
                // connectionTryCount.
                if (string.IsNullOrEmpty(response))
                {
                    lblResponse.Text = strUnableToConnectToExchange;
                    lblResponse.BackColor = Color.Red;
                    this.connectionTryCount++;
                }
                else
                {
                    lblResponse.Text = this.ConnectedToExchangeMessage(response);
                    lblResponse.BackColor = Color.LawnGreen;
                    // In the same way as Exchange_AleadyConnected, the duplicate option is offered
                    // only when creating appointments.
                    if (MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        chkCheckForDuplicates.Visible = true;
                        chkCheckForDuplicates.Checked = EWS.CheckForDuplicateBeforeCreating;
                        lblExplanationOfCheckForDuplicates.Visible = true;
                    }

                    // The service URL is stored in the first TaskSettings row only after a
                    // successful connection made with the URL box ticked.
                    if (chkUseExchangeURL.Checked)
                    {
                        ACalData.MMCDataset.TaskSettings[0].ExchangeURL = this.txtServiceURI.Text;
                    }
                }
            }
            catch (Exception ex)
            {
                CyviTia.AddinUtils.ErrorHandler.Handle(ex, string.Empty, string.Empty);
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Blocks until both fields hold text. Microsoft.VisualBasic InputBox returns an empty
        /// string when cancelled, so cancelling simply shows the prompt again. The email loop only
        /// re-prompts on empty text. The password prompt appears for blank or whitespace-only text,
        /// but the loop ends once the box holds any characters, whitespace included.
        /// </summary>
        private void EnforceCompletionOfEmailAndPassword()
        {
            do
            {
                if (string.IsNullOrEmpty(txtEmail.Text))
                {
                    txtEmail.Text = Microsoft.VisualBasic.Interaction.InputBox("Enter email address", " ", string.Empty, -1, -1);
                }
            }
            while (string.IsNullOrEmpty(txtEmail.Text));
            do
            {
                if (string.IsNullOrEmpty(txtPassword.Text.Trim()))
                {
                    txtPassword.Text = Microsoft.VisualBasic.Interaction.InputBox("You have not entered a password. Enter it now.", string.Empty, string.Empty, -1, -1);
                }
            }
            while (string.IsNullOrEmpty(txtPassword.Text));
        }

        /// <summary>
        /// Builds the success text: the server response, a blank line, then a hint for the next
        /// step in Create or Delete mode. Any other mode gets the response alone.
        /// </summary>
        private string ConnectedToExchangeMessage(string response)
        {
            StringBuilder strResponse = new StringBuilder();
            strResponse.AppendLine(response);
            strResponse.AppendLine();
            if (MMC.SelectedActionMode == MMC.ActionMode.Create)
            {
                strResponse.AppendLine("Click Next to make the appointments.");
            }

            if (MMC.SelectedActionMode == MMC.ActionMode.Delete)
            {
                strResponse.AppendLine("Click next to specify what to delete.");
            }

            return strResponse.ToString();
        }

        /// <summary>
        /// The button caption doubles as the toggle state. "Show options" reveals the extra login
        /// panel and flips the caption, and any other caption hides the panel and restores "Show
        /// options".
        /// </summary>
        private void btnConnectionOptions_Click(object sender, EventArgs e)
        {
            if (btnConnectionOptions.Text == "Show options")
            {
                panLogInExtra.Visible = true;
                btnConnectionOptions.Text = "Hide options";
                return;
            }

            panLogInExtra.Visible = false;
            btnConnectionOptions.Text = "Show options";
        }

        /// <summary>
        /// The main creation step. It checks the evaluation limit, previews the totals and asks for
        /// confirmation. It then loops over every staff row, and finally reports totals whether or
        /// not the user went ahead.
        /// </summary>
        private void MakeExchangeAppointments()
        {
            this.currentWebPage = ACalHelp.ACalWebPage.MmcCreateAppointmentsInExchange;
            CyviTia.AddinUtils.Log.Record("Wizard step: Make Exchange Appointments");

            // Evaluation limit check
            if (!CyviTia.AddinUtils.Licence.IsLicenced || !CyviTia.AddinUtils.Licence.IsSiteLicenced)
            {
                // Applies whenever either licence flag is false. For example, a counter of 49 lets
                // the run continue and a counter of 50 ends it. The wizard is then switched to
                // exit, and the method returns before any panel is shown or any tally is zeroed.
                if (ACalRef.ExchangeEvalCounter >= 50)
                {
                    StringBuilder rongMessage = new StringBuilder();
                    rongMessage.Append("You have reached the limit of " + 50.ToString());
                    rongMessage.AppendLine(" appointments created in Exchange allowed while evaluating. ");
                    rongMessage.AppendLine();
                    rongMessage.AppendLine("To use the ManageManyCalendars with Exchange you must have a site licence.");
                    System.Windows.Forms.MessageBox.Show(rongMessage.ToString(), "Evaluation limit", System.Windows.Forms.MessageBoxButtons.OK);
                    this.currentStep = WizardStep.Exit;
                    btnNext.Text = strExit;
                    CyviTia.AddinUtils.Log.Record(string.Empty);
                    CyviTia.AddinUtils.Log.Record("In frmManageMultipleCalendars.MakingExchangeAppointments but leaving as evaluation limit reached");
                    return;
                }
            }

            // The wizard text and height are set before the feedback panel is shown below.
            this.SetWizardTextAndHeight();

            // prepare form
            ShowWizardPanel(panFeedback);
            btnCancel.Visible = true;
            txtExchangeActivitySummary.Text = string.Empty;
            // Prepare totals feedback
            EWS.ZeroTotalTallies();

            // Prepare for report of time taken
            DateTime dtStart = DateTime.Now;

            // Start
            DialogResult createForRestOfStaff = DialogResult.No;
            // Clears a skip request left over from an earlier run so it cannot drop the first
            // selected staff member.
            MMC.SkipToNextSelectedStaff = false;
            // Recomputes the EWS duplicate-check flag from whichever deployment option is
            // selected. The batch-mode choice on the next line reads the checkboxes directly.
            SetCheckingForDuplicatesIfSelected();
            // PreviewTotalsMessage warns from the batch mode, so it is chosen for this run before the message.
            this.SelectBatchModeIfAppropriate();
            CyviTia.AddinUtils.Log.Record("Checking for duplicates: " + this.chkCheckForDuplicates.Checked.ToString());
            // Only the wording of the log line differs, singular for exactly one selected member
            // and plural otherwise.
            if (ACalData.MMCDataset.StaffSelectedCount() == 1)
            {
                CyviTia.AddinUtils.Log.Record(ACalData.MMCDataset.StaffSelectedCount().ToString() + " member of staff Selected");
            }
            else
            {
                CyviTia.AddinUtils.Log.Record(ACalData.MMCDataset.StaffSelectedCount().ToString() + " staff Selected");
            }

            ACalHelp.ACalWebPage webPageToUse = ACalHelp.ACalWebPage.MmcCreateAppointmentsInExchange;
            // Only OK proceeds. With Cancel, no appointments are made, but execution still falls
            // through to re-enable the buttons and show totals, which are zero after
            // ZeroTotalTallies.
            if (ACalUtils.ShowMessageWithHelpButton("Go ahead?", this.PreviewTotalsMessage(), MessageBoxButtons.OKCancel, webPageToUse) == DialogResult.OK)
            {
                // hide buttons
                btnNext.Visible = false;
                // Next and Back stay hidden for the whole loop. EnableNextAndBackButtons brings
                // them back after it, or earlier when a later staff row hits the evaluation limit
                // or a cancel.
                btnBack.Visible = false;
                Application.DoEvents();

                // prepare common categories list
                MMC.UpdateOnScreenFeedbackAndLog("Creating common categories", true, true, true);
                // Common categories are created once, before any staff member is processed.
                ACalData.MMCDataset.CreateCommonCategories();

                // Make sure there is timetable data
                if (this.aCalTimetable.TimetableSessions.Count == 0)
                {
                    // The timetable is loaded once here, so each per-staff call can pass the same
                    // aCalTimetable to the timetable step.
                    this.aCalTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.SchoolTimetableSessions, true, false);
                }

                // for each staff member
                int staffCounter = 0;
                // Every staff row is visited; unselected rows are skipped inside the called
                // method. staffCounter and createForRestOfStaff are passed by ref so the count of
                // selected rows and the user's Yes/No choice carry across iterations.
                foreach (ACalMcmDataset.StaffRow staffRow in ACalData.MMCDataset.Staff)
                {
                    this.CreateExchangeAppointmentsForSelectedStaff(ref staffCounter, ref createForRestOfStaff, staffRow);
                }

                // End of all staff
                lblCalendarBeingProcessed.Text = FinalFeedback();
                btnCancel.Visible = false;
                // The usage log gets the number of selected staff processed and the time elapsed
                // since dtStart.
                this.AddSummaryToUsageLog(staffCounter, dtStart);
            }

            /////////////////////////////////////////////////////////////////////////////////
            // End of method Actions
            /////////////////////////////////////////////////////////////////////////////////
            this.EnableNextAndBackButtons();
            // The Next button becomes the exit button whether or not the user confirmed the run.
            btnNext.Text = strExit;
            ShowAndLogTotals();
        }

        /// <summary>
        /// Starts from false, then turns the flag on if either deployment option is selected with
        /// its own duplicate box ticked. For example, Office365 with chkCheckForDuplicates2 ticked
        /// gives true, even when chkCheckForDuplicates is unticked.
        /// </summary>
        private void SetCheckingForDuplicatesIfSelected()
        {
            EWS.CheckForDuplicateBeforeCreating = false;
            if (optDeployToOffice365.Checked && chkCheckForDuplicates2.Checked)
            {
                EWS.CheckForDuplicateBeforeCreating = true;
            }

            if (optExchange.Checked && chkCheckForDuplicates.Checked)
            {
                EWS.CheckForDuplicateBeforeCreating = true;
            }
        }

        /// <summary>
        /// Handles one staff row. The first selected row is created and timed, and the user's
        /// answer to the timing message is stored in createForRestOfStaff. Every later selected row
        /// follows that stored answer. Exceptions are caught per row, so one failing mailbox does
        /// not end the loop in MakeExchangeAppointments.
        /// </summary>
        private void CreateExchangeAppointmentsForSelectedStaff(ref int staffCounter, ref DialogResult createForRestOfStaff, ACalMcmDataset.StaffRow staffRow)
        {
            try
            {
                this.Cursor = Cursors.WaitCursor;
                txtExchangeActivitySummary.Cursor = Cursors.WaitCursor;
                Application.DoEvents();
                // The skip and save-exception flags are reset per row, so a problem with one
                // mailbox does not carry into the next.
                MMC.SkipToNextSelectedStaff = false;
                EWS.ExceptionWhileSavingAppointment = false;
                /////////////////////////////////////////////////////////////////////////////////
                // Honour the user's choice about staff selection
                /////////////////////////////////////////////////////////////////////////////////
                if (staffRow.Selected)
                {
                    // The counter rises only for selected rows, so a value of 1 marks the first
                    // selected member even when unselected rows come before it.
                    staffCounter = staffCounter + 1;
                    /////////////////////////////////////////////////////////////////////////////////
                    // Start time for creating appointments
                    /////////////////////////////////////////////////////////////////////////////////
                    if (staffCounter == 1)
                    {
                        this.MakeExchangeAppointmentsForFirstMemberOfStaffAndIimeIt(out dtCreatingStartForSingleMemberOfStaff, out dtCreatingEndForSingleMemberOfStaff, staffRow);

                        /////////////////////////////////////////////////////////////////////////////////
                        // Respond to timings
                        /////////////////////////////////////////////////////////////////////////////////
                        createForRestOfStaff = this.UsersInputHavingBeenShownTimings(dtCreatingStartForSingleMemberOfStaff, dtCreatingEndForSingleMemberOfStaff, createForRestOfStaff, staffRow);
                    }
                    else
                    {
                        this.MakeExchangeAppointmentsForSubsequentMembersOfStaff(createForRestOfStaff, staffRow);
                    }
                }
            }
            catch (Exception ex)
            {
                CyviTia.AddinUtils.ErrorHandler.Handle(ex, string.Empty, string.Empty);
            }
            finally
            {
                this.Cursor = Cursors.Default;
                txtExchangeActivitySummary.Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// The question is asked only when more than one member is selected. Otherwise the incoming
        /// value is returned unchanged, which is No as set in MakeExchangeAppointments. A valid
        /// mailbox leads to the time estimate; an invalid one leads to the invalid-mailbox
        /// question.
        /// </summary>
        private DialogResult UsersInputHavingBeenShownTimings(DateTime dtCreatingStartForSingleMemberOfStaff, DateTime dtCreatingEndForSingleMemberOfStaff, DialogResult createForRestOfStaff, ACalMcmDataset.StaffRow staffRow)
        {
            if (ACalData.MMCDataset.StaffSelectedCount() > 1)
            {
                if (EWS.UserHasValidMailbox)
                {
                    createForRestOfStaff = this.ShowTimeEstimatesMessage(dtCreatingStartForSingleMemberOfStaff, dtCreatingEndForSingleMemberOfStaff, staffRow);
                }
                else
                {
                    createForRestOfStaff = this.UserElectsToMovePastInvalidMailboxMessage(staffRow);
                }
            }

            return createForRestOfStaff;
        }

        /// <summary>
        /// Chooses the closing label text; the impersonation-permission flag takes precedence over
        /// the completion message.
        /// </summary>
        private string FinalFeedback()
        {
            if (EWS.AccountDoesNotHavePermissionToImpersonate)
            {
                return "Logged in with an account that has insufficient privilege.";
            }

            return "All appointments complete.";
        }

        /// <summary>
        /// Wall-clock times are taken immediately before and after creating the first member's
        /// appointments. The difference feeds the time estimate in ShowTimeEstimatesMessage.
        /// </summary>
        private void MakeExchangeAppointmentsForFirstMemberOfStaffAndIimeIt(out DateTime dtCreatingStartForSingleMemberOfStaff, out DateTime dtCreatingEndForSingleMemberOfStaff, ACalMcmDataset.StaffRow staffRow)
        {
            dtCreatingStartForSingleMemberOfStaff = DateTime.Now;
            MakeExchangeAppointmentsForSingleStaffMemeber(staffRow, staffRow.Email);
            dtCreatingEndForSingleMemberOfStaff = DateTime.Now;
        }

        /// <summary>
        /// With Yes, the evaluation limit and the cancel flag are checked first. Either one
        /// re-shows the wizard buttons and skips this row, and every remaining row then ends the
        /// same way. A pending skip request is consumed here, so only this one row is passed over.
        /// With No, a note is added to the summary for each remaining selected row.
        /// </summary>
        private void MakeExchangeAppointmentsForSubsequentMembersOfStaff(DialogResult createForRestOfStaff, ACalMcmDataset.StaffRow staffRow)
        {
            if (createForRestOfStaff == DialogResult.Yes)
            {
                if (this.EvaluationLimitAppliesAndHasBeenReached() || MMC.CancelMmcWizard)
                {
                    this.EnableNextAndBackButtons();
                    return;
                }

                if (MMC.SkipToNextSelectedStaff)
                {
                    MMC.SkipToNextSelectedStaff = false;
                    return;
                }

                AddTextToSummaryBox(string.Empty);
                MakeExchangeAppointmentsForSingleStaffMemeber(staffRow, staffRow.Email);
            }

            if (createForRestOfStaff == DialogResult.No)
            {
                AddTextToSummaryBox("User declined to create appointments for rest of staff.");
            }
        }

        /// <summary>
        /// Yes lets later rows continue; No is stored in createForRestOfStaff, so later rows only
        /// log that the user declined.
        /// </summary>
        private DialogResult UserElectsToMovePastInvalidMailboxMessage(ACalMcmDataset.StaffRow staffRow)
        {
            StringBuilder message = new StringBuilder();
            message.AppendLine("There was no valid mailbox for " + staffRow.Email + ".");
            message.AppendLine();
            message.AppendLine("Do you want to continue with the other staff selected? (Yes)");
            message.AppendLine();
            message.AppendLine("The alternative is to cancel and start the wizard again so you can check the email addresses. (No)");
            return System.Windows.Forms.MessageBox.Show(message.ToString(), "Continue?", System.Windows.Forms.MessageBoxButtons.YesNo);
        }

        /// <summary>
        /// Elapsed time is written from the Hours and Minutes parts only; for example, 1 h 5 min 40
        /// s is logged as "1 hrs 5 mins". The platform suffix is chosen by a case-insensitive
        /// search for "office365" in the connection text. An empty connection text adds no suffix.
        /// </summary>
        private void AddSummaryToUsageLog(int staffCounter, DateTime dtStart)
        {
            /////////////////////////////////////////////////////////////////////////////////
            // Time taken for appointment creation
            /////////////////////////////////////////////////////////////////////////////////
            TimeSpan ts = DateTime.Now - dtStart;
            /////////////////////////////////////////////////////////////////////////////////
            // Write summary to the log
            /////////////////////////////////////////////////////////////////////////////////
            StringBuilder summary = new StringBuilder();
            summary.Append(staffCounter.ToString() + " staff, ");
            if (ACalData.MMCDataset.TaskSettings[0].TermDates)
            {
                summary.Append("Term dates ,");
            }

            if (ACalData.MMCDataset.TaskSettings[0].Events)
            {
                summary.Append("Events, ");
            }

            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                summary.Append("Timetables, ");
            }

            summary.Append(EWS.AppointmentsCreatedTotal.ToString() + " appointments made in " + ts.Hours.ToString() + " hrs " + ts.Minutes.ToString() + " mins, " + EWS.AppointmentsSkippedTotal.ToString() + " skipped");
            if (!string.IsNullOrEmpty(EWS.ConnectedTo))
            {
                if (EWS.ConnectedTo.ToLower().Contains("office365"))
                {
                    summary.Append(" on Office365");
                }
                else
                {
                    summary.Append(" on Exchange");
                }
            }

            ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.ExchangeJobComplete, 1, summary.ToString());
        }

        /// <summary>
        /// DoEvents makes the buttons reappear at once rather than after the calling work finishes.
        /// </summary>
        private void EnableNextAndBackButtons()
        {
            btnNext.Visible = true;
            btnBack.Visible = true;
            Application.DoEvents();
        }

        /// <summary>
        /// The counterpart of EnableNextAndBackButtons; DoEvents hides the buttons immediately.
        /// </summary>
        private void DisableNextAndBackButtons()
        {
            btnNext.Visible = false;
            btnBack.Visible = false;
            Application.DoEvents();
        }

        /// <summary>
        /// The skipped-as-duplicates line appears only outside batch mode, the mode in which
        /// duplicate checks are made. The deleted line appears only when something was deleted. The
        /// same text is shown in a message box and written to the log.
        /// </summary>
        private static void ShowAndLogTotals()
        {
            StringBuilder anothrRong = new StringBuilder();
            anothrRong.AppendLine(EWS.AppointmentsCreatedTotal.ToString() + " appointments created.");
            if (!EWS.UsingBatchMode)
            {
                anothrRong.AppendLine(EWS.AppointmentsSkippedTotal.ToString() + " appointments skipped as duplicates exist.");
            }

            if (EWS.AppointmentsDeletedTotal > 0)
            {
                anothrRong.AppendLine(EWS.AppointmentsDeletedTotal.ToString() + " appointments deleted.");
            }

            System.Windows.Forms.MessageBox.Show(anothrRong.ToString(), "Completed");
            CyviTia.AddinUtils.Log.Record(anothrRong.ToString());
        }

        /// <summary>
        /// Estimates the upper bound of appointments per member: term dates use weeksInYear, events
        /// use the event count, and timetables use sessions times cycles. For example, 39 weeks, 20
        /// events and a weekly timetable of 25 sessions give 39 + 20 + 975 = 1034 per member, and 3
        /// staff give 3,102 in total.
        /// </summary>
        private string PreviewTotalsMessage()
        {
            int staffToUpdate = ACalData.MMCDataset.StaffSelectedCount();
            int sessionsPerStaff = 0;
            int weeksInYear = ACalData.BasicData.CountOfTimetabledWeeksInLastSelectedYear();
            int termDates = ACalData.BasicData.CountOfEventsInLastSelectedYear();
            int timetableCycles = 0;
            int totalAppointmentsMade = 0;
            // Makes sure the basic settings are loaded before the last selected year's options are
            // read.
            if (this.aCalDataset.Settings.Count == 0)
            {
                ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues();
            }

            ACalDataset.YearsRow yearRow = ACalData.BasicData.LastSelectedYearOptions();

            StringBuilder message = new StringBuilder();
            if (staffToUpdate == 1)
            {
                message.AppendLine("There is " + staffToUpdate.ToString() + " member of staff selected.");
            }
            else
            {
                message.AppendLine("There are " + staffToUpdate.ToString() + " staff selected.");
            }

            message.AppendLine();

            if (ACalData.MMCDataset.TaskSettings[0].TermDates && MMC.SelectedActionMode == MMC.ActionMode.Create)
            {
                message.AppendLine(ACalData.BasicData.Weeks.Count.ToString() + " weekly Term Date appointments will be made for each member of staff.");
                message.AppendLine();
            }

            if (ACalData.MMCDataset.TaskSettings[0].Events && MMC.SelectedActionMode == MMC.ActionMode.Create)
            {
                message.AppendLine(string.Format("{0:#,##0}", termDates) + " events appointments will be made for each member of staff.");
                message.AppendLine();
            }

            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                // This calcluation assumes each member of staff has the same number of sessions in the week.
                // In practice each member of staff could have a different number of sessions.
                // The calculation needs to take account of that.
                int timetableWeekLength = this.aCalTimetable.TimetableSessions.Count;
                // In a two-week timetable the session count covers the whole cycle, so cycles are
                // half the weeks by integer division. For example, 39 weeks give 19 cycles, and 50
                // sessions per cycle give 950 lessons.
                if (yearRow.TwoWeekTimeTable)
                {
                    timetableCycles = weeksInYear / 2;
                    message.AppendLine("A two-week timetable cycle is in operation with " + string.Format("{0:#,##0}", timetableWeekLength) + " sessions in the cycle.");
                    message.AppendLine("The cycle will be repeated " + timetableCycles.ToString() + " times over the academic year.");
                }
                else
                {
                    timetableCycles = weeksInYear;
                    message.AppendLine("A weekly timetable is in operation with " + string.Format("{0:#,##0}", timetableWeekLength) + " sessions in the week.");
                    message.AppendLine("There are " + timetableCycles.ToString() + " timetabled weeks.");
                }

                sessionsPerStaff = timetableWeekLength * timetableCycles;
                message.AppendLine("Each member of staff will have, up to, " + string.Format("{0:#,##0}", sessionsPerStaff) + " lessons over the year.");
                message.AppendLine();
            }

            // The totals add term dates and events whenever their settings are on, whatever the
            // action mode, while the descriptive lines above appear only in Create mode.
            if (ACalData.MMCDataset.TaskSettings[0].TermDates)
            {
                totalAppointmentsMade = totalAppointmentsMade + weeksInYear;
            }

            if (ACalData.MMCDataset.TaskSettings[0].Events)
            {
                totalAppointmentsMade = totalAppointmentsMade + termDates;
            }

            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                totalAppointmentsMade = totalAppointmentsMade + sessionsPerStaff;
            }

            message.AppendLine("That is up to " + string.Format("{0:#,##0}", totalAppointmentsMade) + " appointments per member of staff");
            message.AppendLine();
            message.AppendLine("Academic Calendar could be making " + string.Format("{0:#,##0}", staffToUpdate * totalAppointmentsMade) + " appointments");
            message.AppendLine();
            // Depends on SelectBatchModeIfAppropriate having run for this run before the preview
            // is built.
            if (EWS.UsingBatchMode)
            {
                message.AppendLine("WARNING: You did not tick the Check for Duplicates box on the previous screen.");
                message.AppendLine("This will make the creation of appointments much faster but may result in duplicates if the relevant appointments have already been made.");
            }

            return message.ToString();
        }

        /// <summary>
        /// Estimates the time for the other selected members as the first member's time multiplied
        /// by their count, using ticks. For example, 2 min 30 s with 5 selected gives 10 min for
        /// the remaining 4. quiteRong keeps the text without the closing question so it can be
        /// logged as on-screen feedback.
        /// </summary>
        private DialogResult ShowTimeEstimatesMessage(DateTime dtCreatingStart, DateTime dtCreatingEnd, ACalMcmDataset.StaffRow staffRow)
        {
            DialogResult showMessageResult;
            TimeSpan tsCreating = dtCreatingEnd - dtCreatingStart;
            StringBuilder formattedTimeTakenCreating = new StringBuilder();
            if (tsCreating.Hours > 0)
            {
                formattedTimeTakenCreating.Append(tsCreating.Hours.ToString() + " hours ");
            }

            formattedTimeTakenCreating.AppendFormat("{0} mins {1} secs", tsCreating.Minutes, tsCreating.Seconds);
            StringBuilder rong = new StringBuilder();
            StringBuilder quiteRong = new StringBuilder();
            rong.AppendLine("It took " + formattedTimeTakenCreating.ToString());
            rong.AppendLine("to create the appointments for " + staffRow.Email);
            // With a single selected member there is nothing to estimate, so only the time taken
            // is shown, with an OK button.
            if (ACalData.MMCDataset.StaffSelectedCount() == 1)
            {
                showMessageResult = System.Windows.Forms.MessageBox.Show(rong.ToString(), "Timings", MessageBoxButtons.OK, MessageBoxIcon.Question);
            }
            else
            {
                long ticksOfCreating = tsCreating.Ticks;
                long ticksForRestOfStaff = ticksOfCreating * (ACalData.MMCDataset.StaffSelectedCount() - 1);
                TimeSpan tsForRestOfStaff = TimeSpan.FromTicks(ticksForRestOfStaff);
                StringBuilder formattedTimeTakenForRest = new StringBuilder();
                if (tsForRestOfStaff.Hours > 0)
                {
                    formattedTimeTakenForRest.Append(tsForRestOfStaff.Hours.ToString() + " hours ");
                }

                formattedTimeTakenForRest.AppendFormat("{0} mins {1} secs", tsForRestOfStaff.Minutes, tsForRestOfStaff.Seconds);
                rong.AppendLine();
                rong.AppendLine("It will take " + formattedTimeTakenForRest.ToString());
                rong.AppendLine("to create the appointments for the remaining " + (ACalData.MMCDataset.StaffSelectedCount() - 1).ToString() + " staff.");
                quiteRong.Append(rong.ToString());
                rong.AppendLine();
                rong.AppendLine("Do you want to continue?");
                showMessageResult = System.Windows.Forms.MessageBox.Show(rong.ToString(), "Continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3);
            }

            MMC.UpdateOnScreenFeedbackAndLog(quiteRong.ToString(), false, true, false);
            return showMessageResult;
        }

        /// <summary>
        /// Creates every enabled set of appointments in one staff mailbox. Nothing is created
        /// unless the impersonated mailbox for the row's email is valid. Term dates run without the
        /// NothingPreventsNextSetOfAppointments check, but each later set is checked before it
        /// starts. Calendar tallies are zeroed after each set.
        /// </summary>
        private void MakeExchangeAppointmentsForSingleStaffMemeber(ACalMcmDataset.StaffRow staffRow, string selectedUserEmail)
        {
            this.Cursor = Cursors.WaitCursor;
            try
            {
                // Keep this here!
                this.SelectBatchModeIfAppropriate();

                /////////////////////////////////////////////////////////////////////////////////
                // Get the item for column Timetables that will be unique to each member of staff
                /////////////////////////////////////////////////////////////////////////////////
                // use fullname if SIMS import selected and use the second column otherwise
                string calendarItemForCategory = ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS" ? staffRow.FullName : staffRow.StaffCode;

                /////////////////////////////////////////////////////////////////////////////////
                // Check on the mailbox for this email address
                /////////////////////////////////////////////////////////////////////////////////
                if (EWS.ImpersonatedMailBoxIsValid(staffRow.Email))
                {
                    /////////////////////////////////////////////////////////////////////////////////
                    // Update list of categories in the Categories List
                    /////////////////////////////////////////////////////////////////////////////////
                    MMC.UpdateOnScreenFeedbackAndLog("Updating category list for " + staffRow.Email, true, true, false);
                    // The returned flag decides, after all sets are made, whether the category
                    // list is updated a second time.
                    bool hasProcessedMasterCategoriesList = EWS.AddCategoriesToExchangeUsersMasterList(calendarItemForCategory);

                    /////////////////////////////////////////////////////////////////////////////////
                    // Make the appointments for term dates
                    /////////////////////////////////////////////////////////////////////////////////
                    if (ACalData.MMCDataset.TaskSettings[0].TermDates && MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        MMC.MakeTermDatesAppointmentsInExchange();
                        EWS.ZeroCalendarTallies();
                    }

                    /////////////////////////////////////////////////////////////////////////////////
                    // Make the appointments for day cycles
                    /////////////////////////////////////////////////////////////////////////////////
                    if (ACalData.MMCDataset.TaskSettings[0].Days && this.NothingPreventsNextSetOfAppointments() && MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        MMC.MakeDayCycleAppointmentsInExchange(ACalData.BasicData.Settings[0].DayTerm, this);
                        EWS.ZeroCalendarTallies();
                    }

                    /////////////////////////////////////////////////////////////////////////////////
                    // Make the appointments for events
                    /////////////////////////////////////////////////////////////////////////////////
                    if (ACalData.MMCDataset.TaskSettings[0].Events && this.NothingPreventsNextSetOfAppointments() && MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        MMC.MakeEventsAppointmentsInExchange();
                        EWS.ZeroCalendarTallies();
                    }

                    /////////////////////////////////////////////////////////////////////////////////
                    // Make the appointments for timetables
                    /////////////////////////////////////////////////////////////////////////////////
                    if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables && this.NothingPreventsNextSetOfAppointments())
                    {
                        MMC.MakeTimetableAppointmentsInExchange(calendarItemForCategory, this.aCalTimetable);
                        EWS.ZeroCalendarTallies();
                    }

                    // ... and if hasProcessedMasterCategoriesList is false use calendarItem as category
                    if (!hasProcessedMasterCategoriesList)
                    {
                        MMC.UpdateOnScreenFeedbackAndLog("Updating category list for " + calendarItemForCategory, true, true, false);
                        EWS.AddCategoriesToExchangeUsersMasterList(calendarItemForCategory);
                    }
                }
            }
            catch (Exception ex)
            {
                // The SMTP Address has no mailbox associated with it.
                if (ex.Message == "The SMTP address has no mailbox associated with it.")
                {
                    EWS.UserHasValidMailbox = false;
                }

                // An exception with this exact message is not passed to the error handler; every
                // other exception is.
                if (ex.Message != "The service request GetUserConfiguration is only valid for Exchange version Exchange2010 or later.")
                {
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex, string.Empty, string.Empty);
                }
            }

            // Runs after the catch, so the cursor is restored even when an exception was handled.
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// In UpdateTT mode batch mode is always used. In other modes, ticking either duplicate box
        /// turns batch mode off, and leaving both unticked turns it on.
        /// </summary>
        private void SelectBatchModeIfAppropriate()
        {
            // Set wizard for batch mode if the user elects not to check for duplicates
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
            {
                EWS.UsingBatchMode = true;
                return;
            }

            if (this.chkCheckForDuplicates.Checked || this.chkCheckForDuplicates2.Checked)
            {
                EWS.UsingBatchMode = false;
                return;
            }

            EWS.UsingBatchMode = true;
        }

        /// <summary>
        /// Returns false as soon as any stop condition holds: no valid mailbox, a skip request, a
        /// cancelled wizard, missing impersonation permission, or the evaluation limit. Only when
        /// all five pass does the next set of appointments go ahead.
        /// </summary>
        private bool NothingPreventsNextSetOfAppointments()
        {
            if (!EWS.UserHasValidMailbox)
            {
                return false;
            }

            if (MMC.SkipToNextSelectedStaff)
            {
                return false;
            }

            if (MMC.CancelMmcWizard)
            {
                return false;
            }

            if (EWS.AccountDoesNotHavePermissionToImpersonate)
            {
                return false;
            }

            if (this.EvaluationLimitAppliesAndHasBeenReached())
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Only the site licence flag is consulted. Without it, a counter of 50 or more counts as
        /// reached; 49 does not.
        /// </summary>
        private bool EvaluationLimitAppliesAndHasBeenReached()
        {
            if (CyviTia.AddinUtils.Licence.IsSiteLicenced)
            {
                return false;
            }

            if (ACalRef.ExchangeEvalCounter > 49)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Moves the wizard to a blank panel and points help at the delete-specification page.
        /// </summary>
        private void IntroToDelete()
        {
            ShowWizardPanel(panBlank);
            this.currentWebPage = ACalHelp.ACalWebPage.MmcDeleteSpecify;
        }
    }
}
