/*
 * Drives the Terms and Events pages of the setup form, where both grids edit rows of the shared
 * BasicData dataset. Grid events keep each row consistent: the week names offered as Start With
 * Week choices, a preview line for the current term, dates kept in order, time cells locked for
 * all-day events, and new category names added to the list the category combo uses. Start dates
 * and times from the last validated event row are kept in form fields and reused as defaults for
 * the next new row. Leaving the Terms tab commits and saves the data, and entering the Events tab
 * rebuilds the category list before it is bound.
 */
using System;
using System.Linq;
using System.Text;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;
using System.Data;

using Microsoft.VisualBasic;

using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using CyviTia.ACalLibVB;

using static CyviTia.ACalWinFormLib.Data.ACalData;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmDataSetup : Form
    {
        #region events

        #region terms
        void termsDataGridView_DataError_1(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Errors are passed to the handler only when neither the row index is 0 nor the column
            // index is 6; any error in row 0 or column 6 is dropped without a message.
            if (e.RowIndex != 0 && e.ColumnIndex != 6) ErrorHandler.Handle (e.Exception , "termsDataGridView_DataError", "Col:" + e.ColumnIndex.ToString() + " Row:" + e.RowIndex.ToString() + " Context:" + e.Context.ToString());
        }

        void termsDataGridView_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            // The word shown for a term comes from the first settings row, so the prompt uses the
            // user's own name for a term.
            string strDoWapit = BasicData .Settings[0].TermTerm ;
            if (MessageBox.Show("Are you sure you want to delete this " + strDoWapit + "?", "About to delete", MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.No)
            {
                e.Cancel = true;
            }
        }

        void termsDataGridView_RowEnter(object sender, DataGridViewCellEventArgs e)
        {
            // The check on blnFormLoaded keeps the preview from being built while the grid is
            // first filled during form load.
            if (blnFormLoaded) UpdatePreview(e.RowIndex );
        }

        /// <summary>
        /// Rebuilds the Start With Week choices from the two week-name boxes, so the combo always
        /// offers exactly the current two names. Existing cells are then checked, because a combo
        /// cell holding a value missing from Items makes the grid raise DataError.
        /// </summary>
        private void SetupStartWithWeekComboBox()
        {
            if (twoWeekTimeTableCheckBox.Checked)
            {
                StartWithWeekComboBoxColumn.Visible = true;
                StartWithWeekComboBoxColumn.Items.Clear();
                StartWithWeekComboBoxColumn.Items.Add(weekAnameTextBox.Text);
                StartWithWeekComboBoxColumn.Items.Add(weekBnameTextBox.Text);
                // The result is not needed here; the call is made for its side effect of clearing
                // stale cells and warning the user.
                EveryTimeTabledTermBlockHasStartWeekThatMatchesCurrentWeekTypes();
            }
            else
            {
                StartWithWeekComboBoxColumn.Visible = false;
            }
        }

        /// <summary>
        /// Returns true when every Timetabled term row holds one of the two current week names as
        /// its start week. A row that holds anything else has its cell cleared to an empty string.
        /// For example, after week names A and B are renamed Week 1 and Week 2, rows still holding
        /// A are cleared and the method returns false.
        /// </summary>
        private bool EveryTimeTabledTermBlockHasStartWeekThatMatchesCurrentWeekTypes()
        {
            bool blnWeekNamesAreCorrect = true;
            string strWeekAname = weekAnameTextBox.Text;
            string strWeekBname = weekBnameTextBox.Text;

            try
            {
                // The placeholder new row is skipped because its cells are not yet bound to data.
                foreach (DataGridViewRow r in termsDataGridView.Rows)
                {
                    if (r.IsNewRow == false)
                    {
                        // A Timetabled cell that is null or DBNull makes this cast throw. The
                        // catch below then stops the scan at that row, and rows already cleared
                        // stay cleared.
                        if ((bool)r.Cells[TimetabledCheckBoxColumn.Index].Value == true)
                        {
                            bool blnThisTermBlockIsCurrent = false;
                            string strStartWithWeek = r.Cells[StartWithWeekComboBoxColumn.Index].Value.ToString();
                            if ((bool)r.Cells[TimetabledCheckBoxColumn.Index].Value == false) blnThisTermBlockIsCurrent = true;
                            if (strStartWithWeek == weekAnameTextBox.Text) blnThisTermBlockIsCurrent = true;
                            if (strStartWithWeek == weekBnameTextBox.Text) blnThisTermBlockIsCurrent = true;

                            if (blnThisTermBlockIsCurrent == false)
                            {
                                blnWeekNamesAreCorrect = false;
                                r.Cells[StartWithWeekComboBoxColumn.Index].Value = string.Empty;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, string.Empty, string.Empty);

            }

            // One message is shown after the loop, however many rows were cleared, and it names
            // both current week names so the user knows which values are valid.
            if (blnWeekNamesAreCorrect == false)
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("At least one of the term blocks that are marked as Timetabled had a Start With Week value which did not match the current names you have given to the week types: ");
                sb.Append(strWeekAname + " and " + strWeekBname);
                sb.AppendLine();
                sb.AppendLine("There are three likely reasons for this:");
                sb.AppendLine("you clicked to use two-week timetabling having already made some Term Dates entries;");
                sb.AppendLine("you changed the Week names since you created some Term dates entries.");
                sb.AppendLine("or you clicked Timetabled on an entry but did not select a value for its Start With Week entry.");
                sb.AppendLine();
                sb.AppendLine("You will need to re-select the week types using the drop down.");
                MessageBox.Show(sb.ToString(), "Term block entries need attention", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }

            return blnWeekNamesAreCorrect;
        }

        private void ShowOrHideDayCycleColumn()
        {
            StartWithDayTextBoxColumn.Visible = dayCountCycleCheckBox.Checked;
        }

        /// <summary>
        /// Builds the text for the preview label from the term name in the given row. When week
        /// numbering is on, it adds the week word and a number, and when two-week timetabling
        /// applies to a Timetabled row, it adds the start week. For example, a term named Autumn in
        /// row 2 with numbering on and no restart shows Autumn, the week word and 7.
        /// </summary>
        private void UpdatePreview(int rowIndex)
        {
            StringBuilder sb = new StringBuilder();
            try
            {
                sb.Append(termsDataGridView[TermNameTextBoxColumn.Index, rowIndex].Value.ToString());

                if (termsDataGridView[WeekNumberingCheckBoxColumn.Index, rowIndex].Value.ToString() == "True")
                {
                    sb.Append(" ");
                    sb.Append(BasicData.Settings[0].WeekTerm.ToString());
                    sb.Append(" ");
                    if (termsDataGridView[RestartNumberingCheckBoxColumn.Index, rowIndex].Value.ToString() == "True")
                    {
                        sb.Append("1");
                    }
                    else
                    {
                        // Row 0 and any row with Restart Numbering ticked show 1. Other rows show
                        // rowIndex + 5.
                        if (rowIndex == 0)
                        {
                            sb.Append("1");
                        }
                        else
                        {
                            sb.Append((rowIndex + 5).ToString());
                        }
                    }
                }
                if (twoWeekTimeTableCheckBox.Checked)
                {
                    if (termsDataGridView[TimetabledCheckBoxColumn.Index, rowIndex].Value.ToString() == "True")
                    {
                        sb.Append(" ");
                        sb.Append(termsDataGridView[StartWithWeekComboBoxColumn.Index, rowIndex].Value.ToString());
                    }
                }

            }
            catch (Exception)
            {
            }

            // With nothing appended, the label keeps its earlier text and style.
            if (sb.Length > 0)
            {
                lblPreview.Text = sb.ToString();
                lblPreview.BackColor = Color.BlanchedAlmond;
                lblPreview.BorderStyle = BorderStyle.FixedSingle;
            }

        }


        /// <summary>
        /// Returns dt itself when it already falls on the configured week-start day. Otherwise it
        /// steps forward one day at a time until it does.
        /// </summary>
        private DateTime NextWeekStartAfter(DateTime dt)
        {
            DateTime dtWorkingDate = dt;
            int intWeekStartDoW = WeekStartDoWInteger();
            DayOfWeek dowWeekStart = (DayOfWeek)intWeekStartDoW;

            while (dtWorkingDate.DayOfWeek != dowWeekStart)
            {
                dtWorkingDate = dtWorkingDate.AddDays(1);
            }
            return dtWorkingDate;
        }

        /// <summary>
        /// Finds the last timetabled day of the week containing dt. It counts the ticked weekday
        /// boxes and treats them as a run that begins on the week-start day.
        /// </summary>
        private DateTime NextLastWeekDayAfter(DateTime dt)
        {
            DateTime dtLastWeekDay;
            int intWeekStartDoW = WeekStartDoWInteger();
            DayOfWeek dowWeekStart = (DayOfWeek)intWeekStartDoW;

            // Only the number of ticked days counts, not which days they are, so the result
            // assumes the ticked days follow one another from the week start.
            int intNumberOfDaysThatAreTimetabled = 0;
            if (sundaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;
            if (mondaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;
            if (tuesdaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;
            if (wednesdaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;
            if (thursdaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;
            if (fridaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;
            if (saturdaysTimeTabledCheckBox.Checked) intNumberOfDaysThatAreTimetabled++;

            // Example: the week starts Monday (1), dt is Wednesday (3), and five days are ticked.
            // Days past the start = 3 - 1 = 2, so the finish is 5 - (2 + 1) = 2 days later, which
            // is Friday.
            if ((int)dt.DayOfWeek >= (int)dowWeekStart)
            {
                int noOfDaysToNextStart = (int)dt.DayOfWeek - intWeekStartDoW;
                int noOfDaysToNextFinish = intNumberOfDaysThatAreTimetabled - (noOfDaysToNextStart + 1);
                dtLastWeekDay = dt.AddDays(noOfDaysToNextFinish);
            }
            else
            {
                // This branch covers a dt that falls before the week-start day in DayOfWeek
                // numbering (Sunday = 0). It moves forward to the next start, then adds the count
                // of ticked days less one.
                int noOfDaysToNextStart = (int)dowWeekStart - (int)dt.DayOfWeek;
                // Example: the week starts Monday (1), dt is Sunday (0), and five days are ticked.
                // The result is dt plus 1 + 5 - 1 = 5 days, which is Friday.
                dtLastWeekDay = dt.AddDays(noOfDaysToNextStart + intNumberOfDaysThatAreTimetabled - 1);
            }

            return dtLastWeekDay;
        }

        /// <summary>
        /// Hides its own button, reveals the Events tab and selects it, so the user moves through
        /// the setup pages in order.
        /// </summary>
        private void btnNextOnTerms_Click(object sender, EventArgs e)
        {
            btnNextOnTerms.Visible = false;
            ShowTab(this.tabControl1, this.tabEvents, true);
            this.tabControl1.SelectedTab = this.tabEvents;
        }

        /// <summary>
        /// Returns true only when the term list is empty and the user picks Yes to stay on the tab.
        /// Any other case returns false, which allows leaving.
        /// </summary>
        private bool WarnIfNoTermsEntered()
        {
            if(termsBindingSource.Count == 0)
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("You tried to leave the Terms tab but no terms have yet been entered.");
                sb.AppendLine();
                sb.AppendLine("The entry you can see is a default entry. You need to replace it with the actual term details you will use. ");
                sb.AppendLine();
                sb.AppendLine("Please Yes to remain on this tab so you can make the entries on No to leave.");
                if(MessageBox.Show(sb.ToString(),"No Terms", MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                {
                    return true;
                }
                return false;
            }
            else
            {
                return false;
            }
        }

        private void tabTerms_Leave(object sender, EventArgs e)
        {
            // The grid edit is ended before the binding source edit, so a value still being typed
            // in a cell reaches the bound row before the dataset is saved.
            this.termsDataGridView.EndEdit();
            this.termsBindingSource.EndEdit();           
            BasicData.SaveACalDataset();

            // The weeks table is rebuilt after the save, from the term data just committed.
            BasicData.PopulateWeeksTableForAYear();
        }
        #endregion
        #region events
        /// <summary>
        /// Runs its setup only once the form has loaded, so entering the tab during form load does
        /// nothing.
        /// </summary>
        private void tabEvents_Enter(object sender, EventArgs e)
        {

            if (blnFormLoaded)
            {
                Log.BlankLine();
                Log.Record("frmDataSetup.tabEventss_Enter");

                // Every category used by an event must be in the view before the view becomes the
                // combo's DataSource. Otherwise cells holding an unlisted category would raise
                // DataError.
                CheckThatAllCategoriesInEventsTableAreInCategoriesDV();
                EventCategoryComboBoxColumn.DataSource = dvCategories;
                EventCategoryComboBoxColumn.DisplayMember = "Name";
                EventCategoryComboBoxColumn.ValueMember = "Name";

                this.eventsBindingSource.MoveLast();
                eventsDataGridView.Focus();

                // If the grid could not take focus, focus moves to the next control in tab order
                // instead (not under Mono, where that re-enters the tabs' Enter handlers).
                if (!eventsDataGridView.Focused && Type.GetType("Mono.Runtime") == null)
                {
                    SelectNextControl(ActiveControl, true, true, true, true);
                }

                ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupEvents;

                // Subject checks in CellValidating run only while this flag is true. When stored
                // events already contain double brackets, the checks stay off until the user
                // begins editing a cell, which sets the flag again.
                enableEventValidation = BasicData .NoEventsContainDoubleBrackets ();
            }
        }

        /// <summary>
        /// Replaces dvCategories with a new view of the categories table, sorted by Name. For each
        /// event with a non-empty category, it scans the view's first column for an exact,
        /// case-sensitive match and adds the category if none is found.
        /// </summary>
        private void CheckThatAllCategoriesInEventsTableAreInCategoriesDV()
        {
            dvCategories = new DataView((System.Data.DataTable)this.aCalMcmDataset.TimetableCategories);
            dvCategories.Sort = "Name";
            foreach (ACalDataset.EventsRow r in ACalData .BasicData.Events )
            {
                if (!string.IsNullOrEmpty(r.Category))
                {
                    bool blnCategoryExistsInMasterList = false;
                    foreach (DataRowView drv in dvCategories)
                    {
                        if (r.Category == drv[0].ToString()) blnCategoryExistsInMasterList = true;
                    }
                    if (!blnCategoryExistsInMasterList)
                    {
                        AddNewCategoryToTable(r.Category, "");
                    }
                }
            }
        }

        /// <summary>
        /// This and the next three handlers show or hide a grid column and copy the choice into an
        /// ACalRef flag so the choice is kept.
        /// </summary>
        private void chkShowBodyColumn_CheckedChanged(object sender, EventArgs e)
        {
            EventBodyDataGridViewTextBoxColumn2.Visible = this.chkShowBodyColumn.Checked;
            ACalRef.ShowEventsBodyColumn =  this.chkShowBodyColumn.Checked;
        }

        private void chkShowLocationColumn_CheckedChanged(object sender, EventArgs e)
        {
            EventLocationDataGridViewTextBoxColumn2.Visible = this.chkShowLocationColumn.Checked;
            ACalRef.ShowEventsLocationColumn = this.chkShowLocationColumn.Checked;
        }

        private void chkShowDeleteColumn_CheckedChanged(object sender, EventArgs e)
        {
                   EventsToBeDeletedColumn.Visible = this.chkShowDeleteColumn.Checked;
                   ACalRef.ShowEventsDeleteColumn = this.chkShowDeleteColumn.Checked;
        }

        private void chkShowIncludeColumn_CheckedChanged(object sender, EventArgs e)
        {
            EventsIncludeColumn.Visible = this.chkShowIncludeColumn.Checked;
            // The Include All box is useful only while the Include column can be seen, so its
            // visibility follows the column.
            this.chkIncludeAllEvents.Visible = this.chkShowIncludeColumn.Checked;
            ACalRef.ShowEventsIncludeColumn = this.chkShowIncludeColumn.Checked;
        }

        /// <summary>
        /// Sets Include on every event row to the box's state, overwriting choices made row by row
        /// in either direction.
        /// </summary>
        private void chkIncludeAllEvents_CheckedChanged(object sender, EventArgs e)
        {
            bool blnWorking = (bool) this.chkIncludeAllEvents.Checked;
            foreach (ACalDataset.EventsRow r in ACalData.BasicData.Events)
            {
                r.Include  = blnWorking;
            }
        }

        /// <summary>
        /// Seeds a new row's start and end dates with the start date remembered from the last
        /// validated row. DateTime.MinValue means no row has been validated yet, so today is used
        /// instead.
        /// </summary>
        private void eventsDataGridView_DefaultValuesNeeded(object sender,DataGridViewRowEventArgs e)
        {                        
            if (dtStartDateOfEventAbove == DateTime.MinValue)
            {
                e.Row.Cells[EventStartCalendarColumn.Index].Value = DateTime.Today;
                e.Row.Cells[EventEndCalendarColumn.Index].Value = DateTime.Today;
            }
            else
            {
                e.Row.Cells[EventStartCalendarColumn.Index].Value = dtStartDateOfEventAbove;
                e.Row.Cells[EventEndCalendarColumn.Index].Value = dtStartDateOfEventAbove;
            }
        }

        private void eventsDataGridView_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            // Starting any cell edit turns subject validation on again, even if it was off when
            // the tab was entered.
            this.enableEventValidation = true;
        }

        private void eventsDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            
            // Time cells are restyled on each format pass so their locked or open look follows the
            // All Day value. Rows whose All Day cell is still null are skipped, because
            // FormatTimeCellsToShowOrHide would fail on a null value.
            if (e.ColumnIndex == this.EventEndTimeTextBoxColumn.Index || e.ColumnIndex == this.EventStartTimeTextboxColumn.Index)
            {
                try
                {
                    DataGridViewRow thisRow = (DataGridViewRow)((DataGridView)sender).Rows[e.RowIndex];
                    if (thisRow.Cells[EventAllDayCheckBoxColumn.Index].Value == null) return;
                    FormatTimeCellsToShowOrHide(thisRow);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, string.Empty, string.Empty);                    
                }
            }

            // special colouring for the subject as I wish to test for missing names'
            if (e.ColumnIndex == this.EventSubjectTextBoxColumn.Index && e.Value != null)
            {
                // missingEventName is the placeholder that RowValidating writes into an empty
                // subject, so such rows stand out in red.
                if (e.Value.ToString() == missingEventName) e.CellStyle.BackColor = System.Drawing.Color.Red;

            }

            if (e.ColumnIndex == EventStartCalendarColumn.Index || e.ColumnIndex == EventEndCalendarColumn.Index)
            {
                // Shows the short day name, the day without a leading zero, a two-digit month and
                // a four-digit year.
                e.CellStyle.Format = "ddd d/MM/yyyy";
            }

        }

        private void eventsDataGridView_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // Edits made while the form is still loading are ignored.
                if (!this.blnFormLoaded) return;
            }
            catch(Exception ex)
            {
                Log.Error(ex, "e.RowIndex:" + e.RowIndex.ToString() + " ColIndex:" + e.ColumnIndex.ToString(), "", false);
            }


            DataGridViewRow dgvr = (DataGridViewRow)((DataGridView)sender).Rows[e.RowIndex];

            if (e.ColumnIndex == EventAllDayCheckBoxColumn.Index)
            {
                if (dgvr != null) FormatTimeCellsToShowOrHide(dgvr);
            }

            // When the start date is moved past the end date, the end date is pulled up to match.
            // For example, a start set two days after the end leaves both cells on the new start
            // date.
            if (e.ColumnIndex == this.EventStartCalendarColumn.Index)
            {
                try
                {
                    DataGridViewCell st = dgvr.Cells[this.EventStartCalendarColumn.Index];
                    DataGridViewCell en = dgvr.Cells[this.EventEndCalendarColumn.Index];
                    if ((DateTime)en.Value < (DateTime)st.Value) { en.Value = st.Value; }
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, string.Empty, string.Empty);                    
                }
                
            }
        }

        /// <summary>
        /// The subject text is stripped of special characters before it is stored. Setting
        /// ParsingApplied tells the grid to take e.Value as the parsed value instead of converting
        /// the text itself.
        /// </summary>
        private void EventsDataGridView_CellParsing(object sender, DataGridViewCellParsingEventArgs e)
        {
            if (e.ColumnIndex == this.EventSubjectTextBoxColumn.Index)
            {                
                e.Value = ACalUtils.RemoveSpecialCharacters(e.Value.ToString());
                e.ParsingApplied = true;
            }
        }

        private void eventsDataGridView_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // Validation runs only while the Events tab is selected, so focus changes caused by
            // other tabs do not trigger it.
            if(this.tabControl1.SelectedTab == this.tabEvents)
            {
                DataGridViewRow thisRow = (DataGridViewRow)((DataGridView)sender).Rows[e.RowIndex];
                DataGridViewCell dgvAllDay = thisRow.Cells[EventAllDayCheckBoxColumn.Index];
                DataGridViewCell dgvStart = thisRow.Cells[(int)this.StartDateCalendarColumn.Index];
                DataGridViewCell dgvEnd = thisRow.Cells[this.EndDateCalendarColumn.Index];
                DataGridViewCell dgvSubject = thisRow.Cells[this.EventSubjectTextBoxColumn.Index];



                if (e.ColumnIndex == this.EventStartTimeTextboxColumn.Index || e.ColumnIndex == this.EventEndTimeTextBoxColumn.Index)
                {
                    // Both time columns go through FormatInputAsDate before the value is
                    // committed.
                    this.FormatInputAsDate(sender);
                }

                if (e.ColumnIndex == this.EventSubjectTextBoxColumn.Index && this.enableEventValidation)
                {
                    CheckForMultipleBracketsAndWarnUserOfProblem(e);
                }
            }
        }

        /// <summary>
        /// Cancelling keeps the user in the subject cell until it holds at most one set of
        /// brackets. The message explains that more than one set upsets the check for an entry with
        /// the same date and subject.
        /// </summary>
        private void CheckForMultipleBracketsAndWarnUserOfProblem(DataGridViewCellValidatingEventArgs e)
        {
            try
            {
                if (e.FormattedValue.ToString().ContainsMultipleBackets() == true)
                {
                    StringBuilder sb = new StringBuilder();
                    sb.AppendLine("Your subject entry: " + e.FormattedValue.ToString());
                    sb.AppendLine();
                    sb.AppendLine("Your event subject contains two or more sets of brackets.");
                    sb.AppendLine();
                    sb.AppendLine("This will cause a problem when ACal checks to see if there is already an entry with this date and subject.");
                    sb.AppendLine();
                    sb.AppendLine("Please ensure there is, at most, only one set of brackets in the Subject entry.");
                    MessageBox.Show(sb.ToString(), "Invalid entry");
                    e.Cancel = true;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, string.Empty, string.Empty);
            }
        }

        void eventsDataGridView_CellValidated(object sender, DataGridViewCellEventArgs e)
        {
            DataGridViewRow thisRow = (DataGridViewRow)((DataGridView)sender).Rows[e.RowIndex];
            DataGridViewCell dgvStart = thisRow.Cells[this.StartDateCalendarColumn.Index];
            DataGridViewCell dgvEnd = thisRow.Cells[EventEndCalendarColumn.Index];
            DataGridViewCell dgvCategory = thisRow.Cells[EventCategoryComboBoxColumn.Index];
            DataGridViewCell dgvAllDay = thisRow.Cells[EventAllDayCheckBoxColumn.Index];
            DataGridViewCell dgvStartTime = thisRow.Cells[EventStartTimeTextboxColumn.Index];
            DataGridViewCell dgvEndTime = thisRow.Cells[EventEndTimeTextBoxColumn.Index ];

            // Each date edit moves the other date to keep start no later than end. Editing the
            // start moves the end forward, and editing the end moves the start back. DBNull cells
            // are left alone because they cannot be cast to DateTime.
            if (e.ColumnIndex == this.StartDateCalendarColumn.Index)
            {
                if (!(dgvStart.Value is System.DBNull) && !(dgvEnd.Value is System.DBNull))
                {
                    if ((DateTime)dgvEnd.Value < (DateTime)dgvStart.Value) dgvEnd.Value = dgvStart.Value;
                }
            }

            if (e.ColumnIndex == this.EndDateCalendarColumn.Index)
            {
                if (!(dgvStart.Value is System.DBNull) && !(dgvEnd.Value is System.DBNull))
                {
                    if ((DateTime)dgvEnd.Value < (DateTime)dgvStart.Value) dgvStart.Value = dgvEnd.Value;
                }
            }

            if (e.ColumnIndex == EventCategoryComboBoxColumn.Index)
            {
                // The no-category entry is a placeholder in the list, so choosing it stores null
                // instead of that text.
                if (eventsDataGridView.CurrentCell.Value.ToString() == strNoCategory) eventsDataGridView.CurrentCell.Value = null;
            }

            
            // When All Day is unticked on a row with no start time, the start and end times of the
            // last validated row are copied in as defaults.
            if (e.ColumnIndex == this.EventAllDayCheckBoxColumn.Index && (bool)dgvAllDay.Value == false)
            {
                if (string.IsNullOrEmpty(dgvStartTime.Value.ToString()))
                {
                    if (!string.IsNullOrEmpty(this.sartTimeOfEventAbove))  dgvStartTime.Value = this.sartTimeOfEventAbove;
                    if (!string.IsNullOrEmpty(this.endTimeOfEventAbove)) dgvEndTime.Value = this.endTimeOfEventAbove;
                }

            }
        }

        private void eventsDataGridView_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            ComboBox cb = e.Control as ComboBox;
            if (cb != null)
            {
                // The grid reuses its editing control, so the handler is removed before it is
                // added; this keeps exactly one subscription however often editing starts.
                cb.SelectedIndexChanged -= new EventHandler(cb_SelectedIndexChanged);
                cb.SelectedIndexChanged += new EventHandler(cb_SelectedIndexChanged);
            }

            System.Windows.Forms.DateTimePicker dtpWorking = e.Control as DateTimePicker;
            if (dtpWorking != null)
            {
                // The date picker opens on the remembered start date, or on today when no row has
                // been validated yet.
                if (dtStartDateOfEventAbove == DateTime.MinValue)
                {
                    dtpWorking.Text = DateTime.Today.ToShortDateString();
                }
                else
                {
                    dtpWorking.Text = dtStartDateOfEventAbove.ToShortDateString();
                }
            }
        }

        /// <summary>
        /// Acts only when the user picks the new-category entry, compared without regard to case.
        /// It asks for a name, adds the name to the dataset's categories through the dataset
        /// helper, rebinds the combo and shows the new name in the cell.
        /// </summary>
        private void cb_SelectedIndexChanged(object sender, EventArgs e)
        {
            DataGridViewComboBoxEditingControl cb = sender as DataGridViewComboBoxEditingControl;

            if (cb.EditingControlFormattedValue.ToString().ToLower() == strNewCategory.ToLower())
            {
                string strNewCategoryEntered = string.Empty;
                try
                {
                    strNewCategoryEntered = Interaction.InputBox("Add new category", "Academic Calendar", "", -1, -1);
                    this.aCalMcmDataset.TimetableCategories.NewTimetableCategoriesRow().Name = strNewCategoryEntered;
                    this.aCalMcmDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(strNewCategoryEntered);
                    this.EventCategoryComboBoxColumn.DataSource = this.dvCategories;
                    cb.Text = strNewCategoryEntered;
                }
                catch (Exception ex)
                {
                    // The name entered is added to the log context so a failing value can be seen.
                    ErrorHandler.Handle(ex, string.Empty, "strNewCategoryEntered:" + strNewCategoryEntered);
                }
            }
        }

        /// <summary>
        /// A column index of -1 means the event came from outside a data column, and no check is
        /// made.
        /// </summary>
        private void eventsDataGridView_RowValidating(object sender, DataGridViewCellCancelEventArgs e)
        {
          if (e.ColumnIndex == -1)
            {
                return;
            }

            if (eventsDataGridView.Rows[e.RowIndex] != null)
            {
                if (eventsDataGridView.Rows[e.RowIndex].IsNewRow == false)
                {
                    // stp records the step reached, so a logged exception shows how far validation
                    // got.
                    string stp = "Getting sender";
                    DataGridView dgv = (DataGridView)sender;
                    stp = "Getting row";
                    DataGridViewRow dgvr = (DataGridViewRow)dgv.Rows[e.RowIndex];
                    stp = "Getting Name cell";
                    DataGridViewCell dgvSubject = dgvr.Cells[this.EventSubjectTextBoxColumn.Index];
                    stp = "Getting StartDate cell";
                    DataGridViewCell dgvStartDate = dgvr.Cells[this.EventStartCalendarColumn.Index];
                    stp = "Getting EndDate cell";
                    DataGridViewCell dgvEndDate = dgvr.Cells[this.EventEndCalendarColumn.Index];
                    stp = "Getting StartTime cell";
                    DataGridViewCell dgvStartTime = dgvr.Cells[this.EventStartTimeTextboxColumn.Index];
                    stp = "Getting EndTimeCell";
                    DataGridViewCell dgvEndTime = dgvr.Cells[this.EventEndTimeTextBoxColumn.Index];
                    stp = "Getting AllDay cell";
                    DataGridViewCell dgvAllDay = dgvr.Cells[this.EventAllDayCheckBoxColumn.Index];
                
                    bool blnCellValuesNotOK = false;

                    StringBuilder sb = new StringBuilder();

                    try
                    {

                        // An empty subject is filled with the placeholder instead of blocking the
                        // row, so the row can still be saved and CellFormatting shows it in red.
                        if (string.IsNullOrEmpty(dgvSubject.Value.ToString()))
                        {
                            dgvSubject.Value = missingEventName;
                        }

                        stp = "Checking StartDate";
                        if (dgvStartDate.Value is System.DBNull) { sb.AppendLine("Please enter a start date."); blnCellValuesNotOK = true; e.Cancel = true; }

                        stp = "Checking EndDate";
                        if (dgvEndDate.Value is System.DBNull) { sb.AppendLine("Please enter an end date."); blnCellValuesNotOK = true; e.Cancel = true; }

                        stp = string.Format("Checking EndDate({0}) is after StartDate ({1})", dgvStartDate.Value.ToString(), dgvEndDate.Value.ToString());
                        DateTime dtStart;
                        DateTime dtEnd;
                        if (DateTime.TryParse(dgvStartDate.Value.ToString(), out dtStart) && DateTime.TryParse(dgvEndDate.Value.ToString(), out dtEnd) && dtEnd < dtStart) { sb.AppendLine("Please ensure the start date comes before the end date."); blnCellValuesNotOK = true; e.Cancel = true; }

                        stp = "Checking a non-allday event has start and end times";
                        // Times are checked only for events that are not all-day. A missing start
                        // or end time is recorded through blnCellValuesNotOK, which cancels the
                        // row at the end.
                        if ((bool)dgvAllDay.Value == false)
                        {
                            if (dgvStartTime.Value is System.DBNull) { sb.AppendLine("Please enter a start time."); blnCellValuesNotOK = true; }
                            if (dgvEndTime.Value is System.DBNull) { sb.AppendLine("Please enter an end time."); blnCellValuesNotOK = true; }

                            stp = "Checking EndTime is after StartTime";
                            DateTime dtStartTime;
                            DateTime dtEndTime;
                            if (dgvEndTime.Value != null && dgvStartTime.Value != null)
                            {
                                // Example: a start of 14:00 and an end of 09:00 both parse, the
                                // end is earlier, and the row is cancelled.
                                if (DateTime.TryParse(dgvStartTime.Value.ToString(), out dtStartTime) && DateTime.TryParse(dgvEndTime.Value.ToString(), out dtEndTime) && dtEndTime < dtStartTime)
                                { sb.AppendLine("Please ensure the start time comes before the end time."); blnCellValuesNotOK = true; e.Cancel = true; }
                            }
                        }

                        // The start date and times of this row are stored for use as defaults in
                        // the next new row, the date picker and the All Day handler.
                        stp = "Remembering StartDate";
                        if (!string.IsNullOrEmpty(dgvStartDate.Value.ToString()))
                        {
                            this.dtStartDateOfEventAbove = (DateTime)dgvStartDate.Value;
                        }

                        if (dgvStartTime.Value != null)
                        {
                            if (!string.IsNullOrEmpty(dgvStartTime.Value.ToString()))
                            {
                                this.sartTimeOfEventAbove = dgvStartTime.Value.ToString();
                                this.endTimeOfEventAbove = dgvEndTime.Value.ToString();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // Cancel flags set before an exception still apply, because the check
                        // below runs after the catch.
                        Log.Error(ex, stp, "", false);
                    }
                    if (blnCellValuesNotOK == true) e.Cancel = true;
                }
            }
        }

        private void eventsDataGridView_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to delete this Event?", "Confirm Delete", MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.No)
            {
                e.Cancel = true;
            }

        }

        private void eventsDataGridView_Leave(object sender, EventArgs e)
        {
        }

        private void eventsDataGridView_Validating(object sender, CancelEventArgs e)
        {
        }

        private void eventsDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            ErrorHandler.Handle(e.Exception, "eventsDataGridViewError", "Col:" + e.ColumnIndex.ToString() + " Row:" + e.RowIndex.ToString() + " Context:" + e.Context.ToString());
        }

        /// <summary>
        /// All-day rows get read-only time cells painted in the Control colour for both text and
        /// background, so their contents cannot be seen. Other rows get the standard window and
        /// highlight colours and can be edited.
        /// </summary>
        private void FormatTimeCellsToShowOrHide(DataGridViewRow row)
        {
            DataGridViewCell dgvStart = row.Cells[EventStartTimeTextboxColumn.Index];
            DataGridViewCell dgvEnd = row.Cells[EventEndTimeTextBoxColumn.Index];
            // Compares the text form of the value with True, so a null All Day value would throw
            // here. CellFormatting guards against that before calling.
            if (row.Cells[EventAllDayCheckBoxColumn.Index].Value.ToString() == "True")
            {
                dgvStart.ReadOnly = true;
                dgvStart.Style.ForeColor = System.Drawing.SystemColors.Control;
                dgvStart.Style.BackColor = System.Drawing.SystemColors.Control;
                dgvStart.Style.SelectionForeColor = System.Drawing.SystemColors.Control;
                dgvStart.Style.SelectionBackColor = System.Drawing.SystemColors.Control;
                dgvEnd.ReadOnly = true;
                dgvEnd.Style.ForeColor = System.Drawing.SystemColors.Control;
                dgvEnd.Style.BackColor = System.Drawing.SystemColors.Control;
                dgvEnd.Style.SelectionForeColor = System.Drawing.SystemColors.Control;
                dgvEnd.Style.SelectionBackColor = System.Drawing.SystemColors.Control;
            }
            else
            {
                dgvStart.ReadOnly = false;
                dgvStart.Style.ForeColor = System.Drawing.SystemColors.ControlText;
                dgvStart.Style.BackColor = System.Drawing.SystemColors.Window;
                dgvStart.Style.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
                dgvStart.Style.SelectionBackColor = System.Drawing.SystemColors.Highlight;
                dgvEnd.ReadOnly = false;
                dgvEnd.Style.ForeColor = System.Drawing.SystemColors.ControlText;
                dgvEnd.Style.BackColor = System.Drawing.SystemColors.Window;
                dgvEnd.Style.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
                dgvEnd.Style.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            }

        }

        /// <summary>
        /// Returns false only when both cells parse as dates and the start is strictly earlier than
        /// the end. Values that cannot be parsed, equal dates, or a start after the end all return
        /// true.
        /// </summary>
        private bool StartComesBeforeEnd(DataGridViewCell startDateCell, DataGridViewCell endDateCell)
        {
            DateTime dtStart;
            DateTime dtEnd;
            if (DateTime.TryParse(startDateCell.Value.ToString(), out dtStart) && DateTime.TryParse(endDateCell.Value.ToString(), out dtEnd) && dtStart < dtEnd) { return false; }
            return true;

        }

        private void btnNextOnEvents_Click(object sender, EventArgs e)
        {
            btnNextOnEvents.Visible = false;
            
            // The Sessions tab is prepared before it is shown, so its controls are filled when it
            // first appears.
            PrepareSessionsTab();
            
            ShowTab(this.tabControl1, this.tabSessions, true);
            this.tabControl1.SelectedTab = this.tabSessions;
        }

        private void tabEvents_Leave(object sender, EventArgs e)
        {
            // Runs each time focus leaves the Events tab, after any edits there.
            BasicData.EnsureThatAllTimesInTheEventsTableHaveTheSameDay();
        }
        #endregion
        #region sessions

        private void tabSessions_Enter(object sender, EventArgs e)
        {
            Log.BlankLine();
            Log.Record("frmDataSetup.tabSessions_Enter");
            // The handler unsubscribes itself, so entering the tab prepares it only the first time
            // in the form's life. Later visits keep whatever the user has done since.
            tabSessions.Enter -= new EventHandler(tabSessions_Enter);
            PrepareSessionsTab();
            ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupSessiontimes;
        }

        #endregion
        #endregion
    }
}
