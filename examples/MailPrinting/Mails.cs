using System.Linq;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace MailPrinting
{
    /// <summary>The mails of the example: each is sent to the user, so it arrives in the Inbox as mail does.</summary>
    internal static class Mails
    {
        // The newest reply with two earlier messages quoted below it, as Outlook quotes them.
        internal const string TripThread =
            "<html><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\"><style>p {margin:0}</style></head>\n<body>\n" +
            "<p>Dear Mrs Khan,</p>\n<p>Thank you, the form has arrived. A packed lunch is needed; we are back by 3 pm.</p>\n<p>Best wishes,<br>Mr Grey</p>\n" +
            "<div style=\"border:none;border-top:solid #E1E1E1 1.0pt;padding:3.0pt 0cm 0cm 0cm\">\n" +
            "<p><b>From:</b> Sara Khan &lt;sara.khan@home.example&gt;<br>\n<b>Sent:</b> Tuesday, 8 September 2026 18:40<br>\n" +
            "<b>To:</b> Teacher &lt;teacher@school.example&gt;<br>\n<b>Subject:</b> RE: Museum trip on Friday</p>\n</div>\n" +
            "<p>Hello, I have signed the form and put it in Aisha's bag. Does she need a packed lunch?</p>\n" +
            "<div style=\"border:none;border-top:solid #E1E1E1 1.0pt;padding:3.0pt 0cm 0cm 0cm\">\n" +
            "<p><b>From:</b> Teacher &lt;teacher@school.example&gt;<br>\n<b>Sent:</b> Monday, 7 September 2026 09:15<br>\n" +
            "<b>To:</b> Parents of 4B<br>\n<b>Subject:</b> Museum trip on Friday</p>\n</div>\n" +
            "<p>Dear parents, on Friday class 4B visits the museum. Please return the consent form by Wednesday.</p>\n" +
            "</body></html>";

        // A reply to a German parent, quoting the parent's mail with a German header.
        internal const string ParentsEvening =
            "<html><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\"></head>\n<body>\n" +
            "<p>Dear Mr Weber,</p>\n<p>Thursday at 7 pm in room 12 suits us well. See you then.</p>\n<p>Mr Grey</p>\n" +
            "<div style=\"border:none;border-top:solid #E1E1E1 1.0pt;padding:3.0pt 0cm 0cm 0cm\">\n" +
            "<p><b>Von:</b> Jonas Weber &lt;jonas.weber@home.example&gt;<br>\n<b>Gesendet:</b> Mittwoch, 9. September 2026 20:05<br>\n" +
            "<b>An:</b> Teacher &lt;teacher@school.example&gt;<br>\n<b>Betreff:</b> Elternabend</p>\n</div>\n" +
            "<p>Guten Abend, could we meet about Lena's reading on Thursday evening?</p>\n" +
            "</body></html>";

        internal static Outlook.MailItem Deliver(Outlook.Application outlook, string subject, string html)
        {
            Outlook.MailItem mail = outlook.CreateItem(Outlook.OlItemType.olMailItem);
            mail.To = "teacher@school.example";
            mail.Subject = subject;
            mail.HTMLBody = html;
            mail.Send();
            Outlook.MAPIFolder inbox = outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
            return inbox.Items.Cast<Outlook.MailItem>().Last(m => m.Subject == subject);
        }
    }
}
