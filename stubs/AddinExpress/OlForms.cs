// Stand-in for Add-in Express for Outlook's forms (AddinExpress.OL): the forms manager and its items, which say
// which add-in form (ADXOlForm) goes into which explorer or inspector and where, and ADXOlForm itself. The host
// that plays Outlook places the forms into its windows through IADXOlFormHost.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using AddinExpress.MSO;

namespace AddinExpress.OL
{
    [Flags]
    public enum ADXOlInspectorItemTypes { olNone = 0, olMail = 1, olAppointment = 2, olContact = 4, olTask = 8, olPost = 16 }

    [Flags]
    public enum ADXOlExplorerItemTypes { olNone = 0, olMailItem = 1, olAppointmentItem = 2, olContactItem = 4, olTaskItem = 8, olPostItem = 16 }

    /// <summary>Where a form sits in an inspector window (0: not in inspectors).</summary>
    public enum ADXOlInspectorLayout { None = 0, RightSubpane = 4 }

    /// <summary>Where a form sits in an explorer window (0: not in explorers).</summary>
    public enum ADXOlExplorerLayout { None = 0, LeftSubpane = 8, TopSubpane = 201 }

    public enum ADXOlSplitterBehavior { Standard = 0, None = 1 }

    /// <summary>Whether a form lives on across folder switches in its window (cached) or is made anew each time.</summary>
    public enum ADXOlCachingStrategy { NewInstanceForEachFolder = 0, OneInstanceForFolder = 1, OneInstanceForAllFolders = 2 }

    public enum ADXRegionState { Normal = 0, Minimized = 1, Hidden = 2 }

    /// <summary>Implemented by the host that plays Outlook: it puts a form into the window of an explorer or inspector.</summary>
    public interface IADXOlFormHost
    {
        void PlaceForm(object outlookWindow, ADXOlForm form, DockStyle dock);
        void RemoveForm(ADXOlForm form);
    }

    public delegate void ADXOlForm_EventHandler(object sender, EventArgs e);

    /// <summary>A form that Add-in Express shows inside an Outlook explorer or inspector.</summary>
    public class ADXOlForm : Form
    {
        public class ADXFolderSwitchEventArgs : EventArgs
        {
            public ADXFolderSwitchEventArgs(object explorer, object folder) { ExplorerObj = explorer; FolderObj = folder; }
            public object ExplorerObj { get; }
            public object FolderObj { get; }
        }

        public delegate void ADXFolderSwitch_EventHandler(object sender, ADXFolderSwitchEventArgs args);

        public object InspectorObj { get; internal set; }
        public object ExplorerObj { get; internal set; }
        /// <summary>True while the window the form sits in is the active Outlook window.</summary>
        public bool Active { get; internal set; }
        public ADXOlFormsCollectionItem Item { get; internal set; }
        public ADXOlFormsManager FormsManager => Item?.FormsManager;

        public event ADXOlForm_EventHandler ADXBeforeFormShow;
        public event ADXOlForm_EventHandler ADXAfterFormShow;
        public event ADXOlForm_EventHandler ADXSelectionChange;
        public event ADXFolderSwitch_EventHandler ADXFolderSwitch;
        public event EventHandler ADXContainerItemsChanged;

        internal void RaiseBeforeFormShow() => ADXBeforeFormShow?.Invoke(this, EventArgs.Empty);
        internal void RaiseAfterFormShow() => ADXAfterFormShow?.Invoke(this, EventArgs.Empty);
        internal void RaiseSelectionChange() => ADXSelectionChange?.Invoke(this, EventArgs.Empty);
        internal void RaiseFolderSwitch(object folder) => ADXFolderSwitch?.Invoke(this, new ADXFolderSwitchEventArgs(ExplorerObj, folder));
        internal void RaiseContainerItemsChanged() => ADXContainerItemsChanged?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>One rule of the forms manager: which form class, for which inspectors and explorer folders, and where.</summary>
    public class ADXOlFormsCollectionItem : Component
    {
        private bool enabled = true;
        internal readonly Dictionary<object, ADXOlForm> Forms = new Dictionary<object, ADXOlForm>();

        public ADXOlFormsCollectionItem(IContainer container) { container?.Add(this); }
        public ADXOlFormsCollectionItem() : this(null) { }

