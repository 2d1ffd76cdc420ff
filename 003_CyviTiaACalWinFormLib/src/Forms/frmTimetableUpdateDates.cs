using System;
using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib
{
    /// <summary>
    /// Asks for the first and last day of the span in which timetable appointments are to be
    /// updated. The caller reads both pickers after the form closes with OK.
    /// </summary>
    public partial class frmTimetableUpdateDates : Form
    {
        public frmTimetableUpdateDates()
        {
            InitializeComponent();
            dateTimePickerStart.Value = DateTime.Today;
            dateTimePickerEnd.Value = DateTime.Today;
        }
    }
}
