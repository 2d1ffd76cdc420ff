// Stand-in for the Add-in Express Outlook events component (AddinExpress.MSO.ADXOutlookAppEvents) and the
// form-region event arguments: it raises, with the add-in framework's signatures, the Outlook stand-in's
// application, explorer and inspector events that its module relays.
using System;
using System.ComponentModel;

namespace AddinExpress.MSO
{
    public delegate void ADXOlExplorer_EventHandler(object sender, object explorer);
    public delegate void ADXOlInspector_EventHandler(object sender, object inspector, string folderName);
    public delegate void ADXOlNewMailEx_EventHandler(object sender, string entryIDCollection);
    public delegate void ADXHostObject_EventHandler(object sender, object hostObj);

    public class ADXOlGetFormRegionStorageEventArgs : EventArgs
    {
        public ADXOlGetFormRegionStorageEventArgs(string formRegionName, object item, int lcid, int formRegionMode, int formRegionSize)
        { FormRegionName = formRegionName; Item = item; LCID = lcid; FormRegionMode = formRegionMode; FormRegionSize = formRegionSize; }
        public string FormRegionName { get; }
        public object Item { get; }
        public int LCID { get; }
        public int FormRegionMode { get; }
        public int FormRegionSize { get; }
        /// <summary>Set by the add-in: the form region's layout (an .ofs file's bytes).</summary>
        public object Region { get; set; }
    }

    public class ADXOlGetFormRegionManifestEventArgs : EventArgs
    {
        public ADXOlGetFormRegionManifestEventArgs(string formRegionName, int lcid) { FormRegionName = formRegionName; LCID = lcid; }
        public string FormRegionName { get; }
        public int LCID { get; }
        /// <summary>Set by the add-in: the form region's manifest XML.</summary>
        public object Manifest { get; set; }
    }

    public class ADXOlGetFormRegionIconEventArgs : EventArgs
    {
        public ADXOlGetFormRegionIconEventArgs(string formRegionName, int lcid, int icon) { FormRegionName = formRegionName; LCID = lcid; Icon = icon; }
        public string FormRegionName { get; }
        public int LCID { get; }
        public int Icon { get; }
        public object Result { get; set; }
    }

    public class ADXOutlookAppEvents : Component
    {
        /// <summary>Which window events the component passes on: the explorers' and the inspectors'.</summary>
        public class HandledOutlookEvents
        {
            public HandledOutlookEvents(bool explorerEvents, bool inspectorEvents) { ExplorerEvents = explorerEvents; InspectorEvents = inspectorEvents; }
            public bool ExplorerEvents { get; }
            public bool InspectorEvents { get; }
        }

        private ADXAddinModule module;

        public ADXOutlookAppEvents(IContainer container) { container?.Add(this); }
        public ADXOutlookAppEvents() : this(null) { }

        public HandledOutlookEvents HandleEvents { get; set; } = new HandledOutlookEvents(true, true);

        public event EventHandler Startup;
        public event EventHandler Quit;
        public event EventHandler CommandBarsUpdate;
        public event ADXOlNewMailEx_EventHandler NewMailEx;
        public event ADXHostObject_EventHandler AdvancedSearchComplete;
        public event ADXHostObject_EventHandler SyncStart;
        public event ADXHostObject_EventHandler SyncEnd;
        public event ADXOlExplorer_EventHandler ExplorerActivate;
        public event ADXOlExplorer_EventHandler ExplorerFolderSwitch;
        public event ADXOlExplorer_EventHandler ExplorerViewSwitch;
        public event ADXOlExplorer_EventHandler ExplorerSelectionChange;
        public event ADXOlExplorer_EventHandler ExplorerClose;
        public event ADXOlInspector_EventHandler NewInspector;
        public event ADXOlInspector_EventHandler InspectorActivate;
        public event ADXOlInspector_EventHandler InspectorClose;
        /// <summary>
        /// This event and the three after it are never raised by this stub, because
        /// OnOutlookEvent's switch has no case for them; in Outlook, form-region requests come
        /// through its FormRegionStartup interface.
        /// </summary>
        public event ADXHostObject_EventHandler OnBeforeFormRegionShow;
        public event EventHandler<ADXOlGetFormRegionStorageEventArgs> OnGetFormRegionStorage;
        public event EventHandler<ADXOlGetFormRegionManifestEventArgs> OnGetFormRegionManifest;
        public event EventHandler<ADXOlGetFormRegionIconEventArgs> OnGetFormRegionIcon;

        internal void Attach(ADXAddinModule owner)
        {
            module = owner;
            owner.Relay.Raised += OnOutlookEvent;
        }

        private void OnOutlookEvent(string name, object obj)
        {
            bool explorers = HandleEvents?.ExplorerEvents ?? true, inspectors = HandleEvents?.InspectorEvents ?? true;
            module.RunHandler(() =>
            {
                switch (name)
                {
                    case "Startup": Startup?.Invoke(this, EventArgs.Empty); break;
                    case "Quit": Quit?.Invoke(this, EventArgs.Empty); break;
                    case "CommandBarsUpdate": CommandBarsUpdate?.Invoke(this, EventArgs.Empty); break;
                    case "NewMailEx": NewMailEx?.Invoke(this, (string)obj); break;
                    case "AdvancedSearchComplete": AdvancedSearchComplete?.Invoke(this, obj); break;
                    case "SyncStart": SyncStart?.Invoke(this, obj); break;
                    case "SyncEnd": SyncEnd?.Invoke(this, obj); break;
                    case "ExplorerActivate": if (explorers) ExplorerActivate?.Invoke(this, obj); break;
                    case "ExplorerFolderSwitch": if (explorers) ExplorerFolderSwitch?.Invoke(this, obj); break;
                    case "ExplorerViewSwitch": if (explorers) ExplorerViewSwitch?.Invoke(this, obj); break;
                    case "ExplorerSelectionChange": if (explorers) ExplorerSelectionChange?.Invoke(this, obj); break;
                    case "ExplorerClose": if (explorers) ExplorerClose?.Invoke(this, obj); break;
                    case "NewInspector": if (inspectors) NewInspector?.Invoke(this, obj, FolderName(obj)); break;
                    case "InspectorActivate": if (inspectors) InspectorActivate?.Invoke(this, obj, FolderName(obj)); break;
                    case "InspectorClose": if (inspectors) InspectorClose?.Invoke(this, obj, FolderName(obj)); break;
                }
            });
        }

        /// <summary>The name of the folder that holds the inspector's item ("" for an item not yet saved in one).</summary>
        internal static string FolderName(object inspector)
        {
            var parent = EventHook.Get(EventHook.Get(inspector, "CurrentItem"), "Parent");
            return EventHook.Get(parent, "Name") as string ?? "";
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && module?.Relay != null) module.Relay.Raised -= OnOutlookEvent;
            base.Dispose(disposing);
        }
    }
}
