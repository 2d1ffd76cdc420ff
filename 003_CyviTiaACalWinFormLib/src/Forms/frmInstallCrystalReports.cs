using System;
using System.Windows.Forms;
using CyviTia.ACalWinFormLib.Logic;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// Shown when printing fails because the Crystal Reports runtime is missing. OK opens the
    /// download page for the runtime; the caller then asks for Outlook to be restarted.
    /// </summary>
    public partial class frmInstallCrystalReports : Form
    {
        public frmInstallCrystalReports()
        {
            InitializeComponent();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.DownloadPage);
            this.DialogResult = DialogResult.OK;
        }
    }
}
