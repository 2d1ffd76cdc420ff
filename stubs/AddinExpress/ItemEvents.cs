// Stand-in for the Add-in Express Outlook item-event base classes (AddinExpress.MSO.ADXOutlookItemsEvents for a
// folder's Items, ADXOutlookItemEvents for one item): an add-in derives from them, connects them to a folder or an
// item of the Outlook stand-in and overrides the Process* handlers.
using System;

namespace AddinExpress.MSO
{
    /// <summary>Outlook's default folders, by the values of Outlook's OlDefaultFolders.</summary>
    public enum ADXOlDefaultFolders
    {
        /// <summary>
        /// Only ten of Outlook's default folders are listed, each with its OlDefaultFolders number,
        /// so the ConnectTo overload below can convert it straight to Outlook's enum.
        /// </summary>
        olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9,
        olFolderContacts = 10, olFolderJournal = 11, olFolderNotes = 12, olFolderTasks = 13, olFolderDrafts = 16
    }

    public class ADXCancelEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }

    /// <summary>Shared by both: the module, the connection and its release.</summary>
    public abstract class ADXOutlookEventsBase : IDisposable
    {
        private System.Collections.Generic.List<Action> unhooks = new System.Collections.Generic.List<Action>();

        protected ADXOutlookEventsBase(ADXAddinModule module) { Module = module; }

        public ADXAddinModule Module { get; }
        public bool IsConnected => unhooks.Count > 0;

        protected bool Hook(object source, string name, Action<object[]> handler)
        {
            var unhook = EventHook.Hook(source, name, a => Run(() => handler(a)));
            if (unhook != null) unhooks.Add(unhook);
            return unhook != null;
        }

        private void Run(Action handler)
        {
            if (Module != null) Module.RunHandler(handler); else handler();
        }

        protected static bool CancelFrom(object[] args, int index, ADXCancelEventArgs e)
        {
            if (index < args.Length && args[index] is bool) args[index] = e.Cancel;
            return e.Cancel;
        }

        public virtual void RemoveConnection()
        {
            foreach (var u in unhooks) u();
            unhooks.Clear();
        }

        public void Dispose() => RemoveConnection();
    }

    /// <summary>Events of the items of one folder: an item added, changed or removed.</summary>
    public abstract class ADXOutlookItemsEvents : ADXOutlookEventsBase
    {
        protected ADXOutlookItemsEvents(ADXAddinModule module) : base(module) { }

        public object FolderObj { get; private set; }
        public object ItemsObj { get; private set; }

        /// <summary>Connects to the items of one of the session's default folders.</summary>
        public void ConnectTo(ADXOlDefaultFolders folder, bool eventClassReleasesComObject)
        {
            var session = EventHook.Get(Module?.HostApplication ?? throw new InvalidOperationException("The add-in module is not connected to Outlook."), "Session");
            var get = session.GetType().GetMethod("GetDefaultFolder");
            ConnectTo(get.Invoke(session, new[] { Enum.ToObject(get.GetParameters()[0].ParameterType, (int)folder) }), eventClassReleasesComObject);
        }

        /// <summary>Connects to the items of a folder (a MAPIFolder).</summary>
        public void ConnectTo(object folder, bool eventClassReleasesComObject)
        {
            // eventClassReleasesComObject is not read, so disconnecting only unhooks the handlers
            // and releases no COM object; in Add-in Express, true makes the events class release
            // the object it was connected to.
            RemoveConnection();
            FolderObj = folder;
            ItemsObj = EventHook.Get(folder, "Items");
            Hook(ItemsObj, "ItemAdd", a => ProcessItemAdd(a[0]));
            Hook(ItemsObj, "ItemChange", a => ProcessItemChange(a[0]));
            Hook(ItemsObj, "ItemRemove", a => ProcessItemRemove());
        }

        public override void RemoveConnection()
        {
            base.RemoveConnection();
            FolderObj = ItemsObj = null;
        }

        public virtual void ProcessItemAdd(object item) { }
        public virtual void ProcessItemChange(object item) { }
        public virtual void ProcessItemRemove() { }
    }

    /// <summary>Events of one Outlook item: property changes, write, open, close, send and delete.</summary>
    public abstract class ADXOutlookItemEvents : ADXOutlookEventsBase
    {
        protected ADXOutlookItemEvents(ADXAddinModule module) : base(module) { }

        public object ItemObj { get; private set; }

        public void ConnectTo(object item, bool eventClassReleasesComObject)
        {
            // As in the folder overload, eventClassReleasesComObject is ignored here.
            RemoveConnection();
            if (item == null) return;
            ItemObj = item;
            Hook(item, "PropertyChange", a => ProcessPropertyChange((string)a[0]));
            Hook(item, "CustomPropertyChange", a => ProcessCustomPropertyChange((string)a[0]));
            Hook(item, "Write", a => { var e = new ADXCancelEventArgs(); ProcessWrite(e); CancelFrom(a, 0, e); });
            Hook(item, "Open", a => { var e = new ADXCancelEventArgs(); ProcessOpen(e); CancelFrom(a, 0, e); });
            Hook(item, "Send", a => { var e = new ADXCancelEventArgs(); ProcessSend(e); CancelFrom(a, 0, e); });
            Hook(item, "BeforeDelete", a => { var e = new ADXCancelEventArgs(); ProcessBeforeDelete(a.Length > 0 ? a[0] : item, e); CancelFrom(a, a.Length - 1, e); });
            foreach (var close in new[] { "Close", "ItemEvents_10_Event_Close", "Closed" })
                if (Hook(item, close, a => { var e = new ADXCancelEventArgs(); ProcessClose(e); CancelFrom(a, 0, e); })) break;
        }

        public override void RemoveConnection()
        {
            base.RemoveConnection();
            ItemObj = null;
        }

        public virtual void ProcessPropertyChange(string name) { }
        public virtual void ProcessCustomPropertyChange(string name) { }
        public virtual void ProcessWrite(ADXCancelEventArgs e) { }
        public virtual void ProcessOpen(ADXCancelEventArgs e) { }
        public virtual void ProcessClose(ADXCancelEventArgs e) { }
        public virtual void ProcessSend(ADXCancelEventArgs e) { }
        public virtual void ProcessBeforeDelete(object item, ADXCancelEventArgs e) { }
    }
}
