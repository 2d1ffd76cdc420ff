// Host stand-in for Outlook's explorer window: folder tree, the current folder's items and views, the add-in's
// explorer ribbon tabs, and the add-in's forms placed as its forms manager says. Also places the add-in's forms
// into the Outlook stand-in's inspector windows and gives those windows the inspector ribbon.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using AddinExpress.MSO;
using AddinExpress.OL;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ACalHost
{
    internal class ExplorerWindow : Form, IADXOlFormHost
    {
        private readonly Outlook.Application app;
        private readonly Outlook.Explorer explorer;
        private readonly TreeView tree = new TreeView { Dock = DockStyle.Left, Width = 220, HideSelection = false };
        private readonly Panel content = new Panel { Dock = DockStyle.Fill };
        private readonly ListView list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
        private readonly ComboBox views = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 200 };
        private readonly Label dayLabel = new Label { Text = "Day:", AutoSize = true, Padding = new Padding(0, 6, 0, 0) };
        private readonly DateTimePicker day = new DateTimePicker { Width = 220 };
        private readonly ContextMenuStrip itemMenu = new ContextMenuStrip();
        private ACal4.AddinModule module;
        private string treeShape = "";
        private bool filling;

        public ExplorerWindow(Outlook.Application app)
        {
            this.app = app;
            explorer = app.ActiveExplorer();
            Text = "Outlook"; Width = 1200; Height = 800; StartPosition = FormStartPosition.CenterScreen;
            var bar = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 30 };
            bar.Controls.Add(new Label { Text = "View:", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(views);
            bar.Controls.Add(dayLabel); bar.Controls.Add(day);
            content.Controls.Add(list);
            Controls.Add(content); Controls.Add(new Splitter { Dock = DockStyle.Left }); Controls.Add(tree); Controls.Add(bar);
            list.ContextMenuStrip = itemMenu;

            tree.AfterSelect += (s, e) => { if (!filling && e.Node.Tag is Outlook.MAPIFolder f && f != explorer.CurrentFolder) explorer.CurrentFolder = f; };
            views.SelectedIndexChanged += (s, e) => { if (!filling && views.SelectedItem is string v) explorer.CurrentView = v; };
            list.SelectedIndexChanged += (s, e) => { if (!filling) Select(); };
            // Picking a day selects it in the calendar view, as clicking a day's time slot does in Outlook.
            day.ValueChanged += (s, e) => { if (!filling && explorer.CurrentView is Outlook.CalendarView v) v.SelectedStartTime = day.Value.Date; };
            day.MouseDown += (s, e) => day.Focus(); // back from another window, a click gives the picker the keyboard again
            list.DoubleClick += (s, e) => { foreach (ListViewItem i in list.SelectedItems) ((dynamic)i.Tag).Display(); };
            itemMenu.Opening += (s, e) => e.Cancel = !FillItemMenu();
            explorer.FolderSwitch += () => ShowFolder();
            explorer.ViewSwitch += () => ShowFolder();
            Activated += (s, e) => { ShowFolder(); if (module != null) explorer.Activate(); };
            app.Inspectors.NewInspector += i =>
            {
                ((Outlook.InspectorEvents_10_Event)i).Activate += () => GiveRibbon(i);
                ((Outlook.InspectorEvents_10_Event)i).Close += () => BeginInvoke((Action)ShowFolder);
            };
            ADXOlFormsManager.Host = this;
            ShowFolder();
        }

        /// <summary>Loads the add-in once the window is up (its message loop runs the add-in's timer and messages).</summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            module = AddinStart.Start(app);
            var ribbon = new RibbonBar(module, r => (r & ADXRibbons.msrOutlookExplorer) != 0, explorer);
            ribbon.Clicked += ShowFolder;
            Controls.Add(ribbon);
            ribbon.SendToBack();
            ShowFolder();
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            if (module != null) AddinStart.Stop(module, app);
            base.OnFormClosed(e);
        }

        // ---- folders, views and items ----
        private void ShowFolder()
        {
            // The tree and list are redrawn only when this runs: on a folder or view switch,
            // window activation, a ribbon or context-menu click, or an inspector closing. Items
            // the add-in changes at other times show up late, while Outlook's views follow item
            // changes as they happen.
            if (IsDisposed) return;
            filling = true;
            try
            {
                var folders = AllFolders(app.Session.Folders).ToList();
                var shape = string.Join("|", folders.Select(f => f.FolderPath));
                if (shape != treeShape) { treeShape = shape; FillTree(); }
                var current = explorer.CurrentFolder;
                tree.SelectedNode = FindNode(tree.Nodes, current);
                Text = explorer.Caption;
                views.Items.Clear();
                if (current == null) return;
                foreach (Outlook.View v in current.Views) views.Items.Add(v.Name);
                views.SelectedItem = ((Outlook.View)current.CurrentView)?.Name;
                var calendarView = current.CurrentView as Outlook.CalendarView;
                dayLabel.Visible = day.Visible = calendarView != null;
                if (calendarView != null) day.Value = calendarView.SelectedStartTime.Date;
                FillItems(current);
            }
            finally { filling = false; }
        }

        private static IEnumerable<Outlook.MAPIFolder> AllFolders(Outlook.Folders folders)
        {
            foreach (Outlook.MAPIFolder f in folders)
            {
                yield return f;
                foreach (var c in AllFolders(f.Folders)) yield return c;
            }
        }

        private void FillTree()
        {
            tree.BeginUpdate();
            tree.Nodes.Clear();
            void Add(TreeNodeCollection nodes, Outlook.Folders folders)
            {
                foreach (Outlook.MAPIFolder f in folders) { var n = nodes.Add(f.Name); n.Tag = f; Add(n.Nodes, f.Folders); }
            }
            Add(tree.Nodes, app.Session.Folders);
            tree.ExpandAll();
            tree.EndUpdate();
        }

        private static TreeNode FindNode(TreeNodeCollection nodes, Outlook.MAPIFolder f)
        {
            foreach (TreeNode n in nodes)
            {
                if (n.Tag == f || (f != null && ((Outlook.MAPIFolder)n.Tag).EntryID == f.EntryID)) return n;
                var c = FindNode(n.Nodes, f);
                if (c != null) return c;
            }
            return null;
        }

        private void FillItems(Outlook.MAPIFolder folder)
        {
            var isCalendar = folder.DefaultItemType == Outlook.OlItemType.olAppointmentItem;
            // Columns are fixed by the folder's item type instead of coming from the current
            // view's fields. A calendar is shown as this list rather than as Outlook's day or week
            // grid.
            var columns = isCalendar ? new[] { "Subject", "Start", "End", "Location", "Categories" }
                        : folder.DefaultItemType == Outlook.OlItemType.olMailItem ? new[] { "SenderName", "To", "Subject", "ReceivedTime", "Categories" }
                        : new[] { "Subject", "Categories" };
            IEnumerable items = folder.Items;
            var filter = (folder.CurrentView as Outlook.View)?.Filter;
            if (!string.IsNullOrEmpty(filter))
                try { items = folder.Items.Restrict("@SQL=" + filter); } catch (Exception) { }
            list.BeginUpdate();
            list.Columns.Clear(); list.Items.Clear();
            foreach (var c in columns) list.Columns.Add(c, c == "Subject" ? 300 : 140);
            foreach (var item in items.Cast<object>())
            {
                var row = new ListViewItem(columns.Select(c => Convert.ToString(item.GetType().GetProperty(c)?.GetValue(item))).ToArray()) { Tag = item };
                list.Items.Add(row);
                if (explorer.Selection.Cast<object>().Contains(item)) row.Selected = true;
            }
            list.EndUpdate();
        }

        private void Select()
        {
            var selected = list.SelectedItems.Cast<ListViewItem>().Select(i => i.Tag).ToList();
            foreach (var old in explorer.Selection.Cast<object>().Where(o => !selected.Contains(o)).ToList()) explorer.RemoveFromSelection(old);
            foreach (var item in selected) explorer.AddToSelection(item);
            // Selecting an appointment in a calendar view selects its start, as in Outlook; the day shown follows.
            if (explorer.CurrentView is Outlook.CalendarView v && selected.OfType<Outlook.AppointmentItem>().FirstOrDefault() is Outlook.AppointmentItem a)
            {
                v.SelectedStartTime = a.Start;
                filling = true; day.Value = a.Start.Date; filling = false;
            }
        }

        /// <summary>The add-in's ribbon context menu for calendar items, when a calendar item is right-clicked.</summary>
        private bool FillItemMenu()
        {
            itemMenu.Items.Clear();
            // The menu opens only in a folder of appointments with a row selected, and it holds
            // only the add-in's visible buttons from its calendar-item context menus. None of
            // Outlook's own commands, such as Open, Delete or Categorize, are offered.
            if (module == null || list.SelectedItems.Count == 0 || explorer.CurrentFolder.DefaultItemType != Outlook.OlItemType.olAppointmentItem) return false;
            foreach (var menu in module.GetRibbonContextMenus("Outlook.Explorer.ContextMenuCalendarItem"))
                foreach (var c in menu.Controls.OfType<ADXRibbonClickable>().Where(c => c.Visible))
                    itemMenu.Items.Add(c.Caption, c.GetImage(), (s, e) => { c.PerformClick(explorer.Selection); RibbonBar.EnableWindows(); ShowFolder(); });
            return itemMenu.Items.Count > 0;
        }

        // ---- inspectors and the add-in's forms ----
        private void GiveRibbon(Outlook.Inspector inspector)
        {
            var window = inspector.Window;
            if (module == null || window == null || window.Controls.OfType<RibbonBar>().Any()) return;
            var ribbon = new RibbonBar(module, r => (r & ~ADXRibbons.msrOutlookExplorer) != 0, inspector);
            window.Controls.Add(ribbon);
            if (ribbon.TabPages.Count > 0) window.Height += ribbon.Height;
            FillToFront(window);
        }

        public void PlaceForm(object outlookWindow, ADXOlForm form, DockStyle dock)
        {
            var container = outlookWindow is Outlook.Inspector i ? (Control)i.Window : outlookWindow == explorer ? content : null;
            if (container == null) return;
            form.TopLevel = false;
            form.FormBorderStyle = FormBorderStyle.None;
            form.Dock = dock;
            container.Controls.Add(form);
            if (container is Form f && dock == DockStyle.Right) f.Width += form.Width;
            FillToFront(container);
        }

        public void RemoveForm(ADXOlForm form) => form.Parent?.Controls.Remove(form);

        /// <summary>Keeps a window's filling control in front, so docked ribbons and forms take their edges first.</summary>
        private static void FillToFront(Control container)
        {
            foreach (var c in container.Controls.Cast<Control>().Where(c => c.Dock == DockStyle.Fill).ToList()) c.BringToFront();
        }
    }
}
