/*
 * Builds a reminder email by opening a saved .msg template from a fixed folder through the Outlook
 * session. It addresses the message, fills two bracketed placeholders in its HTML body and shows
 * it to the user without sending. The method returns true when the message was displayed, or false
 * after reporting any failure.
 */
using System;
using Outlook = Microsoft.Office.Interop.Outlook;
using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    public static class StandardMessages
    {
        static StandardMessages()
        {

        }

        static string ACalLicenceRenewal = "Renewing your Academic Calendar licence.msg";
        static string ACalStandardMessagesPath = @"C:\Users\AppUser\OneDrive\Vendor Files\ACal\Standard Messages\";


        public static bool SendACalLicenceRenwalReminder(string toEmail, string addressee, string expiryDate)
        {
            try
            {
                // The folder path and file name are joined with no separator, so the folder string
                // must end with a backslash.
                Outlook._MailItem msg = Info.OutlookApplication.Session.OpenSharedItem(StandardMessages.ACalStandardMessagesPath + StandardMessages.ACalLicenceRenewal);
                msg.To = toEmail;
                // The subject becomes the template's file name, including its .msg extension, and
                // replaces any subject saved in the template.
                msg.Subject = StandardMessages.ACalLicenceRenewal;
                string htmlBody = msg.HTMLBody;
                // Replace changes every occurrence of each placeholder. A placeholder that is
                // absent from the body is left alone without error.
                htmlBody = htmlBody.Replace("[ADDRESSEE]", addressee);
                htmlBody = htmlBody.Replace("[EXPIRYDATE]", expiryDate);
                msg.HTMLBody = htmlBody;
                // Display only opens the message window. Sending is left to the user, and true is
                // returned once the window is shown.
                msg.Display();
                return true;
            }
            catch(Exception exc)
            {
                ErrorHandler.Handle(exc, "", "");
                return false;
            }
        }
    }
}
