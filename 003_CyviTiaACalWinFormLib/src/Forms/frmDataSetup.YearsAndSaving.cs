/*
 * Drives the setup form's year navigation, new-year creation, category colouring, saving and
 * disposal, all over the shared ACalData.BasicData and ACalData.YearsDataset. Moving to another
 * year marks it in the years data set and saves that, reloads the shared calendar data, renews the
 * bindings, then saves the data and loads the timetables for the year. A new year is built in a
 * fresh ACalDataset from the current year's options, settings and categories, plus sessions, terms
 * and events if the user agrees, with dates moved on one year. It is then saved and added to the
 * years data set. Saving ends pending grid and binding-source edits, then writes the calendar data
 * and the timetables only when they report changes.
 */
namespace CyviTia.ACalWinFormLib.Forms
{
    using CyviTia.AddinUtils;
    using CyviTia.ACalWinFormLib.Data;
    using CyviTia.ACalWinFormLib.Logic;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Class for frmSetup form.
    /// </summary>
    public partial class frmDataSetup : Form
    {
        /// <summary>
        /// Clears the selection that binding leaves on the first row, so no category row shows as
        /// selected after the grid is filled.
        /// </summary>
        private void TimetableCategoriesDataGridView_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            this.timetableCategoriesDataGridView.ClearSelection();
        }
        /// <summary>
        /// Colours the name cell with the colour of the category chosen in the combo column of the
        /// same row, so the user sees the choice in place.
        /// </summary>
        private void TimetableCategoriesDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // If this is the right cell, show the colour associated with the name
            if (e.ColumnIndex == this.timetableCategoryNameTextBoxColumn.Index)
            {
                // The colour comes from the combo column's cell in the row being formatted, not
                // from the name cell's own value.
                var cellValue = this.timetableCategoriesDataGridView[this.timetableCategoryComboBoxColumn.Index, e.RowIndex].Value;
                string cat = cellValue.ToString();
                // The literal being compared contains quote characters, so only a value that
                // includes the quotes matches it. For that value or an empty one the cell keeps
                // its default style.
                if (cat != "\"None\"" && !string.IsNullOrEmpty(cat))
                {
                    var con = ACalCategories.ColorFromName(cat);
                    e.CellStyle.BackColor = con;
                    // The text colour is chosen to contrast with the category colour, so the name
                    // stays readable on any background.
                    e.CellStyle.ForeColor = ACalUtils.ContrastingColor(con);
                }
            }
        }

        /// <summary>
        /// Runs straight after each combo choice, because CurrentCellDirtyStateChanged commits the
        /// edit at once. The refresh then repaints the grid so CellFormatting colours the name cell
        /// again.
        /// </summary>
        private void TimetableCategoriesDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            this.timetableCategoriesDataGridView.Refresh(); // This makes the colour changes happen
        }

        /// <summary>
        /// Because a handler is attached, the grid does not show its default error dialog for bad
        /// or unconvertible cell values.
        /// </summary>
        private void TimetableCategoriesDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Suppress dataerror messages
        }

        /// <summary>
        /// A combo cell would otherwise hold its new value uncommitted until the user leaves the
        /// cell. Committing while the cell is dirty makes CellValueChanged, and with it the
        /// recolouring, happen on the choice itself.
        /// </summary>
        private void TimetableCategoriesDataGridView_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (this.timetableCategoriesDataGridView.IsCurrentCellDirty)
            {
                this.timetableCategoriesDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        /// <summary>
        /// Reveals the Outlook tab through ShowTab, switches to it and hides this button.
        /// </summary>
        private void btnNextOnCategories_Click(object sender, EventArgs e)
        {
            ShowTab(this.tabControl1, this.tabOutlook, true);
            this.tabControl1.SelectedTab = this.tabOutlook;
            this.btnNextOnCategories.Visible = false;
        }

        /// <summary>
        /// Sets the button caption to match the update checkbox. The caption uses the first Years
        /// row's name, so the shared data set must hold at least one Years row when the tab is
        /// entered.
        /// </summary>
        private void tabOutlook_Enter(object sender, EventArgs e)
        {
            Log.BlankLine();
            Log.Record("tabOutlook_Enter");
            if (this.chkShowUpdateActionColumn.Checked)
            {
                this.btnCreateOutlookApointments.Text = "Update timetable appointments for " + ACalData.BasicData.Years[0].YearName;
            }
            else
            {
                this.btnCreateOutlookApointments.Text = "Create appointments for " + ACalData.BasicData.Years[0].YearName;
            }
            // The Help button opens whichever page was stored last, so entering this tab points it
            // at the appointment-creation page.
            ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupCreateAppointments;
        }

        /// <summary>
        /// Saves everything first, then records in exitMode which action was chosen. The form is
        /// hidden, not closed, so FormClosing and its rebuild-and-save do not run at this point.
        /// </summary>
        private void btnCreateOutlookApointments_Click(object sender, EventArgs e)
        {
            this.SaveData();
            if (this.chkShowUpdateActionColumn.Checked)
            {
                this.exitMode = ExitModes.UpdateTimetables;
            }
            else
            {
                this.exitMode = ExitModes.CreateOutlookAppointments;
            }
            this.Hide();
        }

        /// <summary>
        /// Moves to the next academic year, or at the last record offers to create one. Errors are
        /// passed to ErrorHandler, and the log is ended and written whether or not an error
        /// occurred.
        /// </summary>
        private void btnNextYear_Click(object sender, EventArgs e)
        {
            Log.NewMethod("frmDataSetup.btnNextYear_Click");
            try
            {
                // Position equals Count - 1 only on the last record. Example: with three years,
                // position 2 is the last, so there is nothing to move to.
                if (this.yearsBindingSource.Position == this.yearsBindingSource.Count - 1)
                {
                    if (this.UserWantsToCreateNewYearRecord("next"))
                    {
                        // The new year's data set has been saved and added to the years data set.
                        // After the reload, MoveLast makes the last record the current one.
                        var newFileName = this.CreateNewYearDatasetAndReturnFileName();
                        this.LoadFileForSelectedYear(newFileName);
                        this.yearsBindingSource.MoveLast();
                    }
                }
                else
                {
                    // Carry on to next record, load new data
                    this.yearsBindingSource.MoveNext();
                    // Lets the form process pending messages so the label bound to the years
                    // source shows the new record's name before its Text is read below.
                    System.Windows.Forms.Application.DoEvents();
                    ACalData.YearsDataset.MarkYearAsSelected(this.lblCurrentYearDisplayName.Text);
                    // Saved, because loading the year reads the selected year from the years file.
                    ACalData.YearsDataset.SaveYears();
                    // The reload reads the saved selection, so it must come after SaveYears.
                    this.LoadFileForSelectedYear(this.lblCurrentYearDisplayName.Text);
                }
                // Rebinds the controls to the reloaded data and shows the navigation panel before
                // the timetable for the year is loaded and the year options tab is shown.
                this.RenewDataBindings();
                this.panNavigation.Visible = true;

                this.GetCurrentTimetableAndDisableYearOptionsIfAppropriate();
                this.tabControl1.SelectedTab = this.tabYearOptions;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
            Log.EndMethod();
            Log.WriteToFile();
        }

        /// <summary>
        /// Saves the shared calendar data, reads the MyTimetables timetables from XML or fills an
        /// empty set, and then stores the current timetable ID in the first Settings row. That row
        /// must exist. Any error goes to ErrorHandler, and the steps after the failing one are
        /// skipped.
        /// </summary>
        private void SaveCurrentTimetableDataSetAndLoadDatasetForSelectedYear()
        {
            try
            {
                ACalData.BasicData.SaveACalDataset();
                this.aCalTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables, false);
                ACalData.BasicData.Settings[0].CurrentTimetableID = this.GetCurrentTimetableID();
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// The years-panel check runs after the timetable load, so it sees the data for the year
        /// just loaded.
        /// </summary>
        private void GetCurrentTimetableAndDisableYearOptionsIfAppropriate()
        {
            this.SaveCurrentTimetableDataSetAndLoadDatasetForSelectedYear();
            this.CheckWhetherToDisableYearsPanel();

        }

        /// <summary>
        /// Follows the same path as a move to the next year, but only when a previous record
        /// exists. It never creates a year. Unlike that path, the log is written only on success.
        /// </summary>
        private void btnPreviousYear_Click(object sender, EventArgs e)
        {
            if (this.yearsBindingSource.Position > 0)
            {
                try
                {
                    this.yearsBindingSource.MovePrevious();
                    System.Windows.Forms.Application.DoEvents();
                    ACalData.YearsDataset.MarkYearAsSelected(this.lblCurrentYearDisplayName.Text);
                    // Saved, because loading the year reads the selected year from the years file.
                    ACalData.YearsDataset.SaveYears();
                    this.LoadFileForSelectedYear(this.lblCurrentYearDisplayName.Text);
                    this.RenewDataBindings();
                    this.panNavigation.Visible = true;

                    this.GetCurrentTimetableAndDisableYearOptionsIfAppropriate();
                    this.tabControl1.SelectedTab = this.tabYearOptions;
                    Log.WriteToFile();
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex);
                }
            }
        }
        /// <summary>
        /// Builds the next year's data set and returns its file name. The options step runs first
        /// because it produces the year name that the settings and category steps use. The session,
        /// term and event steps each ask the user before they copy anything.
        /// </summary>
        private string CreateNewYearDatasetAndReturnFileName()
        {
            var newACalData = new ACalDataset();
            var newYearDisplayName = this.CopyCurrentYearOptionsToNewYearAndReturnNewYearName(newACalData);
            this.CopyCurrentYearSettingsToNewYear(newACalData, newYearDisplayName);
            this.CopyDayTypesAndSessionsToNewYear(newACalData);
            this.CopyTermsToNewYear(newACalData);
            this.CopyEventsToNewYear(newACalData);
            this.CopyCategoriesToNewYear(newACalData, newYearDisplayName);
            // Saving makes newACalData the shared data set; the form's bindings stay on the shared one, which LoadFileForSelectedYear fills with the new year.
            var boundData = ACalData.BasicData;
            newACalData.SaveACalDataset();
            ACalData.BasicData = boundData;

            // Records the new year in the years data set with its start date and name.
            ACalData.YearsDataset.AddYear(newACalData.Years[0].YearStartDate, newYearDisplayName, true);
            // For a year name N the result is DataFileNameStub + N + ".xml".
            return ACalStrings.DataFileNameStub + newYearDisplayName + ".xml";
        }

        /// <summary>
        /// Reloads the shared calendar data from file, then walks the years binding source from the
        /// first record until the label shows the year marked as selected, or the last record.
        /// </summary>
        private void LoadFileForSelectedYear(string newYearDisplayName)
        {
            // Suspends the year options binding while the shared data set is cleared and read
            // again, so that source does not act on half-loaded data.
            this.yearOptionsBindingSource.SuspendBinding();
            ACalData.BasicData.Clear();
            ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues();
            ACalData.BasicData = ACalData.BasicData;
            this.yearOptionsBindingSource.ResumeBinding();

            // The walk below starts from the first record each time. Example: with three years and
            // the second one selected, it moves once, sees that the names match and stops. If no
            // name matches, it stops on the last record.
            this.yearsBindingSource.MoveFirst();

            // Move until we are on the right year
            while (this.lblCurrentYearDisplayName.Text != ACalData.YearsDataset.SelectedYearDisplayName() && this.yearsBindingSource.Position < this.yearsBindingSource.Count - 1)
            {
                this.yearsBindingSource.MoveNext();
            }
        }

        /// <summary>
        /// Copies day types and their sessions only if there are sessions and the user answers Yes.
        /// If there are no sessions, no day types are copied either.
        /// </summary>
        private void CopyDayTypesAndSessionsToNewYear(ACalDataset newACalData)
        {
            if (ACalData.BasicData.Sessions.Count == 0)
            {
                return;
            }
            var messageText = new System.Text.StringBuilder();
            messageText.AppendLine("Do you want to copy the session times from the current year?");
            messageText.AppendLine();
            messageText.AppendLine("Select no if you prefer to start from scratch entering session times for the new year.");

            if (MessageBox.Show(messageText.ToString(), "Copy session times?", MessageBoxButtons.YesNo) == DialogResult.No)
            {
                return;
            }

            var numberOfDayTypes = ACalData.BasicData.DayTypes.Count;
            for (int i = 0; i < numberOfDayTypes; i++)
            {
                var existDayType = ACalData.BasicData.DayTypes[i];
                // Each new day type is added before its sessions are created, so its DayTypeID is
                // read from the row as it now is in the new table. Sessions are linked by that ID,
                // not by the old one.
                var newDayType = newACalData.DayTypes.NewDayTypesRow();
                newDayType.Name = existDayType.Name;
                newACalData.DayTypes.AddDayTypesRow(newDayType);
                // Scans all sessions once for each day type and copies only those whose DayTypeID
                // matches the old day type.
                for (int j = 0; j < ACalData.BasicData.Sessions.Count; j++)
                {
                    var existingSession = ACalData.BasicData.Sessions[j];
                    if (existingSession.DayTypeID != existDayType.DayTypeID)
                    {
                        continue;
                    }
                    var newSession = newACalData.Sessions.NewSessionsRow();
                    newSession.DayTypeID = newDayType.DayTypeID;
                    newSession.EndTime = existingSession.EndTime;
                    newSession.Name = existingSession.Name;
                    newSession.StartTime = existingSession.StartTime;
                    newSession.Timetabled = existingSession.Timetabled;
                    newACalData.Sessions.AddSessionsRow(newSession);
                }
            }
        }

        /// <summary>
        /// Starts the new year's settings with no current timetable and no staff selected. It
        /// copies the day, term and week terms from the first Settings row of the current data,
        /// which must exist. The new year name is stored as the last selected year.
        /// </summary>
        private void CopyCurrentYearSettingsToNewYear(ACalDataset newACalData, string newYearDislpayName)
        {
            var newSettings = newACalData.Settings.NewSettingsRow();
            newSettings.AllStaffSelected = false;
            newSettings.CurrentTimetableID = 0;
            newSettings.DayTerm = ACalData.BasicData.Settings[0].DayTerm;
            newSettings.LastSelectedYearName = newYearDislpayName;
            newSettings.TermTerm = ACalData.BasicData.Settings[0].TermTerm;
            newSettings.WeekTerm = ACalData.BasicData.Settings[0].WeekTerm;
            newACalData.Settings.AddSettingsRow(newSettings);
        }

        /// <summary>
        /// The new year starts one calendar year after the current start date. Example: a start of
        /// 1 Sep 2023 gives 1 Sep 2024, and its name comes from AcYearLongNameFromDate. A 29 Feb
        /// start becomes 28 Feb, as DateTime.AddYears does.
        /// </summary>
        private string CopyCurrentYearOptionsToNewYearAndReturnNewYearName(ACalDataset newACalData)
        {
            var firstDaydate = ACalData.BasicData.StartDateForCurrentYear();
            var nextYearDate = firstDaydate.AddYears(1);

            var newYearDislpayName = ACalUtils.AcYearLongNameFromDate(nextYearDate);
            // The timetabled-day flags, cycle settings, week names and week start day are copied
            // only when the target has no Years row. If it already has one, nothing is copied and
            // an empty name is returned.
            if (newACalData.Years.Count == 0)
            {
                var newYears = newACalData.Years.NewYearsRow();
                newYears.YearStartDate = nextYearDate;
                newYears.DayCountCycle = ACalData.BasicData.Years[0].DayCountCycle;
                newYears.DaysInCycle = ACalData.BasicData.Years[0].DaysInCycle;
                newYears.MondaysTimeTabled = ACalData.BasicData.Years[0].MondaysTimeTabled;
                newYears.FridaysTimeTabled = ACalData.BasicData.Years[0].FridaysTimeTabled;
                newYears.SaturdaysTimeTabled = ACalData.BasicData.Years[0].SaturdaysTimeTabled;
                newYears.SundaysTimeTabled = ACalData.BasicData.Years[0].SundaysTimeTabled;
                newYears.ThursdaysTimeTabled = ACalData.BasicData.Years[0].ThursdaysTimeTabled;
                newYears.TuesdaysTimeTabled = ACalData.BasicData.Years[0].TuesdaysTimeTabled;
                newYears.TwoWeekTimeTable = ACalData.BasicData.Years[0].TwoWeekTimeTable;
                newYears.WednesdaysTimeTabled = ACalData.BasicData.Years[0].WednesdaysTimeTabled;
                newYears.WeekAname = ACalData.BasicData.Years[0].WeekAname;
                newYears.WeekBname = ACalData.BasicData.Years[0].WeekBname;
                newYears.WeekStartDoW = ACalData.BasicData.Years[0].WeekStartDoW;
                newYears.YearName = newYearDislpayName;
                newYears.YearStartDate = nextYearDate;
                newACalData.Years.AddYearsRow(newYears);
                return newYearDislpayName;
            }
            return string.Empty;
        }

        /// <summary>
        /// Counts, by a linear scan, the sessions in the shared data whose DayTypeID matches the
        /// given day type. The result is zero when there are none.
        /// </summary>
        private int NumberOfSessionsForDayType(ACalDataset.DayTypesRow existingDayType)
        {
            var numberOfSessions = 0;
            for (int i = 0; i < ACalData.BasicData.Sessions.Count; i++)
            {
                var session = ACalData.BasicData.Sessions[i];
                if (session.DayTypeID == existingDayType.DayTypeID)
                {
                    numberOfSessions++;
                }
            }
            return numberOfSessions;
        }

        /// <summary>
        /// Copies every term only if there are terms and the user answers Yes. Start and end dates
        /// move on one calendar year, so the weekday changes. Example: Monday 4 Sep 2023 becomes
        /// Wednesday 4 Sep 2024, which is why the prompt warns that edits are likely.
        /// </summary>
        private void CopyTermsToNewYear(ACalDataset newACalData)
        {
            if (ACalData.BasicData.Terms.Count == 0)
            {
                return;
            }
            var messageText = new System.Text.StringBuilder();
            messageText.AppendLine("Do you want to copy the term dates from the current year?");
            messageText.AppendLine();
            messageText.AppendLine("A year will be added to the date for each entry. You will probably need to edit the results.");
            messageText.AppendLine();
            messageText.AppendLine("Select no if you prefer to start from scratch entering term dates for the new year.");

            if (MessageBox.Show(messageText.ToString(), "Copy term dates?", MessageBoxButtons.YesNo) == DialogResult.No)
            {
                return;
            }

            var numberOfTerms = ACalData.BasicData.Terms.Count;
            for (int i = 0; i < numberOfTerms; i++)
            {
                var newTerm = newACalData.Terms.NewTermsRow();
                newTerm.EndDate = ACalData.BasicData.Terms[i].EndDate.AddYears(1);
                newTerm.Name = ACalData.BasicData.Terms[i].Name;
                newTerm.RestartNumbering = ACalData.BasicData.Terms[i].RestartNumbering;
                newTerm.StartDate = ACalData.BasicData.Terms[i].StartDate.AddYears(1);
                newTerm.StartWithDay = ACalData.BasicData.Terms[i].StartWithDay;
                // StartWithWeek is copied only when it is not null, so the new row otherwise keeps
                // its default for that column.
                if (ACalData.BasicData.Terms[i].StartWithWeek != null)
                {
                    newTerm.StartWithWeek = ACalData.BasicData.Terms[i].StartWithWeek;
                }
                newTerm.Timetabled = ACalData.BasicData.Terms[i].Timetabled;
                newTerm.WeekNumbering = ACalData.BasicData.Terms[i].WeekNumbering;
                newACalData.Terms.AddTermsRow(newTerm);
            }
        }

        /// <summary>
        /// Copies every event only if there are events and the user answers Yes. Start, End,
        /// EndTime and StartTime all move on one calendar year, and the other fields are copied as
        /// they are.
        /// </summary>
        private void CopyEventsToNewYear(ACalDataset newACalData)
        {
            if (ACalData.BasicData.Events.Count == 0)
            {
                return;
            }
            var messageText = new System.Text.StringBuilder();
            messageText.AppendLine("Do you want to copy the events from the current year?");
            messageText.AppendLine();
            messageText.AppendLine("A year will be added to the date for each entry. You will probably need to edit the results.");
            messageText.AppendLine();
            messageText.AppendLine("Select no if you prefer to start from scratch entering events for the new year.");

            if (MessageBox.Show(messageText.ToString(), "Copy events?", MessageBoxButtons.YesNo) == DialogResult.No)
            {
                return;
            }

            var numberOfEvents = ACalData.BasicData.Events.Count;
            for (int i = 0; i < numberOfEvents; i++)
            {
                var newEvent = newACalData.Events.NewEventsRow();
                newEvent.AllDay = ACalData.BasicData.Events[i].AllDay;
                newEvent.Body = ACalData.BasicData.Events[i].Body;
                newEvent.Category = ACalData.BasicData.Events[i].Category;
                newEvent.End = ACalData.BasicData.Events[i].End.AddYears(1);
                newEvent.Location = ACalData.BasicData.Events[i].Location;
                newEvent.Start = ACalData.BasicData.Events[i].Start.AddYears(1);
                newEvent.Subject = ACalData.BasicData.Events[i].Subject;
                // If reading or shifting EndTime throws, the exception is swallowed and StartTime
                // is not copied either. The event is still added, with its time columns left at
                // their defaults.
                try
                {
                    newEvent.EndTime = ACalData.BasicData.Events[i].EndTime.AddYears(1);
                    newEvent.StartTime = ACalData.BasicData.Events[i].StartTime.AddYears(1);
                }
                catch (Exception)
                {
                }
                newACalData.Events.AddEventsRow(newEvent);
            }
        }
        /// <summary>
        /// Categories are always copied, with no prompt. Each keeps its colour and gets a name
        /// updated for the new year.
        /// </summary>
        private void CopyCategoriesToNewYear(ACalDataset newAcalData, string newYearDislpayName)
        {
            foreach (ACalDataset.CategoriesRow oldCat in ACalData.BasicData.Categories)
            {
                var newColName = this.UpdateYearOnCategoryName(newYearDislpayName, oldCat);
                ACalDataset.CategoriesRow newCat = newAcalData.Categories.NewCategoriesRow();
                newCat.ColourName = oldCat.ColourName;
                newCat.Name = newColName;
                newAcalData.Categories.AddCategoriesRow(newCat);
            }
        }
        /// <summary>
        /// Takes the current year name from the shared calendar data, or from the years data set if
        /// that is empty. Every occurrence of it in the category name becomes the new name. If it
        /// does not occur, the new name is appended after a space. Example: with current Y1 and new
        /// Y2, "Staff Y1" becomes "Staff Y2" and "Staff" becomes "Staff Y2".
        /// </summary>
        private string UpdateYearOnCategoryName(string newYearDislpayName, ACalDataset.CategoriesRow oldCat)
        {
            var result = oldCat.Name;
            var currentYearName = ACalData.BasicData.CurrentlySelectedYearName();
            if (string.IsNullOrEmpty(currentYearName))
            {
                currentYearName = ACalData.YearsDataset.SelectedYearDisplayName();
            }
            if (result.Contains(currentYearName))
            {
                result = result.Replace(currentYearName, newYearDislpayName);
            }
            else
            {
                result = result + " " + newYearDislpayName;
            }
            return result;
        }
        /// <summary>
        /// Returns true when there is only one year record, or when Position equals Count.
        /// </summary>
        private bool ThereIsNoRecordForNextYear()
        {
            if (this.yearsBindingSource.Count == 1)
            {
                return true;
            }
            else if (this.yearsBindingSource.Position == this.yearsBindingSource.Count)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true when there is only one year record, or when the first record is current.
        /// </summary>
        private bool ThereIsnoRecordForPreviousYear()
        {
            if (this.yearsBindingSource.Count == 1)
            {
                return true;
            }
            else if (this.yearsBindingSource.Position == 0)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns false only when the user clicks Cancel. Closing the OK/Cancel box also gives
        /// Cancel. The title is the same whichever direction is passed.
        /// </summary>
        private bool UserWantsToCreateNewYearRecord(string direction)
        {
            string messageText = "The is no data record for the " + direction + " academic year."
                + System.Environment.NewLine + System.Environment.NewLine + "Click OK to create one.";
            if (MessageBox.Show(messageText, "No next year", MessageBoxButtons.OKCancel) == DialogResult.Cancel)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Disables the Previous button on the first record. Next stays enabled, because at the
        /// last record it offers to create a year.
        /// </summary>
        private void yearsBindingSource_PositionChanged(object sender, EventArgs e)
        {
            if (this.yearsBindingSource.Position == 0)
            {
                this.btnPreviousYear.Enabled = false;
                return;
            }
            this.btnPreviousYear.Enabled = true;
        }

        /// <summary>
        /// Does nothing until blnFormLoaded is set, so changes in position during form setup are
        /// ignored. After that it syncs the week-start radio button, the current timetable ID and
        /// the years-panel state with the new position.
        /// </summary>
        private void yearOptionsBindingSource_PositionChanged(object sender, EventArgs e)
        {
            // Mono raises PositionChanged while LoadFileForSelectedYear has the binding suspended over the half-loaded data.
            if (!blnFormLoaded || (Type.GetType("Mono.Runtime") != null && this.yearOptionsBindingSource.IsBindingSuspended))
            {
                return;
            }
            SetCorrectRadioButtonToStartWeekDoW();
            this.currentTimetableID = this.GetCurrentTimetableID();
            this.CheckWhetherToDisableYearsPanel();
        }

        /// <summary>
        /// Keeps currentTimetableID in step with the selected timetable session.
        /// </summary>
        private void timetableSessionsBindingSource_PositionChanged(object sender, EventArgs e)
        {
            this.currentTimetableID = this.GetCurrentTimetableID();
        }

        /// <summary>
        /// Updates the categories from the timetable sessions and rebuilds the weeks table, and the
        /// days table from the terms only when the day count cycle is checked. It saves last, so
        /// the rebuilt tables are written too.
        /// </summary>
        private void frmDataSetup_FormClosing(object sender, FormClosingEventArgs e)
        {
            ACalData.BasicData.UpdateAllCategories(this.aCalTimetable.TimetableSessions);
            ACalData.BasicData.PopulateWeeksTableForAYear();
            if (this.dayCountCycleCheckBox.Checked)
            {
                ACalData.BasicData.PopulateDaysTableFromTerms();
            }
            this.SaveData();
        }

        /// <summary>
        /// Validate pushes the focused control's pending value into its binding before anything is
        /// saved. Each save step catches its own errors, so a failure in one does not stop the
        /// next.
        /// </summary>
        private void SaveData()
        {
            try
            {
                this.Validate();
                this.SaveBasicData();
                this.SaveYearsData();
                this.SaveTimetableData();
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// Each grid's EndEdit is called before its binding source's EndEdit. The grid commits the
        /// edited cell to its row, then the source commits the row to the data set, so HasChanges
        /// sees the edit.
        /// </summary>
        private void SaveBasicData()
        {
            try
            {
                this.termsDataGridView.EndEdit();
                this.termsBindingSource.EndEdit();
                this.eventsDataGridView.EndEdit();
                this.eventsBindingSource.EndEdit();
                this.sessionsDataGridView.EndEdit();
                this.sessionsBindingSource.EndEdit();
                this.daysWithSessionSetsDataGridView.EndEdit();
                this.daysWithSessionSetsBindingSource.EndEdit();
                if (ACalData.BasicData.HasChanges()) 
                { 
                    ACalData.BasicData.SaveACalDataset(); 
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }
        /// <summary>
        /// Ends any pending edit on the years source, then saves the shared calendar data set only
        /// if it has changes.
        /// </summary>
        private void SaveYearsData()
        {
            try
            {
                this.yearsBindingSource.EndEdit();
                if (ACalData.BasicData.HasChanges()) { ACalData.BasicData.SaveACalDataset(); }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// Commits the timetable and timetable session edits in the same grid-then-source order,
        /// then saves the MyTimetables set only when the timetable object reports changes.
        /// </summary>
        private void SaveTimetableData()
        {
            try
            {
                this.timetablesDataGridView.EndEdit();
                this.timetablesBindingSource.EndEdit();
                this.timetableSessionsDataGridView.EndEdit();
                this.timetableSessionsBindingSource.EndEdit();
                if (this.aCalTimetable.HasChanges())
                {
                    this.aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, false);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// The sender must be a DataGridView; any other sender makes the cast throw, and the error
        /// goes to ErrorHandler. It rewrites the text of the control being edited with
        /// FormatStringAsDate, and does nothing when no cell is being edited.
        /// </summary>
        private void FormatInputAsDate(object sender)
        {
            try
            {
                var dgvCell = (DataGridView)sender;
                if (dgvCell.EditingControl != null)
                {
                    var cellText = dgvCell.EditingControl.Text;
                    cellText = ACalUtils.FormatStringAsDate(cellText);
                    dgvCell.EditingControl.Text = cellText;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// Paints a column so runs of equal values look like one merged cell. A bottom line is
        /// drawn only where the next row's value differs, and text only on the first row of a run.
        /// Example: for values A, A, B the text shows on rows 0 and 2, and a line is drawn under
        /// row 1 only. The column header row (-1) and other columns are left to default painting.
        /// </summary>
        private void MergeCellsVertically(DataGridViewCellPaintingEventArgs e, DataGridView grid, DataGridViewTextBoxColumn col)
        {
            if (col == null) { return; }
            if (e.ColumnIndex == col.Index && e.RowIndex != -1)
            {
                using (Brush gridBrush = new SolidBrush(grid.GridColor))
                using (Brush backColorBrush = new SolidBrush(e.CellStyle.BackColor))
                using (Pen gridLinePen = new Pen(gridBrush))
                {
                    try
                    {
                        // Erase the cell.
                        e.Graphics.FillRectangle(backColorBrush, e.CellBounds);

                        // Draw the bottom grid line of the cell.                       
                        if (e.RowIndex < grid.Rows.Count - 2 &&
                        grid.Rows[e.RowIndex + 1].Cells[e.ColumnIndex].Value.ToString() !=
                        e.Value.ToString())
                        {
                            e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left,
                        e.CellBounds.Bottom
                         - 1, e.CellBounds.Right -
                        1, e.CellBounds.Bottom - 1);
                        }

                        // Draw the right grid line of the cell.
                        e.Graphics.DrawLine(gridLinePen, e.CellBounds.Right - 1,
                        e.CellBounds.Top, e.CellBounds.Right -
                        1, e.CellBounds.Bottom);

                        // Draw the inherited content of the cell.
                        if (e.Value != null)
                        {
                            if (e.RowIndex <= 0 ||
                            grid.Rows[e.RowIndex - 1].Cells[e.ColumnIndex].Value.ToString() !=
                            e.Value.ToString())
                            {
                                e.Graphics.DrawString(Convert.ToString(e.Value),
                            e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2,
                                e.CellBounds.Y + 5, StringFormat.GenericDefault);
                            }
                        }
                        // Marks the paint as done so the grid's default painting does not draw
                        // over the merged look.
                        e.Handled = true;
                    }
                    catch (Exception ex)
                    {
                        ErrorHandler.Handle(ex);
                    }
                }
            }
        }

        /// <summary>
        /// Opens the help page last stored in ACalHelp.currentWebPage, which the tab handlers set.
        /// </summary>
        private void btnHelp_Click(object sender, EventArgs e)
        {
            ACalHelp.ShowWebPage(ACalHelp.currentWebPage);
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // The binding sources are detached only when the Mono runtime is detected, by looking
            // up the Mono.Runtime type. On .NET the components are disposed directly.
            if (disposing && (this.components != null))
            {
                // Mono's BindingSource goes on following the shared data set once disposed, so a closed form's handlers ran at the next open.
                if (Type.GetType("Mono.Runtime") != null)
                    foreach (IComponent component in this.components.Components) if (component is BindingSource) ((BindingSource)component).DataSource = null;
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
