/*
 * Form helpers for saving and restoring a window's size, position and state, drawing tab captions,
 * centring a control, reading the DPI scale, and showing a message dialog with a link.
 * SaveSizeAndPosition writes five values as strings under fixed RegManager keys, and
 * LoadSavedSizeAndPosition reads the same keys back, so every form using these helpers shares one
 * stored position. Tab drawing is meant to be called from a TabControl DrawItem handler, with the
 * control passed in.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;

namespace CyviTia.AddinUtils
{
    public static class FormUtils
    {
        static FormUtils() { }
        
        public static void LoadSavedSizeAndPosition(System.Windows.Forms.Form frm)
        {
            // A missing value leaves the form's current height. A non-numeric value makes
            // Convert.ToInt32 throw, which stops the remaining values from being restored.
            string height = RegManager.Read(RegManager.RegKeyFormHeight);
            if (!string.IsNullOrEmpty(height)) { frm.Height = Convert.ToInt32(height); }
            
            string left = RegManager.Read(RegManager.RegKeyFormLeft);
            if (!string.IsNullOrEmpty(left)) 
            {
                int left_int = Convert.ToInt32(left);
                // Negative positions are clamped to 0, and a missing value also gives 0. For
                // example, a stored "-1200" puts the form at Left 0.
                if (left_int > -1) { frm.Left = left_int; } else { frm.Left = 0; }
            }
            else { frm.Left = 0; }
            
            string top = RegManager.Read(RegManager.RegKeyFormTop);
            if (!string.IsNullOrEmpty(top))
            {
                int top_int = Convert.ToInt32(top);
                if (top_int > -1) { frm.Top = top_int; } else { frm.Top = 0; }
            }
            else { frm.Top = 0; }
            
            string width = RegManager.Read(RegManager.RegKeyFormWidth);
            if (!string.IsNullOrEmpty(width)) { frm.Width = Convert.ToInt32(width); }
            
            // Applied after the bounds. The strings match the enum names that SaveSizeAndPosition
            // stores through ToString, and any other or missing value leaves the window state
            // unchanged.
            string window_state = RegManager.Read(RegManager.RegKeyFormWindowState);
            if (window_state == "Normal") { frm.WindowState = System.Windows.Forms.FormWindowState.Normal; }
            else if (window_state == "Minimized") { frm.WindowState = System.Windows.Forms.FormWindowState.Minimized; }
            else if (window_state == "Maximized") { frm.WindowState = System.Windows.Forms.FormWindowState.Maximized; }
        }
        
        public static void SaveSizeAndPosition(System.Windows.Forms.Form frm)
        {
            // Integers are stored as decimal strings, which LoadSavedSizeAndPosition parses back
            // with Convert.ToInt32.
            RegManager.Write(RegManager.RegKeyFormHeight, frm.Height.ToString());
            RegManager.Write(RegManager.RegKeyFormLeft, frm.Left.ToString());
            RegManager.Write(RegManager.RegKeyFormTop, frm.Top.ToString());
            RegManager.Write(RegManager.RegKeyFormWidth, frm.Width.ToString());
            RegManager.Write(RegManager.RegKeyFormWindowState, frm.WindowState.ToString());
            
        }

        /// <summary>
        /// The selected tab gets a white background with black text, and other tabs get gray with
        /// antique-white text. The caption is centred in the tab rectangle, and State is compared
        /// by equality, so a state that combines Selected with other flags is drawn as unselected.
        /// </summary>
        public static void DrawTabCtrlWithHorizontalTabCaptions(object sender, DrawItemEventArgs e, System.Windows.Forms.TabControl tabCtrl)
        {
            Graphics g = e.Graphics;

            TabPage current = tabCtrl.TabPages[e.Index];
            
            Rectangle r = tabCtrl.GetTabRect(e.Index);

            Brush br;
            
            if (e.State == DrawItemState.Selected)
            {
                br = new SolidBrush(Color.Black);
                g.FillRectangle(Brushes.White, e.Bounds);
            }
            else
            {
                br = new SolidBrush(Color.AntiqueWhite);
                g.FillRectangle(Brushes.Gray, e.Bounds);
            }
            
            Font f = new Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel);
            StringFormat sf = new StringFormat();

            sf.Alignment = StringAlignment.Center;
            sf.LineAlignment = StringAlignment.Center;

            g.DrawString(current.Text, f, br, r, new StringFormat(sf));

            if (tabCtrl.TabPages[e.Index].ImageIndex >= 0)
            {
                // Needs tabCtrl.ImageList to be set whenever a page has a non-negative ImageIndex.
                Image ti = tabCtrl.ImageList.Images[tabCtrl.TabPages[e.Index].ImageIndex];

                float x = r.X + 10;
                // Centres the image vertically in the tab. Example: with r.Y = 2, r.Height = 30
                // and a 16-pixel image, y = (30 - 16) / 2 + 2 = 9.
                float y = (r.Height - ti.Height) / 2f + r.Y;

                e.Graphics.DrawImage(ti, x, y);
            }
        }

        public static void CentreInParent(Control ctrl)
        {
            // Centres horizontally only; Top is left unchanged. Example: a parent 500 wide and a
            // control 200 wide give Left = 150.
            int x = (ctrl.Parent.Width - ctrl.Width) / 2;
            ctrl.Left = x;
        }

        /// <summary>
        /// Measures the display magnification 100% (DPI = 96), 125% (DPI = 120), 150% (DPI = 144), 200% (DPI = 192)
        /// </summary>
        /// <param name="frm">Form</param>
        /// <returns>Double: 1, 1.25, 1.5 or 2</returns>
        public static double ScreenMagnification(System.Windows.Forms.Form frm)
        {
            using (Graphics graphics = frm.CreateGraphics())
            {
                // PixelsPerInch = 96 * scaleFactor,so scaleFactor = DPI/96, scale factor:1,1.25,1.5,2

                if (graphics.DpiX == 96)
                {
                    return 1;
                }
                else if (graphics.DpiX == 120)
                {
                    return 1.25;
                }
                else if (graphics.DpiX == 144)
                {
                    return 1.5;
                }
                else if (graphics.DpiX == 192)
                {
                    return 2;
                }
                else
                {
                    // Any DPI outside the four listed, such as 168, is treated as 100%. The
                    // Graphics object is disposed by the using block on every return.
                    return 1; // default screen magnification
                }
            }
        }

        /// <summary>
        /// Shows the link dialog modally and topmost, and blocks until it is closed. The position
        /// is applied only when x is greater than 0; y is then used as given, even when it is 0.
        /// Otherwise the form opens with manual start positioning at its default location.
        /// </summary>
        public static void MessageWithLink(string title, string message, string linkText, string linkURL, int x = 0, int y = 0)
        {
            var frm = new CyviTia.AddinUtils.Forms.frmMessageWithWebLink();

            frm.Text = title;
            frm.txtMessage.Text = message;
            frm.linkLabel1.Text = linkText;
            frm.LinkURL = linkURL;
            frm.StartPosition = FormStartPosition.Manual;
            frm.TopMost = true;
            if (x > 0) 
            {
                frm.Top = y;
                frm.Left = x;
            }
            frm.ShowDialog();
                
        }

    }
}
