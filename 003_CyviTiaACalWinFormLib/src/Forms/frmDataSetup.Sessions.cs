/*
 * Runs the Sessions tab of the setup form, where the user defines day types and the sessions
 * (name, start, end, timetabled flag) that belong to each. The sessions grid follows the current
 * day type because sessionsBindingSource is bound to the "FK_DayTypes_Sessions" relation beneath
 * dayTypesBindingSource. PrepareSessionsTab gets the tab ready, and the grid event handlers fill
 * in default times, colour bad end times, validate rows and learn a default session length through
 * the shared fields defaultSessionLength and previousSessionLength. New day types are capped at
 * five and can start as a copy of the first day type's sessions, which StoreNormalSessionDetails
 * must snapshot into parallel arrays before CreateNewDayType reads them. The tab strip and the
 * day-type position are kept in step with each other, and blnDayTypeChanging tells row validation
 * to stand aside while the day type is switching.
 */
#region Using
using System;
using System.Text;
using CyviTia.AddinUtils;
using System.Globalization;
using System.Windows.Forms;
using System.Drawing;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using System.Data;
using System.Data.Common;
#endregion
namespace CyviTia.ACalWinFormLib.Forms
{
	public partial class frmDataSetup : System.Windows.Forms.Form 
	{		
        /// <summary>
        /// Gets the tab ready in a fixed order: make sure a day type exists, set multi-day-type
        /// mode, lock or unlock the grid, fix session dates, build the session-set tabs, rebuild
        /// the columns, then move focus to the grid. Any exception goes to ErrorHandler, so
        /// Log.EndMethod still runs afterwards.
        /// </summary>
        private void PrepareSessionsTab()
		{
			Log.NewMethod("ACalTimetable.PrepareSessionTab");
		    try
		    {
		        // Mono's sessions list, bound while the day types were not read, shows the day types until bound again (its grid first goes to row 0: the rebind lists the fewer day types for a moment).
		        if (Type.GetType("Mono.Runtime") != null) { sessionsBindingSource.Position = 0; sessionsBindingSource.DataMember = ""; sessionsBindingSource.DataMember = "FK_DayTypes_Sessions"; }
		        // With no day type at all, a normal-day row is created first, and its session list
		        // is snapshotted right away so the session arrays exist before any later day type
		        // copies them.
		        if (dayTypesBindingSource.Count == 0)
		        {
		            ACalData.BasicData.CreateDayTypeRowForNormalDay();
		            // Mono's sessions list, bound while there was no day type, does not follow the new one until bound again.
		            if (Type.GetType("Mono.Runtime") != null) { sessionsBindingSource.DataMember = ""; sessionsBindingSource.DataMember = "FK_DayTypes_Sessions"; }
                    // This snapshot moves dayTypesBindingSource to its first row as a side effect.
                    StoreNormalSessionDetails();
		        }
                
                    // More than one day type means multi-day-type mode. The CheckedChanged handler
                    // is detached before the box is ticked, so setting Checked here does not run
                    // CreateAndShowNewDayType and prompt for yet another day type.
                    if (dayTypesBindingSource.Count > 1)
                    {
						btnAddDayType.Visible = true;
						chkMultipleDayTypes.CheckedChanged -= chkMultipleDayTypes_CheckedChanged;
						chkMultipleDayTypes.Checked = true;
                    }
                    

                // Once the current timetable holds session entries, the names and times of
                // sessions are locked and only the timetabled column stays editable.
                if (aCalTimetable.CurrentTimetableHasSessionEntries())
                {
                    DisableSessionsGridExceptTimetabledColumn(true);
				}else
                {
                    DisableSessionsGridExceptTimetabledColumn(false);
                }
                ACalData.BasicData.CheckSessionTimesHaveTodaysDate();
                ShowSessionSetTabs();
				// The columns are rebuilt after the tabs are shown. Their order fixes the cell
				// positions 0, 1 and 2 that SessionsRowValidating reads as name, start and end.
				SetUpSessionsDataGridView();
                sessionsDataGridView.Focus();
                //There seems to have to be at least one attempt to select the next 
                // control before the select seems to 'stick'
                // so testing for it is obviously not going to work
                if (!sessionsDataGridView.Focused && Type.GetType("Mono.Runtime") == null)
		        {
                    // Makes at most two attempts to step focus forward from the active control,
                    // stopping as soon as the grid reports focus. This is skipped on Mono.
                    SelectNextControl(ActiveControl, true, true, true, true);
                    if (!sessionsDataGridView.Focused)
                    {
                        SelectNextControl(ActiveControl, true, true, true, true);
                    }
                }

            }
            catch (Exception ex)
			{
				ErrorHandler.Handle(ex,"","");			
			}		


			Log.EndMethod();
		}

