using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// Suggests a help page: shows the message and closes with OK when the user wants the page
    /// opened, with Cancel otherwise.
    /// </summary>
    public partial class frmSeekHelp : Form
    {
        public frmSeekHelp()
        {
            InitializeComponent();
        }
    }
}
