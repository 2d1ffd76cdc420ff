/*
 * Runs the mail printing code end to end through an Outlook application object. Each test sends a
 * mail with a chosen HTML body, finds it in the inbox and makes it the explorer's only selection.
 * It then runs the correspondence loader, the HTML splitter, the document builder or the
 * single-message printer on that mail. Shared static settings (Info.OutlookApplication, the
 * PfTOptions flags, SelectedCorrespondence.LoadSelectedEmails) are assigned inside each test
 * before Process or HTMLCustomisedDoc runs. The constructor prepares the environment and the date
 * and message helpers for every test.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace AddinUtils.Tests
{
    /// <summary>PfT (Print for Trial) and PJ1 (Print Just 1) on a mail in the Outlook stand-in.</summary>
    public class MailPrintingTests
    {
        /// <summary>
        /// Paragraph template with the Office o:p element; string.Format puts the text in {0}.
        /// </summary>
        private const string Para = "<p class=MsoNormal>{0}<o:p></o:p></p>";

        // A mail as Outlook writes it: the newest reply, then two earlier messages quoted under their headers.
        private static readonly string Thread = "<html><head></head><body><div class=WordSection1>" + string.Format(Para, "Yes, a packed lunch is needed.")
            + Header("Sara Khan", "Tuesday, 8 September 2026 18:40", "RE: Museum trip") + string.Format(Para, "Form signed. Does she need lunch?")
            + Header("Teacher", "Monday, 7 September 2026 09:15", "Museum trip") + string.Format(Para, "Please return the consent form.") + "</div></body></html>";

        /// <summary>
        /// Builds a quoted-reply header: a div carrying the top-border style, then bold From, Sent
        /// and Subject labels separated by br tags. The theory cases at the end split ByText at
        /// such labels and ByDividingLine at the border style.
        /// </summary>
        private static string Header(string from, string sent, string subject)
        {
            return "<div><div style='border:none;border-top:solid #E1E1E1 1.0pt'><p class=MsoNormal><b>From:</b> " + from + "<br><b>Sent:</b> " + sent
                + "<br><b>Subject:</b> " + subject + "<o:p></o:p></p></div></div>";
        }

        /// <summary>
        /// xUnit creates a new instance for each test, so these static settings are applied again
        /// before every test. ProcessAppendedMessages is switched on because the splitting tests
        /// expect quoted replies to come out as separate messages.
        /// </summary>
        public MailPrintingTests()
        {
            TestEnvironment.Ensure();
            DateUtils.Init();
            MessageUtils.Init();
            PfTOptions.ProcessAppendedMessages = true;
        }

        /// <summary>
        /// Sends a mail, finds the received copy and makes it the explorer's only selection, which
        /// the loader then works on. A null body falls back to the three-message Thread.
        /// </summary>
        private static Outlook.MailItem SelectedMail(Outlook.Application outlook, string body = null)
        {
            Outlook.MailItem mail = outlook.CreateItem(Outlook.OlItemType.olMailItem);
            mail.To = "teacher@school.example";
            // The GUID makes the subject unique, so the lookup below finds this mail and not one
            // left behind by an earlier test.
            mail.Subject = "RE: Museum trip " + Guid.NewGuid();
            mail.HTMLBody = body ?? Thread;
            mail.Send();
            Outlook.MAPIFolder inbox = outlook.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
            // Last takes the final match in the inbox's item order. Cast throws if the inbox holds
            // an item that is not a mail.
            Outlook.MailItem received = inbox.Items.Cast<Outlook.MailItem>().Last(m => m.Subject == mail.Subject);
            Outlook.Explorer explorer = outlook.ActiveExplorer();
            // Clearing the selection first stops mails selected by earlier tests from joining this
            // run.
            explorer.ClearSelection();
            explorer.AddToSelection(received);
            explorer.Activate();
            return received;
        }

        [Fact]
        public void PfTSplitsAMailWithTwoQuotedRepliesIntoThreeMessagesAndBuildsTheirDocument()
        {
            var outlook = new Outlook.Application();
            Info.OutlookApplication = outlook;
            SelectedMail(outlook);
            // Set before Process so that it loads the mail selected above.
            SelectedCorrespondence.LoadSelectedEmails = true;

            // ByText splits the body at the From and Sent header labels. Process returns true on
            // success.
            Assert.True(SelectedCorrespondence.Process(new Label(), HTMLMessageSplitter.SplitMethod.ByText));

            var rows = SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView().Cast<DataRowView>().ToList();
            // The sorted view puts the oldest message first: the first quoted message, then the
            // quoted reply, then the new text at the top of the body.
            Assert.Equal(new[] { "Teacher", "Sara Khan", "Teacher" }, rows.Select(r => r["From"].ToString()));
            // The date is read from the header's Sent line, which writes out the weekday and the
            // month name.
            Assert.Equal(new DateTime(2026, 9, 7, 9, 15, 0), rows[0]["SentOn"]);
            // The subject comes from the quoted header line, so it lacks the GUID that was added
            // to the mail's own subject.
            Assert.Equal("RE: Museum trip", rows[1]["Subject"]);
            Assert.Contains("Please return the consent form.", rows[0]["HTMLBody"].ToString());
            // Each split body holds only its own message and none of the text quoted around it.
            Assert.DoesNotContain("Form signed", rows[0]["HTMLBody"].ToString());
            Assert.Contains("Form signed", rows[1]["PlainTextBody"].ToString());
            // Numbers run from 1 to 3 in sorted order.
            Assert.Equal(new[] { 1, 2, 3 }, rows.Select(r => (int)r["Number"]));

            // The document for this unlicensed user, its output worked out from Licence as the PfT add-in does:
            // in evaluation, the cover page with the message list, then the oldest message only.
            Licence.CheckforLocalRecordOfLicence();
            // A full licence gives Unlimited, trial printing gives Limited, and anything else
            // gives None. The next line expects this unlicensed user to get trial printing.
            PfTOptions.SetOutputAllowedByLicenceAndOutputType = Licence.IsLicenced ? PfTOptions.OutputAllowed.Unlimited
                : Licence.P4tPrintingAllowed ? PfTOptions.OutputAllowed.Limited : PfTOptions.OutputAllowed.None;
            Assert.Equal(PfTOptions.OutputAllowed.Limited, PfTOptions.SetOutputAllowedByLicenceAndOutputType);
            // The chained assignment sets all three flags to true.
            PfTOptions.IncludeCoverPageInOutput = PfTOptions.IncludeMessagesInOutput = PfTOptions.ShowPageHeaderForEachPage = true;
            PfTOptions.SelectedTitleText = "Museum trip";
            string html = HTMLBuilder.HTMLCustomisedDoc();
            Assert.Contains("<H1>Museum trip</H1>", html);
            Assert.Contains("<td>Sara Khan</td>", html);
            // The cover page with the message list must come before the first message's text.
            Assert.True(html.IndexOf("Please return") > html.IndexOf("Message List"));
            // Limited output stops after the oldest message, so the text of neither reply appears.
            Assert.DoesNotContain("Form signed", html);
            Assert.DoesNotContain("Yes, a packed lunch", html);

            // Without per-page headers, the page break before a message in HTML output closes its style before the bookmark.
            PfTOptions.ShowPageHeaderForEachPage = false;
            PfTOptions.UsePagebreaks = true;
            PfTOptions.SelectedOutputType = PfTOptions.OutputType.HTML;
            // Expects the inline style to end with page-break-before, then its closing quote and
            // tag, then the anchor that bookmarks the message.
            Assert.Contains("page-break-before: always; \">  <A name=", HTMLBuilder.HTMLCustomisedDoc());
        }

        [Fact]
        public void PfTTakesTheSenderNameFromAnOnWroteLineWithAmAfterTheTime()
        {
            var outlook = new Outlook.Application();
            Info.OutlookApplication = outlook;
            // A Gmail-style quote whose attribution line puts "am" after the time. The expected
            // sender name is only the name before "wrote:".
            SelectedMail(outlook, "<html><body><div>Yes, Friday suits.</div><br><div class=\"gmail_quote\"><div class=\"gmail_attr\">"
                + "On Mon 3 May 2021 at 10:15 am, Pamela Smith wrote:<br></div><blockquote>Can we meet on Friday?</blockquote></div></body></html>");
            SelectedCorrespondence.LoadSelectedEmails = true;

            Assert.True(SelectedCorrespondence.Process(new Label(), HTMLMessageSplitter.SplitMethod.ByText));

            var rows = SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView().Cast<DataRowView>().ToList();
            // Two rows: the quoted message and the new text above it.
            Assert.Equal(2, rows.Count);
            // Oldest first, so row 0 is the quoted message, named from its attribution line.
            Assert.Equal("Pamela Smith", rows[0]["From"].ToString());
        }

        [Fact]
        public void PJ1PrintsOnlyTheNewestMessageWithTheFooterAndRestoresTheMail()
        {
            var outlook = new Outlook.Application();
            Info.OutlookApplication = outlook;
            Outlook.MailItem mail = SelectedMail(outlook);
            string original = mail.HTMLBody;

            var pj1 = new clsMailMessage(mail, true, "Printed by PJ1", false, clsMailMessage.Mode.PrintJust1);
            // Trimming runs before PrintJust1; it cuts the body down to the newest message.
            pj1.TrimMessageForPrintJust1();
            string printed = pj1.PrintJust1(true, 1);

            Assert.True(pj1.HasBeenTrimmed);
            Assert.Contains("Yes, a packed lunch is needed.", printed);
            Assert.Contains("Printed by PJ1", printed);
            Assert.DoesNotContain("Form signed", printed);
            // PrintJust1 leaves its printed HTML in the mail's body, which is why CleanUp is
            // needed afterwards.
            Assert.Equal(printed, mail.HTMLBody);
            pj1.CleanUp();
            // CleanUp puts back the body that was saved before trimming.
            Assert.Equal(original, mail.HTMLBody);
        }

        [Fact]
        public void AMailThatBeginsAtItsBodyTagKeepsItsTextInPfTAndPJ1()
        {
            const string body = "<body><p>Yes, Friday suits.</p></body>";
            // Calling the splitter directly shows that a body without html or head tags still
            // yields its text as the first message.
            Assert.Contains("Yes, Friday suits.", HTMLMessageSplitter.MessageBodies(body, HTMLMessageSplitter.SplitMethod.ByText)[0]);

            var outlook = new Outlook.Application();
            Info.OutlookApplication = outlook;
            var pj1 = new clsMailMessage(SelectedMail(outlook, body), true, "Printed by PJ1", false, clsMailMessage.Mode.PrintJust1);
            pj1.TrimMessageForPrintJust1();
            Assert.Contains("Yes, Friday suits.", pj1.PrintJust1(true, 1));
            pj1.CleanUp();
        }

        [Fact]
        public void ARemoteImageWithAQueryStringIsSavedUnderItsNameAndLinkedInTheMessage()
        {
            // GetUrlFromElement takes the src value from the img tag, and GetFileNameFromURL drops
            // everything after '?', which leaves map.png.
            string url = HTMLMessageSplitter.GetUrlFromElement("<img src=\"https://cdn.example/map.png?w=120&amp;h=40\"");
            Assert.Equal("map.png", HTMLMessageSplitter.GetFileNameFromURL(url));

            // Downloaded before, so the saved file is reused and no network is needed. An error dialog is closed and noted.
            var outlook = new Outlook.Application();
            Info.OutlookApplication = outlook;
            Outlook.MailItem mail = SelectedMail(outlook, "<html><body><p>Here is the map.<img alt=\"Map\" src=\"" + url.Replace("&", "&amp;") + "\"></p></body></html>");
            // Writes the image file ahead of time into the correspondence subfolder named after
            // the mail's SentOn ticks. The image step then finds the file already saved and does
            // not download it. The content is not a real PNG.
            File.WriteAllText(Locations.CorrespondencePathWith_FileSubFolder(mail.SentOn.Ticks.ToString()) + "\\map.png", "png");
            string dialog = null;
            // A WinForms timer ticks every 200 ms on the UI thread while Process runs. On each
            // tick it closes any modal form and records its caption. It can only tick while
            // messages are pumped, as they are under a modal dialog.
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) => { foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList()) { dialog = f.Text; f.Close(); } };
            timer.Start();
            PfTOptions.ShowEmbeddedImages = true;
            SelectedCorrespondence.LoadSelectedEmails = true;
            Assert.True(SelectedCorrespondence.Process(new Label(), HTMLMessageSplitter.SplitMethod.ByText));
            timer.Stop();

            // Null means no modal dialog was shown while Process ran.
            Assert.Null(dialog);
            string body = SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView().Cast<DataRowView>().Single()["HTMLBody"].ToString();
            // The trailing single quote shows that the image is now linked by its saved file name
            // inside a single-quoted attribute.
            Assert.Contains("map.png'", body);
        }

        [Theory]
        [InlineData("Sent: Monday, 7 September 2026 09:15", 9, 7)]                                   // English
        [InlineData("Le mer. 9 sept. 2026 à 09:15, Jean Dupont <jean@ecole.example> a écrit :", 9, 9)] // French
        [InlineData("Enviado el: miércoles, 9 de septiembre de 2026 09:15", 9, 9)]                    // Spanish
        [InlineData("Gesendet: Mittwoch, 11. März 2026 09:15", 3, 11)]                                // German
        public void QuotedHeaderDatesAreReadInFourLanguages(string dateLine, int month, int day)
        {
            // On is given the header lines and must pick the date out of the localised Sent or
            // attribution line, whether the weekday and month are abbreviated or written in full.
            DateTime sent = MessageSent.On(new[] { "From: Ann <ann@school.example>", dateLine, "Subject: Trip" });

            // Every case is at 09:15 in the same year, so only the month and the day vary between
            // cases.
            Assert.Equal(new DateTime(2026, month, day, 9, 15, 0), sent);
        }

        [Theory]
        [InlineData("<p>New<o:p></o:p></p></div><div><p><b>From:</b> Ann<br><b>Sent:</b> x</p><p>Old</p>", "ByText", "<div><p><b>From:")]
        [InlineData("<p>Neu<o:p></o:p></p></div><div><p><b>Von:</b> Ann<br><b>Gesendet:</b> x</p><p>Old</p>", "ByText", "<div><p><b>Von:")]
        [InlineData("<div>New</div><br><div class=\"gmail_quote\"><div class=\"gmail_attr\">On Mon, 7 Sep 2026 at 09:15, Ann wrote:<br></div><blockquote>Old</blockquote></div>", "ByText", "<div class=\"gmail_quote\">")]
        [InlineData("<p>New<o:p></o:p></p><div style=\"border:none;border-top:solid #E1E1E1 1.0pt\"><p>Ann, Monday</p></div><p>Old</p>", "ByDividingLine", "<div style=")]
        public void EachMarkerStartsTheQuotedMessageAtItsBlock(string body, string method, string secondMessageStart)
        {
            // The body is wrapped in html and body tags, and the method name is parsed into the
            // enum, so that InlineData can hold plain strings.
            var bodies = HTMLMessageSplitter.MessageBodies("<html><body>" + body + "</body></html>",
                (HTMLMessageSplitter.SplitMethod)Enum.Parse(typeof(HTMLMessageSplitter.SplitMethod), method));

            // Each body splits into the new message and one quoted message.
            Assert.Equal(2, bodies.Count);
            // The quoted message must start at its enclosing block, such as the div or the
            // gmail_quote div, and not at the marker text inside that block.
            Assert.StartsWith(secondMessageStart, bodies[1]);
            Assert.Contains("Old", bodies[1]);
            Assert.DoesNotContain("Old", bodies[0]);
        }
    }
}