		/// <summary>
		/// true locks the name, start and end columns (grey background, no adding or deleting
		/// rows), hides the day-type controls and opens the top panel to 45 pixels. false reverses
		/// all of this with a white background and a collapsed panel, but the add and delete
		/// day-type buttons come back only while the multiple-day-types box is ticked.
		/// </summary>
		private void DisableSessionsGridExceptTimetabledColumn(bool flag)
		{
			Log.NewMethod("frmDataSetup.DisableSessionsGridExceptTimetabledColumn");
			SessionNameTextBoxColumn.ReadOnly = flag;
            SessionStartTimeTextBoxColumn.ReadOnly = flag;
            SessionEndTimeTextBoxColumn.ReadOnly = flag;
            if (flag)
			{
				Log.Record("Disable");
				SessionNameTextBoxColumn.DefaultCellStyle.BackColor = SystemColors.Control;
				SessionStartTimeTextBoxColumn.DefaultCellStyle.BackColor = SystemColors.Control;
				SessionEndTimeTextBoxColumn.DefaultCellStyle.BackColor = SystemColors.Control;
                sessionsDataGridView.AllowUserToAddRows = false;
                sessionsDataGridView.AllowUserToDeleteRows = false;
				chkMultipleDayTypes.Visible = false;
				btnAddDayType.Visible = false;
				btnDeleteDayType.Visible = false;
				panSessionsTop.Height = 45;
			}
			else
			{
				Log.Record("Enable");
                SessionNameTextBoxColumn.DefaultCellStyle.BackColor = Color.White;
                SessionStartTimeTextBoxColumn.DefaultCellStyle.BackColor = Color.White;
                SessionEndTimeTextBoxColumn.DefaultCellStyle.BackColor = Color.White;
				sessionsDataGridView.AllowUserToAddRows = true;
				sessionsDataGridView.AllowUserToDeleteRows = true;
				chkMultipleDayTypes.Visible = true;
				if(chkMultipleDayTypes.Checked)
				{
					btnAddDayType.Visible = true;
					btnDeleteDayType.Visible = true;
				}
				panSessionsTop.Height = 0;
			}

		}

		/// <summary>
		/// The flag stays set until dayTypesBindingSource_PositionChanged clears it. While it is
		/// set, SessionsRowValidating returns early, so moving to another day type is not blocked
		/// by an incomplete session row. With a single day type the flag is never set here.
		/// </summary>
		private void dayTypesBindingSource_CurrentChanged(object sender, EventArgs e)
		{
			if (dayTypesBindingSource.Count > 1)
			{
				// we need to stop the currrent sessions gird from changing 
				// when we change the selection in the DayTypes grid
				// set a flag
				blnDayTypeChanging = true;
			}
		}

		/// <summary>
		/// Setting e.Cancel keeps the row. Any answer other than No lets the grid go on with the
		/// delete.
		/// </summary>
		private void dayTypesDataGridView_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
		{
			// Show message
			if (MessageBox.Show("Are you sure you want to delete this DayType record and all the sessions that go with it?",
				"Confirm Delete", MessageBoxButtons.YesNo) == DialogResult.No)
			{
				// User choosed NO
				e.Cancel = true;
			}
		}

        /// <summary>
        /// Because this handler is attached, the grid does not raise its own default error dialog
        /// for this grid's data errors.
        /// </summary>
        private void dayTypesDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
			// stop a cell edit message when just changing a colour
        }

        /// <summary>
        /// Seeds a new row from the row above it: the start becomes the previous end, and the end
        /// becomes that time plus defaultSessionLength. For example, a previous end of 09:50 with a
        /// 50-minute default gives 09:50 to 10:40. The first row (index 0) gets no defaults.
        /// </summary>
        private void SessionsDefaultValuesNeeded(object sender, System.Windows.Forms.DataGridViewRowEventArgs e)
        {
            DateTime dtmLastTimeValue = DateTime.MinValue;
            try
            {
                if (e.Row.Index > 0)
                {
                    // look at the most recent row
                    dtmLastTimeValue = (DateTime)this.sessionsDataGridView[SessionEndTimeTextBoxColumn.Index, e.Row.Index - 1].Value;
                    if (dtmLastTimeValue != DateTime.MinValue)
                    {
                        e.Row.Cells[SessionStartTimeTextBoxColumn.Index].Value = sessionsDataGridView[SessionEndTimeTextBoxColumn.Index, e.Row.Index - 1].Value;
                        DateTime dtmCurrentRowEnd = dtmLastTimeValue + defaultSessionLength;
                        e.Row.Cells[SessionEndTimeTextBoxColumn.Index].Value = dtmCurrentRowEnd;

                    }
                }
            }
            catch (Exception ndsEx)
            {
                Log.Error(ndsEx, "", "", false);
            }
        }

		/// <summary>
		/// Paints the end cell red when the end is not after the start, so equal times are also
		/// red. This compares whole DateTime values, unlike the validation handlers, which compare
		/// only TimeOfDay.
		/// </summary>
		private void sessionsDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
		{
			if (e.ColumnIndex == SessionEndTimeTextBoxColumn.Index)
			{
                try
                {
                    DateTime startTime = (DateTime)this.sessionsDataGridView[SessionStartTimeTextBoxColumn.Index, e.RowIndex].Value;
                    DateTime endTime = (DateTime)this.sessionsDataGridView[SessionEndTimeTextBoxColumn.Index, e.RowIndex].Value;
                    if (endTime <= startTime)
                    {
                        e.CellStyle.BackColor = Color.Red;
                    }
                }
                catch (Exception)
                {
                }
			}
		}

