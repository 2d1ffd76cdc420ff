/*
 * Routes exceptions raised in the Outlook add-in to one of four outcomes, chosen by matching their
 * message text: a date-format hint, a plain message box, a Yes/No offer to email an error report,
 * or a silent log entry. Handle builds a signature for each exception and compares it with the
 * previous one, so a run of identical errors is acted on only once. Handle also updates the Usage
 * counters. The shared static fields errorSignature, lastErrorSignature and errorLoopCounter link
 * Handle to the repeat check and the report email, which reuses the signature as its subject and
 * ID. Initit must supply OutlookApplication before a report can be created, and oMail, set through
 * MailItem, is offered as an attachment. Separate helpers deal with licence-service network
 * failures, delete a damaged user.config, and search several folders for secman.dll.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Resources;
using System.Text;
using System.Windows.Forms;
using System.Reflection;
using Outlook = Microsoft.Office.Interop.Outlook;
using System.Configuration;

namespace CyviTia.AddinUtils
{
    public static class ErrorHandler
    {
        /// <summary>
        /// Compared by exact, case-sensitive equality against the outer and first inner message, so
        /// any other wording of the parse error does not match.
        /// </summary>
        public static string notRecognizedAsDateTime = "String was not recognized as a valid DateTime.";

        /// <summary>
        /// Signature of the exception Handle is processing now. ErrorEmailBody and SendErrorMessage
        /// read it for the ID and subject, so they depend on Handle having set it first.
        /// </summary>
        private static string errorSignature = string.Empty;
        /// <summary>
        /// Signature of the previous exception that got past the date and MAPI filters in Handle.
        /// An identical signature next time makes Handle return without logging or prompting.
        /// </summary>
        private static string lastErrorSignature = string.Empty;
        /// <summary>
        /// Counts consecutive repeats of the same signature and goes back to 0 when a different
        /// signature arrives.
        /// </summary>
        private static int errorLoopCounter = 0;

        /// <summary>
        /// Mail item supplied through the write-only MailItem property. It stays set until the
        /// setter is given another value, and it is offered to the user as an attachment on every
        /// report sent in the meantime.
        /// </summary>
        private static Outlook.MailItem oMail;

        // Methods ----------------------------------------------------------

        internal static void Initit(Outlook._Application outlookApp)
        {
            // SendErrorMessage creates the report mail through this application object, so this
            // call has to come before any error that the user agrees to report.
            OutlookApplication = outlookApp;
        }

        /// <summary>
        /// Appended as-is to the report body under the licence heading. A null value leaves that
        /// section as a blank line.
        /// </summary>
        public static string LicenceMessage { get; set; }

        public static Outlook.MailItem MailItem { set { oMail = value; } }

        public static Outlook._Application OutlookApplication { get; set; }
        
        /// <summary>
        /// Pass context and parameters as free text; they feed the signature (context only when
        /// short enough), the log entry and the report body. Date-format errors and the MAPIFolder
        /// 'Path' error return early, before the signature is computed. They therefore never count
        /// as the last error and never touch the Usage counters.
        /// </summary>
        public static void Handle(System.Exception ex, string context = "", string parameters = "")
        {
            Log.WriteToFile();

            // Deal with problems with Date and Time formats separately as they will be corrected by the user and do not need Midero attention.
            if (ExceptionWasNotValidDateTime(ex))
            {
                System.Windows.Forms.MessageBox.Show("Your entry was not recognised as a valid date or time. Please try using a different format.", "ACal");
                Log.Error(ex, context, parameters, false);
                return ;
            }

            if (ex.InnerException != null)
            { 
                // Exact match on the inner message only. The entry is logged with empty context
                // and parameters, and Handle returns without changing lastErrorSignature.
                if (ex.InnerException.Message == "Public member 'Path' on type 'MAPIFolder' not found.")
                {
                    Log.Error(ex, "", "", false);
                    return;
                }
            }

            // Built from the innermost message rather than the outer one, so different wrappers
            // around the same root error give the same signature.
            errorSignature = ErrorSignatureCompiledAndTrimmed(ex, context, parameters);

            // A repeat returns here, before Log.Error, the dialogs and the Usage counters. N
            // identical errors in a row are therefore handled once, plus a single repeat note
            // written by ErrorLoggedAsSameAsLastError.
            if (ErrorLoggedAsSameAsLastError()) { return ; }

            // Updated only after the repeat check, so the comparison above always sees the
            // previous distinct signature.
            lastErrorSignature = errorSignature;

            // Handle as a bug
            if (ErrorRequiresNotificationToCyviTia(ex))
            {
                // The user always sees the dialog on this branch. A No answer is still logged with
                // the false flag and counted as undisplayed.
                if (UserShownErrorMeesageAndConfirmsSendingDetails(ex, context)) 
                {
                    Log.Error(ex, context, parameters, true);
                    SendErrorMessage(ex, context, parameters);
                    Usage.Errors++;
                }
                else 
                {
                    Log.Error(ex, context, parameters, false);
                    Usage.UndisplayedErrors++;
                }
            }
            else if (ShowErrorMessageToUser(ex)) 
            {
                // Reached for the known environment conditions listed in
                // ErrorRequiresNotificationToCyviTia: the user sees the raw message but is not
                // asked to send a report.
                System.Windows.Forms.MessageBox.Show(ex.Message, Info.ProductName, System.Windows.Forms.MessageBoxButtons.OK);
                Log.Error(ex, context, parameters, true);
                Usage.Errors++;
            }
            else 
            {
                Log.Error(ex, context, parameters, false);
                Usage.UndisplayedErrors++;
            }

            // Set on every path that got past the early returns and the repeat check.
            Usage.ErrorMsg = ex.Message;
            
        }

        /// <summary>
        /// Looks only at the outer exception and its immediate inner exception; deeper levels of
        /// the chain are not examined.
        /// </summary>
        public static bool ExceptionWasNotValidDateTime(System.Exception ex)
        {
            if (ex.Message == notRecognizedAsDateTime) 
            {
                return true;
            }
            else if (ex.InnerException != null)
            {
                if (ex.InnerException.Message == notRecognizedAsDateTime)
                {
                    return true; ;
                }
                else { return false; }
            }
            else { return false; }
        }

        /// <summary>
        /// Returns true after showing the licence-service dialog when the message looks like a
        /// network or SOAP failure; otherwise returns false and shows nothing. Outer-message checks
        /// run first, and the inner exception is examined only when none of them matched. For
        /// example, an outer WebException whose message is "Unable to connect to the remote server"
        /// hits the outer branch, shows the dialog and returns true.
        /// </summary>
        public static bool WebServiceExceptionHandled(System.Exception ex)
        {
            // Inverted flag: any matching branch sets it to false, and false is what leads to the
            // dialog and a true result.
            bool not_handled = true;

            if (ex.Message.Contains("SoapException"))
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("SoapException"))
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("The underlying connection was closed"))
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("The operation has timed out"))
            {
                not_handled = false;
            }
            
            else if (ex.Message.Contains("The request failed"))
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("The request was aborted: The request was canceled."))
            {
                not_handled = false;
            }
            else if (ex.Message == "The remote name could not be resolved: 'www.licence-host.example'")
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("The request failed with HTTP status 417: Expectation Failed"))
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("Unable to connect to the remote server"))
            {
                not_handled = false;
            }
            else if (ex.Message.Contains("Proxy Authentication Required"))
            {
                not_handled = false;
            }
            else if (ex.InnerException != null)
            {
                // ToString includes the exception's type name and stack trace, so this matches an
                // inner SoapException even when its Message does not contain that word.
                if (ex.InnerException.ToString().Contains("SoapException"))
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message.Contains("The underlying connection was closed"))
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message.Contains("The request failed"))
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message.Contains("The request was aborted: The request was cancelled."))
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message == "The remote name could not be resolved: 'www.licence-host.example'")
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message.Contains("The request failed with HTTP status 417: Expectation Failed"))
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message.Contains("Unable to connect to the remote server"))
                {
                    not_handled = false;
                }
                else if (ex.InnerException.Message.Contains("Proxy Authentication Required"))
                {
                    not_handled = false;
                }
            }

            if (not_handled == false)
            {
                StringBuilder msg = new StringBuilder();

                msg.AppendLine("Academic Calendar could not contact its on-line licence service.");
                msg.AppendLine();
                msg.AppendLine("This could be because you do not have Internet access at the moment.");
                // The Append calls put these fragments on a single line, and the AppendLine on the
                // third fragment ends it.
                msg.Append("If you definitely have live access to the Internet then it is almost certainly" );
                msg.Append(" because your establishment has a proxy server which is blocking");
                msg.AppendLine("access to www.vendor-site.example.");
                msg.AppendLine();
                msg.AppendLine("Your network manager may be able to do something about this.");

                System.Windows.Forms.MessageBox.Show(msg.ToString(), "ACal Web Licence Service", System.Windows.Forms.MessageBoxButtons.OK);

                return true;
            }
            
            else
            {
                return false;
            }

        }

        /// <summary>
        /// Finds the user.config path named by the exception and deletes that file if it exists. A
        /// true result tells the caller a restart is needed. The result is false when no path can
        /// be found, when the file is absent, or when deletion fails; a failure is logged with the
        /// path instead of thrown.
        /// </summary>
        public static bool HandlingConfigErrorRequiresRestart(ConfigurationException ex)
        {
            
            string user_config_path = UserConfigPathFromErrorMessage(ex);

            if (!string.IsNullOrEmpty(user_config_path))
            {
                try
                {
                    if (File.Exists(user_config_path))
                    {
                        File.Delete(user_config_path);

                        StringBuilder msg = new StringBuilder();
                        msg.AppendLine("There was a problem with your user settings file and it has been deleted.");
                        msg.AppendLine();
                        msg.AppendLine("This means any options you set will revert to their default settings.");
                        // Adds the extra sentence only for one product code, compared after
                        // lower-casing.
                        if (Info.ProductCode.ToLower() == "acal") 
                        {
                            msg.AppendLine();
                            msg.AppendLine("It will not affect any Setup data or you have entered or appointments you have created.");
                        }
                        msg.AppendLine();
                        msg.AppendLine("Please restart Outlook.");
                    
                        return true;
                    }
                    
                    else 
                    {
                        return false; 
                    }
                }
                catch (System.Exception e2) 
                {
                    // Catches any failure from File.Exists or File.Delete, such as access being
                    // denied. Execution then falls through to the false result below.
                    Log.Error(e2, "", "User config path: " + user_config_path , false);
                }
            }
            
            return false;
        }

        /// <summary>
        /// Prefers ConfigurationException.Filename when it is set. Otherwise it looks for
        /// "user.config" in the outer message, then in the inner message, and cuts out the text
        /// between the first '(' and the end of "user.config". Returns an empty string when neither
        /// message mentions that file.
        /// </summary>
        public static string UserConfigPathFromErrorMessage(ConfigurationException ex)
        {
            string path = string.Empty;
            if (!string.IsNullOrEmpty(ex.Filename))
            {
                path = ex.Filename;
            }
            else
            {
                string msg = string.Empty;
                if (ex.Message.Contains("user.config"))
                {
                    msg = ex.Message;
                }
                else if (ex.InnerException != null && ex.InnerException.Message.Contains("user.config"))
                {
                    msg = ex.InnerException.Message;
                }

                if (!string.IsNullOrEmpty(msg))
                {
                    // With no '(' in the message, IndexOf gives -1, so start_pos becomes 0 and the
                    // path is taken from the start of the message.
                    int start_pos = msg.IndexOf("(") + 1;
                    int end_pos = msg.IndexOf("user.config") + 11;
                    path = msg.Substring(start_pos, end_pos - start_pos);
                }
            }
            return path;
        }

        // Private methods --------------------------------------------------

        private static string ErrorSignatureCompiledAndTrimmed(Exception ex, string context, string parameters)
        {
            string sig = string.Empty;

            string innermost_err_msg = InnermostErrorMessage(ex);

            string target_site_name = string.Empty;

            if (ex.TargetSite != null)
            {
                target_site_name = ex.TargetSite.Name;
            }

            sig = string.Format("Error in {0} at {1} : {2}.{3} {4} {5} (v.{6})", Info.ProductName, target_site_name, ex.GetType().Namespace, ex.GetType().Name, innermost_err_msg, context, Info.ProductVersion);

            // When the signature is too long, it is rebuilt without the context and the prefix is
            // cut to make room for the suffix. Example: version 4.2 gives the suffix "(v.4.2)", 7
            // characters long, so the prefix is cut to 248 characters and the result is 255.
            // Because context is dropped here, two long errors that differ only in context become
            // equal and the second counts as a repeat.
            if (sig.Length > 254)
            {
                string prod_ver_no_string = string.Format("(v.{0})", Info.ProductVersion);

                string src2 = string.Format("Error in {0} at {1} : {2}.{3} {4} {5} ", Info.ProductName, target_site_name, ex.GetType().Namespace, ex.GetType().Name, innermost_err_msg, "");

                int cut_off_pos = 255 - prod_ver_no_string.Length;

                if (src2.Length > cut_off_pos)
                {
                    src2 = src2.Substring(0, cut_off_pos);
                }

                sig = src2 + prod_ver_no_string;
            }

            return sig;
        }

        /// <summary>
        /// Returns true when the current signature equals the previous one. Log.ErrorRepeating is
        /// called only on the first repeat of a run, while Log.WriteToFile is called on every
        /// repeat. A different signature resets the counter and returns false.
        /// </summary>
        private static bool ErrorLoggedAsSameAsLastError()
        {
            if (errorSignature == lastErrorSignature)
            {
                errorLoopCounter++;

                if (errorLoopCounter == 1)
                {
                    Log.ErrorRepeating();
                }

                Log.WriteToFile();
                return true; ;
            }
            else
            {
                errorLoopCounter = 0;
                return false;
            }
        }

        /// <summary>
        /// Returns false for messages matching known user, network, Exchange, printing, permission,
        /// cloud-file or configuration conditions; such errors skip the report dialog. Anything
        /// else returns true. Some checks use Contains and others StartsWith, so the StartsWith
        /// patterns only match at the very beginning of the message.
        /// </summary>
        private static bool ErrorRequiresNotificationToCyviTia(Exception ex)
        {
            if (ex.Message.Contains("ACal4.Module1.ScanFolder")) return false;
            else if (ex.Message.Contains("ConfigurationException")) return false;
            else if (ex.Message.Contains("Configuration system failed to initialize")) return false;
            else if (ex.Message.StartsWith("Initialization failure")) return false;
            else if (ex.Message.StartsWith("Microsoft Exchange is not available.")) return false;
            else if (ex.Message.StartsWith("Network problems are preventing connection to Microsoft Exchange.")) return false;
            else if (ex.Message.StartsWith("Outlook cannot print the item with the attachment open")) return false;
            else if (ex.Message.StartsWith("Print Preview requires a printer to be selected")) return false;
            else if (ex.Message.Contains("The cloud operation was unsuccessful. ")) return false;
            else if (ex.Message.Contains("The cloud file provider is not running.")) return false;
            else if (ex.Message.StartsWith("The connection to Microsoft Exchange is unavailable.")) return false;
            else if (ex.Message.StartsWith("The operation failed due to network or other communication problems.  Check your connections and try again.")) return false;
            else if (ex.Message.StartsWith("The password is incorrect. Word cannot open the document.")) return false;
            else if (ex.Message.StartsWith("There was an error when printing started.")) return false;
            else if (ex.Message.StartsWith("This method or property is not available because a document window is not active.")) return false;
            else if (ex.Message.StartsWith("This file is currently not available for use on this computer.")) return false;
            else if (ex.Message.Contains("user.config")) return false;
            else if (ex.Message.StartsWith("We can't complete this because we can't contact the server right now.")) return false;
            else if (ex.Message.StartsWith("Windows cannot print due to a problem with the current printer setup")) return false;
            else if (ex.Message.StartsWith("You don't have appropriate permission to perform this operation.")) return false;
            else if (ex.Message.StartsWith("You don't have permission to create an entry in this folder")) return false;
            else { return true; }
        }

        private static bool ShowErrorMessageToUser(Exception ex)
        {
            // The printing-start message is also excluded in ErrorRequiresNotificationToCyviTia,
            // so when it reaches Handle it is only logged, never shown.
            if (ex.Message.StartsWith("There was an error when printing started.")) return false;
            else { return true; }
        }

        /// <summary>
        /// Shows the message, the target site and the context in a Yes/No box, and returns true
        /// only for Yes.
        /// </summary>
        private static bool UserShownErrorMeesageAndConfirmsSendingDetails(Exception ex, string context)
        {
            StringBuilder msg = new StringBuilder();

            msg.AppendLine(ex.Message);
            msg.AppendLine();

            if (ex.TargetSite != null)
            {
                msg.AppendLine("at " + ex.TargetSite.Name);
            }

            if (!string.IsNullOrEmpty(context))
            {
                msg.AppendLine();
                msg.AppendLine(context);
            }

            msg.AppendLine();
            msg.AppendLine();
            msg.AppendLine("If you click Yes an email will sent to CyviTia with details of the error.");
            msg.AppendLine();
            msg.AppendLine("This will help them track down and fix problems as they come to light.");

            if (System.Windows.Forms.MessageBox.Show(msg.ToString(), "The was a problem in " + Info.ProductName, System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Creates the mail through OutlookApplication, so Initit must already have run, and uses
        /// errorSignature as the subject. Attachments are added in order: the usage record, then
        /// the triggering mail if the user allows it, then today's log. If Send throws, the mail is
        /// displayed for the user to deal with, and "Error message sent" is logged in both cases.
        /// </summary>
        private static void SendErrorMessage(Exception ex, string errorContext, string errorParameters)
        {
            // Crate the error email
            Outlook.MailItem mail = OutlookApplication.CreateItem(Outlook.OlItemType.olMailItem);

            mail.Subject = errorSignature;
            mail.To = "support@vendor-site.example";
            
            mail.Body = ErrorEmailBody(ex, errorContext, errorParameters);

            AttachUsageFile(mail);

            AttachProblemEmailIfUserGivesPermission(mail);

            AttachLogFile(mail);

            try 
            { 
                mail.Send(); 
            }
            catch (System.Exception) 
            {
                mail.Display();
            }
            Log.Record("Error message sent");
        }

        /// <summary>
        /// Lays out the report body: the ID and type, the message, site, context and parameters,
        /// the stack trace, then the whole inner-exception chain, followed by the licence text and
        /// the environment summary.
        /// </summary>
        private static string ErrorEmailBody(System.Exception ex, string errorContext, string errorParameters)
        {
            StringBuilder msg = new StringBuilder();

            msg.AppendLine("*** Error details ***");
            msg.Append("ID: ");
            msg.AppendLine(errorSignature);
            msg.Append("     Type: ");
            msg.Append(ex.GetType().Namespace);
            msg.Append(".");
            msg.AppendLine(ex.GetType().Name);
            msg.Append("Message: ");
            msg.AppendLine(ex.Message);

            if (ex.TargetSite != null)
            {
                msg.Append("Site: ");
                msg.AppendLine(ex.TargetSite.Name);
            }

            msg.Append("Context: ");
            msg.AppendLine(errorContext);
            msg.Append("Parameters: ");
            msg.AppendLine(errorParameters);

            if (ex.StackTrace != null) 
            {
                msg.Append("Stack Trace: ");
                msg.AppendLine(ex.StackTrace);
            }

            if (ex.InnerException != null)
            {
                msg.AppendLine(InnerExceptionDetails(ex.InnerException));
            }

            msg.AppendLine();
            msg.AppendLine("*** Licence Info ***");
            msg.AppendLine(LicenceMessage);

            msg.AppendLine();
            msg.AppendLine("*** Software ***");
            msg.AppendLine(Info.EnvironmentSummary);
            
            return msg.ToString();
        }

        /// <summary>
        /// Calls itself for each nested inner exception, so the result contains one block per level
        /// of the chain, outermost first. A null Source adds only a line break.
        /// </summary>
        private static string InnerExceptionDetails(System.Exception ex)
        {
            StringBuilder details = new StringBuilder();
            details.AppendLine("Inner exception message: ");
            details.AppendLine(ex.Message);

            if (ex.TargetSite != null)
            {
                details.AppendLine("Inner exception target site: ");
                details.AppendLine(ex.TargetSite.Name);
            }

            details.AppendLine("Inner exception source: ");
            details.AppendLine(ex.Source);

            if (ex.StackTrace != null)
            {
                details.AppendLine("Inner exception stack trace: ");
                details.AppendLine(ex.StackTrace);
            }

            if (ex.InnerException != null)
            {
                details.AppendLine(InnerExceptionDetails(ex.InnerException));
            }
            return details.ToString();
        }

        private static void AttachLogFile(Outlook.MailItem mailItem)
        {
            try
            {
                // Called before the existence check so that today's log file includes the entries
                // just written for this error.
                Log.WriteToFile();

                if (File.Exists(Log.TodaysLogPath()))
                {
                    // Attached by value at position 1 under the name from TodaysLogName. Any
                    // failure is logged and swallowed, so the report is still sent without the
                    // log.
                    mailItem.Attachments.Add(Log.TodaysLogPath(), Outlook.OlAttachmentType.olByValue, 1, Log.TodaysLogName());
                }
            }
            catch (Exception e) 
            {
                Log.Error(e, "Attaching log file", "", false);
            }
        }

        private static void AttachUsageFile(Outlook.MailItem mail)
        {
            try
            {
                if (File.Exists(Locations.NameAndPathForUsageRecord()))
                {
                    // Attached only when the usage record file exists. Errors are logged and
                    // swallowed so the report still goes out.
                    mail.Attachments.Add(Locations.NameAndPathForUsageRecord());
                }
            }
            catch (Exception e)
            {
                Log.Error(e, "Attaching Usage file", "", false);
            }
        }

        private static void AttachProblemEmailIfUserGivesPermission(Microsoft.Office.Interop.Outlook.MailItem mailItem)
        {
            // Asks only when a triggering mail was supplied through MailItem. A Yes answer, which
            // is also the default button, attaches that mail item itself to the report.
            if (oMail != null)
            {
                StringBuilder msg = new StringBuilder();

                msg.AppendLine("It would be helpful if you sent a copy of the email message that triggered this error to CyviTia.");
                msg.AppendLine("This will help them find exactly what went wrong and fix the software.");
                msg.AppendLine();
                msg.AppendLine("CyviTia will repect the confidentiality of the email and will destroy it once the technical work is completed.");
                msg.AppendLine("Click Yes to send the email along with the error details.");
                msg.AppendLine("Click No to send just the error details without the emial that triggered them.");

                if (MessageBox.Show(msg.ToString(), "Send copy of email?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) == System.Windows.Forms.DialogResult.Yes)
                {
                    mailItem.Attachments.Add(oMail);
                }
            }
        }

        /// <summary>
        /// Follows InnerException to the end of the chain and returns the deepest message. An
        /// exception with no inner exception returns its own message.
        /// </summary>
        internal static string InnermostErrorMessage(System.Exception ex)
        {
            if (ex.InnerException != null)
            {
                return InnermostErrorMessage(ex.InnerException);
            }
            else 
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// Looks for secman.dll in five places and returns the first that exists, logging each
        /// candidate as it goes. The order is: the directory of the executing assembly's Location,
        /// the directory of its CodeBase (these differ under shadow copying), the directory of the
        /// calling assembly's CodeBase, a subfolder of Common Program Files, then the same
        /// subfolder under COMMONPROGRAMFILES(x86). Returns an empty string when none exists.
        /// </summary>
        public static string GetDllPath()
        {
            string dllnamefinal = "secman.dll";

            string path = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), dllnamefinal);

            Log.Record("Assembly path: " + path);
            if (File.Exists(path))
                return path;

            Log.Record("File does not exist");
            try
            {
                Uri result;
                
                // CodeBase is a file URI; LocalPath turns it back into a file-system path that
                // Path.GetDirectoryName can use.
                if(Uri.TryCreate(Assembly.GetExecutingAssembly().CodeBase, UriKind.RelativeOrAbsolute, out result))
                {
                    path = Path.Combine(Path.GetDirectoryName(result.LocalPath), dllnamefinal);
                    Log.Record("Shadow copy: " + path);
                    if (File.Exists(path))
                        return path;
                }
            }
            catch
            {
                // Ignored
            }

            // Check the GAC
            try
            {
                Uri result;
                // GetCallingAssembly gives the assembly whose code called GetDllPath, so this
                // probe depends on the caller.
                if (Uri.TryCreate(Assembly.GetCallingAssembly().CodeBase, UriKind.RelativeOrAbsolute, out result))
                {
                    path = System.IO.Path.Combine(Path.GetDirectoryName(result.LocalPath), dllnamefinal);
                    Log.Record("GAC: " + path);
                    if (File.Exists(path))
                        return path;
                }
            }
            catch
            {
                // Ignored
            }

            // Now try common application files path
            path = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), "Outlook Security Manager"), dllnamefinal);
            Log.Record("CommonFilesPath: " + path);
            if (File.Exists(path))
                return path;

            // In case we're on a 64bit environment
            string commonProgramFiles = Environment.GetEnvironmentVariable("COMMONPROGRAMFILES(x86)");

            // Null when the variable is not defined, in which case this last probe is skipped and
            // the empty result is returned.
            if (commonProgramFiles != null)
            {
                path = Path.Combine(Path.Combine(commonProgramFiles, "Outlook Security Manager"), dllnamefinal);
                Log.Record("CommonFilesPath64: " + path);
                if (File.Exists(path))
                    return path;
            }
            return "";
        }
    }
}
