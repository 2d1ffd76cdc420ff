/*
 * Runs start-up for the add-in's shared helpers, in sequence, beginning with error handling and
 * ending with the date and message utilities.
 */
using Microsoft.Office.Interop.Outlook;
using Microsoft.VisualBasic.ApplicationServices;

namespace CyviTia.AddinUtils {
    public static class AddinUtils {
        public static void Init(_Application olApp, AssemblyInfo addinInfo) {
            ErrorHandler.Initit(olApp);
            Info.Init(olApp, addinInfo);
            Locations.Init();
            Log.InitialWriteToLog();
            DateUtils.Init();
            MessageUtils.Init();
        }
    }
}