		private void sessionsDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e)
		{
			// Only edits in TimetabledCheckBoxColumn raise ACalRef.SessionsHaveBeenChanged. Edits
			// to names or times do not set it here.
			if (e.ColumnIndex == TimetabledCheckBoxColumn.Index)
			{
				// we are recording which timetable columns get imported 
				// this should result in a new session columns being created
				ACalRef.SessionsHaveBeenChanged = true;
			}
		}

 
   
        private void sessionsDataGridView_CellParsing(object sender, DataGridViewCellParsingEventArgs e)
        {
            if (e.ColumnIndex == SessionNameTextBoxColumn.Index)
            {
                // ParsingApplied tells the grid to store e.Value exactly as given, skipping its
                // own conversion of the typed text.
                e.Value = ACalUtils.RemoveSpecialCharacters(e.Value.ToString());
                e.ParsingApplied = true;
            }
        }


        private void sessionsDataGridView_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            // Both time columns pass the editing grid to FormatInputAsDate before the typed value
            // is accepted.
            if (e.ColumnIndex == SessionStartTimeTextBoxColumn.Index || e.ColumnIndex == SessionEndTimeTextBoxColumn.Index)
            {
                FormatInputAsDate(sender);
            }

        }

        /// <summary>
        /// Keeps the edited row's start and end in order by moving the other cell to match. For
        /// example, changing the start to 10:00 while the end is 09:30 sets the end to 10:00. Only
        /// the time of day is compared, and equal times pass here.
        /// </summary>
        private void sessionsDataGridView_CellValidated(object sender, DataGridViewCellEventArgs e)
        {
			// When the grid does not have focus (for example, after values are set from code), the
			// check is skipped.
			if (!sessionsDataGridView.Focused)
			{
				return;
			}        
		 
			DataGridViewRow dgvCurrentRow = ((DataGridView)sender).Rows[e.RowIndex];
			
			// also update start of next session 
			DataGridViewCell cell1 = dgvCurrentRow.Cells[SessionStartTimeTextBoxColumn.Index];
			DataGridViewCell cell2 = dgvCurrentRow.Cells[SessionEndTimeTextBoxColumn.Index];

			if(e.ColumnIndex == SessionStartTimeTextBoxColumn.Index)
			{
				// When either cell is DBNull there is nothing to compare yet, so the row is left
				// alone.
				if(!(cell1.Value is System.DBNull) && !(cell2.Value is System.DBNull))
				{
					DateTime prevStart = (DateTime)cell1.Value;
					if(((DateTime)cell2.Value).TimeOfDay < prevStart.TimeOfDay)
					{
				
						MessageBox.Show("The Start time you entered comes after the End time\n\rThe End time will be adjusted to match the new Start time");
						cell2.Value = cell1.Value;
					
					}
				}
			}
			// This mirrors the start-time branch, but here the start is pulled back to the new
			// end.
			if(e.ColumnIndex == SessionEndTimeTextBoxColumn.Index )
				
			{
				if(!(cell1.Value is System.DBNull) && !(cell2.Value is System.DBNull))
				{
					DateTime prevStart = (DateTime)cell1.Value;
					if(((DateTime)cell2.Value).TimeOfDay < prevStart.TimeOfDay)
					{
				
						MessageBox.Show("The End time you entered comes before the Start time\n\rThe Start time will be adjusted to match the new End time");
					
						cell1.Value = cell2.Value;
					
					}
				}
			}
        }

        /// <summary>
        /// Ensures that a session row is complete and warns if the 
        /// start time and end time don't make sense
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SessionsRowValidating(object sender, DataGridViewCellCancelEventArgs e)
        {
            // Skips the check when the grid lacks focus, while the day type is switching, and for
            // the new-row placeholder. Every missing field adds one line to a single message. The
            // end-before-start test runs only when all three fields are present.
            if (!sessionsDataGridView.Focused)
            {
                return;
            }
            if (blnDayTypeChanging)
            {
                return; // ignore if we are just moved to the next grid position
            }
            try
            {
                if (e.RowIndex == sessionsDataGridView.NewRowIndex)
                {
                        return;
                }
                DataGridViewRow dgvCurrentRow = ((DataGridView)sender).Rows[e.RowIndex];
                if (!dgvCurrentRow.IsNewRow)
                {

                    // The cells are read by fixed position, so this depends on the column order
                    // set in SetUpSessionsDataGridView.
                    DataGridViewCell nameCell = dgvCurrentRow.Cells[0];
                    DataGridViewCell startCell = dgvCurrentRow.Cells[1];
                    DataGridViewCell endCell = dgvCurrentRow.Cells[2];
                    StringBuilder messageString = new StringBuilder();
 
                    bool isIncompleteRow = false;
                    if (nameCell.Value == null || string.IsNullOrEmpty(nameCell.Value.ToString()))
                    {
                        messageString.AppendLine("Please enter a name for the session.");
                        isIncompleteRow = true;
                    }
                    if (startCell.Value == null || startCell.Value is DBNull)
                    {
                        messageString.AppendLine("Please enter a start time.");
                        isIncompleteRow = true;
                    }
                    // DBNull's ToString returns an empty string, so this test also treats a DBNull
                    // end time as missing.
                    if (endCell.Value == null || string.IsNullOrEmpty(endCell.Value.ToString()))
                    {
                        messageString.AppendLine("Please enter an end time.");
                        isIncompleteRow = true;
                    }
                    if (!isIncompleteRow)
                    {
                        //check start and end times
                        if (startCell.Value != null && endCell.Value != null)
                        {
                            DateTime startCellTime = (DateTime)startCell.Value;
                            if (((DateTime)endCell.Value).TimeOfDay < startCellTime.TimeOfDay)
                            {
                                messageString.Append("The end time is before the start time. Please correct this.");
                                isIncompleteRow = true;
                            }
                        }
                    }
                    if (isIncompleteRow)
                    {
                        // Cancelling keeps the user on the row until it is corrected.
                        e.Cancel = true;
                        MessageBox.Show(messageString.ToString(), "Session record not complete");
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
            }
        }
        /// <summary>
        /// Learns the default session length from two rows in a row that have the same length. For
        /// example, 09:00–09:50 and then 09:50–10:40 makes the default 50 minutes. A 20-minute
        /// break row after them only changes previousSessionLength, so the default stays at 50
        /// until two 20-minute rows follow each other.
        /// </summary>
        private void sessionsDataGridView_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            if (!sessionsDataGridView.Focused)
            {
                return;
            }
            DataGridViewRow dgvCurrentRow = sessionsDataGridView.Rows[e.RowIndex];
            // also update start of next session 
            DataGridViewCell cell1 = dgvCurrentRow.Cells[SessionStartTimeTextBoxColumn.Index];
            DataGridViewCell cell2 = dgvCurrentRow.Cells[SessionEndTimeTextBoxColumn.Index];
            if (cell1.Value != null && !(cell1.Value is DBNull) && cell2.Value != null && !(cell2.Value is DBNull))
            {
                DateTime dtmSessionStart = (DateTime)cell1.Value;
                TimeSpan tmpNewSessionLength = (DateTime)cell2.Value - dtmSessionStart;
                if (tmpNewSessionLength == previousSessionLength)
                {
                    defaultSessionLength = tmpNewSessionLength;
                }
                previousSessionLength = tmpNewSessionLength;
            }
            // This check runs on every focused row validation, whether or not both times were
            // present.
            WarnIfStartTimeIsSameAsPrevious(e);
        }

        /// <summary>
        /// When this row starts at the same time as the row above and the row above ends later, it
        /// offers to put the earlier-ending session first. Since the starts are equal, only the
        /// names and end times are exchanged, and the timetabled flags stay where they are. Missing
        /// times read as DateTime.MinValue, so two rows with blank starts also count as equal. Only
        /// Yes swaps; No and Cancel leave both rows unchanged.
        /// </summary>
        private void WarnIfStartTimeIsSameAsPrevious(DataGridViewCellEventArgs e)
        {
            if(e.RowIndex > 0)
            {
                DateTime thisStart = StartTimeFromRow(e.RowIndex);
				DateTime prevStart = StartTimeFromRow(e.RowIndex -1);
                if(thisStart == prevStart)
                {
                    DateTime thisEnd = EndTimeFromRow(e.RowIndex);
                    DateTime prevEnd = EndTimeFromRow(e.RowIndex - 1);
                    if(prevEnd > thisEnd)
                    {
                        string sessionName = SessionNameFromRow(e.RowIndex);
                        string previousSessionName = SessionNameFromRow(e.RowIndex - 1);
                        if (MessageBox.Show(MessageAboutTwoSessionWithSameStartTime(sessionName, previousSessionName), "ACal: Sessions with same start time", MessageBoxButtons.YesNoCancel) == DialogResult.Yes)
                        {
#region SWAP_SESSION_FIELDS
                            // The new values are written straight into the grid cells, so they
                            // pass through the same binding as values the user types.
                            DataGridViewRow dgvrCurrentSession = sessionsDataGridView.Rows[e.RowIndex];
                            DataGridViewRow dgvrPreviousSession = sessionsDataGridView.Rows[e.RowIndex - 1];
                            dgvrPreviousSession.Cells[SessionNameTextBoxColumn.Index].Value = sessionName;
                            dgvrCurrentSession.Cells[SessionNameTextBoxColumn.Index].Value = previousSessionName;
                            dgvrPreviousSession.Cells[SessionEndTimeTextBoxColumn.Index].Value = thisEnd;
                            dgvrCurrentSession.Cells[SessionEndTimeTextBoxColumn.Index].Value = prevEnd;
#endregion
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Builds the prompt that asks whether to swap two sessions with the same start time. The
        /// caller treats a Yes answer as agreement to swap.
        /// </summary>
        private string MessageAboutTwoSessionWithSameStartTime(string sessionName, string previousSessionName)
        {
            StringBuilder messageString = new StringBuilder();
            messageString.AppendLine("The session '" + sessionName + "' has the same start time as session '" + previousSessionName + "'");
            messageString.AppendLine();
            messageString.Append("If this is not a mistake and you plan to import timetables from SIMS");
            messageString.Append("then please ensure that any sessions with the same start time have the one with the earliest End Time first. ");
            messageString.AppendLine("This will help ACal match the session times to the imported timetable.");
            messageString.AppendLine();
            messageString.Append("The technique of having two sessions with the same start time is rare but has be used when implementing split breaks");
            messageString.AppendLine("where one set of classes starts its next lesson while anther starts its break.");
            messageString.AppendLine();
            messageString.AppendLine("Would you like ACal to swap the sessions for you?");
            return messageString.ToString();
        }

        /// <summary>
        /// Returns DateTime.MinValue for a null or DBNull cell, so callers can compare the result
        /// without checking for null.
        /// </summary>
        private DateTime StartTimeFromRow(int rowIndex)
        {
            DataGridViewCell cell = sessionsDataGridView.Rows[rowIndex].Cells[SessionStartTimeTextBoxColumn.Index];
            if (cell.Value != null && !(cell.Value is DBNull))
            {
                return (DateTime)cell.Value;
            }
            return DateTime.MinValue;
        }
        /// <summary>
        /// Behaves the same as StartTimeFromRow, but reads the end-time column.
        /// </summary>
        private DateTime EndTimeFromRow(int rowIndex)
        {
            DataGridViewCell cell = sessionsDataGridView.Rows[rowIndex].Cells[SessionEndTimeTextBoxColumn.Index];
            if (cell.Value != null && !(cell.Value is DBNull))
            {
                return (DateTime)cell.Value;
            }
            return DateTime.MinValue;
        }
        /// <summary>
        /// A null cell gives an empty string. A DBNull cell also ends up empty, because DBNull's
        /// ToString returns an empty string.
        /// </summary>
        private string SessionNameFromRow(int rowIndex)
        {
            DataGridViewCell cell = sessionsDataGridView.Rows[rowIndex].Cells[SessionNameTextBoxColumn.Index];
            string sessionName = string.Empty;
            if (cell.Value != null)
            {
                sessionName = cell.Value.ToString();
            }
            return sessionName;
        }

 
        /// <summary>
        /// Only a No answer cancels. Any other result lets the grid delete the session row.
        /// </summary>
        private void sessionsDataGridView_UserDeletingRow(object sender, DataGridViewRowCancelEventArgs e)
        {
            // Show message
            if (MessageBox.Show("Are you sure you want to delete this Session?", "Confirm Delete", MessageBoxButtons.YesNo) == DialogResult.No)
            {
                // User choosed NO
                e.Cancel = true;
            }
        }

        private void sessionsDataGridView_ColumnAdded(object sender, DataGridViewColumnEventArgs e)
        {
            // This also fires four times each time SetUpSessionsDataGridView re-adds its columns.
            Log.Record("Column added - " + e.Column.Name);
        }

        /// <summary>
        /// Being attached, this empty handler stops the sessions grid from raising its own default
        /// error dialog.
        /// </summary>
        private void SessionsDataError(object sender, DataGridViewDataErrorEventArgs e)
        {
        }

        /// <summary>
        /// With AutoGenerateColumns off, binding adds no columns of its own. The columns are
        /// cleared and re-added in a fixed order, so name, start, end and timetabled sit at
        /// positions 0 to 3.
        /// </summary>
        private void SetUpSessionsDataGridView()
        {
            Log.NewMethod("SetupSessionsDataGridView");
            try
            {
                sessionsDataGridView.AutoGenerateColumns = false;
                sessionsDataGridView.Columns.Clear();
                sessionsDataGridView.Columns.Add(SessionNameTextBoxColumn);
                sessionsDataGridView.Columns.Add(SessionStartTimeTextBoxColumn);
                sessionsDataGridView.Columns.Add(SessionEndTimeTextBoxColumn);
                sessionsDataGridView.Columns.Add(SessionTimetabledCheckBoxColumn);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
            }

            Log.EndMethod();
        }

		private void chkMultipleDayTypes_CheckedChanged(object sender, System.EventArgs e)
		{
			// Only ticking the box starts a new day type. Unticking it does nothing here.
			if(chkMultipleDayTypes.Checked)
				CreateAndShowNewDayType();

		}


		private void btnAddDayType_Click(object sender, EventArgs e)
		{
			CreateAndShowNewDayType();
		}

		/// <summary>
		/// The cap is checked before anything else: a Count above 4 means five day types already
		/// exist, so a sixth is refused. After that come the snapshot of the first day type's
		/// sessions, creation of the new day type, a rebuild of the main tabs and the session-set
		/// tabs, a move to the last day type, and a save of the dataset.
		/// </summary>
		private void CreateAndShowNewDayType()
		{
			if (dayTypesBindingSource.Count > 4)
			{
				StringBuilder messageString = new StringBuilder();
				messageString.AppendLine("The current version of Academic Calendar only supports five Day Types for each year.");
				messageString.AppendLine("If you need more please use the Feedback button to contact us.");
				MessageBox.Show(messageString.ToString(),"Can not create new Day Type", MessageBoxButtons.OK);
				return;
			}
			// This must run before CreateNewDayType, because the copy step in that method reads
			// the arrays filled here.
			StoreNormalSessionDetails();
            CreateNewDayType();
            ShowMainTabs(true, true, true, true, false);
            ShowSessionSetTabs();
			dayTypesBindingSource.MoveLast();
			ACalData.BasicData.SaveACalDataset();
		}
        
        /// <summary>
        /// Asks for a name, adds the day-type row, labels the tab that matches its position, and
        /// can then copy the snapshotted sessions into it. An empty name, or closing the input box,
        /// returns false before any row is added. The method returns true on success and false
        /// after a handled exception.
        /// </summary>
        private bool CreateNewDayType()
        {
			// so far we have just the one DayType record 
			// this creates more we can use it to allow alternative weekly timetable structures
		    try
		    {
                ACalDataset.DayTypesRow CurrentDayType = ACalData.BasicData.DayTypes.NewDayTypesRow();
				string newDayTypeName = Microsoft.VisualBasic.Interaction.InputBox(MessageForNewDayTypeNameInput(), "New Day Type", "", -1, -1);
				if(string.IsNullOrEmpty(newDayTypeName))
				{
					// no name we will not go on
					return false;
				}
				CurrentDayType.Name = newDayTypeName;
				// The ID is read from the new row before it joins the table. Every copied session
				// is given this value as its DayTypeID.
				int intNewDayTypeID = CurrentDayType.DayTypeID;
				
                ACalData.BasicData.DayTypes.AddDayTypesRow(CurrentDayType);  
				// now move on to the new record 
				dayTypesBindingSource.MoveLast();
				// to show the name for the day type we need to
				// label the corresponding tab
				switch (dayTypesBindingSource.Position)
				{
					case 1:
						tabSessionSet2.Text = newDayTypeName;
						break;
					case 2:
						tabSessionSet3.Text = newDayTypeName;
						break;
					case 3:
						tabSessionSet4.Text = newDayTypeName;
						break;
					case 4:
						tabSessionSet5.Text = newDayTypeName;
						break;
					default:
						// the name is still saved in the DB, there is just no tab 
						break;
				}
				ShowSessionSetTabs();
				string proposedNewDayTypeName = CurrentDayType.Name;
				if (MessageBox.Show(MessageForNewDayTypeOptionsSelection(proposedNewDayTypeName), "Creating a new DayType", MessageBoxButtons.YesNo) == DialogResult.Yes)
				{
					// copy the normal day type session details
					for (int intSessionCounter = 0; intSessionCounter < intNormalDaySessions; intSessionCounter++)
					{
                        ACalDataset.SessionsRow NewSession = ACalData.BasicData.Sessions.NewSessionsRow();
						NewSession.DayTypeID = intNewDayTypeID;
						NewSession.EndTime = sessionsEnds[intSessionCounter];
						NewSession.Name = sessionsNames[intSessionCounter];
						NewSession.StartTime = sessionsStarts[intSessionCounter];
						NewSession.Timetabled = sessionsTimetabled[intSessionCounter];
                        ACalData.BasicData.Sessions.AddSessionsRow(NewSession);
					}
					
				}
                return true;
		    }
		    catch (Exception ex)
		    {
			    ErrorHandler.Handle(ex,"","");
                return false;
		    }
		}


		/// <summary>
		/// Hides the four extra tabs and then shows one for each day type after the first. Each tab
		/// takes its title from the name column of the matching dayTypesDataGridView row. With
		/// three day types, for example, tabs 2 and 3 appear, named from rows 1 and 2. The
		/// normal-day tab is never changed here, and this relies on the grid rows being in the same
		/// order as the binding positions.
		/// </summary>
		private void ShowSessionSetTabs()
		{
			// only add tabs when the type of day exists
			ShowTab(tabControlSessionSets, tabSessionSet2, false);
			ShowTab(tabControlSessionSets, tabSessionSet3, false);
			ShowTab(tabControlSessionSets, tabSessionSet4, false);
			ShowTab(tabControlSessionSets, tabSessionSet5, false);
			if(dayTypesBindingSource.Count > 1)
			{
				ShowTab(tabControlSessionSets, tabSessionSet2, true);
				tabSessionSet2.Text = dayTypesDataGridView[DayTypeNameDataGridViewTextBoxColumn.Index ,1].Value.ToString();
			}
			if(dayTypesBindingSource.Count > 2)
			{
				ShowTab(tabControlSessionSets, tabSessionSet3, true);
				tabSessionSet3.Text = dayTypesDataGridView[DayTypeNameDataGridViewTextBoxColumn.Index, 2].Value.ToString();
			}
			if(dayTypesBindingSource.Count > 3)
			{
				ShowTab(tabControlSessionSets, tabSessionSet4, true);
				tabSessionSet4.Text = dayTypesDataGridView[DayTypeNameDataGridViewTextBoxColumn.Index, 3].Value.ToString();
			}
			if(dayTypesBindingSource.Count > 4)
			{
				ShowTab(tabControlSessionSets, tabSessionSet5, true);
				tabSessionSet5.Text = dayTypesDataGridView[DayTypeNameDataGridViewTextBoxColumn.Index, 4].Value.ToString();
			}
		}

		/// <summary>
		/// Builds the prompt text for the input box that asks for a new day type's name.
		/// </summary>
		private string MessageForNewDayTypeNameInput()
		{
			StringBuilder messageString = new StringBuilder();
			messageString.AppendLine("You are creating a new Day Type so that");
			messageString.AppendLine("some days can have a different set of");
			messageString.AppendLine("sessions from the Normal Day.");
			messageString.AppendLine();			
			messageString.AppendLine("Enter a name for the new Day Type.");
			messageString.AppendLine();
			messageString.AppendLine("It could be the name of the day of the week");
			messageString.AppendLine("if it is only going to apply to one day, ");
			messageString.AppendLine("or it could be more generic, - 'Short Study Day' ");

			return messageString.ToString();
		}

		/// <summary>
		/// Builds the question used to choose between copying the normal-day sessions and starting
		/// empty. A Yes answer means copy.
		/// </summary>
		private string MessageForNewDayTypeOptionsSelection(string dayTypeName)
		{
			StringBuilder messageString = new StringBuilder();
			messageString.Length = 0;
			messageString.AppendLine("You are creating a new Day Type called " + dayTypeName + ".");
			messageString.AppendLine("It will have its own set of Sessions.");
			messageString.AppendLine("You can either:");
			messageString.AppendLine("     start with a complete copy of the Normal Day sessions which you can then edit");			
			messageString.AppendLine("     start with no sessions and define a new set");
			messageString.AppendLine();
            messageString.AppendLine("Choose Yes to start with a copy of the Normal Day. ");
			return messageString.ToString();
		}
	
		/// <summary>
		/// Moving the day types to their first row makes the child sessions list show that day
		/// type's sessions. The arrays are then sized to that count and filled one position at a
		/// time. A DBNull Timetabled value is stored as false. Afterwards the day types are left on
		/// the first row and the sessions on their last row.
		/// </summary>
		private void StoreNormalSessionDetails()
		{
			// we're moving to a new DayType so store the details for the Normal day 
			// as arrays of stings to be stored as sessions in the new DayType sessions if needed
			//
			// AND packages the previous day session rows as arrays 
			// for later saving into the new DayTypeRowId
			//
			// select the normal day sessions 
			dayTypesBindingSource.MoveFirst();
			intNormalDaySessions = sessionsBindingSource.Count;
			sessionsNames = new string[intNormalDaySessions];
			sessionsStarts = new DateTime[intNormalDaySessions];
			sessionsEnds = new DateTime[intNormalDaySessions];
			sessionsTimetabled = new bool[intNormalDaySessions];
			sessionsBindingSource.MoveFirst();  
			for(int intSessionCounter = 0; intSessionCounter < intNormalDaySessions; intSessionCounter++)
			{
				sessionsBindingSource.Position = intSessionCounter;
				DataRowView CurrentSession = (DataRowView)sessionsBindingSource.Current;
				sessionsNames[intSessionCounter] = CurrentSession["Name"].ToString();
				// The start and end are cast directly, so each snapshotted session is expected to
				// have both times.
				sessionsStarts[intSessionCounter] = (DateTime)CurrentSession["StartTime"];
				sessionsEnds[intSessionCounter] = (DateTime)CurrentSession["EndTime"]; 
				if (CurrentSession["Timetabled"] != DBNull.Value)
				{
					sessionsTimetabled[intSessionCounter] = (bool)CurrentSession["Timetabled"];
				}
				else
				{
					sessionsTimetabled[intSessionCounter] = false;
				}
			}

		}

		/// <summary>
		/// Copies a single session row into the day type with the given ID. It reads the same
		/// fields as the snapshot, but casts Timetabled directly with no DBNull check.
		/// </summary>
		private void AddNewSession(DataRowView currentSession,int intDayTypeID)
		{
		    ACalDataset.SessionsRow NewSession = ACalData.BasicData.Sessions.NewSessionsRow();
		    NewSession.DayTypeID = intDayTypeID;
		    NewSession.EndTime = (DateTime)currentSession["EndTime"];
		    NewSession.Name = currentSession["Name"].ToString();
		    NewSession.StartTime = (DateTime)currentSession["StartTime"];
		    NewSession.Timetabled = (bool)currentSession["Timetabled"];
		    ACalData.BasicData.Sessions.AddSessionsRow(NewSession);
		}

		/// <summary>
		/// Shows a fixed description of the three-grid layout used with multiple day types.
		/// </summary>
		private static void ShowSessionTabLayoutChangedMessage()
		{
			// this is a version one message
			StringBuilder messageString = new StringBuilder();
			messageString.AppendLine("The screen has now changed to show three grids.");
			messageString.AppendLine("The left-hand grid shows a list, which you can edit or add to,");
			messageString.AppendLine("of the different types of day, each with its own pattern of sessions.");
			messageString.AppendLine();
			messageString.AppendLine("The central grid shows the sessions linked to the type of day currently");
			messageString.AppendLine("selected in the left-hand list.");
			messageString.AppendLine();
			messageString.AppendLine("The right hand grid lists the days of the weekly timetable, the two-weekly ");
			messageString.AppendLine("timetable, or the day-count-cycle, as selected on the Year Options tab.");
			messageString.AppendLine("Use the drop-down in the right-hand column to select the type of day ");
			messageString.AppendLine("(with its set of sessions) should apply.");

			MessageBox.Show(messageString.ToString(),"Multiple Day Types");
		}

		private void tabControlSessionSets_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Tab index maps directly to day-type position: tab 0 is the normal day, tab 1 the
			// second day type, and so on. This relies on the tabs being in the same order as the
			// day-type rows.
			dayTypesBindingSource.Position = tabControlSessionSets.SelectedIndex;
		}

		/// <summary>
		/// Shows or hides the delete button by day-type count, selects the tab that matches the new
		/// position, updates the instructions label, and clears blnDayTypeChanging. Selecting the
		/// tab sets Position back to the value it already has, which ends the round trip with
		/// tabControlSessionSets_SelectedIndexChanged.
		/// </summary>
		private void dayTypesBindingSource_PositionChanged(object sender, EventArgs e)
		{
			try
			{
				// With one day type or none there is nothing that can be deleted. The add button
				// is not hidden here.
				if(dayTypesBindingSource.Count == 0 || dayTypesBindingSource.Count == 1 )
				{
					// can't delete the one and only row
					btnDeleteDayType.Visible = false;
				}
				else
				{
					btnAddDayType.Visible = true;
					btnDeleteDayType.Visible = true;
				}
				// Positions beyond 4 have no tab, so the selection is left as it was.
				if(dayTypesBindingSource.Position == 0)
					tabControlSessionSets.SelectedTab = tabNormalDay;
				if(dayTypesBindingSource.Position == 1)
					tabControlSessionSets.SelectedTab = tabSessionSet2;
				if(dayTypesBindingSource.Position == 2)
					tabControlSessionSets.SelectedTab = tabSessionSet3;
				if(dayTypesBindingSource.Position == 3)
					tabControlSessionSets.SelectedTab = tabSessionSet4;
				if(dayTypesBindingSource.Position == 4)
					tabControlSessionSets.SelectedTab = tabSessionSet5;
			
				lblSessionsInstructions.Text = "Entering sessions for " + tabControlSessionSets.SelectedTab.Text;
				// this flag is only set when moving sessionsGrid to a new day type
				// since this can only happen if there are already two day types 
				// we'll also set it false as we come in here - since there seems to be at least one event 
				// that goes on for a while as we change days.
			
				blnDayTypeChanging = false;

			}
			catch(Exception ex)
			{
				ErrorHandler.Handle(ex, "", "");
			}

		}

		private void btnDeleteDayType_Click(object sender, System.EventArgs e)
		{      
			// The normal day is recognised by its tab, not by its row.
			if(tabControlSessionSets.SelectedTab == tabNormalDay)
			{
				MessageBox.Show("You cannot delete the Normal Day type.", "Academic Calendar");
			}
			else
			{
				// offer some security against deleting the wrong set of sessions
				string DayTypeToBeDeleted = tabControlSessionSets.SelectedTab.Text;
				if(MessageBox.Show("Do you really want to delete the " + DayTypeToBeDeleted + " Day Type and its sessions?",
					"Confirm deletion", MessageBoxButtons.YesNo) == DialogResult.Yes)
				{
					// Both binding sources are suspended while the removal runs, then resumed in
					// reverse order, before the tabs are rebuilt.
					dayTypesBindingSource.SuspendBinding();
					daysWithSessionSetsBindingSource.SuspendBinding();
					ACalData.BasicData.RemoveDayType(DayTypeToBeDeleted);
                    daysWithSessionSetsBindingSource.ResumeBinding();
					dayTypesBindingSource.ResumeBinding();
					ShowSessionSetTabs();
					// Once only one day type is left, the main tabs are shown again with their
					// first flag turned off.
					if(dayTypesBindingSource.Count == 1)
					{
                        ShowMainTabs(false, true, true, true, false);
					}
				}
			}
		}

		/// <summary>
		/// Commits pending edits in both grids and their binding sources before leaving. It then
		/// moves to the timetable tab when there is one day type, or to the day-types tab when
		/// there are several, and hides itself.
		/// </summary>
		private void btnNextOnSessions_Click(object sender, System.EventArgs e)
		{           
            sessionsDataGridView.EndEdit();
            sessionsBindingSource.EndEdit();
			dayTypesDataGridView.EndEdit();
			dayTypesBindingSource.EndEdit();
			if(dayTypesBindingSource.Count == 1)
			{
				ShowTab(tabControl1, tabTimetable, true);
				tabControl1.SelectedTab = tabTimetable;
			}
			else
			{
				ShowTab(tabControl1, tabDayTypes, true);
				tabControl1.SelectedTab = tabDayTypes;
			}
			btnNextOnSessions.Visible = false;
		}

		private void tabSessions_Leave(object sender, EventArgs e)
		{
			sessionsDataGridView.EndEdit();
			sessionsBindingSource.EndEdit();
			// The timetable step runs only when the dataset had changes to save and the timetable
			// also reports changes.
			if(ACalData.BasicData.HasChanges())
			{
				ACalData.BasicData.SaveACalDataset();
				// we may need to update the timetables too 
				if(aCalTimetable.HasChanges())
				{
					aCalTimetable.PopulateUsertimeTableSessionsTableIfNoEntiries(true);
				}
			}

			// The Enter handler is attached again each time the tab is left.
			this.tabSessions.Enter += new System.EventHandler(this.tabSessions_Enter);
		}

		/// <summary>
		/// Fills the table of days with their day types whenever the tab is entered. The days
		/// column is rebuilt, with a warning, when year options changed, and is also built when the
		/// table is empty. After that the combo items, the visible columns and the lock state are
		/// refreshed, and only then is the CellValueChanged handler attached.
		/// </summary>
		private void tabDayTypes_Enter(object sender, EventArgs e)
		{
			try
			{
				// populate this table with the timetable rows that have session entries
				Log.BlankLine();
				Log.Record("frmDataSetup.tabDayTypes_Enter");
				if (blnDaysWithSessionsMayNeedChanging)
				{
					MessageBox.Show("You have changed year options that affect this table. Please check the correct Day Types are selected.","Data changed",MessageBoxButtons.OK);
					AddItemsToDaysColumn();
				}
                if (daysWithSessionSetsBindingSource.Count == 0)
                {
                    AddItemsToDaysColumn();
                }
				AddDayTypesToComboBox();
				ShowOnlyAppropriateColumnsInDayTypesGrid();
				DisableIfThereAreTimetableEntries();
				this.daysWithSessionSetsDataGridView.CellValueChanged += new System.Windows.Forms.DataGridViewCellEventHandler(this.daysWithSessionSetsDataGridView_CellValueChanged);
			}
			catch(Exception ex)
			{
				ErrorHandler.Handle(ex,"","");
			}


		}

		/// <summary>
		/// Column visibility follows the first year row: day-count-cycle years show only the
		/// cycle-day column; other years show day-of-week, plus week type when a two-week timetable
		/// is set.
		/// </summary>
		private void ShowOnlyAppropriateColumnsInDayTypesGrid()
		{
			if(ACalData.BasicData.Years[0].DayCountCycle)
			{
				// for cycle days we only show cycle days and day type
                CycleDayTextBoxColumn.Visible = true;
                DayOfWeekNameTextBoxColumn.Visible = false;
                WeekTypeTextBoxColumn.Visible = false;
			}
			else
			{
                DayOfWeekNameTextBoxColumn.Visible = true;
				CycleDayTextBoxColumn.Visible = false;
				if(ACalData.BasicData.Years[0].TwoWeekTimeTable)
				{
					WeekTypeTextBoxColumn.Visible = true;
				}
				else
				{
					WeekTypeTextBoxColumn.Visible = false;
				}
			}



		}

		private void DisableIfThereAreTimetableEntries()
		{
			// With timetable entries present, the sessions centre panel and the days grid are
			// disabled and the top panel opens to 45 pixels. Without entries, only the days grid
			// is enabled again and the panel collapses.
			if(aCalTimetable.CurrentTimetableHasSessionEntries())
			{
                panSessionsCentre.Enabled = false;
				panTypesOfDayTop.Height = 45;
				daysWithSessionSetsDataGridView.Enabled = false;
			}
			else
			{
				panTypesOfDayTop.Height = 0;
				daysWithSessionSetsDataGridView.Enabled = true;
			}
		}

		private void AddDayTypesToComboBox()
		{
			// changing the comboBox Items property crashes if we're trying to 
			// assign a value from the selected item 
			DayTypeComboBoxColumn.Items.Clear();
            // The items are the day-type names, in table order, so the combo column holds names
            // rather than IDs.
            foreach (ACalDataset.DayTypesRow currentDayTypes in ACalData.BasicData.DayTypes)
			{
				DayTypeComboBoxColumn.Items.Add(currentDayTypes.Name);
			}
		}

		/// <summary>
		/// Reads WeekStartDoW from the current year-options row. If the read or the conversion
		/// throws, the error is handled and the initial value 1 is returned.
		/// </summary>
		private int WeekStartDoWInteger()
		{
			// return a value that will work for calculating the first date
			int intWeekStartDoW = 1; //Monday
			try
			{
				intWeekStartDoW = System.Convert.ToInt32(((DataRowView)yearOptionsBindingSource.Current)["WeekStartDoW"]); 
				return intWeekStartDoW;
			}
			catch (Exception ex)
			{
				ErrorHandler.Handle(ex,"","");
				return intWeekStartDoW;			
			}
		}
	}
}
