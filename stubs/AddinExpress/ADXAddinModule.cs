// Stand-in for the Add-in Express add-in module (AddinExpress.MSO.ADXAddinModule) and its event-argument types:
// the component an Office add-in derives from. The host that plays Outlook connects it to the Outlook stand-in
// (Connect), loads its ribbon (LoadRibbon), completes its start (StartupComplete) and shuts it down (BeginShutdown).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Win32;

namespace AddinExpress.MSO
{
    public class ADXErrorEventArgs : EventArgs
    {
        public ADXErrorEventArgs(Exception error) { ADXError = error; }
        public Exception ADXError { get; }
        public bool Handled { get; set; }
    }

    public class ADXSendMessageEventArgs : EventArgs
    {
        public ADXSendMessageEventArgs(int message, IntPtr wParam, IntPtr lParam) { Message = message; WParam = wParam; LParam = lParam; }
        public int Message { get; }
        public IntPtr WParam { get; }
        public IntPtr LParam { get; }
    }

    public delegate void ADXError_EventHandler(ADXErrorEventArgs e);
    public delegate void ADXSendMessage_EventHandler(object sender, ADXSendMessageEventArgs e);

    public class ADXAddinModule : Component
    {
        private static readonly List<ADXAddinModule> modules = new List<ADXAddinModule>();
        private IContainer defaultContainer;
        private OutlookEventRelay relay;
        private Control messageWindow;

        public ADXAddinModule()
        {
            modules.Add(this);
            CurrentInstance = this;
        }

        /// <summary>The module of the add-in that is loaded (the last one created and not yet disposed).</summary>
        public static ADXAddinModule CurrentInstance { get; private set; }

        /// <summary>The Office application that loaded the add-in (an Outlook Application), set by Connect.</summary>
        public object HostApplication { get; private set; }
        public string AddinName { get; set; } = "";
        public bool RegisterForAllUsers { get; set; }
        public ADXOfficeHostApp SupportedApps { get; set; }
        public IRibbonUI RibbonUI { get; private set; }

        public event EventHandler AddinStartupComplete;
        public event EventHandler AddinBeginShutdown;
        public event ADXError_EventHandler OnError;
        public event ADXSendMessage_EventHandler OnSendMessage;
        public event ADXRibbonBeforeLoad_EventHandler OnRibbonBeforeLoad;
        public event ADXRibbonLoaded_EventHandler OnRibbonLoaded;

        /// <summary>For the host: raised when a ribbon control changes or the ribbon is invalidated (the control's Id, or null for all).</summary>
        public event Action<string> RibbonChanged;

        /// <summary>The container that holds the module's components; the add-in overrides it with its designer container.</summary>
        public virtual IContainer GetContainer() => defaultContainer ?? (defaultContainer = new Container());

        /// <summary>Removes the add-in's command-bar controls from Office; the stand-in installs none that outlive a run.</summary>
        public virtual void UninstallControls() { }

        internal OutlookEventRelay Relay => relay;

        internal static ADXAddinModule FindOwner(IContainer container) =>
            container == null ? null : modules.LastOrDefault(m => m.GetContainer() == container);

        /// <summary>What Office does when it loads the add-in into the host: the module gets the application and
        /// its event components and forms managers start receiving the application's events.</summary>
        public void Connect(object hostApplication)
        {
            HostApplication = hostApplication;
            CurrentInstance = this;
            relay = new OutlookEventRelay(hostApplication);
            foreach (var c in Components<ADXOutlookAppEvents>()) c.Attach(this);
            foreach (var m in Components<AddinExpress.OL.ADXOlFormsManager>()) m.Attach(this);
        }

        /// <summary>What Office does when it loads the add-in's ribbon: OnRibbonBeforeLoad, then OnRibbonLoaded with the ribbon UI.</summary>
        public IRibbonUI LoadRibbon(string ribbonId = "Microsoft.Outlook.Explorer")
        {
            RunHandler(() => OnRibbonBeforeLoad?.Invoke(this, new ADXRibbonBeforeLoadEventArgs(ribbonId)));
            if (RibbonUI == null)
            {
                RibbonUI = new RibbonUI(this);
                RunHandler(() => OnRibbonLoaded?.Invoke(this, RibbonUI));
            }
            return RibbonUI;
        }

        /// <summary>What Office does once every add-in has loaded.</summary>
        public void StartupComplete() => RunHandler(() => AddinStartupComplete?.Invoke(this, EventArgs.Empty));

