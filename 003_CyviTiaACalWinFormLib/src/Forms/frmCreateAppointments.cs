/*
 * Lets the user choose which whole-school items and which timetable calendars get Outlook
 * appointments. On load it reads the basic data and the user's timetables, fills the labels with
 * the year and the target calendar, then ticks the grid rows that have entries and locks the rows
 * that have none. Change calendar reruns the folder chooser and refreshes the label. OK commits
 * pending grid edits and saves the timetables. The doNotClose flag is set by Help and cleared by
 * OK and Cancel, and while it is set FormClosing refuses to close the form.
 */
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using CyviTia.AddinUtils;

namespace CyviTia.ACalWinFormLib.Forms;

public partial class frmCreateAppointments : Form
{
    #region  variables =============================================
    /// <summary>
    /// The Help button carries a Cancel DialogResult, so clicking it would close a modal dialog.
    /// This flag lets FormClosing veto that close.
    /// </summary>
    private bool doNotClose = false;
    #endregion

    public frmCreateAppointments()
    {
        InitializeComponent();
    }
    private void frmCreateAppointments_Load(object sender, EventArgs e)
    {
        Log.BlankLine();
        Log.NewMethod(nameof(frmCreateAppointments_Load));

        ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues();
        // Takes the first year row, so the read above must leave at least one year in place.
        lblCreatingForYear.Text = "for year " + ACalData.BasicData.Years[0].YearName;

        aCalTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables, true, false);

        SetCalendarLabel();

        SetTimetableText();

        SetTimetableGridDetails();

        Log.EndMethod();
    }

    private void SetCalendarLabel()
    {
        grpWholeSchoolInformation.Text = $"{ACalData.BasicData.WordForTerm()} dates and items that can be saved to any available calendar.";
        string calPath;
        if (CurrentCalendarFolder.IsSharedCalendar)
        {
            string folderName = ACalData.CalenderFolders.DisplayNameOfCurrentlySelectedFolder();
            // Names that already contain "Calendar" are shown as they are. Any other name is
            // wrapped, so "Staff" reads "the Staff calendar".
            if (folderName.Contains("Calendar"))
            {
                calPath = "Appointments will be made in " + folderName;
            }
            else
            {
                calPath = "Appointments will be made in the " + folderName + " calendar";
            }
        }
        else
        {
            // Reading FolderPath can throw, and the catch gives the label a fallback text instead
            // of failing the load.
            try
            {
                calPath = "Appointments will be made in " + CurrentCalendarFolder.OutlookFolder.FolderPath;
            }
            catch (System.Exception)
            {
                calPath = "Current CalendarFolder path is empty";
            }
        }

        lblCurrentCalendar.Text = calPath;
    }

    private void SetTimetableText()
    {
        grpTimetable.Text = "Timetables ( i.e. Calendars with their own associated timetable entries)";
        StringBuilder sb = new StringBuilder();
        sb.AppendLine("The calendars that have timetables associated with them are listed below.");
        sb.AppendLine("Those for which you have added data are ticked.");
        sb.AppendLine("Outlook entries will be created for those you leave ticked.");
        lblTimetables.Text = sb.ToString();
    }
    private void SetTimetableGridDetails()
    {
        bool anyTimetablesWithData = false;
        foreach (DataGridViewRow row in timetablesDataGridView.Rows)
        {
            // Entries must hold a boxed int for this cast. A row with 0 entries is made read-only
            // and unticked in column 0 (Selected), and any other row is ticked.
            if ((int)row.Cells[Entries.Index].Value == 0)
            {
                row.ReadOnly = true;
                row.Cells[0].Value = false;
            }
            else
            {
                anyTimetablesWithData = true;
                row.Cells[0].Value = true;
            }
        }

        // If no row has entries, or the grid is empty, the grid is hidden and a message is shown
        // instead.
        if (!anyTimetablesWithData)
        {
            lblTimetables.TextAlign = ContentAlignment.MiddleCenter;
            lblTimetables.Text = "There are no timetable entries.";
            timetablesDataGridView.Visible = false;
        }
    }
    /// <summary>
    /// Greys the whole row when its Entries value is 0. In the Entries cell itself, a 0 is replaced
    /// by text, and FormattingApplied stops any further formatting of that value.
    /// </summary>
    private void timetablesDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
    {

        if ((int)timetablesDataGridView[Entries.Index, e.RowIndex].Value == 0)
        {
            e.CellStyle.ForeColor = Color.Gray;
        }

        if (e.ColumnIndex == Entries.Index && (int)e.Value == 0)
        {
            e.Value = "(no entries)";
            e.FormattingApplied = true;
        }
    }

    private void btnChangeCalendar_Click(object sender, EventArgs e)
    {
        Cursor = Cursors.WaitCursor;
        ACalData.CalenderFolders.Choose(ACalFolders.ChooseFor.CreatingAppointments, changeOnCancel: true, writeIdentifierToXML: true);
        SetCalendarLabel();
        Cursor = Cursors.Default;
    }
    private void OK_Button_Click(object sender, EventArgs e)
    {
        // Commits a tick that is still being edited, first in the grid and then in the binding
        // source, so it reaches the dataset before the save.
        timetablesDataGridView.EndEdit();
        timetablesBindingSource.EndEdit();

        aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.MyTimetables, reportCorruptTable: false);
        DialogResult = DialogResult.OK;
        // Clears a flag left by an earlier Help click, so that this Close is not vetoed.
        doNotClose = false;
        Close();
    }

    private void btnHelp_Click(object sender, EventArgs e)
    {
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.SetupCreateAppointments);
        doNotClose = true;
    }
    private void Cancel_Button_Click(object sender, EventArgs e)
    {
        DialogResult = DialogResult.Cancel;
        doNotClose = false;
        Close();
    }
    private void frmCreateAppointments_FormClosing(object sender, FormClosingEventArgs e)
    {
        if (doNotClose)
        {
            e.Cancel = true;
        }
    }

    private void chkCreateFreePeriods_CheckedChanged(object sender, EventArgs e)
    {
    }
}
