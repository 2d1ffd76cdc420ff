// Host stand-in for Outlook's ribbon: draws an add-in's ribbon tabs for one window (their visible groups and
// controls); clicking a control raises its OnClick. Redrawn whenever the add-in changes or invalidates its ribbon.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using AddinExpress.MSO;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ACalHost
{
    internal class RibbonBar : TabControl
    {
        private readonly ADXAddinModule module;
        private readonly Func<ADXRibbons, bool> forWindow;
        private readonly object context;
        private bool pending;

        /// <summary>Raised after a control's OnClick has run, for the window to show what the add-in changed.</summary>
        public event Action Clicked;

        public RibbonBar(ADXAddinModule module, Func<ADXRibbons, bool> forWindow, object context)
        {
            this.module = module; this.forWindow = forWindow; this.context = context;
            Dock = DockStyle.Top; Height = 162;
            module.RibbonChanged += OnRibbonChanged;
            Rebuild();
        }

        private void OnRibbonChanged(string id)
        {
            if (pending || IsDisposed) return;
            pending = true;
            if (IsHandleCreated) BeginInvoke((Action)Rebuild); else Rebuild();
        }

        private void Rebuild()
        {
            pending = false;
            if (IsDisposed) return;
            var selected = SelectedTab?.Tag;
            var focused = FindForm()?.ActiveControl; // redrawing the ribbon leaves the keyboard where the user is
            SuspendLayout();
            TabPages.Clear();
            foreach (var tab in module.GetRibbonTabs(~ADXRibbons.msrNone).Where(t => t.Visible && forWindow(t.Ribbons)))
            {
                var page = new TabPage(tab.Caption.Trim()) { Tag = tab };
                var groups = new FlowLayoutPanel { Dock = DockStyle.Fill, WrapContents = false, AutoScroll = true };
                foreach (var group in tab.Controls.Where(g => g.Visible))
                {
                    var box = new GroupBox { Text = group.Caption, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink };
                    var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true, FlowDirection = FlowDirection.TopDown, MaximumSize = new Size(0, 90) };
                    foreach (var c in group.Controls.Where(c => c.Visible)) flow.Controls.Add(ControlFor(c));
                    box.Controls.Add(flow);
                    groups.Controls.Add(box);
                }
                page.Controls.Add(groups);
                TabPages.Add(page);
                if (tab == selected) SelectedTab = page;
            }
            Visible = TabPages.Count > 0;
            ResumeLayout();
            if (focused != null && !focused.IsDisposed && !Contains(focused)) focused.Focus();
        }

        // Outlook's windows come back once the add-in's call returns, also after a dialog that ended with Hide().
        private void Done()
        {
            EnableWindows();
            Clicked?.Invoke();
        }

        internal static void EnableWindows()
        {
            foreach (Form f in Application.OpenForms) if (!f.Enabled) f.Enabled = true;
        }

        // A built-in Office control (IdMso) runs Outlook's own command on the item window, not the add-in's OnClick.
        private void Run(ADXRibbonClickable button)
        {
            if (button.IdMso != "" && context is Outlook.Inspector inspector) inspector.CommandBars.ExecuteMso(button.IdMso);
            else button.PerformClick(context);
        }

        private Control ControlFor(ADXRibbonComponent c)
        {
            switch (c)
            {
                case ADXRibbonCheckBox box:
                    var check = new CheckBox { Text = box.Caption, Checked = box.Pressed, Enabled = box.Enabled, AutoSize = true, AutoCheck = false };
                    check.Click += (s, e) => { box.PerformClick(context); Done(); };
                    return check;
                case ADXRibbonClickable button:
                    var image = button.GetImage();
                    var text = button.ShowCaption || image == null ? button.Caption : "";
                    if (text == "" && image == null) text = button.ImageMso; // a built-in Office icon the host has not got: its name
                    var b = new Button { Text = text, Image = image, Enabled = button.Enabled, AutoSize = true,
                                         TextImageRelation = TextImageRelation.ImageAboveText, Tag = button };
                    if (button.ToggleButton && button.Pressed) b.BackColor = SystemColors.Highlight;
                    b.Click += (s, e) => { Run(button); Done(); };
                    return b;
                case ADXRibbonMenu menu:
                    var m = new Button { Text = menu.Caption + " \u25BE", AutoSize = true };
                    var strip = new ContextMenuStrip();
                    foreach (var item in menu.Controls.Where(x => x.Visible))
                    {
                        if (item is ADXRibbonMenuSeparator) strip.Items.Add(new ToolStripSeparator());
                        else if (item is ADXRibbonClickable click) strip.Items.Add(item.Caption, item.GetImage(), (s, e) => { click.PerformClick(context); Done(); });
                    }
                    m.Click += (s, e) => strip.Show(m, new Point(0, m.Height));
                    return m;
                default:
                    return new Label { Text = c.Caption, AutoSize = true, MaximumSize = new Size(360, 0) };
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) module.RibbonChanged -= OnRibbonChanged;
            base.Dispose(disposing);
        }
    }
}