        public ADXOlFormsManager FormsManager { get; internal set; }
        public string FormClassName { get; set; } = "";
        public ADXOlInspectorItemTypes InspectorItemTypes { get; set; }
        public ADXOlInspectorLayout InspectorLayout { get; set; }
        /// <summary>
        /// Splitter and UseOfficeThemeForBackground are stored but never read by this stub. Add-in
        /// Express uses them for the splitter beside the form and for painting the form's
        /// background in the Office theme.
        /// </summary>
        public ADXOlSplitterBehavior Splitter { get; set; }
        public ADXOlExplorerItemTypes ExplorerItemTypes { get; set; }
        public ADXOlExplorerLayout ExplorerLayout { get; set; }
        public string ExplorerMessageClass { get; set; } = "";
        public string FolderName { get; set; } = "";
        public ADXOlCachingStrategy Cached { get; set; }
        public bool UseOfficeThemeForBackground { get; set; } = true;
        public ADXRegionState DefaultRegionState { get; set; }

        /// <summary>Whether the item's forms are shown; changing it shows or removes them in the open windows.</summary>
        public bool Enabled
        {
            get => enabled;
            set { enabled = value; FormsManager?.Refresh(); }
        }

        /// <summary>The item's form in an explorer or inspector, if it has one there.</summary>
        public ADXOlForm GetForm(object outlookWindow) => outlookWindow != null && Forms.TryGetValue(outlookWindow, out var f) ? f : null;

        /// <summary>All forms of the item now open.</summary>
        public IEnumerable<ADXOlForm> FormInstances => Forms.Values.ToList();
    }

    public class ADXOlFormsCollection : List<ADXOlFormsCollectionItem>
    {
        private readonly ADXOlFormsManager owner;
        internal ADXOlFormsCollection(ADXOlFormsManager owner) { this.owner = owner; }
        public new void Add(ADXOlFormsCollectionItem item) { item.FormsManager = owner; base.Add(item); }
    }

    /// <summary>Shows the items' forms in the explorers and inspectors of its module's Outlook, following their events.</summary>
    public class ADXOlFormsManager : Component
    {
        private ADXAddinModule module;
        private readonly List<object> explorers = new List<object>(), inspectors = new List<object>();

        public ADXOlFormsManager(IContainer container) { container?.Add(this); Items = new ADXOlFormsCollection(this); }
        public ADXOlFormsManager() : this(null) { }

        /// <summary>The host's window placement; with none, forms are made and get their events but are not shown.</summary>
        public static IADXOlFormHost Host { get; set; }

        public ADXOlFormsCollection Items { get; }
        public ADXAddinModule Owner { get; private set; }

        public void SetOwner(ADXAddinModule owner) { Owner = owner; }

        internal void Attach(ADXAddinModule m)
        {
            module = m;
            m.Relay.Raised += OnOutlookEvent;
        }

        private void OnOutlookEvent(string name, object window)
        {
            module.RunHandler(() =>
            {
                switch (name)
                {
                    case "ExplorerActivate":
                        if (!explorers.Contains(window)) explorers.Add(window);
                        Apply(window, false); SetActive(window); break;
                    case "ExplorerFolderSwitch":
                        if (!explorers.Contains(window)) explorers.Add(window);
                        Apply(window, true); break;
                    case "ExplorerViewSwitch": Apply(window, false); break;
                    case "ExplorerSelectionChange": foreach (var f in FormsOf(window)) f.RaiseSelectionChange(); break;
                    case "ExplorerClose": explorers.Remove(window); CloseForms(window); break;
                    case "InspectorActivate":
                        if (!inspectors.Contains(window)) inspectors.Add(window);
                        Apply(window, false); SetActive(window); break;
                    case "InspectorClose": inspectors.Remove(window); CloseForms(window); break;
                }
            });
        }

        /// <summary>Shows or removes the forms of every open window after an item's settings changed.</summary>
        internal void Refresh()
        {
            if (module == null) return;
            foreach (var w in explorers.Concat(inspectors).ToList()) Apply(w, false);
        }

        private IEnumerable<ADXOlForm> FormsOf(object window) => Items.Select(i => i.GetForm(window)).Where(f => f != null).ToList();

        private void SetActive(object window)
        {
            foreach (var item in Items)
                foreach (var pair in item.Forms) pair.Value.Active = pair.Key == window;
        }

        private void Apply(object window, bool folderSwitched)
        {
            bool isInspector = inspectors.Contains(window);
            var folder = isInspector ? null : EventHook.Get(window, "CurrentFolder");
            foreach (var item in Items)
            {
                var form = item.GetForm(window);
                bool wanted = item.Enabled && item.DefaultRegionState != ADXRegionState.Hidden &&
                              (isInspector ? MatchesInspector(item, window) : MatchesExplorer(item, folder));
                // Only NewInstanceForEachFolder makes a new form on a folder switch.
                // OneInstanceForFolder acts here like OneInstanceForAllFolders and keeps one form
                // across all folders, whereas in Add-in Express it keeps a separate cached form
                // for each folder.
                if (form != null && (!wanted || (folderSwitched && item.Cached == ADXOlCachingStrategy.NewInstanceForEachFolder)))
                {
                    Close(item, window);
                    form = null;
                }
                if (wanted && form == null) Show(item, window, isInspector);
                else if (wanted && folderSwitched) form.RaiseFolderSwitch(folder);
            }
        }

