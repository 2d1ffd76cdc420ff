/*
 * Builds an Outlook mail whose subject, HTML body and attachment are chosen by an EmailType value,
 * then either opens it for the user or sends it. SendEmail creates the item and fills To, then
 * Subject from SubjectForEmailType, HTMLBody from BodyFromStringBuilder and attachments from
 * AddAttachments. It then calls Display or Send and releases the COM object. The body step appends
 * the first signature file found in the user's Outlook signatures folder. The item lives in the
 * static olMailToSend field, which each call overwrites.
 */
using Microsoft.Office.Interop.Outlook;
using System;
using System.IO;
using System.Linq;
using System.Text;

namespace CyviTia.AddinUtils
{
    public class EmailSender
    {
        /// <summary>
        /// Only the three licence values get an attachment and the licence wording; SendingFeedback
        /// and ErrorReport get fixed subjects and the generic body.
        /// </summary>
        public enum EmailType
        {
            SendingACalLicence,
            SendingPfTLicence,
            SendingPJ1Licence,
            SendingFeedback,
            ErrorReport
        }

        private static Microsoft.Office.Interop.Outlook.ContactItem olContact = null;
        /// <summary>
        /// Overwritten by each SendEmail call and shared by all callers, because it is static.
        /// </summary>
        private static Microsoft.Office.Interop.Outlook.MailItem olMailToSend = null;
        /// <summary>
        /// These subjects are public and not readonly, so other code can change the subject of
        /// later licence mails; in this class only the three licence subjects are read, by
        /// SubjectForEmailType.
        /// </summary>
        public static string EmailSubjectForLicenceForPfT = "Licence for Print for Trial";
        public static string EmailSubjectForLicenceForPJ1 = "Licence for Print Just 1";
        public static string EmailSubjectForLicenceForACal = "Licence for Academic Calendar";
        public static string EmailSubjectForSendingData = "Data for Academic Calendar";
        public static string EmailSubjectForSendingDataUpdate = "Data update for Academic Calendar";
        public static string EmailSubjectForFeedback = "Sending feedback on Academic Calendar";
        public static string EmailSubjectForStartingEvaluation = "Starting evaluation of Academic Calendar";
        public static string EmailsubjectForNotifcationOfSharing = "Notification of calendar sharing with Academic Calendar";
        public static string EmailSubjectTest = "Test";
        public static string EmailSubjectGSMessage = "A message from CyviTia about Academic Calendar";

        /// <summary>
        /// Steps run in a fixed order: the body and attachments are set before Display or Send, so
        /// the user or the recipient sees the finished mail.
        /// </summary>
        public static void SendEmail(string recipientEmail, EmailType emailType, bool displayBeforeSend)
        {
            olMailToSend = (Microsoft.Office.Interop.Outlook.MailItem)Info.OutlookApplication.CreateItem(OlItemType.olMailItem);
            olMailToSend.To = recipientEmail;
            olMailToSend.Subject = SubjectForEmailType(emailType);
            olMailToSend.HTMLBody = BodyFromStringBuilder(emailType);
            AddAttachments(emailType, olMailToSend);
            if (displayBeforeSend)
            {
                // The cast to _MailItem selects the Display method, because MailItem also exposes
                // a Display event of the same name. The opened inspector leaves sending to the
                // user.
                if (olMailToSend != null)
                    ((Microsoft.Office.Interop.Outlook._MailItem)olMailToSend).Display();
            }
            else
            {
                // Send is used when displayBeforeSend is false, so the mail goes without the user
                // seeing it.
                olMailToSend.Send();
            }

            // Runs after either Display or Send; an exception in any earlier step skips it.
            CyviTia.AddinUtils.ComObjects.ReleaseComObject(olMailToSend);
        }

        /// <summary>
        /// Builds each path by adding a backslash and a fixed file name to the folder returned by
        /// GetWindowsMyDocumentsFolder. Email types other than the three licence ones add no
        /// attachment.
        /// </summary>
        private static void AddAttachments(EmailType emailType, MailItem olMailToSend)
        {
            switch (emailType)
            {
                case EmailType.SendingACalLicence:
                    olMailToSend.Attachments.Add(Locations.GetWindowsMyDocumentsFolder() + @"\OAC.lic");
                    break;
                case EmailType.SendingPfTLicence:
                    olMailToSend.Attachments.Add(Locations.GetWindowsMyDocumentsFolder() + @"\PfT.lic");
                    break;
                case EmailType.SendingPJ1Licence:
                    olMailToSend.Attachments.Add(Locations.GetWindowsMyDocumentsFolder() + @"\PJ1.lic");
                    break;
            }
        }

