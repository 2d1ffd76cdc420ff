/*
 * Builds and edits the setup form's day-type rows, timetable grids and category grids.
 * AddItemsToDaysColumn rebuilds ACalData.BasicData.DaysWithDayTypes from the current year option
 * and from the two-week or day-count cycle settings. Leaving the Day Types tab saves those
 * changes. The Timetable tab is set up once per visit, guarded by blnTimetabledTabEntered, which
 * tabTimetable_Leave resets. Its tab pages mirror aCalTimetable.Timetables row by row, so a tab's
 * index, timetablesBindingSource.Position and Settings[0].CurrentTimetableID are kept in step.
 * Entering the Categories tab binds both category grids and colours each name cell from its chosen
 * Outlook colour.
 */
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using Syncfusion.Windows.Forms.Tools;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmDataSetup : Form
    {
        #region Category tab

        /// <summary>
        /// Rebuilds the day rows for the current year in one of three layouts: two weeks, a
        /// numbered day cycle, or a single week. Any exception goes to ErrorHandler, so the table
        /// may be left partly filled.
        /// </summary>
        private void AddItemsToDaysColumn()
        {
            // Day-of-week number where each generated week begins, taken from WeekStartDoWInteger.
            int intWeekStartDow = 0;
            try
            {
                // Rows are regenerated from scratch, so clearing first keeps a second call from
                // appending a second copy of every day.
                ACalData.BasicData.DaysWithDayTypes.Clear();
                // Year option row whose per-day "Timetabled" flags decide which weekdays get a
                // row.
                DataRowView currentYear = (DataRowView)yearOptionsBindingSource.Current;


                intWeekStartDow = WeekStartDoWInteger();

                if (twoWeekTimeTableCheckBox.Checked)
                {

                    // Week A rows are added before week B rows, so the table lists all of week A
                    // first. Both calls pass cycle day 0, which leaves CycleDay unset on every
                    // row.
                    AddDaysWithDayTypesForSingleWeek(currentYear, intWeekStartDow, weekAnameTextBox.Text, 0);
                    AddDaysWithDayTypesForSingleWeek(currentYear, intWeekStartDow, weekBnameTextBox.Text, 0);
                }
                else if (dayCountCycleCheckBox.Checked)
                {

                    // Cycle mode ignores the week start. The rows are numbered 1 to the value of
                    // daysInCycleNumericUpDown.
                    AddDaysWithDayTypesForDayCountCycle(currentYear, intWeekStartDow, string.Empty,0);
                }
                else
                {
                    // Plain weekly timetable: one pass over the week with no week type and no
                    // cycle day.
                    AddDaysWithDayTypesForSingleWeek(currentYear, intWeekStartDow, string.Empty,0);
                }

            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// Adds one row per timetabled weekday, starting at intWeekStartDow and wrapping around.
        /// With start 1 and only Monday to Friday timetabled, the rows come out as Monday to Friday
        /// in that order. Days not timetabled add nothing.
        /// </summary>
        private void AddDaysWithDayTypesForSingleWeek(DataRowView currentYear, int intWeekStartDow, string WeekType,int intCycleDay)
        {
            // Counter starts at the week start and goes round once. The loop ends when it comes
            // back to that value.
            int intDayCounter = intWeekStartDow;

            try
            {
                do
                {

                    // NextDayInWorkingWeek returns an empty name for untimetabled days and for any
                    // counter value without a DayOfWeek case, so no row is added for those values.
                    AddDayWithDayTypesSetsRow(currentYear, intDayCounter,WeekType,intCycleDay);

                    intDayCounter++;                                        

                    // Wraps the counter to 0 so the do-while can reach its starting value again
                    // and stop.
                    if (intDayCounter == 8)
                        intDayCounter = 0;
                }
                while (intDayCounter != intWeekStartDow);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }


        /// <summary>
        /// Adds one row per cycle day. A cycle of 3 gives rows with CycleDay 1, 2 and 3, each with
        /// the day name and week type "DayCycle". A value of 0 adds no rows.
        /// </summary>
        private void AddDaysWithDayTypesForDayCountCycle(DataRowView currentYear, int intWeekStartDow, string WeekType, int intCycleDay)
        {
            // The NumericUpDown holds a decimal, so it is cast to int for the loop bound.
            int iCycleDays = (int)daysInCycleNumericUpDown.Value;

            try
            {
                for (int iCycleNumericDay = 1; iCycleNumericDay <= iCycleDays; iCycleNumericDay++)
                {

                    // The cycle day number goes in as both the counter and the CycleDay value.
                    // Passing "DayCycle" as the week type makes AddDayWithDayTypesSetsRow skip the
                    // weekday lookup.
                    AddDayWithDayTypesSetsRow(currentYear, iCycleNumericDay, "DayCycle", iCycleNumericDay);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// Appends one DaysWithDayTypes row with day type NormalDay. Returns true when a row was
        /// added. Returns false when the day is not timetabled or an exception was handled.
        /// </summary>
        private bool AddDayWithDayTypesSetsRow(DataRowView currentYear, int intDayCounter, string WeekType,int intCycleDay)
        {
            try
            {
                string strDayName;
                // The "DayCycle" marker is used as the day name itself, because a cycle day has no
                // weekday.
                if (WeekType == "DayCycle")
                    strDayName = WeekType;
                else
                    strDayName = NextDayInWorkingWeek(intDayCounter, currentYear);

                // An empty name means the weekday is not timetabled for this year, so no row is
                // created.
                if (!string.IsNullOrEmpty(strDayName))
                {
                    ACalDataset.DaysWithDayTypesRow DaysWithDayTypesRow = ACalData.BasicData.DaysWithDayTypes.NewDaysWithDayTypesRow();
                    DaysWithDayTypesRow.DayOfWeekName = strDayName;
                    DaysWithDayTypesRow.DayType = ACalStrings.NormalDay;
                    // WeekType and CycleDay are only written when they carry a value. Otherwise
                    // those columns keep the table's default.
                    if (!string.IsNullOrEmpty(WeekType))
                        DaysWithDayTypesRow.WeekType = WeekType;
                    if (intCycleDay > 0)
                        DaysWithDayTypesRow.CycleDay = intCycleDay;

                    ACalData.BasicData.DaysWithDayTypes.AddDaysWithDayTypesRow(DaysWithDayTypesRow);

                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
                return false;
            }
        }


        /// <summary>
        /// Hides this Next button, then shows and selects the Timetable tab, which raises
        /// tabTimetable_Enter.
        /// </summary>
        private void btnNextOnDayTypes_Click(object sender, EventArgs e)
        {
            btnNextOnDayTypes.Visible = false;
            ShowTab(tabControl1, tabTimetable, true);
            tabControl1.SelectedTab = tabTimetable;
        }

        /// <summary>
        /// Maps a DayOfWeek number (0 = Sunday to 6 = Saturday) to its English name when the year
        /// row flags that day as timetabled. Otherwise it returns an empty string. The cast to bool
        /// throws if the flag column holds DBNull.
        /// </summary>
        private string NextDayInWorkingWeek(int intDoW, DataRowView currentYear)
        {
            switch ((DayOfWeek)intDoW)
            {
                case DayOfWeek.Sunday:
                    if (((bool)currentYear["SundaysTimetabled"]) == true)
                        return ((DayOfWeek.Sunday).ToString());
                    else
                        return (string.Empty);
                case DayOfWeek.Monday:
                    if (((bool)currentYear["MondaysTimetabled"]) == true)
                        return ((DayOfWeek.Monday).ToString());
                    else
                        return (string.Empty);
                case DayOfWeek.Tuesday:
                    if (((bool)currentYear["TuesdaysTimetabled"]) == true)
                        return ((DayOfWeek.Tuesday).ToString());
                    else
                        return (string.Empty);
                case DayOfWeek.Wednesday:
                    if (((bool)currentYear["WednesdaysTimetabled"]) == true)
                        return ((DayOfWeek.Wednesday).ToString());
                    else
                        return (string.Empty);
                case DayOfWeek.Thursday:
                    if (((bool)currentYear["ThursdaysTimetabled"]) == true)
                        return ((DayOfWeek.Thursday).ToString());
                    else
                        return (string.Empty);
                case DayOfWeek.Friday:
                    if (((bool)currentYear["FridaysTimetabled"]) == true)
                        return ((DayOfWeek.Friday).ToString());
                    else
                        return (string.Empty);
                case DayOfWeek.Saturday:
                    if (((bool)currentYear["SaturdaysTimetabled"]) == true)
                        return ((DayOfWeek.Saturday).ToString());
                    else
                        return (string.Empty);
                // Any number outside 0 to 6 has no weekday, so it returns an empty string and the
                // caller adds no row.
                default:
                    return (string.Empty);
            }
        }


        /// <summary>
        /// An empty body leaves grid data errors unreported. The DataGridView shows its own error
        /// dialog only when no handler is attached to DataError.
        /// </summary>
        private void daysWithSessionSetsDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }

        private void daysWithSessionSetsDataGridView_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            // Week type and cycle day cells are merged down the rows, so repeated values show as
            // one block.
            MergeCellsVertically(e, daysWithSessionSetsDataGridView, WeekTypeTextBoxColumn);
            MergeCellsVertically(e, daysWithSessionSetsDataGridView, CycleDayTextBoxColumn);
        }

        /// <summary>
        /// Any column added to this grid is reported through ErrorHandler, by raising and catching
        /// an exception that carries the message.
        /// </summary>
        private void daysWithSessionSetsDataGridView_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            try
            {

                throw new Exception("Column added to DaysWithSessionSets DataGridView");
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }

        /// <summary>
        /// Any edit in the day/session-set grid clears blnDaysWithSessionsMayNeedChanging.
        /// </summary>
        private void daysWithSessionSetsDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            blnDaysWithSessionsMayNeedChanging = false;
        }
        #endregion
        #region Day Types tab

        /// <summary>
        /// Commits pending grid and binding edits, then saves the dataset and refreshes the
        /// timetable sessions, but only when something actually changed.
        /// </summary>
        private void tabDayTypes_Leave(object sender, EventArgs e)
        {
            try
            {
                // EndEdit runs while CellValueChanged is still attached, so a committed edit still
                // clears the flag before the handler is removed.
                daysWithSessionSetsDataGridView.EndEdit();
                daysWithSessionSetsDataGridView.CellValueChanged -= daysWithSessionSetsDataGridView_CellValueChanged;


                // Pushes the bound row's pending edit into the dataset, so HasChanges sees it.
                daysWithSessionSetsBindingSource.EndEdit();

                if (ACalData.BasicData.HasChanges())
                {

                    ACalData.BasicData.SaveACalDataset();

                    // Sessions are only repopulated when a Settings row exists, because other code
                    // here reads Settings[0] directly.
                    if (aCalTimetable.Settings.Rows.Count > 0)
                    {
                        int intCurrentTimetableID = aCalTimetable.Settings[0].CurrentTimetableID;
                        aCalTimetable.PopulateUsertimeTableSessionsTableIfNoEntiries(true);
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }



        #endregion

        #region TimeTable tab
        /// <summary>
        /// Runs the grid and tab setup only on the first entry after tabTimetable_Leave has reset
        /// blnTimetabledTabEntered, so moving focus inside the tab does not rebuild anything.
        /// </summary>
        private void tabTimetable_Enter(object sender, EventArgs e)
        {
            CyviTia.AddinUtils.Log.BlankLine();
            CyviTia.AddinUtils.Log.Record("tabTimetable_Enter");
            if (!blnTimetabledTabEntered)
            {
                aCalTimetable.PopulateUsertimeTableSessionsTableIfNoEntiries(true);
                // Mono's sessions list, bound while there was no timetable, does not follow the timetables read since until bound again (its grid first goes to row 0: the rebind lists the fewer timetables for a moment).
                if (Type.GetType("Mono.Runtime") != null) { timetableSessionsBindingSource.Position = 0; fKTimetablesTimetableSessionsBindingSource.DataMember = ""; fKTimetablesTimetableSessionsBindingSource.DataMember = "FK_Timetables_TimetableSessions"; }
                // Columns are built before the tabs are created. CreateTimetableTabs also saves
                // the timetables.
                SetUpTimetableDataGridView();
                CreateTimetableTabs();
                // Attached on each entry and detached in tabTimetable_Leave, so only one
                // subscription is active at a time.
                timetablesBindingSource.PositionChanged += timetablesBindingSource_PositionChanged;
                // Shows the Status column only once initial entries have been made. The help page
                // chosen below follows the same checkbox.
                ShowUpdateFeaturesIfNeeded();

                if (chkShowUpdateActionColumn.Checked)
                {
                    ACalHelp.currentWebPage = ACalHelp.ACalWebPage.UpdateTimetableFromSetupDataForm;
                }
                else
                {
                    ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupTimetable;
                }


                // Set last, so a failure earlier in the setup leaves the flag clear and the next
                // entry tries again.
                blnTimetabledTabEntered = true;
            }
        }

        /// <summary>
        /// Rebuilds the session grid's columns in a fixed order from the designer column objects.
        /// It shows only the columns the timetable layout uses.
        /// </summary>
        private void SetUpTimetableDataGridView()
        {
            try
            {
                // With auto-generation off, only the columns added below appear, whatever fields
                // the data source has.
                timetableSessionsDataGridView.AutoGenerateColumns = false;

                // Clearing first means repeated setup never shows a column twice.
                timetableSessionsDataGridView.Columns.Clear();

                timetableSessionsDataGridView.Columns.Add(WeekType);
                timetableSessionsDataGridView.Columns.Add(DayOfWeekName);
                timetableSessionsDataGridView.Columns.Add(CycleDay);
                timetableSessionsDataGridView.Columns.Add(SessionName);
                timetableSessionsDataGridView.Columns.Add(FullSessionName);
                timetableSessionsDataGridView.Columns.Add(StartTime);
                timetableSessionsDataGridView.Columns.Add(EndTime);
                timetableSessionsDataGridView.Columns.Add(Subject);
                timetableSessionsDataGridView.Columns.Add(Location);
                timetableSessionsDataGridView.Columns.Add(Reminder);
                timetableSessionsDataGridView.Columns.Add(Body);

                // WeekType is shown only for two-week timetables and CycleDay only for day-count
                // cycles. DayOfWeekName is hidden in cycle mode, where every row carries the same
                // "DayCycle" name.
                WeekType.Visible = twoWeekTimeTableCheckBox.Checked;
                CycleDay.Visible = dayCountCycleCheckBox.Checked;
                DayOfWeekName.Visible = !dayCountCycleCheckBox.Checked;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }



        /// <summary>
        /// Merges repeated day, week type and cycle day values down the session rows, so each day
        /// reads as one block.
        /// </summary>
        private void timetableSessionsDataGridView_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {

            MergeCellsVertically(e, timetableSessionsDataGridView, DayOfWeekName);
            MergeCellsVertically(e, timetableSessionsDataGridView, WeekType);
            MergeCellsVertically(e, timetableSessionsDataGridView, CycleDay);
        }

        /// <summary>
        /// Shows an empty string in the Reminder column rather than 0 
        /// as a reminder of 0 does not mean no reminder.
        /// 
        /// Note that in the database the Reminder column does not 
        /// accept nulls.
        /// </summary>
        private void timetableSessionsDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.ColumnIndex == Reminder.Index)
            {
                // Only the displayed text changes. The underlying value stays 0.
                if (e.Value != null)
                    if (e.Value.ToString() == "0")
                    {
                        e.Value = "";
                        e.FormattingApplied = true;
                    }
            }
        }

        /// <summary>
        /// When the user enters or edits a subject the default
        /// reminder and location, where entered, are filled in
        /// so it is not necessary to edit the row, just keep tabbing.
        /// </summary>
        private void timetableSessionsDataGridView_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // Defaults are only applied after a Subject edit that left a non-null value.
                if ((e.ColumnIndex == Subject.Index) &&
                    (timetableSessionsDataGridView[e.ColumnIndex, e.RowIndex].Value != null))
                {
                    // An empty default text box leaves the existing Reminder or Location value in
                    // place.
                    if (!string.IsNullOrEmpty(defaultReminderTextBox.Text))
                        timetableSessionsDataGridView[Reminder.Index, e.RowIndex].Value = defaultReminderTextBox.Text;
                    if (!string.IsNullOrEmpty(defaultLocationTextBox.Text))
                        timetableSessionsDataGridView[Location.Index, e.RowIndex].Value = defaultLocationTextBox.Text;


                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
        }


        /// <summary>
        /// The empty body leaves session grid data errors unreported.
        /// </summary>
        private void timetableSessionsDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
        }
        /// <summary>
        /// Subject text has special characters removed by ACalUtils.RemoveSpecialCharacters before
        /// it reaches the data source. Setting ParsingApplied tells the grid to store e.Value as
        /// given.
        /// </summary>
        private void timetableSessionsDataGridView_CellParsing(object sender, DataGridViewCellParsingEventArgs e)
        {
            if (e.ColumnIndex == Subject.Index)
            {
                e.Value = ACalUtils.RemoveSpecialCharacters(e.Value.ToString());
                e.ParsingApplied = true;
            }
        }

        private void timetableSessionsDataGridView_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // A cleared Reminder cell is stored as 0, because the column takes no nulls.
            // CellFormatting then shows that 0 as blank again.
            if (e.ColumnIndex == Reminder.Index)
            {
                if (string.IsNullOrEmpty(e.FormattedValue.ToString()) || string.IsNullOrEmpty(e.FormattedValue.ToString()))
                {
                    timetableSessionsDataGridView[e.ColumnIndex, e.RowIndex].Value = 0;

                }
            }
        }

        /// <summary>
        /// Logs the name of each column added, including those added by SetUpTimetableDataGridView
        /// and ShowUpdateActionsColumn.
        /// </summary>
        private void timetableSessionsDataGridView_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            CyviTia.AddinUtils.Log.Record($"Adding column {e.Column.Name}");
        }

        /// <summary>
        /// When the newly selected timetable has no sessions, this creates the missing rows,
        /// records that timetable as current and repopulates the session table. Timetables that
        /// already have sessions are left alone.
        /// </summary>
        private void timetablesBindingSource_PositionChanged(object sender, EventArgs e)
        {
            CyviTia.AddinUtils.Log.NewMethod("frmDataSetup.timetablesBindingSource_PositionChanged");
            if (timetableSessionsBindingSource.Count == 0)
            {
                CyviTia.AddinUtils.Log.Record("timetableSessionsBindingSource.Count==0");
                // A position of -1 means the list has no current item, so nothing is created.
                if (timetablesBindingSource.Position != -1)
                {
                    CyviTia.AddinUtils.Log.Record($"timetablesBindingSource.Position {timetablesBindingSource.Position.ToString()}");
                    DataRowView currentTimetable = (DataRowView)timetablesBindingSource.Current;
                    // Stays 0 when there is no current row view.
                    int intCurrentTimetableID = 0;
                    if (currentTimetable != null)
                    {
                        intCurrentTimetableID = (int)currentTimetable["TimetableID"];
                    }
                    aCalTimetable.CreateTimetableAndSessionsRowIfNone();
                    // Settings[0] must hold the new ID before the session table is repopulated.
                    aCalTimetable.Settings[0].CurrentTimetableID = intCurrentTimetableID;
                    aCalTimetable.PopulateUserTimeTableSessionsTable(false, false);
                }
            }
            // Paired with Log.NewMethod at the start. Both code paths reach it.
            CyviTia.AddinUtils.Log.EndMethod();
        }

        /// <summary>
        /// Returns the first column of the current timetables row as an int, or 0 when there is no
        /// current row.
        /// </summary>
        private int GetCurrentTimetableID()
        {

            DataRowView currentTimetable = (DataRowView)timetablesBindingSource.Current;
            if (currentTimetable != null)
            {
                return ((int)currentTimetable.Row[0]);
            }
            return 0;
        }


        /// <summary>
        /// For a row returns true if the text-box column has an entry
        /// </summary>
        private bool HasValidEntry(DataGridViewRow r, DataGridViewTextBoxColumn txtColumn)
        {

            // A hidden column counts as having no entry even when its cell holds a value. For
            // example, CycleDay is hidden in weekly mode, so it reports false there.
            if (txtColumn.Visible)
            {
                if (r.Cells[txtColumn.Index].Value != null)
                {
                    return (!string.IsNullOrEmpty(r.Cells[txtColumn.Index].Value.ToString()));
                }
                else
                    return false;
            }
            else
                return false;
        }

        /// <summary>
        /// Builds a confirmation message that depends on how many timetables exist. With more than
        /// one, it also points the user to the tab context menu for clearing a single tab.
        /// </summary>
        private void btnCleartimetableEntries_Click(object sender, EventArgs e)
        {
            StringBuilder message = new StringBuilder();

            if (aCalTimetable.Timetables.Count == 1)
            {
                message.AppendLine("Are you sure you want to remove all your entries from this timetable grid?");

            }
            if (aCalTimetable.Timetables.Count > 1)
            {
                message.AppendLine("Are you sure you want to clear the entries from all the timetable tabs?");
                message.AppendLine();

                message.AppendLine("To clear entries from a single tab select it then right click the tab and use the context menu that appears.");
            }

            // On Yes, this deletes the timetables file and then calls
            // ReadTimetableFromXMLOrPopulateEmptyTimetable for MyTimetables. The call passes false
            // for both flags.
            if (MessageBox.Show(message.ToString(), "Please confirm", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                aCalTimetable.DeleteTimetablesFile();
                aCalTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables, false, false);
            }
        }



        /// <summary>
        /// Saves the timetables, then rebuilds the tab strip. Tab index i matches Timetables row i,
        /// which SelectedIndexChanged and btnAddTimetable_Click rely on.
        /// </summary>
        private void CreateTimetableTabs()
        {
            // The save runs before the pages are cleared, so edits made under the old tabs are
            // written first.
            aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, true);

            tabControlTimetables.TabPages.Clear();
            panTimetableTabs.Visible = true;
            tabControlTimetables.Visible = true;

            //add the default tab
            tabControlTimetables.TabPages.Add(ACalStrings.MyTimetable);

            // Timetables[0] is the default tab added above, so the loop starts at 1. With zero or
            // one timetable, only the default tab exists.
            int intNumTabs = aCalTimetable.Timetables.Count;

            for (int i = 1; i < intNumTabs; i++)
            {
                TabPage tp = new TabPage();
                tp.Text = aCalTimetable.Timetables[i].TabLabel;
                // The page Name holds the TimetableID as text. Rename passes this Name to
                // StoreTimetableTabLabel.
                tp.Name = aCalTimetable.Timetables[i].TimetableID.ToString();
                tp.Click += new EventHandler(this.tab_Click);

                tabControlTimetables.TabPages.Add(tp);

            }
        }

        private void tab_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Lets the user pick a calendar folder and adds a timetable tab for it. When only one
        /// folder exists, it shows a message instead.
        /// </summary>
        private void btnAddTimetable_Click(object sender, EventArgs e)
        {
            CyviTia.AddinUtils.Log.NewMethod("frmDataSetup.btnAddTimetable_Click");

            ACalData.CalenderFolders.ReadFoldersFromXmlIfEmpty();
            // A single folder is taken to be the default calendar, which the default timetable
            // already covers.
            if (ACalData.CalenderFolders.Folders.Count == 1)

            {
                System.Windows.Forms.MessageBox.Show("The only calendar available is you default calendar", "No Calendars Available");
            }
            else
            {
                // Clears earlier selections and saves them, so the chooser opens with nothing
                // ticked.
                ACalData.CalenderFolders.DeselectAll();
                ACalData.CalenderFolders.SaveFoldersDataset();
                if (ACalData.CalenderFolders.Choose(ACalFolders.ChooseFor.Timetable, true, true))
                {
                    CreateNewTimetable(ACalData.CalenderFolders.LastPathElementForCurrentlySelectedFolder());
                    CreateTimetableTabs();
                }
                // Runs whether or not a folder was chosen, so the last timetable's tab ends up
                // selected either way.
                timetablesBindingSource.MoveLast();
                tabControlTimetables.SelectTab(timetablesBindingSource.Position);
            }
            Log.EndMethod();
        }

        /// <summary>
        /// Adds a timetable record for CurrentCalendarFolder and logs the usage, then moves the
        /// binding to the last row. It returns true on every path that does not throw.
        /// </summary>
        private bool CreateNewTimetable(string tabLabel)
        {


            aCalTimetable.Timetables.NewTimetablesRow();

            // A shared calendar's record uses the folder display name and the given tab label,
            // with the shared flag set to true. Otherwise the record is keyed to the Outlook user
            // name with an empty label.
            if (CurrentCalendarFolder.IsSharedCalendar)
            {
                Log.Record($"Creating new timetable row for {tabLabel}");
                aCalTimetable.CreateNewTimetableRecord(CurrentCalendarFolder.DisplayName, CurrentCalendarFolder.StoreName, true, tabLabel);
                ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.CreateNewTimetableForSharedCalendar, 1, CurrentCalendarFolder.DisplayName);

            }
            else
            {
                Log.Record($"Creating new timetable row for {Info.OutlookUserName}");
                aCalTimetable.CreateNewTimetableRecord(Info.OutlookUserName, CurrentCalendarFolder.StoreName, false, "");
                ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.CreateNewTimetable, 1, CurrentCalendarFolder.OutlookFolder.Name);

            }
            timetablesBindingSource.MoveLast();
            return true;
        }

        /// <summary>
        /// Returns a multi-line prompt asking for a name for a new day type.
        /// </summary>
        private string MessageForNewTimetableNameInput()
        {
            StringBuilder message = new StringBuilder();

            message.AppendLine("You are creating a new Timetable so that");
            message.AppendLine("some days can have a different set of");
            message.AppendLine("sessions from the Normal Day.");
            message.AppendLine();


            message.AppendLine("Enter a name for the new Day Type.");
            message.AppendLine();
            message.AppendLine("It could be the name of the day of the week");
            message.AppendLine("if it is only going to apply to one day, ");
            message.AppendLine("or it could be more generic, - 'Short Study Day' ");


            return (message.ToString());
        }

        /// <summary>
        /// Saves, then points the binding and Settings[0].CurrentTimetableID at the row matching
        /// the tab index. Selecting the third tab (index 2) sets Position 2 and stores
        /// Timetables[2].TimetableID.
        /// </summary>
        private void tabControlTimetables_SelectedIndexChanged(object sender, EventArgs e)
        {
            aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, true);

            timetablesBindingSource.Position = tabControlTimetables.SelectedIndex;
            aCalTimetable.Settings[0].CurrentTimetableID = aCalTimetable.Timetables[timetablesBindingSource.Position].TimetableID;

        }

        private void mnuRenameTimetableTab_Click(object sender, EventArgs e)
        {
            // The default tab is identified by the page object or its first position here. Delete
            // identifies it by its text instead.
            if (tabControlTimetables.SelectedTab == tabTimetable1 || tabControlTimetables.SelectedIndex == 0)
            {
                StringBuilder message = new StringBuilder();
                message.AppendLine("The currently selected tab is " + tabControlTimetables.SelectedTab.Text);
                message.AppendLine("You cannot change the name of this as it is the default timetable tab");
                message.AppendLine();
                message.AppendLine("To change a different timetable tab first selected it then right-click.");

                MessageBox.Show(message.ToString());
                return;

            }
            else
            {
                StringBuilder message = new StringBuilder();
                message.AppendLine("The currently selected tab is " + tabControlTimetables.SelectedTab.Text);
                message.AppendLine();
                message.AppendLine("Enter the new name for this timetable tab.");
                message.AppendLine();
                message.AppendLine("This does not change the calendar folder to which the tab is linked.");

                // The Visual Basic InputBox returns an empty string on Cancel. The confirmation
                // that follows still runs in that case.
                string newTabLabel = Microsoft.VisualBasic.Interaction.InputBox(message.ToString(), "Academic Calendar", "", -1, -1);

                if (MessageBox.Show("Do you want to rename " + tabControlTimetables.SelectedTab.Text + " to " + newTabLabel + "?", "Rename timetable tab?",
                                                    MessageBoxButtons.OKCancel) == System.Windows.Forms.DialogResult.OK)
                {
                    // The tab's Name, which CreateTimetableTabs set to the TimetableID text, is
                    // passed to StoreTimetableTabLabel.
                    string timetableName = tabControlTimetables.SelectedTab.Name;
                    aCalTimetable.StoreTimetableTabLabel(timetableName, newTabLabel);
                    tabControlTimetables.SelectedTab.Text = newTabLabel;

                    aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, true);
                }
            }
        }

        /// <summary>
        /// Clears the entries of the selected timetable after confirmation, then saves. The
        /// timetable is identified by the tab's visible text.
        /// </summary>
        private void mnuCleartimetableEntries_Click(object sender, EventArgs e)
        {
            string timetableName = tabControlTimetables.SelectedTab.Text;
            if (MessageBox.Show("Clear the entries for " + timetableName + "?", "Clear " + timetableName + "?",
                                   MessageBoxButtons.OKCancel) == System.Windows.Forms.DialogResult.OK)
            {
                aCalTimetable.ClearTimetableEntiresFor(timetableName);
                aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, true);
            }

        }

        /// <summary>
        /// Removes the selected timetable and its entries after confirmation. The default tab is
        /// recognised by its text matching ACalStrings.MyTimetable.
        /// </summary>
        private void mnuDeleteTimetableTab_Click(object sender, EventArgs e)
        {
            string timetableName = tabControlTimetables.SelectedTab.Text;
            if (timetableName == ACalStrings.MyTimetable)
            {

                MessageBox.Show("You cannot delete the default timetable", "Delete not allowed");
                return;

            }
            if (MessageBox.Show("Delete this tab (" + timetableName + ") and its entries?", "Delete " + timetableName + "?",
                                                   MessageBoxButtons.OKCancel) == System.Windows.Forms.DialogResult.OK)
            {
                // Binding is suspended while the row is removed and saved, so bound controls do
                // not follow a list that is changing under them.
                timetablesBindingSource.SuspendBinding();

                aCalTimetable.RemoveTimetable(timetableName);
                aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, true);
                timetablesBindingSource.ResumeBinding();
                // Tabs are rebuilt so tab indexes line up with the shortened Timetables list
                // again.
                CreateTimetableTabs();
            }
        }


        /// <summary>
        /// Shows the update-action checkbox and Status column only after InitialEntiresMade is
        /// true.
        /// </summary>
        private void ShowUpdateFeaturesIfNeeded()
        {
            TestInitialEntriesMadeForDefault();

            if (aCalTimetable.Settings[0].InitialEntiresMade)
            {
                chkShowUpdateActionColumn.Visible = true;
                SetItemsForUpdateActionsComboBox();
                ShowUpdateActionsColumn(chkShowUpdateActionColumn.Checked);
            }
        }

        /// <summary>
        /// Get a warning without errors in the log when the app is first installed and there is no
        /// InitialEntriesMade data.
        /// </summary>
        private void TestInitialEntriesMadeForDefault()
        {
            try
            {
                // When the stored value is DBNull, the typed getter throws. The catch then writes
                // false, so later reads return false instead of throwing.
                if (!aCalTimetable.Settings[0].InitialEntiresMade)
                {
                    aCalTimetable.Settings[0].InitialEntiresMade = false;
                }
            }
            catch (Exception ex)
            {
                aCalTimetable.Settings[0].InitialEntiresMade = false;
            }
        }

        private void ShowUpdatesActionColumnAndLabelIfNeeded()
        {
            ShowUpdateActionsColumn(chkShowUpdateActionColumn.Checked);


        }

        /// <summary>
        /// The empty first item gives the Status combo a "no action" choice before Create, Delete
        /// and Change.
        /// </summary>
        private void SetItemsForUpdateActionsComboBox()
        {
            UpdateActions = new List<string>();
            UpdateActions.Add(string.Empty);
            UpdateActions.Add("Create");
            UpdateActions.Add("Delete");
            UpdateActions.Add("Change");
            Status.DataSource = UpdateActions;
        }

        /// <summary>
        /// Adds the Status column to the session grid only if it is not already there. Refresh
        /// redraws the grid so the new column appears at once.
        /// </summary>
        private void ShowUpdateActionsColumn(bool show)
        {
            if (show)
            {

                if (!timetableSessionsDataGridView.Columns.Contains(Status))
                {
                    timetableSessionsDataGridView.Columns.Add(Status);
                    timetableSessionsDataGridView.Refresh();
                }


            }
            else
            {
                if (timetablesDataGridView.Columns.Contains(Status))
                {
                    timetablesDataGridView.Columns.Remove(Status);
                }
            }
        }


        /// <summary>
        /// Toggles the Status column and switches the help page to match. When unchecked, Status is
        /// removed from timetableSessionsDataGridView here.
        /// </summary>
        private void chkShowUpdateActionColumn_CheckedChanged(object sender, EventArgs e)
        {
            ShowUpdateActionsColumn(chkShowUpdateActionColumn.Checked);
            if (chkShowUpdateActionColumn.Checked)
            {
                ACalHelp.currentWebPage = ACalHelp.ACalWebPage.UpdateTimetableFromSetupDataForm;
            }
            else
            {
                if (timetableSessionsDataGridView.Columns.Contains(Status))
                {
                    timetableSessionsDataGridView.Columns.Remove(Status);
                }
                ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupTimetable;
            }
        }

        /// <summary>
        /// Shows and selects the Categories tab, then hides this Next button.
        /// </summary>
        private void btnNextOnTimetable_Click(object sender, EventArgs e)
        {
            ShowTab(tabControl1, tabCategories, true);
            tabControl1.SelectedTab = tabCategories;
            btnNextOnTimetable.Visible = false;
        }

        /// <summary>
        /// Saves the timetable data, detaches the position handler and clears
        /// blnTimetabledTabEntered, so the next entry runs the full setup again.
        /// </summary>
        private void tabTimetable_Leave(object sender, EventArgs e)
        {
            CyviTia.AddinUtils.Log.NewMethod("frmDataSetup.tabTimetable_Leave");
            SaveTimetableData();

            timetablesBindingSource.PositionChanged -= timetablesBindingSource_PositionChanged;

            blnTimetabledTabEntered = false;
            CyviTia.AddinUtils.Log.EndMethod();
        }

        #endregion

        /// <summary>
        /// Binds both category grids: the general categories, updated from the timetable sessions,
        /// and the timetable's own categories. Both colour combo columns are filled from the
        /// Outlook colour list.
        /// </summary>
        private void TabCategories_Enter(object sender, EventArgs e)
        {
            Log.BlankLine();
            Log.Record("TabCategories_Enter");

            //Setup the Categories We'll use throughout the app
            categoriesBindingSource.DataSource = ACalData.BasicData.Categories;
            // Categories are updated from the current sessions before the grid shows them, so
            // subjects entered on the Timetable tab are included.
            ACalData.BasicData.UpdateAllCategories(aCalTimetable.TimetableSessions);
            categoryColourComboBoxColumn.DataSource = ACalCategories.OutlookCategoriesColoursList();


            // These handlers are attached with += each time the tab is entered.
            categoriesDataGridView.CellValueChanged += CategoriesDataGridView_CellValueChanged;
            categoriesDataGridView.CellFormatting += CategoriesDataGridView_CellFormatting;
            categoriesDataGridView.DataBindingComplete +=CategoriesDataGridView_DataBindingComplete;
            categoriesDataGridView.CurrentCellDirtyStateChanged += CategoriesDataGridView_CurrentCellDirtyStateChanged;


            // The timetable's categories are refreshed from its sessions before being bound.
            aCalTimetable.UpdateCategoriesFromTimetable(false);
            timetableCategoriesBindingSource.DataSource = aCalTimetable.Categories;
            timetableCategoryComboBoxColumn.DataSource = ACalCategories.OutlookCategoriesColoursList();

            timetableCategoriesDataGridView.CellValueChanged += TimetableCategoriesDataGridView_CellValueChanged;
            timetableCategoriesDataGridView.CellFormatting += TimetableCategoriesDataGridView_CellFormatting;
            timetableCategoriesDataGridView.CurrentCellDirtyStateChanged += TimetableCategoriesDataGridView_CurrentCellDirtyStateChanged;
            timetableCategoriesDataGridView.DataBindingComplete += TimetableCategoriesDataGridView_DataBindingComplete;
            timetableCategoriesDataGridView.DataError += TimetableCategoriesDataGridView_DataError;


            ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupCategories;
        }

        private void CategoriesDataGridView_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            // Clears the default selection, so no row starts highlighted and hides its colour.
            categoriesDataGridView.ClearSelection();
        }

        private void CategoriesDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Redraws the grid, so a name cell picks up its new colour right after the colour cell
            // changes.
            categoriesDataGridView.Refresh();
        }

        private void CategoriesDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // Only the name cell is coloured. Its colour comes from the colour column of the same
            // row.
            if (e.ColumnIndex == categoryNameTextBoxColumn.Index)
            {

                string outlookColourName = Convert.ToString(categoriesDataGridView[categoryColourComboBoxColumn.Index, e.RowIndex].Value);
                // The quoted text "None" and an empty value both leave the default cell colours.
                // Any other name sets the background, with a contrasting foreground from
                // ContrastingColor.
                if (outlookColourName != "\"None\"" && (!String.IsNullOrEmpty(outlookColourName)))
                {
                    Color c = ACalCategories.ColorFromName(outlookColourName);
                    e.CellStyle.BackColor = c;
                    e.CellStyle.ForeColor = ACalUtils.ContrastingColor(c);
                }
            }
        }

        private void categoriesDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
             
        }

        private void CategoriesDataGridView_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            // Commits a combo box choice as soon as it is made. This raises CellValueChanged, and
            // the name cell recolours without the user leaving the cell.
            if (categoriesDataGridView.IsCurrentCellDirty)
            {
                categoriesDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }
    }
}
