// Host stand-in for Outlook loading and unloading the add-in: makes ACal4.AddinModule, connects it to the
// Outlook stand-in's Application and raises the start-up and shut-down events in the order Outlook does.
using System;
using AddinExpress.MSO;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace ACalHost
{
    public static class AddinStart
    {
        /// <summary>Loads the add-in into app: OnRibbonBeforeLoad, OnRibbonLoaded, AddinStartupComplete, Startup,
        /// ExplorerActivate (with CommandBarsUpdate), then ExplorerFolderSwitch onto the Calendar.</summary>
        public static ACal4.AddinModule Start(Outlook.Application app)
        {
            // Outlook's own key in the user's hive, which Outlook writes at its first start (it also makes HKCU\Software).
            using (Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\Microsoft\Office\Outlook")) { }
            Processor.Describe();
            var module = new ACal4.AddinModule();
            module.Connect(app);
            module.LoadRibbon();
            module.StartupComplete();
            app.RaiseStartup();
            var explorer = app.ActiveExplorer();
            explorer.Display();
            explorer.CurrentFolder = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar);
            return module;
        }

        /// <summary>Closes Outlook: the explorer closes (ExplorerClose), Outlook quits (Quit), the add-in is told
        /// (AddinBeginShutdown) and unloaded.</summary>
        public static void Stop(ACal4.AddinModule module, Outlook.Application app)
        {
            foreach (Outlook.Explorer e in app.Explorers) e.Close();
            app.Quit();
            module.BeginShutdown();
            module.Dispose();
        }

        /// <summary>Clicks an add-in ribbon control by its member name (e.g. AdxRibbonButtonAbout), Id or caption.</summary>
        public static void Click(ADXAddinModule module, string control, object context = null)
        {
            var c = module.FindRibbonControl(control) as ADXRibbonClickable
                    ?? throw new ArgumentException("No clickable ribbon control named " + control);
            c.PerformClick(context);
        }
    }
}
