using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// A small window without buttons that tells the user what ACal is doing while it works; the
    /// caller shows it, sets label1's text and closes it when the work is done.
    /// </summary>
    public partial class frmSimpleMessage : Form
    {
        public frmSimpleMessage()
        {
            InitializeComponent();
        }
    }
}
