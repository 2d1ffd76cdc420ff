// Stand-in for Outlook's windows and views (Microsoft.Office.Interop.Outlook): Explorer(s), Inspector(s) with a plain
// WinForms item window, Selection, Views/View/TableView/CalendarView, and the navigation pane with its calendar module.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Imitates Outlook's explorer and inspector windows, the selection, folder views and the
    /// navigation pane's calendar module, with a plain WinForms form standing in for the item
    /// window. Explorer and Inspector make themselves the application's active window and raise
    /// their events when the folder, view, selection or item window changes. Views are saved
    /// through the application's store and rebuilt from XML. A navigation pane's module and ticked
    /// calendars follow its explorer's current folder.
    /// </summary>
    public interface ExplorerEvents_10_Event
    {
        event Action Activate;
        event Action FolderSwitch;
        event Action ViewSwitch;
        event Action SelectionChange;
        event Action Close;
    }
    public interface InspectorEvents_10_Event { event Action Activate; event Action Close; }

    // Class name "Explorer" is what TypeName(ActiveWindow()) reports.
    public class Explorer : ExplorerEvents_10_Event
    {
        readonly Application app; MAPIFolder folder;
        internal readonly List<object> Selected = new List<object>();
        internal Explorer(Application app, MAPIFolder f) { this.app = app; folder = f; NavigationPane = new NavigationPane(this); }
        internal Application Application => app;
        public NavigationPane NavigationPane { get; }
        public string Caption => folder?.Name + " - " + Application.UserAddress + " - Outlook";
        public bool Visible { get; private set; }
        public string SearchText { get; private set; }

        public MAPIFolder CurrentFolder
        {
            get => folder;
            set
            {
                if (value == folder) return;
                folder = value; Selected.Clear(); SearchText = null;
                NavigationPane.FolderShown((OlFolder)value);
                folderSwitch?.Invoke(); selectionChange?.Invoke();
            }
        }

        // The view is the current folder's; setting it takes a view name (or a View) and applies it.
        public dynamic CurrentView
        {
            get => folder?.CurrentView;
            set
            {
                var v = value as View ?? folder.Views[(string)value.ToString()];
                if (v == null) throw new COMException("The view does not exist.");
                v.Apply();
            }
        }
        internal void RaiseViewSwitch() => viewSwitch?.Invoke();

        public Selection Selection => new Selection(Selected);
        public void AddToSelection(object Item) { if (!Selected.Contains(Item)) { Selected.Add(Item); selectionChange?.Invoke(); } }
        public void RemoveFromSelection(object Item) { if (Selected.Remove(Item)) selectionChange?.Invoke(); }
        public void ClearSelection() { if (Selected.Count > 0) { Selected.Clear(); selectionChange?.Invoke(); } }

        // Instant search: the text is kept for the host, which shows the matching items.
        public void Search(string Query, OlSearchScope SearchScope) { SearchText = Query; }

        public void Display() { Visible = true; Activate(); }
        public void Activate() { app.Active = this; activate?.Invoke(); }
        public void Close() { Visible = false; app.Explorers.List.Remove(this); if (app.Active == this) app.Active = null; close?.Invoke(); }

        Action activate, folderSwitch, viewSwitch, selectionChange, close;
        event Action ExplorerEvents_10_Event.Activate { add => activate += value; remove => activate -= value; }
        event Action ExplorerEvents_10_Event.Close { add => close += value; remove => close -= value; }
        public event Action FolderSwitch { add => folderSwitch += value; remove => folderSwitch -= value; }
        public event Action ViewSwitch { add => viewSwitch += value; remove => viewSwitch -= value; }
        public event Action SelectionChange { add => selectionChange += value; remove => selectionChange -= value; }
    }

    public class Explorers : IEnumerable
    {
        readonly Application app; internal readonly List<Explorer> List = new List<Explorer>();
        internal Explorers(Application app) { this.app = app; }
        public int Count => List.Count;
        public Explorer this[object Index] => List[Convert.ToInt32(Index) - 1];
        /// <summary>
        /// DisplayMode is ignored in this stub, whereas Outlook uses it to choose how the new
        /// explorer shows its folder.
        /// </summary>
        public Explorer Add(object Folder, object DisplayMode = null)
        {
            var e = new Explorer(app, (MAPIFolder)Folder);
            List.Add(e);
            NewExplorer?.Invoke(e);
            return e;
        }
        public event Action<Explorer> NewExplorer;
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class Selection : IEnumerable
    {
        readonly List<object> list;
        internal Selection(List<object> l) { list = l.ToList(); }
        public int Count => list.Count;
        public dynamic this[object Index] => list[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public interface _Inspector { dynamic CurrentItem { get; } dynamic WordEditor { get; } string Caption { get; } void Display(object Modal = null); void Close(object SaveMode = null); void Activate(); }

    // Class name "Inspector" is what TypeName(ActiveWindow()) reports.
    public class Inspector : _Inspector, InspectorEvents_10_Event
    {
        readonly Application app; internal readonly OlItem Item;
        public Form Window { get; internal set; } // the item window, for the host to add its ribbon and panes
        internal Inspector(Application app, OlItem item) { this.app = app; Item = item; }
        public dynamic CurrentItem => Item;
        public string Caption => (Item.Subject ?? "Untitled") + " - " + (Item is OlMailItem ? "Message" : Item is OlAppointmentItem ? "Appointment" : "Item");
        public bool Visible => Window != null && Window.Visible;

        // A Word document over the item's body (the Word stand-in's document class).
        public dynamic WordEditor => Item is OlMailItem m && m.BodyFormat == OlBodyFormat.olFormatHTML
            ? new Word.DocumentClass(() => m.HTMLBody, s => m.HTMLBody = s) : new Word.DocumentClass(() => Item.Body, s => Item.Body = s);

        public void Display(object Modal = null)
        {
            if (!app.Inspectors.List.Contains(this)) { app.Inspectors.List.Add(this); app.Inspectors.RaiseNew(this); }
            bool modal = Modal is bool b && b;
            if (Window == null || Window.IsDisposed) Window = new InspectorForm(this);
            Activate();
            if (modal) Window.ShowDialog(); else Window.Show();
        }
        public void Activate() { Window?.Activate(); Activated(); }
        internal void Activated() { app.Active = this; InspectorForm.UserIn = Window; activate?.Invoke(); }

        // Outlook's built-in commands of the item window, by their idMso, as the window's ribbon runs them.
        public Office.Core.CommandBars CommandBars => new Office.Core.CommandBars(ExecuteMso);
        /// <summary>
        /// Only "SaveAndClose" and "Delete" run in this stub, and any other idMso throws
        /// ArgumentException; Outlook's ExecuteMso runs any built-in command that the window has.
        /// </summary>
        void ExecuteMso(string idMso)
        {
            switch (idMso)
            {
                case "SaveAndClose": (Window as InspectorForm)?.Commit(); Item.Save(); Close(); break;
                case "Delete": Item.Delete(); Close(); break;
                default: throw new ArgumentException("The command " + idMso + " is not available in this window.");
            }
        }

        public void Close(object SaveMode = null)
        {
            // Only SaveMode 0 saves in this stub. Any other value closes without saving, so 2 does
            // not ask the user whether to save as it does in Outlook.
            if (SaveMode != null && Convert.ToInt32(SaveMode) == 0) Item.Save();
            if (!app.Inspectors.List.Remove(this)) return;
            if (app.Active == this) app.Active = null;
            close?.Invoke();
            if (Window != null && !Window.IsDisposed) { var w = Window; Window = null; w.Close(); }
        }
        Action activate, close;
        event Action InspectorEvents_10_Event.Activate { add => activate += value; remove => activate -= value; }
        event Action InspectorEvents_10_Event.Close { add => close += value; remove => close -= value; }
    }

    public class Inspectors : IEnumerable
    {
        readonly Application app; internal readonly List<Inspector> List = new List<Inspector>();
        internal Inspectors(Application app) { this.app = app; }
        public int Count => List.Count;
        public Inspector this[object Index] => List[Convert.ToInt32(Index) - 1];
        internal Inspector For(OlItem item) => item.Insp ?? (item.Insp = new Inspector(app, item));
        public event Action<Inspector> NewInspector;
        internal void RaiseNew(Inspector i) => NewInspector?.Invoke(i);
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    // The plain item window: subject, start, end, all-day, location, categories, body; Save and Close.
    internal class InspectorForm : Form
    {
        readonly Inspector insp;
        readonly TextBox subject = new TextBox(), location = new TextBox(), categories = new TextBox(), body = new TextBox { Multiline = true, ScrollBars = ScrollBars.Vertical };
        readonly DateTimePicker start = new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = "ddd dd/MM/yyyy HH:mm" }, end = new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = "ddd dd/MM/yyyy HH:mm" };
        readonly CheckBox allDay = new CheckBox { Text = "All day event" };
        readonly TextBox to = new TextBox();

        internal InspectorForm(Inspector i)
        {
            insp = i; Text = i.Caption; Width = 560; Height = 480; StartPosition = FormStartPosition.CenterScreen;
            var item = i.Item; var apt = item as OlAppointmentItem; var mail = item as OlMailItem;
            var grid = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2 };
            grid.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 90)); grid.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            void Row(string label, Control c) { grid.Controls.Add(new Label { Text = label, AutoSize = true }); c.Dock = DockStyle.Fill; grid.Controls.Add(c); }
            if (mail != null) { Row("To", to); to.Text = mail.To; }
            Row("Subject", subject); subject.Text = item.Subject;
            if (apt != null)
            {
                Row("Start", start); Row("End", end); Row("", allDay); Row("Location", location);
                start.Value = apt.Start; end.Value = apt.End; allDay.Checked = apt.AllDayEvent; location.Text = apt.Location;
            }
            Row("Categories", categories); categories.Text = item.Categories;
            Row("", body); body.Text = item.Body; grid.RowStyles.Add(new RowStyle(SizeType.Percent, 100));
            for (int r = 0; r < grid.Controls.Count / 2 - 1; r++) grid.RowStyles.Insert(r, new RowStyle(SizeType.AutoSize));
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
            var close = new Button { Text = "Close" }; var save = new Button { Text = mail != null && !mail.Sent ? "Send" : "Save" };
            close.Click += (s, e) => Close();
            save.Click += (s, e) => { Commit(); if (mail != null && !mail.Sent) mail.Send(); else item.Save(); Close(); };
            buttons.Controls.Add(close); buttons.Controls.Add(save);
            if (mail != null && !mail.Sent) { var saveDraft = new Button { Text = "Save" }; saveDraft.Click += (s, e) => { Commit(); item.Save(); }; buttons.Controls.Add(saveDraft); }
            Controls.Add(grid); Controls.Add(buttons);
            Activated += (s, e) => insp.Activate();
            item.PropertyChange += Show;
            subject.TextChanged += (s, e) => Edit("Subject", () => item.Subject = subject.Text);
            categories.TextChanged += (s, e) => Edit("Categories", () => item.Categories = categories.Text == "" ? null : categories.Text);
            body.TextChanged += (s, e) => Edit("Body", () => item.Body = body.Text);
            if (mail != null) to.TextChanged += (s, e) => Edit("To", () => mail.To = to.Text);
            if (apt != null)
            {
                start.ValueChanged += (s, e) => Edit("Start", () => apt.Start = start.Value); end.ValueChanged += (s, e) => Edit("End", () => apt.End = end.Value);
                allDay.CheckedChanged += (s, e) => Edit("AllDayEvent", () => apt.AllDayEvent = allDay.Checked); location.TextChanged += (s, e) => Edit("Location", () => apt.Location = location.Text);
            }
            if (!watching) { watching = true; System.Windows.Forms.Application.AddMessageFilter(new InputWatch()); }
        }

        // What the add-in changes on the item shows in the window at once, so that Save keeps it.
        bool committing, showing;
        void Show(string name)
        {
            var item = insp.Item; var apt = item as OlAppointmentItem;
            if (committing || name == editing) return;
            showing = true;
            switch (name)
            {
                case "To": to.Text = ((OlMailItem)item).To; break;
                case "Subject": subject.Text = item.Subject; Text = insp.Caption; break;
                case "Categories": categories.Text = item.Categories; break;
                case "Body": case "HTMLBody": body.Text = item.Body; break;
                case "Start": if (apt != null) start.Value = apt.Start; break;
                case "End": if (apt != null) end.Value = apt.End; break;
                case "AllDayEvent": if (apt != null) allDay.Checked = apt.AllDayEvent; break;
                case "Location": if (apt != null) location.Text = apt.Location; break;
            }
            showing = false;
        }

        // What the user enters is on the item at once, as in Outlook, so the add-in reads it before Save (a session
        // chosen after typing "Maths" gives "Lesson 3: Maths"); the other fields still show what the change moves.
        string editing;
        void Edit(string name, Action write) { if (showing || committing) return; editing = name; write(); editing = null; }

        internal void Commit()
        {
            var item = insp.Item;
            committing = true;
            if (item is OlMailItem m && !m.Sent) m.To = to.Text;
            item.Subject = subject.Text; item.Categories = categories.Text == "" ? null : categories.Text; item.Body = body.Text;
            if (item is OlAppointmentItem a) { a.Start = start.Value; a.End = end.Value; a.AllDayEvent = allDay.Checked; a.Location = location.Text; }
            committing = false;
        }

        protected override void OnFormClosed(FormClosedEventArgs e) { base.OnFormClosed(e); insp.Item.PropertyChange -= Show; if (insp.Window == this) insp.Window = null; insp.Close(); }

        // Mono under Xvfb (no window manager) raises no Form.Activated when the user comes back to a window, so the
        // user's click or key in an item window after being in another window activates its inspector, as in Outlook.
        internal static Form UserIn; // the window the user is in
        static bool watching;
        sealed class InputWatch : IMessageFilter
        {
            public bool PreFilterMessage(ref Message m)
            {
                if (m.Msg != 0x201 && m.Msg != 0x204 && m.Msg != 0x100) return false; // WM_LBUTTONDOWN, WM_RBUTTONDOWN, WM_KEYDOWN
                var form = Control.FromChildHandle(m.HWnd)?.TopLevelControl as Form;
                if (form == null || form == UserIn) return false;
                UserIn = form;
                if (form is InspectorForm f && !f.IsDisposed) f.BeginInvoke((Action)f.insp.Activated); // after the click or key itself
                return false;
            }
        }
    }

    // ---- views ----
    public abstract class View
    {
        internal OlFolder Folder;
        [S] public string Name { get; set; }
        [S] public bool Standard { get; internal set; }
        [S] public string Filter { get; set; } = "";
        public abstract OlViewType ViewType { get; }

        // Applying makes this the folder's current view and redraws an explorer showing the folder.
        public void Apply()
        {
            Folder.CurrentViewName = Name;
            Folder.App.SaveStore();
            foreach (var e in Folder.App.Explorers.List.Where(x => x.CurrentFolder == Folder)) e.RaiseViewSwitch();
        }
        public void Save() => Folder.App.SaveStore();

        internal virtual XElement ToXml() { var e = new XElement("view", new XAttribute("type", ViewType)); Application.WriteProps(this, e); return e; }
        internal virtual void Read(XElement e) => Application.ReadProps(this, e);
        internal static View New(OlFolder f, string name, OlViewType type, bool standard = false)
        {
            View v = type == OlViewType.olCalendarView ? new CalendarView() : (View)new TableView();
            v.Folder = f; v.Name = name; v.Standard = standard;
            if (v is TableView t) t.DefaultFields(f.DefaultItemType);
            return v;
        }
        internal static View FromXml(OlFolder f, XElement e)
        {
            var v = New(f, "", (OlViewType)Enum.Parse(typeof(OlViewType), (string)e.Attribute("type")));
            v.Read(e);
            return v;
        }
        internal static void AddDefaults(OlFolder f)
        {
            if (f.DefaultItemType == OlItemType.olAppointmentItem) { f.ViewList.Add(New(f, "Calendar", OlViewType.olCalendarView, true)); f.ViewList.Add(New(f, "List", OlViewType.olTableView, true)); f.ViewList.Add(New(f, "Active", OlViewType.olTableView, true)); }
            else if (f.DefaultItemType == OlItemType.olMailItem) { f.ViewList.Add(New(f, "Compact", OlViewType.olTableView, true)); f.ViewList.Add(New(f, "Single", OlViewType.olTableView, true)); f.ViewList.Add(New(f, "Preview", OlViewType.olTableView, true)); }
            else f.ViewList.Add(New(f, "List", OlViewType.olTableView, true));
        }
    }

    public class CalendarView : View
    {
        public override OlViewType ViewType => OlViewType.olCalendarView;
        [S] public OlCalendarViewMode CalendarViewMode { get; set; } = OlCalendarViewMode.olCalendarViewMonth;
        // The start of the time the user has selected in the calendar (the host sets it; today until then).
        public DateTime SelectedStartTime { get; set; } = DateTime.Today;
    }

    public class TableView : View
    {
        public override OlViewType ViewType => OlViewType.olTableView;
        [S] public OlAutoPreview AutoPreview { get; set; } = OlAutoPreview.olAutoPreviewNone;
        [S] public bool AllowInCellEditing { get; set; } = true;
        [S] public bool ShowItemsInGroups { get; set; }
        [S] public bool AutomaticGrouping { get; set; }
        [S] public OlDefaultExpandCollapseSetting DefaultExpandCollapseSetting { get; set; } = OlDefaultExpandCollapseSetting.olAllExpanded;
        public ViewFields ViewFields { get; } = new ViewFields();
        public OrderFields SortFields { get; } = new OrderFields();

        internal void DefaultFields(OlItemType t)
        {
            // A new calendar table shows the recurrence pattern column too, as Outlook's own calendar tables do.
            var names = t == OlItemType.olAppointmentItem ? new[] { "Subject", "Location", "Start", "End", "Recurrence", "Categories" }
                : t == OlItemType.olMailItem ? new[] { "From", "Subject", "Received", "Size", "Categories" } : new[] { "Subject", "Categories" };
            foreach (var n in names) ViewFields.Add(n, n, 20);
        }
        internal override XElement ToXml()
        {
            var e = base.ToXml();
            foreach (ViewField f in ViewFields) e.Add(new XElement("field", new XAttribute("name", f.Name), new XAttribute("label", f.ColumnFormat.Label), new XAttribute("width", f.ColumnFormat.Width)));
            foreach (OrderField f in SortFields) e.Add(new XElement("sort", new XAttribute("name", f.Name), new XAttribute("desc", f.IsDescending)));
            return e;
        }
        internal override void Read(XElement e)
        {
            base.Read(e);
            ViewFields.List.Clear();
            foreach (var f in e.Elements("field")) ViewFields.Add((string)f.Attribute("name"), (string)f.Attribute("label"), (int)f.Attribute("width"));
            foreach (var f in e.Elements("sort")) SortFields.Add((string)f.Attribute("name"), (bool)f.Attribute("desc"));
        }
    }

    public class ColumnFormat { public string Label { get; set; } public int Width { get; set; } }
    public class ViewField { internal string Name; public ColumnFormat ColumnFormat { get; } = new ColumnFormat(); }

    public class ViewFields : IEnumerable
    {
        internal readonly List<ViewField> List = new List<ViewField>();
        public int Count => List.Count;
        public ViewField this[object Index] => Index is string s ? Find(s) : List[Convert.ToInt32(Index) - 1];
        ViewField Find(string n) => List.FirstOrDefault(f => string.Equals(f.Name, n, StringComparison.OrdinalIgnoreCase) || string.Equals(f.ColumnFormat.Label, n, StringComparison.OrdinalIgnoreCase));
        internal ViewField Add(string name, string label, int width) { var f = new ViewField { Name = name }; f.ColumnFormat.Label = label; f.ColumnFormat.Width = width; List.Add(f); return f; }
        public ViewField Insert(string PropertyName, object Index)
        {
            if (Find(PropertyName) != null) throw new COMException("The field is already in the view.");
            var f = new ViewField { Name = PropertyName }; f.ColumnFormat.Label = PropertyName; f.ColumnFormat.Width = 20;
            List.Insert(Math.Max(0, Math.Min(List.Count, Convert.ToInt32(Index) - 1)), f);
            return f;
        }
        public void Remove(object Index)
        {
            var f = this[Index] ?? throw new COMException("The field is not in the view.");
            List.Remove(f);
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class OrderField { internal string Name; internal bool IsDescending; }
    public class OrderFields : IEnumerable
    {
        internal readonly List<OrderField> List = new List<OrderField>();
        public int Count => List.Count;
        public OrderField this[object Index] => List[Convert.ToInt32(Index) - 1];
        public OrderField Add(string PropertyName, object IsDescending = null) { var f = new OrderField { Name = PropertyName, IsDescending = IsDescending is bool b && b }; List.Add(f); return f; }
        public void RemoveAll() => List.Clear();
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class Views : IEnumerable
    {
        readonly OlFolder folder;
        internal Views(OlFolder f) { folder = f; }
        public int Count => folder.ViewList.Count;
        public View this[object Index] => Index is string s ? folder.ViewList.FirstOrDefault(v => string.Equals(v.Name, s, StringComparison.OrdinalIgnoreCase)) : folder.ViewList[Convert.ToInt32(Index) - 1];
        public View Add(string Name, OlViewType ViewType, OlViewSaveOption SaveOption = OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
        {
            if (this[Name] != null) throw new COMException("A view with this name already exists.");
            var targets = SaveOption == OlViewSaveOption.olViewSaveOptionAllFoldersOfType ? folder.App.AllFolders().Where(f => f.DefaultItemType == folder.DefaultItemType && f != folder).ToList() : new List<OlFolder>();
            foreach (var f in targets.Where(f => f.ViewList.All(v => v.Name != Name))) f.ViewList.Add(View.New(f, Name, ViewType));
            var view = View.New(folder, Name, ViewType);
            folder.ViewList.Add(view);
            folder.App.SaveStore();
            return view;
        }
        public IEnumerator GetEnumerator() => folder.ViewList.ToList().GetEnumerator();
    }

    // ---- navigation pane ----
    public class NavigationPane
    {
        internal readonly Explorer Explorer; NavigationModule current;
        internal NavigationPane(Explorer e)
        {
            Explorer = e;
            // This stub has only the Mail, Calendar, Contacts and Tasks modules, while Outlook's
            // pane also has modules such as Notes and Folder List. FolderShown reaches the
            // calendar module as item 1 of this list.
            Modules = new NavigationModules(new NavigationModule[] { new NavigationModule(this, OlNavigationModuleType.olModuleMail, "Mail", OlItemType.olMailItem),
                new CalendarModule(this), new NavigationModule(this, OlNavigationModuleType.olModuleContacts, "Contacts", OlItemType.olContactItem),
                new NavigationModule(this, OlNavigationModuleType.olModuleTasks, "Tasks", OlItemType.olTaskItem) });
        }
        public NavigationModules Modules { get; }
        // The module follows the explorer's folder; choosing a module shows its default folder.
        public NavigationModule CurrentModule
        {
            get => current ?? (current = Modules.List.FirstOrDefault(m => m.ItemType == (Explorer.CurrentFolder?.DefaultItemType ?? OlItemType.olMailItem)) ?? Modules.List[0]);
            set
            {
                current = value;
                if (Explorer.CurrentFolder?.DefaultItemType != value.ItemType) Explorer.CurrentFolder = value.DefaultFolder();
            }
        }
        internal void FolderShown(OlFolder f)
        {
            current = Modules.List.FirstOrDefault(m => m.ItemType == f.DefaultItemType) ?? current;
            if (f.DefaultItemType == OlItemType.olAppointmentItem) ((CalendarModule)Modules.List[1]).Show(f);
        }
    }

    public class NavigationModule
    {
        internal readonly NavigationPane Pane; internal readonly OlItemType ItemType;
        internal NavigationModule(NavigationPane p, OlNavigationModuleType t, string name, OlItemType it) { Pane = p; NavigationModuleType = t; Name = name; ItemType = it; }
        public OlNavigationModuleType NavigationModuleType { get; }
        public string Name { get; }
        internal MAPIFolder DefaultFolder() => Pane.Explorer.Application.Session.GetDefaultFolder(ItemType == OlItemType.olAppointmentItem ? OlDefaultFolders.olFolderCalendar
            : ItemType == OlItemType.olContactItem ? OlDefaultFolders.olFolderContacts : ItemType == OlItemType.olTaskItem ? OlDefaultFolders.olFolderTasks : OlDefaultFolders.olFolderInbox);
    }

    public class NavigationModules : IEnumerable
    {
        internal readonly List<NavigationModule> List;
        internal NavigationModules(IEnumerable<NavigationModule> l) { List = l.ToList(); }
        public int Count => List.Count;
        public NavigationModule this[object Index] => List[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    // One group, "My Calendars", holding every calendar folder of the mailbox; the one shown is selected.
    public class CalendarModule : NavigationModule
    {
        internal readonly HashSet<string> SelectedIds = new HashSet<string>();
        readonly NavigationGroup group;
        internal CalendarModule(NavigationPane p) : base(p, OlNavigationModuleType.olModuleCalendar, "Calendar", OlItemType.olAppointmentItem) { group = new NavigationGroup(this, "My Calendars"); }
        public NavigationGroups NavigationGroups => new NavigationGroups(new[] { group });
        internal IEnumerable<OlFolder> Calendars() => Pane.Explorer.Application.AllFolders().Where(f => f.DefaultItemType == OlItemType.olAppointmentItem);
        internal void Show(OlFolder f) { if (!SelectedIds.Contains(f.EntryID)) { SelectedIds.Clear(); SelectedIds.Add(f.EntryID); } }
    }

    public class NavigationGroups : IEnumerable
    {
        readonly List<NavigationGroup> list;
        internal NavigationGroups(IEnumerable<NavigationGroup> l) { list = l.ToList(); }
        public int Count => list.Count;
        public NavigationGroup this[object Index] => Index is string s ? list.FirstOrDefault(g => g.Name == s) : list[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class NavigationGroup
    {
        internal readonly CalendarModule Module;
        internal NavigationGroup(CalendarModule m, string name) { Module = m; Name = name; }
        public string Name { get; }
        public NavigationFolders NavigationFolders => new NavigationFolders(Module.Calendars().Select(f => new NavigationFolder(Module, f)));
    }

    public class NavigationFolders : IEnumerable
    {
        readonly List<NavigationFolder> list;
        internal NavigationFolders(IEnumerable<NavigationFolder> l) { list = l.ToList(); }
        public int Count => list.Count;
        public NavigationFolder this[object Index] => Index is string s ? list.FirstOrDefault(f => f.DisplayName == s) : list[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class NavigationFolder
    {
        readonly CalendarModule module; readonly OlFolder folder;
        internal NavigationFolder(CalendarModule m, OlFolder f) { module = m; folder = f; }
        public MAPIFolder Folder => folder;
        public string DisplayName => folder.Default == OlDefaultFolders.olFolderCalendar ? "Calendar" : folder.Name;
        // Ticking a calendar shows it beside the others; the explorer's folder moves to it when the old one is unticked.
        public bool IsSelected
        {
            get => module.SelectedIds.Contains(folder.EntryID);
            set
            {
                if (value) module.SelectedIds.Add(folder.EntryID);
                else if (module.SelectedIds.Count > 1) module.SelectedIds.Remove(folder.EntryID);
                var e = module.Pane.Explorer;
                if (e.CurrentFolder is OlFolder cur && !module.SelectedIds.Contains(cur.EntryID))
                {
                    var ids = module.SelectedIds.ToList();
                    e.CurrentFolder = module.Calendars().First(f => f.EntryID == ids[0]);
                    module.SelectedIds.UnionWith(ids);
                }
            }
        }
    }
}