        /// <summary>
        /// Licence types read the public subject fields at call time, so changes to those fields
        /// apply to later mails; unlisted enum values get the default subject.
        /// </summary>
        private static string SubjectForEmailType(EmailType emailType)
        {
            switch (emailType)
            {
                case EmailType.SendingACalLicence:
                    return EmailSubjectForLicenceForACal;
                case EmailType.SendingPfTLicence:
                    return EmailSubjectForLicenceForPfT;
                case EmailType.SendingPJ1Licence:
                    return EmailSubjectForLicenceForPJ1;
                case EmailType.SendingFeedback:
                    return "Feedback";
                case EmailType.ErrorReport:
                    return "Error Report";
                default:
                    return "Default Subject";
            }
        }

        /// <summary>
        /// For non-licence types, appName and licFileName stay empty, which selects the generic
        /// sentence instead of the licence instructions. The file names here match those attached
        /// in AddAttachments and must be kept in step with them.
        /// </summary>
        private static string BodyFromStringBuilder(EmailType emailType)
        {
            string appName = string.Empty;
            string licFileName = string.Empty;
            switch (emailType)
            {
                case EmailType.SendingACalLicence:
                    appName = "Academic Calendar";
                    licFileName = "OAC.lic";
                    break;
                case EmailType.SendingPfTLicence:
                    appName = "Print for Trial";
                    licFileName = "PfT.lic";
                    break;
                case EmailType.SendingPJ1Licence:
                    appName = "Print Just 1";
                    licFileName = "PJ1.lic";
                    break;
            }

            var emailBodyText = new StringBuilder();
            emailBodyText.Append("<html><body>");
            emailBodyText.Append("<p>Dear ADDRESSEE,</p>");
            emailBodyText.Append("<p>");
            // An empty appName is the only test used, so a new licence type needs a case in this
            // switch as well as in AddAttachments.
            if (!string.IsNullOrEmpty(appName))
            {
                emailBodyText.AppendFormat("The attached file contains details of your licence for {0}.", appName);
                emailBodyText.Append("</p>");
                emailBodyText.Append("<p>");
                string folder = "My Documents";
                // The folder name is fixed reader-facing text; it is not taken from the path that
                // AddAttachments uses.
                emailBodyText.AppendFormat("Save the attachment {0} to your {1} folder and ACal will find it the next time you start Outlook.", licFileName, folder);
                emailBodyText.Append("</p>");
            }
            else
            {
                emailBodyText.Append("Please see the information below.");
                emailBodyText.Append("</p>");
            }

            emailBodyText.Append("<br/>");
            // A signature that is empty or only whitespace is left out; any other signature text
            // is appended as it is, without HTML escaping.
            string signature = ReadDefaultSignature();
            if (!string.IsNullOrWhiteSpace(signature))
            {
                emailBodyText.Append(signature);
            }

            emailBodyText.Append("</body></html>");
            return emailBodyText.ToString();
        }

        /// <summary>
        /// Looks in the Microsoft\Signatures folder under the roaming application data folder and
        /// tries .htm, then .html, then .txt. It returns the first file enumerated for the first
        /// pattern that matches anything. Enumeration order is not sorted, and on Windows the *.htm
        /// pattern also matches .html files. A missing folder, or any exception caught by the empty
        /// catch, gives an empty string.
        /// </summary>
        private static string ReadDefaultSignature()
        {
            try
            {
                string signaturesFolder = Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    "Microsoft", "Signatures");
                if (!Directory.Exists(signaturesFolder))
                {
                    return string.Empty;
                }

                string[] extensions = { "*.htm", "*.html", "*.txt" };
                foreach (string extension in extensions)
                {
                    string signaturePath = Directory.EnumerateFiles(signaturesFolder, extension).FirstOrDefault();
                    if (!string.IsNullOrEmpty(signaturePath))
                    {
                        // The file is read as UTF-8, although a byte-order mark in the file still
                        // decides the encoding.
                        return File.ReadAllText(signaturePath, Encoding.UTF8);
                    }
                }
            }
            catch
            {
            }

            return string.Empty;
        }

        private string PersonalisedEmailText(ref string Body, ref Microsoft.Office.Interop.Outlook.ContactItem contact)
        {
            return string.Empty;
        }
    }
}
