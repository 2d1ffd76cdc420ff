/*
 * Builds a short example correspondence in the HTML that Outlook writes and delivers it into the
 * Inbox. TripThread holds a reply with two earlier mails quoted below it, each behind a header
 * made by Header. ParentsEvening quotes one mail behind a German header written out by hand.
 * Deliver sends a body to the user's own address and returns the Inbox copy. Files writes the logo
 * and the form that the trip mail carries as attachments. HeaderStart and LogoContentID are
 * constants, so they already hold their values while the static readonly bodies above them are
 * built; as static readonly fields declared further down, they would still be null at that point.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace MailPrinting
{
    /// <summary>The mails of the example: each is sent to the user, so it arrives in the Inbox as mail does.</summary>
    internal static class Mails
    {
        // The newest reply with two earlier messages quoted below it, in the HTML that Outlook writes.
        internal static readonly string TripThread =
            "<html xmlns:o=\"urn:schemas-microsoft-com:office:office\"><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\">" +
            "<style><!-- p.MsoNormal {margin:0cm; font-size:11.0pt; font-family:\"Calibri\",sans-serif;} --></style></head>\r\n" +
            "<body lang=EN-GB link=\"#0563C1\" vlink=\"#954F72\"><div class=WordSection1>\r\n" +
            "<p class=MsoNormal>Dear Mrs Khan,<o:p></o:p></p>\r\n<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n" +
            "<p class=MsoNormal>Thank you, the form has arrived. A packed lunch is needed; we are back by 3 pm.<o:p></o:p></p>\r\n" +
            "<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n<p class=MsoNormal>Best wishes,<br>Mr Grey<o:p></o:p></p>\r\n" +
            "<p class=MsoNormal><img width=120 height=40 id=\"Picture_x0020_1\" src=\"cid:" + LogoContentID + "\" alt=\"SchoolLogo.PNG\"><o:p></o:p></p>\r\n" +
            "<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n" + Header("Sara Khan &lt;sara.khan@home.example&gt;", "Tuesday, 8 September 2026 18:40", "Teacher &lt;teacher@school.example&gt;", "RE: Museum trip on Friday") +
            "<p class=MsoNormal>Hello, I have signed the form and put it in Aisha's bag. Does she need a packed lunch?<o:p></o:p></p>\r\n" +
            "<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n" + Header("Teacher &lt;teacher@school.example&gt;", "Monday, 7 September 2026 09:15", "Parents of 4B", "Museum trip on Friday") +
            "<p class=MsoNormal>Dear parents, on Friday class 4B visits the museum. Please return the consent form by Wednesday.<o:p></o:p></p>\r\n" +
            "</div></body></html>";

        // A reply to a German parent, quoting the parent's mail with the header German Outlook writes.
        internal static readonly string ParentsEvening =
            "<html xmlns:o=\"urn:schemas-microsoft-com:office:office\"><head><meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\"></head>\r\n" +
            "<body lang=EN-GB><div class=WordSection1>\r\n" +
            "<p class=MsoNormal>Dear Mr Weber,<o:p></o:p></p>\r\n<p class=MsoNormal>Thursday at 7 pm in room 12 suits us well. See you then.<o:p></o:p></p>\r\n" +
            "<p class=MsoNormal>Mr Grey<o:p></o:p></p>\r\n<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n" +
            "<div><div style='border:none;border-top:solid #E1E1E1 1.0pt;padding:3.0pt 0cm 0cm 0cm'>\r\n" +
            "<p class=MsoNormal><b>Von:</b> Jonas Weber &lt;jonas.weber@home.example&gt; <br><b>Gesendet:</b> Mittwoch, 9. September 2026 20:05<br>" +
            "<b>An:</b> Teacher &lt;teacher@school.example&gt;<br><b>Betreff:</b> Elternabend<o:p></o:p></p></div></div>\r\n" +
            "<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n<p class=MsoNormal>Guten Abend, could we meet about Lena's reading on Thursday evening?<o:p></o:p></p>\r\n" +
            "</div></body></html>";

        /// <summary>
        /// The English form of the divider Outlook puts above a quoted message: a grey top border,
        /// then the From, Sent, To and Subject lines. ParentsEvening repeats the same border style
        /// by hand with the labels Von, Gesendet, An and Betreff.
        /// </summary>
        private const string HeaderStart = "<div><div style='border:none;border-top:solid #E1E1E1 1.0pt;padding:3.0pt 0cm 0cm 0cm'>\r\n<p class=MsoNormal><b>From:</b> ";

        /// <summary>
        /// The arguments go into the markup as they are, so angle brackets in addresses must
        /// already be escaped as &amp;lt; and &amp;gt;, as the callers do.
        /// </summary>
        private static string Header(string from, string sent, string to, string subject)
        {
            // The empty paragraph after the header block separates it from the quoted text, as in
            // the hand-written German header.
            return HeaderStart + from + " <br><b>Sent:</b> " + sent + "<br><b>To:</b> " + to + "<br><b>Subject:</b> " + subject + "<o:p></o:p></p></div></div>\r\n" +
                "<p class=MsoNormal><o:p>&nbsp;</o:p></p>\r\n";
        }

        // The school's logo in the mail, named as a web mail program names an inline picture.
        internal const string LogoContentID = "ii_kx3f1e6d70";

        /// <summary>
        /// Gives back the Inbox copy of the mail rather than the sent item, so later code works on
        /// a received mail.
        /// </summary>
        internal static Outlook.MailItem Deliver(Outlook.Application outlook, string subject, string html, params string[] attachments)
        {
            Outlook.MailItem mail = outlook.CreateItem(Outlook.OlItemType.olMailItem);
            mail.To = "teacher@school.example";
            mail.Subject = subject;
            mail.HTMLBody = html;
            foreach (string file in attachments) { mail.Attachments.Add(file); }
            mail.Send();
            Outlook.MAPIFolder inbox = outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
            // Matches on the exact subject and takes the last such item in the Inbox's order. Cast
            // throws if the Inbox holds an item that is not a mail, and Last throws if no subject
            // matches.
            return inbox.Items.Cast<Outlook.MailItem>().Last(m => m.Subject == subject);
        }

        /// <summary>The logo and a consent form, written to a folder of their own.</summary>
        internal static string[] Files(string folder)
        {
            // Does nothing if the folder already exists; the two files are then overwritten.
            Directory.CreateDirectory(folder);
            string logo = Path.Combine(folder, "SchoolLogo.PNG"), form = Path.Combine(folder, "Consent form.pdf");
            // The 120 by 40 size matches the width and height of the img tag in TripThread.
            using (var bitmap = new Bitmap(120, 40))
            {
                using (Graphics g = Graphics.FromImage(bitmap)) { g.Clear(Color.SteelBlue); }
                bitmap.Save(logo, ImageFormat.Png);
            }
            File.WriteAllText(form, "%PDF-1.4\n% Consent form for the museum trip, signed by Sara Khan\n%%EOF\n");
            // The logo comes first and the form second, which is the order in which Deliver
            // attaches them.
            return new[] { logo, form };
        }
    }
}