        private static bool MatchesInspector(ADXOlFormsCollectionItem item, object inspector)
        {
            if (item.InspectorLayout == ADXOlInspectorLayout.None) return false;
            var messageClass = EventHook.Get(EventHook.Get(inspector, "CurrentItem"), "MessageClass") as string ?? "";
            var type = messageClass.StartsWith("IPM.Appointment") ? ADXOlInspectorItemTypes.olAppointment
                     : messageClass.StartsWith("IPM.Contact") ? ADXOlInspectorItemTypes.olContact
                     : messageClass.StartsWith("IPM.Task") ? ADXOlInspectorItemTypes.olTask
                     : messageClass.StartsWith("IPM.Post") ? ADXOlInspectorItemTypes.olPost
                     : ADXOlInspectorItemTypes.olMail;
            return (item.InspectorItemTypes & type) != 0;
        }

        private static bool MatchesExplorer(ADXOlFormsCollectionItem item, object folder)
        {
            if (item.ExplorerLayout == ADXOlExplorerLayout.None || folder == null) return false;
            var itemType = Convert.ToInt32(EventHook.Get(folder, "DefaultItemType") ?? 0); // Outlook's OlItemType: mail 0, appointment 1, contact 2, task 3
            var type = itemType == 1 ? ADXOlExplorerItemTypes.olAppointmentItem : itemType == 2 ? ADXOlExplorerItemTypes.olContactItem
                     : itemType == 3 ? ADXOlExplorerItemTypes.olTaskItem : itemType == 6 ? ADXOlExplorerItemTypes.olPostItem : ADXOlExplorerItemTypes.olMailItem;
            if ((item.ExplorerItemTypes & type) == 0) return false;
            if (item.FolderName != "" && !string.Equals(EventHook.Get(folder, "Name") as string, item.FolderName, StringComparison.OrdinalIgnoreCase)
                && !((EventHook.Get(folder, "FolderPath") as string ?? "").EndsWith("\\" + item.FolderName, StringComparison.OrdinalIgnoreCase)))
                return false;
            if (item.ExplorerMessageClass != "")
            {
                var folderClass = EventHook.Get(folder, "DefaultMessageClass") as string ?? "";
                if (!item.ExplorerMessageClass.StartsWith(folderClass) && !folderClass.StartsWith(item.ExplorerMessageClass)) return false;
            }
            return true;
        }

        private void Show(ADXOlFormsCollectionItem item, object window, bool isInspector)
        {
            var assemblies = new[] { (Owner ?? module).GetType().Assembly }.Concat(AppDomain.CurrentDomain.GetAssemblies());
            var type = assemblies.Select(a => a.GetType(item.FormClassName)).FirstOrDefault(t => t != null)
                       ?? throw new TypeLoadException("Form class not found: " + item.FormClassName);
            var form = (ADXOlForm)Activator.CreateInstance(type);
            form.Item = item;
            if (isInspector) form.InspectorObj = window; else form.ExplorerObj = window;
            item.Forms[window] = form;
            if (Host != null)
            {
                var layout = isInspector ? item.InspectorLayout.ToString() : item.ExplorerLayout.ToString();
                // Add-in Express embeds the form in Outlook's own window regions. Here the dock
                // side comes from the layout's name instead, so LeftSubpane docks left, TopSubpane
                // docks top, and RightSubpane, the one inspector layout defined, docks right.
                var dock = layout.Contains("Left") ? DockStyle.Left : layout.Contains("Top") ? DockStyle.Top
                         : layout.Contains("Bottom") ? DockStyle.Bottom : DockStyle.Right;
                Host.PlaceForm(window, form, dock);
                form.Visible = true;
            }
            form.RaiseBeforeFormShow();
            // After the form shows: a form placed into a window not shown yet loads when that window shows.
            if (Host == null || form.Created) form.RaiseAfterFormShow();
            else { EventHandler shown = null; shown = (s, e) => { form.Load -= shown; form.RaiseAfterFormShow(); }; form.Load += shown; }
        }

        private void CloseForms(object window)
        {
            foreach (var item in Items) Close(item, window);
        }

        private static void Close(ADXOlFormsCollectionItem item, object window)
        {
            var form = item.GetForm(window);
            if (form == null) return;
            item.Forms.Remove(window);
            Host?.RemoveForm(form);
            form.Close();
            form.Dispose();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (module?.Relay != null) module.Relay.Raised -= OnOutlookEvent;
                foreach (var w in explorers.Concat(inspectors).ToList()) CloseForms(w);
            }
            base.Dispose(disposing);
        }
    }
}
