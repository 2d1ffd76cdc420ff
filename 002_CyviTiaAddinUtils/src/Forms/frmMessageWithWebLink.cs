/*
 * Shows a message with a link under it: clicking the link marks it visited and passes LinkURL to
 * Process.Start, sending any exception to ErrorHandler.Handle, while OK closes the form.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace CyviTia.AddinUtils.Forms
{
    /// <summary>
    /// A message with a link under it. Clicking the link opens LinkURL in the browser.
    /// </summary>
    public partial class frmMessageWithWebLink : Form
    {
        public string LinkURL { get; set; } = string.Empty;

        public frmMessageWithWebLink()
        {
            InitializeComponent();
        }

        private void linkLabel1_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // With LinkURL null or empty a click does nothing: no process starts and the link is
            // not marked visited.
            if (string.IsNullOrEmpty(LinkURL)) { return; }
            try
            {
                linkLabel1.LinkVisited = true;
                Process.Start(LinkURL);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "Opening " + LinkURL);
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
