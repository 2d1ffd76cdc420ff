/*
 * Shows the appointments table of ACalData.DummyData in a read-only grid, with one tab per term, a
 * category checkbox for each class category, and radio options for all rows, existing appointments
 * only, or chosen categories. Load reads the data, builds the tabs and checkboxes, selects today's
 * term tab and row, and applies the filter. Every tab, option or checkbox change goes through
 * SetFilter, which rebuilds the whole BindingSource filter and the header label from the selected
 * tab and controls. Cell painting and formatting merge the Day column and colour rows by category,
 * all-day and term-date status. Double-clicking a row opens its Outlook appointment by EntryID or
 * offers to create one and writes it back into the row; closing saves the data to XML.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using Microsoft.Office.Interop.Outlook;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Forms
{
	public partial class frmTimetableView : Form
	{
		/// <summary>
		/// Stays false until Load has built the tabs, so the tab-change handler ignores selection
		/// changes raised before then.
		/// </summary>
		private bool tabSetupComplete;
		/// <summary>
		/// Term name last handled by the tab-change handler; the term-only filter is reassigned
		/// only when the newly selected term differs from it.
		/// </summary>
		private string lastTabSelected = string.Empty;
		/// <summary>
		/// Colour for rows with an EntryID but no category colour; CellFormatting also compares
		/// against it to choose the time text colour on all-day rows.
		/// </summary>
		private Color uncategorisedAppointmentColour = Color.FromArgb(193, 233, 245);

		public frmTimetableView()
		{
			InitializeComponent();
		}

		// Load ***********************************************************************************

		private void frmTimetableView_Load(object sender, EventArgs e)
		{
			try
			{
				// Data is read and bound first because SetFilter assigns Filter on this source.
				// The sort keeps rows in date order, which the Day column merging depends on,
				// since it compares each row with its neighbours.
				ACalData.DummyData.ReadDummyDataFromXML();
				appointmentsBindingSource.DataSource = ACalData.DummyData;
				appointmentsBindingSource.DataMember = "Appointments";
				appointmentsBindingSource.Sort = "DateAndTime ASC";
				
				// Tabs must exist before SetFilterDescription and SetFilter, which both read the
				// selected tab's Name.
				AddTabForEachTerm();
				AddCheckboxForEachClassCategory();
				lblFilterDescription.Text = SetFilterDescription();
				// The tab and option handlers are wired in the designer.
				// Set before the tab is selected so that the SelectedIndexChanged handler, which
				// returns early until this is true, applies the term filter for the chosen tab.
				tabSetupComplete = true;
				SelectTabFromTodaysDate();
				// The first tab is selected already when today is in the first term or in none,
				// so no tab change filters the grid: the filter is applied here.
				SetFilter();
				SelectRowForTodaysDate();
			}
			catch (Exception ex)
			{
				// Any failure during load goes to ErrorHandler; if it happens before
				// tabSetupComplete is set, later tab changes do not filter the grid.
				ErrorHandler.Handle(ex);
			}
		}

		private void SelectTabFromTodaysDate()
		{
			// Tabs are matched on their trimmed Text; if no tab matches today's term the selection
			// is left as it is, and if several match the last one wins.
			string termName = ACalData.BasicData.TermNameFromDate(DateTime.Today);
			for (int i=0; i < tabControlAdv1.TabPages.Count; i++)
			{
				if(tabControlAdv1.TabPages[i].Text.Trim() == termName)
				{	
					tabControlAdv1.SelectedIndex = i;
				}
			}
		}

		private void SelectRowForTodaysDate()
		{
			if (appointmentsDataGridView.Rows.Count > 0)
			{
				// Each matching row clears the selection before selecting itself, so the last row
				// whose Day equals today's long date ends up selected. A row whose Day value is
				// null throws on ToString and is logged and skipped.
				for (int i = 0; i < appointmentsDataGridView.RowCount; i++)
				{
					try
					{
						if (appointmentsDataGridView[dayTextBoxColumn.Index, i].Value.ToString() == DateTime.Today.ToLongDateString())
						{
							appointmentsDataGridView.ClearSelection();
							appointmentsDataGridView.Rows[i].Selected = true;
							// CurrentCell can only be set to a visible cell; column 0 is the Day
							// column, the first in the grid's column list.
							if (appointmentsDataGridView.Rows[i].Cells[0].Visible)
								appointmentsDataGridView.CurrentCell = appointmentsDataGridView.Rows[i].Cells[0];
						}
					}
					catch (Exception ex)
					{
						Log.Error(ex);
					}
				}
			}
		}

		private void tabControlAdv1_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (!tabSetupComplete)
				return;

			// Tab names are "tab" plus the term name, so Substring(3) recovers the term, e.g.
			// "tabSpring" gives "Spring".
			string termName = tabControlAdv1.SelectedTab.Name.Substring(3).Trim();
			if (lastTabSelected != termName)
			{
				// Quotes are doubled for the DataView filter syntax, e.g. a term O'Hara becomes
				// 'O''Hara'. SetFilter then replaces this with the full term and option filter.
				string filter = "Term = '" + termName.Replace("'", "''") + "'";
				appointmentsBindingSource.Filter = filter;
			}
			lastTabSelected = termName;
			SetFilter();
			SelectRowForTodaysDate();
		}

		/// <summary>
		/// One tab for each term.  Called by load event.
		/// </summary>
		private void AddTabForEachTerm()
		{
			// Clears the designer's placeholder pages, then loads the basic dataset that supplies
			// the terms.
			tabControlAdv1.TabPages.Clear();
			ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues();
			for (int termNo = 0; termNo < ACalData.BasicData.Terms.Count; termNo++)
			{
				Syncfusion.Windows.Forms.Tools.TabPageAdv newTab = new Syncfusion.Windows.Forms.Tools.TabPageAdv();
				// The "tab" prefix is what SetFilter, SelectedTermName and the tab handler strip
				// with Substring(3); Text holds the bare name matched by SelectTabFromTodaysDate.
				newTab.Name = "tab" + ACalData.BasicData.Terms[termNo].Name;
				newTab.Text = ACalData.BasicData.Terms[termNo].Name;
				newTab.BackColor = Color.White;
				this.tabControlAdv1.Controls.Add(newTab);
			}
		}

		// Grid *****************************************************************************
		private void appointmentsDataGridView_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
		{
			MergeCellsVertically(e, appointmentsDataGridView, dayTextBoxColumn);
		}

		/// <summary>
		/// Paints cells of col itself so consecutive rows with the same value look like one cell:
		/// the text is drawn only on the first row of each run. Example: rows Mon, Mon, Tue get
		/// text on rows 0 and 2 only.
		/// </summary>
		private void MergeCellsVertically(DataGridViewCellPaintingEventArgs e, DataGridView grid, DataGridViewTextBoxColumn col)
		{
			if (col == null)
				return;
			// RowIndex -1 is the header row, which is left to the grid's own painting.
			if (e.ColumnIndex == col.Index && e.RowIndex != -1)
			{
				using (Brush gridBrush = new SolidBrush(grid.GridColor))
					using (Brush backColorBrush = new SolidBrush(e.CellStyle.BackColor))
						using (Pen gridLinePen = new Pen(gridBrush))
						{
							try
							{
								// Erase the cell background
								e.Graphics.FillRectangle(backColorBrush, e.CellBounds);
								// Draw the gridlines (only the right and bottom lines; the DataGridView takes care of the others)
								if (e.RowIndex < grid.Rows.Count - 2 && grid.Rows[e.RowIndex + 1].Cells[e.ColumnIndex].Value.ToString() != (e.Value.ToString()))
								{
									// The bottom line is drawn only for rows before the last two
									// whose next row holds a different value, so rows within a run
									// show no separator.
									e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1);
								}
								e.Graphics.DrawLine(gridLinePen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom);
								// Draw the text
								if (e.Value != null)
								{
									// Text is drawn on row 0 or where the previous row differs;
									// today's date is white because CellFormatting gives that cell
									// the highlight back colour.
									if (e.RowIndex <= 0 || grid.Rows[e.RowIndex - 1].Cells[e.ColumnIndex].Value.ToString() != (e.Value.ToString()))
									{
										if (e.Value.ToString() == DateTime.Today.ToLongDateString())
											e.Graphics.DrawString(Convert.ToString(e.Value), e.CellStyle.Font, Brushes.White, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault);
										else
											e.Graphics.DrawString(Convert.ToString(e.Value), e.CellStyle.Font, Brushes.Black, e.CellBounds.X + 2, e.CellBounds.Y + 5, StringFormat.GenericDefault);

									}
								}
								// Marking the event handled suppresses the default painting; if an
								// exception is thrown before this, the grid paints the cell
								// normally.
								e.Handled = true;
							}
							catch (Exception ex)
							{
								Log.Error(ex);
							}
						}
			}
		}

		private void appointmentsDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
		{
			// Computed once and used by the subject, all-day and term-date branches below.
			Color catClr = CategoryColourforThisRow(e);

			if (e.ColumnIndex == subjectTextBoxColumn.Index)
			{
				// Only subject cells of rows with a non-null EntryID get the category colour;
				// Transparent means the EntryID is empty, so those keep the default style.
				if (RowHasEntryID(e))
				{
					if (catClr != Color.Transparent)
					{
						e.CellStyle.BackColor = catClr;
						e.CellStyle.ForeColor = ACalUtils.ContrastingColor(catClr);
					}
				}
			}

			// On all-day rows the time cell's text takes the category colour, or white when the
			// row is uncategorised or has no EntryID; other cells get a colour contrasting with
			// the category colour.
			if (ThisIsAnAllDayRow(e))
			{
				if (e.ColumnIndex == dateAndTimeTextBoxColumn.Index)
				{
					if (catClr == Color.Transparent || catClr == uncategorisedAppointmentColour)
					{
						e.CellStyle.ForeColor = Color.White;
					}
					else
					{
						e.CellStyle.ForeColor = catClr;
					}
					
				}
				else
				{
					e.CellStyle.ForeColor = ACalUtils.ContrastingColor(catClr);
				}

			}

			// Today's Day cell gets the highlight colour, matching the white text drawn in
			// MergeCellsVertically.
			if (e.ColumnIndex == dayTextBoxColumn.Index)
			{
				if (e.Value != null)
				{
					if (e.Value.ToString() == DateTime.Today.ToLongDateString())
					{
						e.CellStyle.BackColor = SystemColors.Highlight;
					}
					else
					{
						e.CellStyle.BackColor = System.Drawing.SystemColors.ControlLightLight;
					}
				}
			}
			// Term-date rows come last so their category back colour and bold font override the
			// earlier settings for every cell of the row.
			if (ThisIsAWeekRow(e.RowIndex))
			{
				e.CellStyle.BackColor = catClr;
				e.CellStyle.Font = new System.Drawing.Font("Ariel", 9F, System.Drawing.FontStyle.Bold);
			}
		}

		public static bool IsOdd(int value)
		{
			return value % 2 != 0;
		}

		/// <summary>
		/// Checks run in order: term-date rows take the Colour column directly; rows with an empty
		/// EntryID give Transparent; rows with a null or empty Colour give the uncategorised
		/// colour; any other row gives its named colour.
		/// </summary>
		private Color CategoryColourforThisRow(DataGridViewCellFormattingEventArgs e)
		{
			if (ThisIsAWeekRow(e.RowIndex))
			{
				return ACalCategories.ColorFromName(appointmentsDataGridView.Rows[e.RowIndex].Cells[categoryColourTextBoxColumn.Index].Value.ToString());
			}
			if (string.IsNullOrEmpty(appointmentsDataGridView.Rows[e.RowIndex].Cells[entryIDTextBoxColumn.Index].Value.ToString()))
				return Color.Transparent;
			if (appointmentsDataGridView.Rows[e.RowIndex].Cells[categoryColourTextBoxColumn.Index].Value == null)
				return uncategorisedAppointmentColour;
			if (string.IsNullOrEmpty(appointmentsDataGridView.Rows[e.RowIndex].Cells[categoryColourTextBoxColumn.Index].Value.ToString()))
				return uncategorisedAppointmentColour;
			return ACalCategories.ColorFromName(appointmentsDataGridView.Rows[e.RowIndex].Cells[categoryColourTextBoxColumn.Index].Value.ToString());
		}

		private bool RowHasEntryID(DataGridViewCellFormattingEventArgs e)
		{
			DataGridViewRow thisRow = appointmentsDataGridView.Rows[e.RowIndex];
			if (thisRow.Cells[entryIDTextBoxColumn.Index].Value == null)
				return false;
			else
				return true;
		}

		/// <summary>
		/// A term-date row is one whose MainCategory contains the term word followed by " dates",
		/// ignoring case; e.g. with the word "Term", "Term Dates" matches.
		/// </summary>
		private bool ThisIsAWeekRow(int rowIndex)
		{
			if(appointmentsDataGridView.Rows[rowIndex].Cells[mainCategoryTextBoxColumn.Index].Value == null)
				return false;
			if (appointmentsDataGridView.Rows[rowIndex].Cells[mainCategoryTextBoxColumn.Index].Value.ToString().ToLower().Contains(ACalData.BasicData.WordForTerm().ToLower() + " dates"))
				return true;
			else
				return false;
		}

		/// <summary>
		/// A null AllDay value counts as not all-day; a value that is not a bool, such as DBNull,
		/// fails the cast and is logged and treated as false.
		/// </summary>
		private bool ThisIsAnAllDayRow(DataGridViewCellFormattingEventArgs e)
		{
			try
			{
				if (appointmentsDataGridView.Rows[e.RowIndex].Cells[allDayCheckBoxColumn.Index].Value == null)
					return false;

				if (appointmentsDataGridView.Rows[e.RowIndex].Cells[allDayCheckBoxColumn.Index].Value == null)
					return false;

				if ((bool)appointmentsDataGridView.Rows[e.RowIndex].Cells[allDayCheckBoxColumn.Index].Value == true)
					return true;
				else
					return false;
			}
			catch (Exception x)
			{
				Log.Error(x);
				return false;
			}
		}

		// Filtering ************************************************************************

		private void AddCheckboxForEachClassCategory()
		{
			// Kept hidden until the category option is chosen; Option_CheckedChanged shows it.
			flowLayoutPanel1.Visible = false;
			flowLayoutPanel1.Controls.Clear();
			// The timetable file is read only when no timetable categories are loaded yet.
			if (ACalData.Timetable.Categories.Count == 0)
				ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables);

			foreach (ACalTimetable.CategoriesRow cat in ACalData.Timetable.Categories)
			{
				AddCheckboxForTimetableCategory(cat);
			}
			foreach (ACalDataset.CategoriesRow cat in ACalData.BasicData.Categories)
			{
				// Basic categories whose names start with the my-timetable, events or term-dates
				// strings get no checkbox.
				if (cat.Name.StartsWith(ACalStrings.MyTimetable))
					continue;
				if (cat.Name.StartsWith(ACalStrings.Events))
					continue;
				if (cat.Name.StartsWith(ACalStrings.TermDates))
					continue;
				AddCheckBoxForBasicCategory(cat);
			}
		}

		private void AddCheckboxForTimetableCategory(ACalTimetable.CategoriesRow cat)
		{
			CheckBox chkBox = new CheckBox();
			chkBox.Text = cat.Name;
			chkBox.BackColor = ACalCategories.ColorFromName(cat.ColourName);
			chkBox.ForeColor = ACalUtils.ContrastingColor(chkBox.BackColor);
			chkBox.CheckedChanged += new EventHandler(this.CategoryChkBox_CheckedChanged);
			chkBox.AutoSize = true;
			flowLayoutPanel1.Controls.Add(chkBox);
		}

		private void AddCheckBoxForBasicCategory(ACalDataset.CategoriesRow cat)
		{
			CheckBox chkBox = new CheckBox();
			chkBox.Text = cat.Name;
			chkBox.BackColor = ACalCategories.ColorFromName(cat.ColourName);
			chkBox.ForeColor = ACalUtils.ContrastingColor(chkBox.BackColor);
			chkBox.CheckedChanged += new EventHandler(this.CategoryChkBox_CheckedChanged);
			chkBox.AutoSize = true;
			flowLayoutPanel1.Controls.Add(chkBox);
		}

		/// <summary>
		/// A radio switch raises CheckedChanged on both the button being cleared and the one being
		/// set, so SetFilter runs twice for one switch.
		/// </summary>
		private void Option_CheckedChanged(object sender, EventArgs e)
		{
			if(optFilter.Checked)
			{
				flowLayoutPanel1.Visible = true;
				flowLayoutPanel1.Enabled = true;
			}
			else
			{
				flowLayoutPanel1.Visible = false;
			}
			SetFilter();
		}

		private void CategoryChkBox_CheckedChanged(object sender, EventArgs e)
		{
			SetFilter();
		}

		/// <summary>
		/// Builds e.g. "Term = 'Autumn' AND ( MainCategory = 'Maths' OR MainCategory = 'Art') AND
		/// EntryID NOT = ''". With the category option chosen but no box checked, the category part
		/// is left out and every row of the term shows.
		/// </summary>
		private void SetFilter()
		{
			string termFilter = string.Empty;
			string categoriesFilter = string.Empty;
			StringBuilder filter = new StringBuilder();
			try
			{
				string tabName = tabControlAdv1.SelectedTab.Name;
				termFilter = "Term = '" + tabName.Substring(3).Trim().Replace("'", "''") + "'";
				filter.Append(termFilter);

				if (optFilter.Checked)
				{
					categoriesFilter = GetCategoryFilter();
					if (!string.IsNullOrEmpty(categoriesFilter))
					{
						filter.Append(" AND (" + categoriesFilter + ")");
					}
				}

				if (optAppointments.Checked)
				{
					filter.Append(" AND EntryID NOT = ''");
				}

				appointmentsBindingSource.Filter = filter.ToString();
				lblFilterDescription.Text = SetFilterDescription();
			}
			catch (Exception x)
			{
				ErrorHandler.Handle(x);
			}
		}

		private string SetFilterDescription()
		{
			// Text follows whichever radio is checked; in category mode each checked box adds its
			// name and ", ".
			StringBuilder retVal = new StringBuilder();
			if (optAll.Checked)
			{
				retVal.Append("Viewing " + SelectedTermName());
			}
			if (optAppointments.Checked)
			{
				retVal.Append("Viewing only existing appointments in " + SelectedTermName());
			}
			if (optFilter.Checked)
			{
				retVal.Append("Viewing appointments for ");
				foreach (Control ctl in flowLayoutPanel1.Controls)
				{
					if (ctl is CheckBox)
					{
						CheckBox chkBox = ctl as CheckBox;
						if (chkBox.Checked)
						{
							retVal.Append(chkBox.Text + ", ");
						}
					}
				}
				retVal.Append(" in the " + SelectedTermName());
			}
			return retVal.ToString();
		}

		private string SelectedTermName()
		{
			// Adds the term word unless the tab name already contains it, e.g. "tabAutumn" with
			// the word "Term" gives "Autumn Term".
			if(tabControlAdv1.SelectedTab.Name.Contains(ACalData.BasicData.WordForTerm()))
				return tabControlAdv1.SelectedTab.Name.Substring(3);
			else
				return tabControlAdv1.SelectedTab.Name.Substring(3) + " " + ACalData.BasicData.WordForTerm();
		}

		private string GetCategoryFilter()
		{
			StringBuilder filter = new StringBuilder();
			foreach (Control ctl in flowLayoutPanel1.Controls)
			{
				if (ctl is CheckBox)
				{
					CheckBox chkBox = ctl as CheckBox;
					if (chkBox.Checked)
					{
						// Checked boxes are joined with OR in panel order; quotes are doubled as
						// in the term filter.
						if (filter.Length == 0)
						{
							filter.Append(" MainCategory = '" + chkBox.Text.Replace("'", "''") + "'");
						}
						else
						{
							filter.Append(" OR MainCategory = '" + chkBox.Text.Replace("'", "''") + "'");
						}
					}
				}
			}
			return filter.ToString();
		}

		private void btnClose_Click(object sender, EventArgs e)
		{
			// Commits any pending edit to the bound row before the data is written to XML.
			appointmentsBindingSource.EndEdit();
			ACalData.DummyData.SaveDummyDataToXML();
			this.Close();
		}

		private void appointmentsDataGridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			// Header row clicks (index -1) and term-date rows are ignored.
			if (e.RowIndex < 0)
				return;

			if (ThisIsAWeekRow(e.RowIndex))
				return;

			// An empty EntryID means the row is a slot without an appointment, so the user is
			// offered a new one; otherwise the existing item is opened.
			if (string.IsNullOrEmpty(appointmentsDataGridView[entryIDTextBoxColumn.Index, e.RowIndex].Value.ToString()))
				CreateNewAppointment(e);
			else
				ShowExistingAppointment(e);
		}

		private void ShowExistingAppointment(DataGridViewCellEventArgs e)
		{
			string entryID = appointmentsDataGridView[entryIDTextBoxColumn.Index, e.RowIndex].Value.ToString();
			Microsoft.Office.Interop.Outlook.NameSpace session = Info.OutlookApplication.GetNamespace("MAPI");
			if (session != null)
			{
				// The item is looked up by EntryID in the MAPI namespace; an item that is not an
				// appointment casts to null and nothing is shown.
				AppointmentItem appt = session.GetItemFromID(entryID, Type.Missing) as AppointmentItem;
				if (appt != null)
				{
					appt.Display(Type.Missing);
					CyviTia.AddinUtils.ComObjects.ReleaseComObject(appt);
				}
			}
		}

		private void CreateNewAppointment(DataGridViewCellEventArgs e)
		{
			// A DataTable holds missing values as DBNull, so both null and DBNull end the method
			// before the DateTime cast.
			if (appointmentsDataGridView[dateAndTimeTextBoxColumn.Index, e.RowIndex].Value == null || appointmentsDataGridView[dateAndTimeTextBoxColumn.Index, e.RowIndex].Value == DBNull.Value)
				return;

			DateTime dt = (DateTime)appointmentsDataGridView[dateAndTimeTextBoxColumn.Index, e.RowIndex].Value;

			if (MessageBox.Show(MessageForCreateAppointmet(e.RowIndex, dt), "New appointment?", MessageBoxButtons.YesNo) == DialogResult.Yes)
			{
				Microsoft.Office.Interop.Outlook.AppointmentItem appt = Info.OutlookApplication.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem) as Microsoft.Office.Interop.Outlook.AppointmentItem;
				if (appt != null)
				{
					// The appointment starts at the row's time and is saved before the modal
					// Display(true), which returns once the user closes the appointment window.
					appt.Start = (DateTime)appointmentsDataGridView[dateAndTimeTextBoxColumn.Index, e.RowIndex].Value;
					appt.Save();
					appt.Display(true);
					// The row is updated only when ThisIsANewAppointment returns false, meaning
					// the item's AllDayEvent and Start still match the row.
					if (!ThisIsANewAppointment(appt, e.RowIndex))
					{

						// The grid is read-only, so it is made writable to copy Subject, Location
						// (only when not null), Body and EntryID, then both EndEdits commit the
						// values to the data row before read-only is restored.
						appointmentsDataGridView.ReadOnly = false;
						appointmentsDataGridView.BeginEdit(true);
						appointmentsDataGridView[subjectTextBoxColumn.Index, e.RowIndex].Value = appt.Subject;
						if (appt.Location != null)
						{
							appointmentsDataGridView[locationTextBoxColumn.Index, e.RowIndex].Value = appt.Location;
						}
						appointmentsDataGridView[notesTextBoxColumn.Index, e.RowIndex].Value = appt.Body;
						appointmentsDataGridView[entryIDTextBoxColumn.Index, e.RowIndex].Value = appt.EntryID;
						appointmentsDataGridView.EndEdit();
						appointmentsBindingSource.EndEdit();
						appointmentsDataGridView.ReadOnly = true;
					}
					// The COM object is released whether or not the row was updated.
					CyviTia.AddinUtils.ComObjects.ReleaseComObject(appt);
				}
			}
		}

		private string MessageForCreateAppointmet(int rowIndex, DateTime dt)
		{
			StringBuilder txt = new StringBuilder();
			txt.Append("There is no apppointment for " + dt.ToLongDateString() + " " + dt.ToShortTimeString() + " ");
			if (appointmentsDataGridView[subjectTextBoxColumn.Index, rowIndex].Value != null)
				txt.Append(appointmentsDataGridView[subjectTextBoxColumn.Index, rowIndex].Value.ToString());
			txt.AppendLine();
			txt.AppendLine("Do you want to create one?");
			return txt.ToString();
		}

		/// <summary>
		/// Returns true when a non-null AllDay cell differs from the item's AllDayEvent or the
		/// row's DateAndTime differs from its Start. Example: a row at 09:00 whose appointment the
		/// user moved to 10:00 returns true.
		/// </summary>
		private bool ThisIsANewAppointment(AppointmentItem appt, int rowIndex)
		{
			if (appointmentsDataGridView[allDayCheckBoxColumn.Index, rowIndex].Value != null)
			{
				if ((bool)appointmentsDataGridView[allDayCheckBoxColumn.Index, rowIndex].Value != appt.AllDayEvent)
				{
					return true;
				}
			}
			if ((DateTime)appointmentsDataGridView[dateAndTimeTextBoxColumn.Index, rowIndex].Value != appt.Start)
			{
				return true;
			}
			return false;
		}
	}
}
