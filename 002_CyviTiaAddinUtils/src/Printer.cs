/*
 * Temporarily switches the Windows default printer through the native SetDefaultPrinter call in
 * Winspool.drv, and can switch it back later. It also opens a printer's properties dialog and
 * sends a file to its registered shell print command. All state is static and shared by every
 * caller. SetWindowsDefaultPrinter stores the default it replaces in
 * previousWindowsDefaultPrinterName, and ResetPrinterToPreviousWindowsDefault restores it, so
 * callers are expected to call these two in that order around a print job. Both first check a
 * registry flag through RegManager, and both can block the calling thread for the configured
 * delay.
 */
using System;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    public static class Printer
    {
        #region class variables
        /// <summary>
        /// True until the first read of CurrentWindowsDefaultPrinterName. That first read also
        /// stores the name as the previous default, so a reset without a prior set finds the two
        /// fields equal.
        /// </summary>
        private static bool isFirstRun = true;
        private static string currentWindowsDefaultPrinterName;
        private static string previousWindowsDefaultPrinterName;
        /// <summary>
        /// One delay value serves two purposes: PauseIfNecessary waits this long after switching,
        /// and the reset waits this long before switching back. The default of 0 skips both waits.
        /// It is write-only from outside.
        /// </summary>
        private static int milliSecondsBeforeResettingPrinter = 0;
        [DllImport("Winspool.drv", EntryPoint = "SetDefaultPrinter")]
        static extern bool SetDefaultPrinter(String printerName);
        #endregion
        #region class properties
        public static string CurrentWindowsDefaultPrinterName
        {
            get
            {

                // A new PrinterSettings reports the system's current default printer in
                // PrinterName. The getter therefore re-reads the live default on every call and
                // overwrites the cached field.
                PrinterSettings settings = new PrinterSettings();
                currentWindowsDefaultPrinterName = settings.PrinterName;

                if(isFirstRun == true)
                {
                    previousWindowsDefaultPrinterName = currentWindowsDefaultPrinterName;
                    isFirstRun = false;
                }

                return currentWindowsDefaultPrinterName;
            }
        }

        public static string PreviousWindowsDefaultPrinter
        {
            get { return previousWindowsDefaultPrinterName; }
            set { previousWindowsDefaultPrinterName = value; }
        }

        public static int MilliSecondsBeforeResettingPrinter
        {

            set { milliSecondsBeforeResettingPrinter = value; }
        }


        public static bool UserAllowedToChangePrinter
        {
            get
            {
                // The value is read as text. Only "false", in any letter case, blocks changes. A
                // missing value comes back from RegManager.Read as an empty string, and that still
                // allows changes.
                string regKey = "AllUserToChangePrinter";      // can't use public const regKeys as class doesn't know of the class adding these settings
                string value = string.Empty;

                value = RegManager.Read(regKey);
                if (value.ToLower() == false.ToString().ToLower())
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
        }

        #endregion
        #region public methods
        public static void SetWindowsDefaultPrinter(string printerName)
        {
            // Both guards return silently to the caller. Only the availability check shows the
            // user a message box.
            if (UserAllowedToChangePrinter == false) return;

            if (PrinterIsUnavailable(printerName)) return;

            // Grab the current default printer so it can be set back later
            previousWindowsDefaultPrinterName = CurrentWindowsDefaultPrinterName;
            Log.Record("Printer: PreviousWindowsDefaultPrinter was " + previousWindowsDefaultPrinterName);
            // When the requested printer is already the default, nothing is set and there is no
            // pause. The previous and current names then match, so a later reset also does
            // nothing.
            if (printerName != previousWindowsDefaultPrinterName)
            {
                Log.Record("Printer: SetWindowsDefaultPrinter - about to set " + printerName);
                try
                {
                    SetDefaultPrinter(printerName);
                    // The field is updated here so that ResetPrinterToPreviousWindowsDefault sees
                    // a difference and restores the old default.
                    currentWindowsDefaultPrinterName = printerName;
                    PauseIfNecessary();
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, "Setting default printer", printerName);
                }

                // This reads through the property, so the log shows the default Windows actually
                // reports now, not just the name that was requested.
                Log.Record("Printer: SetWindowsDefaultPrinter is now " + CurrentWindowsDefaultPrinterName);
            }
        }

       
        public static void ResetPrinterToPreviousWindowsDefault()
        {
            if (UserAllowedToChangePrinter == false) return;

            // These are the cached fields, not a fresh read of the system. After a set-then-reset
            // they are equal again, so a second reset is skipped.
            if (currentWindowsDefaultPrinterName != previousWindowsDefaultPrinterName)
            {
                try
                {
                    if (milliSecondsBeforeResettingPrinter > 0)
                    {
                        Log.Record("About to wait for " + milliSecondsBeforeResettingPrinter.ToString() + " milliseconds before resetting Default Printer to original");
                        // Thread.Sleep blocks the caller. On a UI thread this freezes the
                        // interface for the whole delay.
                        Thread.Sleep(milliSecondsBeforeResettingPrinter);
                    }

                    SetDefaultPrinter(previousWindowsDefaultPrinterName);
                    // The cache is put back in step with the restored default, so later
                    // comparisons start from equal values.
                    currentWindowsDefaultPrinterName = previousWindowsDefaultPrinterName; 
                    Log.RecordAsSeparateParagraph("Printer: Reset Windows default printer to " + previousWindowsDefaultPrinterName);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, "", "");
                }
            }
        }

        public static void ShowPrinterProperties(string printerName)
        {
            System.Diagnostics.Process proc2 = new System.Diagnostics.Process();
            System.Diagnostics.ProcessStartInfo info = new System.Diagnostics.ProcessStartInfo();
            info.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
            info.FileName = "cmd.exe";
            // Double quotes are removed so the name cannot end the quoted argument early. Percent
            // signs are removed because cmd.exe would treat text between them as variable
            // references. A null name becomes empty.
            string safePrinterName = (printerName ?? string.Empty).Replace("\"", string.Empty).Replace("%", string.Empty);
            // The /C switch makes cmd.exe run the rundll32 command and then exit. The window is
            // hidden, so only the properties dialog appears.
            info.Arguments = "/C rundll32 printui.dll,PrintUIEntry /p /n " + "\"" + safePrinterName + "\"";
            proc2.StartInfo = info;
            proc2.Start();
        }
        #endregion
        #region private methods
        private static bool PrinterIsUnavailable(string printerName)
        {

            // A null or empty name counts as unavailable without a message box. A named printer
            // that is not installed does trigger the message.
            if (string.IsNullOrEmpty(printerName)) return true;
            if (PrinterIsAvailable(printerName) == true) return false;
            MessageBox.Show(string.Format("The printer {0} is not available.", printerName));
            Log.Record(string.Format("The printer {0} is not available.", printerName));
            return true;
        }


        private static bool PrinterIsAvailable(string printerName)
        {
            try
            {
                if (PrinterSettings.InstalledPrinters.Count > 0)
                {
                    foreach (string printer in PrinterSettings.InstalledPrinters)
                    {
                        // This is an exact, case-sensitive match against the installed printer
                        // names. For example, "Office" does not match "office".
                        if (printer == printerName)
                        {
                            return true;
                        }
                    }
                    return false;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception exc)
            {
                // Any failure to list printers is reported and treated as not available.
                // PrinterIsUnavailable then also shows its message box.
                ErrorHandler.Handle(exc, "", "");
                return false;
            }
        }



        private static void PauseIfNecessary()
        {
            if (milliSecondsBeforeResettingPrinter > 0)
            {
                Log.Record("About to wait for " + milliSecondsBeforeResettingPrinter.ToString() + " milliseconds after resetting Default Printer");
                Thread.Sleep(milliSecondsBeforeResettingPrinter);
            }
        }

        public static void PrintFilesUsingWindowsDefaults(string filePath)
        {
            // The bare file name is used only in the messages to the user. The full path is what
            // gets launched.
            string fileName = System.IO.Path.GetFileName(filePath);

            System.Diagnostics.ProcessStartInfo psi = new System.Diagnostics.ProcessStartInfo(filePath);
            // The "Print" verb runs the print command registered for the file's type. It needs
            // UseShellExecute set to true; without it, the verb is ignored.
            psi.Verb = "Print";
            psi.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
            psi.CreateNoWindow = true;
            psi.UseShellExecute = true;
            System.Diagnostics.Process p = new System.Diagnostics.Process();
            p.StartInfo = psi;

            // Disposing the Process releases its handle only. Nothing waits here for the external
            // application to finish printing.
            using (System.Diagnostics.Process printJob = p)
            {
                try
                {
                    printJob.Start();
                }
                catch (Exception ex)
                {
                    // Only this exact English exception message gets the specific user notice. Every
                    // other failure, and the same failure on a non-English system, goes to the
                    // error handler.
                    if (ex.Message == "No application is associated with the specified file for this operation")
                    {
                        NotifyNoApplicationAssociatedWithTheSpecifiedFileForThisOperation(fileName);
                    }
                    else
                    {
                        ErrorHandler.Handle(ex, "Printing file", fileName);
                    }
                }
            }
        }

        private static void NotifyNoApplicationAssociatedWithTheSpecifiedFileForThisOperation(string fileName)
        {
            StringBuilder msg = new StringBuilder();
            msg.AppendLine("It seems that your computer does not have a Windows application setting that allows it to print " + fileName);
            msg.AppendLine();
            msg.AppendLine("Try printing the messages and the attachments separately as PrintForTrial uses a different process when you do this.");
            MessageBox.Show(msg.ToString(), "Print for Trail");
        }
        #endregion
    }
}
