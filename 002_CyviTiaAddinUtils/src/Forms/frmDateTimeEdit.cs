using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Asks the user for the date and time of a quoted message whose header could not be read.
    /// The header lines are shown above a date picker and a time picker; OK confirms, Cancel keeps
    /// the date that was found.
    /// </summary>
    public partial class frmDateTimeEdit : Form
    {
        public frmDateTimeEdit()
        {
            InitializeComponent();
        }
    }
}
