// Stand-in for the Syncfusion Windows Forms tab control (Syncfusion.Windows.Forms.Tools:
// TabControlAdv, TabPageAdv and the TabRenderer2D tab style), which is a paid library not used
// here. It is built on the WinForms TabControl and draws its tabs itself in the colours the form
// sets, with only the members the ACal forms use.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms.Tools
{
    /// <summary>
    /// A tab control whose tabs are drawn in the active and inactive colours, on a panel of
    /// TabPanelBackColor, by the renderer that TabStyle names.
    /// </summary>
    public class TabControlAdv : TabControl, ISupportInitialize
    {
        private Type tabStyle = typeof(TabRenderer2D);
        private TabRenderer2D renderer = new TabRenderer2D();

        public TabControlAdv()
        {
            this.DrawMode = TabDrawMode.OwnerDrawFixed;
            this.SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public Color ActiveTabColor { get; set; } = SystemColors.Window;
        public Color ActiveTabForeColor { get; set; } = SystemColors.ControlText;
        public Color InactiveTabColor { get; set; } = SystemColors.Control;
        public Color InActiveTabForeColor { get; set; } = SystemColors.ControlText;
        public Color TabPanelBackColor { get; set; } = SystemColors.Control;
        public Color SeparatorColor { get; set; } = SystemColors.ControlDark;
        public bool ShowSeparator { get; set; }
        public Color CloseButtonForeColor { get; set; }
        public Color CloseButtonHoverForeColor { get; set; }
        public Color CloseButtonPressedForeColor { get; set; }

        /// <summary>
        /// The size the control had before touch sizing; kept as the control's size.
        /// </summary>
        public Size BeforeTouchSize
        {
            get { return this.Size; }
            set { this.Size = value; }
        }

        /// <summary>
        /// The renderer class that draws the tabs; it must be TabRenderer2D or derive from it.
        /// </summary>
        public Type TabStyle
        {
            get { return tabStyle; }
            set
            {
                if (value == null || !typeof(TabRenderer2D).IsAssignableFrom(value))
                {
                    throw new ArgumentException("TabStyle must name a TabRenderer2D type.");
                }
                tabStyle = value;
                renderer = (TabRenderer2D)Activator.CreateInstance(value);
                this.Invalidate();
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            this.Invalidate();
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (e.Index < 0 || e.Index >= this.TabPages.Count) return;
            bool active = e.Index == this.SelectedIndex;
            // The strip behind the tabs takes the panel colour.
            if (e.Index == 0)
            {
                using (Brush panel = new SolidBrush(TabPanelBackColor))
                {
                    e.Graphics.FillRectangle(panel, new Rectangle(0, 0, this.Width, this.ItemSize.Height + 4));
                }
            }
            renderer.DrawTab(e.Graphics, this.GetTabRect(e.Index), this.TabPages[e.Index].Text, this.Font,
                active ? ActiveTabColor : InactiveTabColor,
                active ? ActiveTabForeColor : InActiveTabForeColor);
            if (ShowSeparator && !active)
            {
                Rectangle r = this.GetTabRect(e.Index);
                using (Pen pen = new Pen(SeparatorColor))
                {
                    e.Graphics.DrawLine(pen, r.Right - 1, r.Top + 3, r.Right - 1, r.Bottom - 3);
                }
            }
            base.OnDrawItem(e);
        }
    }

    /// <summary>
    /// A page of a TabControlAdv.
    /// </summary>
    public class TabPageAdv : TabPage
    {
        /// <summary>
        /// Image of the tab; the tabs are drawn with their text only.
        /// </summary>
        public Image Image { get; set; }
        public Size ImageSize { get; set; } = new Size(16, 16);
        public bool ShowCloseButton { get; set; }
        public bool ThemesEnabled { get; set; }
    }

    /// <summary>
    /// The flat tab style: a filled rectangle with the text centred on it.
    /// </summary>
    public class TabRenderer2D
    {
        public virtual void DrawTab(Graphics g, Rectangle bounds, string text, Font font, Color backColor, Color foreColor)
        {
            using (Brush back = new SolidBrush(backColor))
            {
                g.FillRectangle(back, bounds);
            }
            TextRenderer.DrawText(g, text, font, bounds, foreColor,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }
    }
}