        /// <summary>What Office does before it unloads the add-in; the application's events are released after it.</summary>
        public void BeginShutdown()
        {
            RunHandler(() => AddinBeginShutdown?.Invoke(this, EventArgs.Empty));
            relay?.UnhookAll();
            relay = null;
        }

        /// <summary>Posts a message to the module; OnSendMessage is raised when the message loop reaches it.</summary>
        public void SendMessage(int message) => SendMessage(message, IntPtr.Zero, IntPtr.Zero);

        public void SendMessage(int message, IntPtr wParam, IntPtr lParam)
        {
            Action raise = () => RunHandler(() => OnSendMessage?.Invoke(this, new ADXSendMessageEventArgs(message, wParam, lParam)));
            if (messageWindow == null)
            {
                messageWindow = new Control();
                var handle = messageWindow.Handle;
            }
            messageWindow.BeginInvoke(raise);
        }

        /// <summary>The add-in's ribbon tabs for a ribbon (explorer or inspector), in the designer's order.</summary>
        public IEnumerable<ADXRibbonTab> GetRibbonTabs(ADXRibbons ribbon) =>
            Components<ADXRibbonTab>().Where(t => (t.Ribbons & ribbon) != 0);

        /// <summary>The add-in's ribbon context menus shown for an Office context menu name.</summary>
        public IEnumerable<ADXRibbonContextMenu> GetRibbonContextMenus(string contextMenuName) =>
            Components<ADXRibbonContextMenu>().Where(m => m.ContextMenuNames.Contains(contextMenuName));

        /// <summary>A ribbon control by the module's member name (e.g. AdxRibbonButtonAbout), its Id or its caption.</summary>
        public ADXRibbonComponent FindRibbonControl(string name)
        {
            for (var t = GetType(); t != null && t != typeof(ADXAddinModule); t = t.BaseType)
            {
                const BindingFlags flags = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly | BindingFlags.IgnoreCase;
                var p = t.GetProperty(name, flags);
                if (p != null && typeof(ADXRibbonComponent).IsAssignableFrom(p.PropertyType) && p.GetIndexParameters().Length == 0)
                    return (ADXRibbonComponent)p.GetValue(this);
                var f = t.GetField(name, flags) ?? t.GetField("_" + name, flags);
                if (f != null && typeof(ADXRibbonComponent).IsAssignableFrom(f.FieldType))
                    return (ADXRibbonComponent)f.GetValue(this);
            }
            var all = Components<ADXRibbonComponent>().ToList();
            return all.FirstOrDefault(c => c.Id == name) ?? all.FirstOrDefault(c => c.Caption.Trim() == name.Trim());
        }

        internal IEnumerable<T> Components<T>() =>
            GetContainer()?.Components.OfType<T>() ?? Enumerable.Empty<T>();

        internal void OnRibbonChanged(string controlId) => RibbonChanged?.Invoke(controlId);

        /// <summary>Runs an add-in handler as the framework does: an exception goes to OnError; unhandled, it is thrown on.</summary>
        internal void RunHandler(Action handler)
        {
            try { handler(); }
            catch (Exception ex)
            {
                var e = new ADXErrorEventArgs(ex is TargetInvocationException && ex.InnerException != null ? ex.InnerException : ex);
                OnError?.Invoke(e);
                if (!e.Handled) throw;
            }
        }

        private const string AddinsKey = @"Software\Microsoft\Office\Outlook\Addins\";

        /// <summary>Registers the add-in with Outlook: its key under Outlook's Addins, for all users or the current one.</summary>
        public static void ADXRegister(Type t)
        {
            using (var module = (ADXAddinModule)Activator.CreateInstance(t))
            {
                var root = module.RegisterForAllUsers ? Registry.LocalMachine : Registry.CurrentUser;
                using (var key = root.CreateSubKey(AddinsKey + ProgId(t)))
                {
                    key.SetValue("FriendlyName", module.AddinName);
                    key.SetValue("Description", module.AddinName);
                    key.SetValue("LoadBehavior", 3, RegistryValueKind.DWord);
                }
            }
        }

        public static void ADXUnregister(Type t)
        {
            foreach (var root in new[] { Registry.LocalMachine, Registry.CurrentUser })
                try { root.DeleteSubKeyTree(AddinsKey + ProgId(t), false); } catch (UnauthorizedAccessException) { }
        }

        private static string ProgId(Type t) => t.GetCustomAttribute<ProgIdAttribute>()?.Value ?? t.FullName;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                relay?.UnhookAll();
                relay = null;
                messageWindow?.Dispose();
                modules.Remove(this);
                if (CurrentInstance == this) CurrentInstance = modules.LastOrDefault();
            }
            base.Dispose(disposing);
        }
    }
}
