using System;
using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// Lists the calendar folders ACal knows of. The caller sets foldersBindingSource's data
    /// source to the folders table.
    /// </summary>
    public partial class frmCalendarList : Form
    {
        public frmCalendarList()
        {
            InitializeComponent();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
