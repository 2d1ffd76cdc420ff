// Part of the Add-in Express stand-in: sinks the Outlook stand-in's application, explorer and inspector events
// for one add-in module and hands them on by name to the module's event components and forms managers.
using System;
using System.Collections;
using System.Collections.Generic;

namespace AddinExpress.MSO
{
    /// <summary>
    /// Subscribes to the application's events, to NewExplorer and NewInspector (on the Explorers or
    /// Inspectors collection when the application has one, else on the application), and to each
    /// explorer and inspector as it appears, reporting each as a framework event name through
    /// Raised. Unhook actions are kept per source object, so each object is hooked once, its hooks
    /// drop when it closes, and UnhookAll releases the rest.
    /// </summary>
    internal sealed class OutlookEventRelay
    {
        /// <summary>Raised for each Outlook event: the add-in framework's name for it and the Outlook object it concerns.</summary>
        public event Action<string, object> Raised;

        private readonly Dictionary<object, List<Action>> hooks = new Dictionary<object, List<Action>>();
        private readonly object app;

        public OutlookEventRelay(object app)
        {
            this.app = app;
            var list = Hooks(app);
            Hook(list, app, a => Raise("Startup", null), "Startup");
            Hook(list, app, a => Raise("Quit", null), "Quit", "ApplicationEvents_11_Event_Quit");
            Hook(list, app, a => Raise("NewMailEx", a[0]), "NewMailEx");
            Hook(list, app, a => Raise("AdvancedSearchComplete", a[0]), "AdvancedSearchComplete");
            Hook(list, app, a => Raise("SyncStart", a.Length > 0 ? a[0] : null), "SyncStart");
            Hook(list, app, a => Raise("SyncEnd", a.Length > 0 ? a[0] : null), "SyncEnd");
            var explorers = EventHook.Get(app, "Explorers");
            if (!Hook(Hooks(explorers ?? app), explorers, a => HookExplorer(a[0]), "NewExplorer"))
                Hook(list, app, a => HookExplorer(a[0]), "NewExplorer");
            if (explorers is IEnumerable existing)
                foreach (var x in existing) HookExplorer(x);
            var inspectors = EventHook.Get(app, "Inspectors");
            if (!Hook(Hooks(inspectors ?? app), inspectors, a => HookInspector(a[0]), "NewInspector"))
                Hook(list, app, a => HookInspector(a[0]), "NewInspector");
        }

        public void HookExplorer(object x)
        {
            if (x == null || hooks.ContainsKey(x)) return;
            var list = Hooks(x);
            Hook(list, x, a => { Raise("ExplorerActivate", x); Raise("CommandBarsUpdate", x); }, "Activate", "ExplorerEvents_10_Event_Activate", "Activated");
            Hook(list, x, a => Raise("ExplorerFolderSwitch", x), "FolderSwitch");
            Hook(list, x, a => Raise("ExplorerViewSwitch", x), "ViewSwitch");
            Hook(list, x, a => { Raise("ExplorerSelectionChange", x); Raise("CommandBarsUpdate", x); }, "SelectionChange");
            Hook(list, x, a => { Raise("ExplorerClose", x); Unhook(x); }, "Close", "ExplorerEvents_10_Event_Close", "Closed", "ExplorerClose");
        }

        private void HookInspector(object i)
        {
            if (i == null || hooks.ContainsKey(i)) return;
            var list = Hooks(i);
            Hook(list, i, a => { Raise("InspectorActivate", i); Raise("CommandBarsUpdate", i); }, "Activate", "InspectorEvents_10_Event_Activate", "Activated");
            Hook(list, i, a => { Raise("InspectorClose", i); Unhook(i); }, "Close", "InspectorEvents_10_Event_Close", "Closed", "InspectorClose");
            Raise("NewInspector", i);
        }

        private List<Action> Hooks(object source)
        {
            if (!hooks.TryGetValue(source, out var list)) hooks[source] = list = new List<Action>();
            return list;
        }

        /// <summary>Hooks the first of the names that the object has as an event.</summary>
        private static bool Hook(List<Action> list, object source, Action<object[]> handler, params string[] names)
        {
            foreach (var name in names)
            {
                var unhook = EventHook.Hook(source, name, handler);
                if (unhook != null) { list.Add(unhook); return true; }
            }
            return false;
        }

        private void Unhook(object source)
        {
            if (!hooks.TryGetValue(source, out var list)) return;
            hooks.Remove(source);
            foreach (var u in list) u();
        }

        public void UnhookAll()
        {
            foreach (var source in new List<object>(hooks.Keys)) Unhook(source);
        }

        private void Raise(string name, object obj) => Raised?.Invoke(name, obj);
    }
}
