/*
 * Prepares one Outlook mail for printing, either whole or cut down to its newest message. The
 * constructor runs a fixed pipeline: it keeps backups of both bodies, splits the HTML into html,
 * head and body pieces, cuts the body into one HTML block per message found in the reply chain,
 * then builds sub-message and attachment records. In PrintJust1 mode a caller runs
 * TrimMessageForPrintJust1, prints with PrintJust1 or PrintWholeText, and ends with CleanUp. When
 * the folder is treated as read-only, the trimmed text goes onto a copy moved to Deleted Items,
 * not onto the original.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Outlook = Microsoft.Office.Interop.Outlook;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;
using System.IO;
using System.Windows.Forms;


namespace CyviTia.AddinUtils
{
    public class clsMailMessage
    {
        public Dictionary<string, string> attachmentNames = null;  // Held on key, value pairs holding contentID as key and displayName as value.
        /// <summary>
        /// Built by CreateSubMessageObjects. It holds only the first message in PrintJust1 mode and
        /// every message found in PrintForTrial mode.
        /// </summary>
        public List<clsSubMessage> subMessages = null;
        /// <summary>
        /// Filled by ProcessAttachments with one record for each attachment that
        /// Mail.AttachmentIsEmbedded does not report as embedded.
        /// </summary>
        public List<clsAttachment> Attachments = null;

        /// <summary>
        /// Cleaned HTML of each message cut from the body, in body order; entry 0 starts at body
        /// element 0. HasBeenTrimmed and the footer rule read its count, which can exceed one even
        /// when subMessages holds a single entry.
        /// </summary>
        private List<string> subMessagesHTML = null;

        /// <summary>
        /// Chooses between trimming to the newest message (PrintJust1) and printing every message
        /// with a property heading (PrintForTrial).
        /// </summary>
        private Mode activeMode = Mode.PrintJust1;

        /// <summary>
        /// The mail being printed. In PrintJust1 mode its body is overwritten with the trimmed text
        /// unless the folder is read-only, and it is later restored from the backups.
        /// </summary>
        private Outlook.MailItem olMail = null;
        /// <summary>
        /// Set only by TrimMessageForPrintJust1 when the folder is treated as read-only; PrintJust1
        /// and PrintTrimmedDummyMessage read it without a null check in that case.
        /// </summary>
        private Outlook.MailItem olDummyMessage = null;
        // For when we need a dummy
        // message that we can change

        private Outlook.OlBodyFormat oBodyFormat;
        /// <summary>
        /// The whole cleaned HTML split on '&gt;', so each entry lacks its closing '&gt;' and code
        /// that rebuilds markup appends it again.
        /// </summary>
        private string[] elements = null;

        /// <summary>
        /// When true, Trimmed appends a footer (the default one or customFooter) to text that lost
        /// content.
        /// </summary>
        private bool printPJ1FooterOnTruncatedEmails = false;
        /// <summary>
        /// Can be forced to true by CreateEntryIDIfMissing even when the constructor was passed
        /// false.
        /// </summary>
        private bool treatFolderAsReadOnly = false;
        private string customFooter = null;

        #region "Html Members"

        /// <summary>
        /// Holds everything from the element containing "&lt;head" up to and including the one
        /// containing "/head", each with its '&gt;' restored.
        /// </summary>
        private string htmlHead = string.Empty;
        private string htmlStyleBetweenHeadAndBody = string.Empty; private string htmlBodyOpeningTag = string.Empty;
        /// <summary>
        /// The body content between the opening and closing body tags, or the whole HTML when it
        /// has no html, head or body tag. BuildArrayListOfHtmlMessages splits this text.
        /// </summary>
        private string htmlBodyWithoutEnclosingTags = string.Empty; private string htmlBodyClosingTag = string.Empty;
        private string htmlHTMLClosingTag = string.Empty; private string htmlHTML = string.Empty; private string tempFolderPath = string.Empty;
        /// <summary>
        /// Filled by TrimMessageForPrintJust1: the newest message wrapped in the saved html, head
        /// and body tags, and the plain-text form of that message.
        /// </summary>
        private string justOneMessageHTML = string.Empty; private string justOneMessagePlainText = string.Empty; 
        // copy of the entire text without the header, but enclosed with <html>, <head> and other tags...
        // ...for printing body only when the body can be trimmed.

        private string plainTextBodyBackup = string.Empty;
        /// <summary>
        /// Taken from the mail, or a fresh GUID string when the mail has no EntryID.
        /// </summary>
        private string htmlBodyBackup = string.Empty; private string entryID = string.Empty;
        private string currentMessageSubject = null;

        /// <summary>
        /// Opens a Tahoma 10pt span that starts the property heading built by GetEmailProperties.
        /// </summary>
        private string strTahmoStyleStart = "<span lang=EN-US style='font-size:10.0pt;font-family:\"Tahoma\",\"sans-serif\"'>";
        private string strTahomaStyleEnd = "</span>";

        /// <summary>
        /// Shared by FindStartPointsOfEachNewMessage, CheckForOnDateTimeSenderWrote and
        /// LookBackOverPreviousLinesForMessageStart. It is reset before each element and tells the
        /// later searches whether an earlier one already recorded a start.
        /// discardableTextHasBeenTrimmed, once set by TextAfterDiscardingFromKnownDiscardPoint,
        /// stays true for this object.
        /// </summary>
        bool blnMessageStartFound = false; bool discardableTextHasBeenTrimmed = false;
        int headerLineCount = 0;

        /// <summary>
        /// One builder reused by MostRecentMessageHtmlTrimmed and
        /// TextWithFooterAddedIfItHasBeenTrimmed. Each use clears it with Length = 0, so a result
        /// must be taken with ToString before the next use.
        /// </summary>
        StringBuilder sb = null;

        #endregion


        public string HtmlBodyBackup
        {
            get { return htmlBodyBackup; }
        }

        public string HTMLBodyOpeningTag
        {
            get { return htmlBodyOpeningTag; }
        }

        public string HTMLBodyWithoutEnclosingTags
        {
            get { return htmlBodyWithoutEnclosingTags; }
        }

        public string HTMLHead
        {
            get { return htmlHead; }
        }

        public string HtmlHTML
        {
            get { return htmlHTML; }
        }

        public string HtmlStyleBetweenHeadAndBody
        {
            get { return htmlStyleBetweenHeadAndBody; }
            set { htmlStyleBetweenHeadAndBody = value; }
        }

        public string HtmlEverythingNeededBeforeBody
        {
            // Joins the saved html opening tag, head and body opening tag, so any body text can be
            // wrapped in the mail's own framing.
            get { return htmlHTML + HTMLHead + HTMLBodyOpeningTag; }
        }

        public string HtmlEverythingNeededAfterBody
        {
            get { return htmlBodyClosingTag + htmlHTMLClosingTag; }
        }

        public bool HasBeenTrimmed
        {
            // True when the body held more than one message block or a discard point cut the text.
            // Before the constructor has built subMessagesHTML this reads a null list.
            get { if (subMessagesHTML.Count > 1 || discardableTextHasBeenTrimmed) { return true; } else {return false; } }
        }

        public string PlainTextBodyBackup
        {
            get { return plainTextBodyBackup; }
        }

        public Outlook.OlBodyFormat BodyFormat
        {
            get { return oBodyFormat; }
        }

        public string JustOneMessagePlainText
        {
            get { return justOneMessagePlainText; }
        }

        public string JustOneMessageHTML
        {
            get { return justOneMessageHTML; }
        }

        public Outlook.MailItem OriginalMailItem
        {
            get { return olMail; }
        }

        public Outlook.MailItem DummyMailItem
        {
            get { return olDummyMessage; }
        }

        public string CurrentMessageSubject
        {
            get { return currentMessageSubject; }
        }
        #region "Paths"

        public string TempFolderID
        {
            // Uses the send time in ticks as a folder name, so two mails sent at the same tick
            // share one temp folder.
            get { return olMail.SentOn.Ticks.ToString(); }
        }

        public String TempFolderPath
        {
            // Reading this property creates the folder under Locations.AppDataFolderPath if it
            // does not exist yet, then returns its path.
            get
            {
                if (Directory.Exists(Locations.AppDataFolderPath + "\\" + TempFolderID) == false)
                {
                    Directory.CreateDirectory(Locations.AppDataFolderPath + "\\" + TempFolderID);
                }
                return Locations.AppDataFolderPath + "\\" + TempFolderID;
            }

        }
        #endregion

        #region "Constructors"

        public clsMailMessage(
            Outlook.MailItem olEmail, 
            bool printPJ1FooterOnTrimmedEmails,
            string cFooter,
            bool fldrIsReadOnly,
            Mode mode
            )
        {
            // With no mail every field keeps its initial value; the lists stay null and no parsing
            // is done.
            if (olEmail == null)
            {
                return;
            }

            printPJ1FooterOnTruncatedEmails = printPJ1FooterOnTrimmedEmails;
            customFooter = cFooter;
            treatFolderAsReadOnly = fldrIsReadOnly;
            activeMode = mode;

            // Both bodies are copied before anything changes them; PrintWholeText and
            // RestoreFullMessageIfNecessary write these copies back.
            plainTextBodyBackup = olEmail.Body;
            htmlBodyBackup = olEmail.HTMLBody;

            currentMessageSubject = olEmail.Subject;

            olMail = olEmail;

            sb = new StringBuilder();
            // Runs after treatFolderAsReadOnly is assigned, so its switch to read-only for a mail
            // without EntryID overrides the fldrIsReadOnly argument.
            CreateEntryIDIfMissing(olEmail);
 
            // Must run before BuildArrayListOfHtmlMessages, which splits
            // htmlBodyWithoutEnclosingTags filled here.
            AssembleHTMLBlocksAsStrings(olEmail.HTMLBody, olEmail.BodyFormat);
            Mail.SaveAttachmentsToTempFolderIfRequired(olEmail);
            // Fills subMessagesHTML, which CreateSubMessageObjects reads at index 0 next, so these
            // two calls must keep this order.
            BuildArrayListOfHtmlMessages(true);
            CreateSubMessageObjects(); 

            // Runs last; each record reads TempFolderID from the SentOn of olMail set above.
            ProcessAttachments(olEmail);
        }

        #endregion


        /// <summary>
        /// Ensures entryID is filled. An empty EntryID means the item cannot be found again in its
        /// store, so a GUID string stands in and the mail is handled as read-only from then on.
        /// </summary>
        private string CreateEntryIDIfMissing(Outlook.MailItem oMail)
        {
            if (String.IsNullOrEmpty(oMail.EntryID) || entryID == "00000000-0000-0000-0000-000000000000")
            {
                Guid g = Guid.NewGuid();
                entryID = g.ToString();
                treatFolderAsReadOnly = true; // because we will not be able to save it back to the Del Items folder
            }
            else
            {
                entryID = oMail.EntryID; // base64 probably
            }
            return entryID;
        }

        /// <summary>
        /// Breaks down the HTML string into an array of elements separated by element markup. 
        /// Removes newline characters from the inside of all text elements.
        /// Separates html, head and body.
        /// </summary>
        /// <param name="htmlBody"></param>
        private void AssembleHTMLBlocksAsStrings(string htmlBody, Outlook.OlBodyFormat oFormat)
        {
            // Clean the htmlBody
            if (htmlBody.Contains("<"))
            {
                // Drops any text before the first '<', so the split below starts on a tag.
                htmlBody = htmlBody.Substring(htmlBody.IndexOf("<"));
            }

            // The tag tests use a lower-cased copy, so "<HTML", "<Head" and "<BODY" are found as
            // well.
            string lowCaseHtmlBody = htmlBody.ToLower();
            bool containsHtmlTag = lowCaseHtmlBody.Contains("<html");
            bool containsHeadTag = lowCaseHtmlBody.Contains("<head");
            bool containsBodyTag = lowCaseHtmlBody.Contains("<body");

            bool insideHtmlTag = false;
            bool insideHeadTag = false;
            bool insideBodyTag = false;

            // True here only when the HTML has no html, head or body tag; every element then
            // counts as body content. Later in the loop the same flag marks when the body is being
            // read.
            bool altHtmlExists = false;
            // means there is no header, therefore we are going to have to apply a default one
            // and to collapse the plain text onto the screen since 
            // HTML doesn't respect it's own newline characters (?)
            if (containsHtmlTag == false && containsHeadTag == false && containsBodyTag == false)
            {
                altHtmlExists = true;
            }

            // Assemble the HTML
            elements = htmlBody.Split('>');
            // Worked example: "<html><head><title>x</title></head><body><p>Hi</p></body></html>"
            // splits into "<html", "<head", "<title", "x</title", "</head", "<body", "<p",
            // "Hi</p", "</body", "</html", "". That gives htmlHTML "<html>", htmlHead
            // "<head><title>x</title></head>", htmlBodyOpeningTag "<body>", body "<p>Hi</p>",
            // closing tags "</body>" and "</html>".
            for (int i = 0; i < elements.Count(); i++)
            {
                if (insideHeadTag == false)
                {
                    // The head flag is still false for the element holding "<head", so that
                    // element loses its newlines; the later head elements, including the one
                    // holding "/head", keep theirs.
                    elements[i] = RemoveNewLineCharacters(elements[i]);
                }
                if (elements[i].ToLower().Contains("<html"))
                { insideHtmlTag = true; }

                if (insideHtmlTag)
                { htmlHTML = elements[i] + ">"; insideHtmlTag = false; }

                if (elements[i].ToLower().Contains("<head"))
                { insideHeadTag = true; }

                if (insideHeadTag)
                { htmlHead = htmlHead + elements[i] + ">"; }

                if (elements[i].ToLower().Contains("/head"))
                { insideHeadTag = false; }

                if (insideBodyTag && !altHtmlExists)
                { htmlStyleBetweenHeadAndBody = htmlStyleBetweenHeadAndBody + elements[i] + ">"; }

                if (elements[i].ToLower().Contains("<body"))
                { htmlBodyOpeningTag = elements[i] + ">"; }

                // From the element after the one holding "<body" onwards, elements count as body
                // content, until an element holding "/body" switches this off again.
                if (i > 0 && elements[i - 1].ToLower().Contains("<body"))
                { altHtmlExists = true; }

                if (elements[i].ToLower().Contains("/body"))
                { altHtmlExists = false; }

                if (altHtmlExists == true)
                { htmlBodyWithoutEnclosingTags = htmlBodyWithoutEnclosingTags + elements[i] + ">"; }

                if (elements[i].ToLower().Contains("/body"))
                { htmlBodyClosingTag = elements[i] + ">"; }

                if (elements[i].ToLower().Contains("/html"))
                { htmlHTMLClosingTag = elements[i] + ">"; }
            }
            // Only rewrites the head for HTML-format mails whose head lacks "utf-8".
            htmlHead = CheckHtmlHeadForUTF(oFormat);
        }

        /// <summary>
        /// Creates one arraylist of each different email message within a 'pile of email messages'.
        /// </summary>
        /// <param name="htmlBody"></param>
        private void BuildArrayListOfHtmlMessages(bool AddFormatting)
        {
            List<int> MessageStarts = new List<int>();
            // Index 0 is always the first start, so the text before the first found marker becomes
            // the first message.
            MessageStarts.Add(0);

            string[] Elements = htmlBodyWithoutEnclosingTags.Split('>');

            // Appends further start indices to MessageStarts in the order they are found, not
            // sorted.
            FindStartPointsOfEachNewMessage(MessageStarts, Elements);

            int FirstElement = 0; int LastElement = 0;
            subMessagesHTML = new List<string>();

            // Each start runs to one element before the next start; the last runs to the end. With
            // starts 0, 12, 30 and 50 elements the ranges are 0–11, 12–29 and 30–49. A range whose
            // end falls below its start adds no elements.
            for (int j = 0; j <= MessageStarts.Count - 1; j++)
            {
                FirstElement = MessageStarts[j];

                if (j == MessageStarts.Count - 1)
                {
                    LastElement = Elements.Length - 1;
                }
                else
                {
                    LastElement = MessageStarts[j + 1] - 1;
                }

                // Adds one cleaned block to subMessagesHTML for each entry in MessageStarts,
                // duplicates included.
                AddMessageToSubMessages(FirstElement, LastElement, ref Elements, AddFormatting);
                FirstElement = MessageStarts[j];

            }
        }

        /// <summary>
        /// Trims just the most recent email message from the entire pile of messages.
        /// </summary>
        /// <param name="message"></param>
        /// <returns></returns>
        private string MostRecentMessageHtmlTrimmed(Outlook.MailItem message)
        {
            // Builds the newest message's HTML, then passes it through Trimmed for discard points
            // and the footer.
            string theBody = string.Empty;

            // The first block is used only when Mail.HtmlContainsText finds visible text in it.
            if (Mail.HtmlContainsText(this.subMessages[0].BodyHTML))
            {
                theBody = this.subMessages[0].BodyHTML.ToString();
            }
            else
            {
                // With an empty first block, a notice naming the sender and send time is put above
                // the second block. For a plain-format mail that block is turned into plain text
                // first.
                if (this.subMessages.Count > 1)
                {
                    if (message.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
                    {

                        // Clears the shared builder; theBody takes a copy with ToString before
                        // Trimmed, which reuses sb.
                        sb.Length = 0;
                        sb.AppendLine("The message below was forwarded by "
                                        + message.SenderName + " on " + message.SentOn);
                        sb.AppendLine();
                        sb.AppendLine(Mail.PlainText(this.subMessages[1].BodyHTML.ToString()));

                        theBody = sb.ToString();
                    }
                    else
                    {
                        sb.Length = 0;
                        sb.AppendLine("<p>The message below was forwarded by "
                                        + message.SenderName + " on " + message.SentOn + "</p>");
                        sb.AppendLine("<BR />");
                        sb.AppendLine(this.subMessages[1].BodyHTML.ToString());

                        theBody = sb.ToString();
                    }
                }
            }
            // If neither branch filled theBody, an empty string is trimmed and may still gain the
            // footer.
            theBody = Trimmed(theBody);
            return theBody;
        }
   
        /// <summary>
        /// Removes only Environment.NewLine pairs; the recursive call finds none left and returns,
        /// so a lone "\n" stays in the element.
        /// </summary>
        private string RemoveNewLineCharacters(string element)
        {
            if (element.Contains(Environment.NewLine))
            {
                element = element.Replace(Environment.NewLine, "");
                element = RemoveNewLineCharacters(element);
            }
            return element;
        }

        /// <summary>
        /// Only the exact lower-case text "auto;page-break-before:always" is changed to "avoid";
        /// other spellings are left as they are.
        /// </summary>
        public string RemovePageBreaksFromHTML(string strHTML)
        {
            if (strHTML.Contains("auto;page-break-before:always"))
            {
                strHTML = strHTML.Replace("auto;page-break-before:always", "auto;page-break-before:avoid");
            }
            return strHTML;
        }

        /// <summary>
        /// Returns the possibly rewritten head; the caller assigns it back to htmlHead.
        /// </summary>
        private string CheckHtmlHeadForUTF(Outlook.OlBodyFormat oFormat)
        {
            try
            {
                if (oFormat == Outlook.OlBodyFormat.olFormatHTML)
                {
                    if (String.IsNullOrEmpty(htmlHead) == false && htmlHead.ToLower().Contains("utf-8") == false)
                    {
                        // Example: "<head><title>x</title></head>" is cut to
                        // "<head><title>x</title><" and becomes "<head><title>x</title><meta
                        // charset='UTF-8'></head>". With no "/head>" the Substring call throws,
                        // and the catch leaves htmlHead unchanged.
                        htmlHead = htmlHead.Substring(0, htmlHead.ToLower().IndexOf("/head>"));
                        htmlHead = htmlHead + "meta charset='UTF-8'></head>";
                    }
                }
            }
            catch (Exception exc)
            {
                // The error is logged and the head returned as it was, so a bad head does not stop
                // the constructor.
                Log.Error(exc, "htmlHead: " + htmlHead, "");
            }
            return htmlHead;
        }

        private void CreateSubMessageObjects()
        {
            subMessages = new List<clsSubMessage>();
            // The first sub-message also gets the mail item; subMessagesHTML always holds at least
            // this block because start 0 is always present.
            clsSubMessage subMessage = new clsSubMessage(olMail, subMessagesHTML[0]);
            subMessages.Add(subMessage);
 
            // Only PrintForTrial mode creates objects for the later blocks.
            if (activeMode == Mode.PrintForTrial)
                {
                for (int j = 1; j < subMessagesHTML.Count; j++)
                {
                    subMessage = new clsSubMessage(subMessagesHTML[j]);
                    subMessages.Add(subMessage);
                }
            }
        }

        /// <summary>
        /// Returns on the first sub-message whose SentOn has hour and minute zero, passing its date
        /// on.
        /// </summary>
        private bool OneMessageHasDateWithoutTimeAndanotherMessageHasSameDate()
        {
            foreach (clsSubMessage submessage in subMessages)
            {
                if (submessage.SentOn.Hour == 0 && submessage.SentOn.Minute == 0)
                {
                    return MessageHasAtLeastOneOtherMessageSentOnTheSameDay(submessage.SentOn);
                }
            }
            return false;
        }
        /// <summary>
        /// Returns true on the first sub-message with the same calendar date; the scan covers every
        /// sub-message, the one whose date was passed included.
        /// </summary>
        private bool MessageHasAtLeastOneOtherMessageSentOnTheSameDay(DateTime dt)
        {
            foreach (clsSubMessage submessage in subMessages)
            {
                if (submessage.SentOn.Date == dt.Date)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Breaks down the text into individual messages where they've been 
        /// one after the other in the same message.body
        /// </summary>
        /// <param name="MessageStarts"></param>
        /// <param name="Elements"></param>
        private void FindStartPointsOfEachNewMessage(List<int> MessageStarts, string[] Elements)
        {
            // jump counts elements still to skip after a banner line.
            int intMessageStart = 0; int jump = 0;

            try
            {
                for (int e = 0; e <= Elements.Length - 1; e++)
                {
                    if (jump == 0)
                    {
                        // Cleared for each element, so the searches below begin with no start
                        // recorded for this element.
                        blnMessageStartFound = false;
                        // An element is a header line if it contains an English or French sender
                        // label or an external-mail banner. Matching is case-sensitive.
                        if (Elements[e].Contains("From:") || Elements[e].Contains("De&nbsp;:") || Elements[e].Contains("Expéditeur:") || Elements[e].Contains("[EXTERNAL E-MAIL"))
                        {
                            if (Elements[e].Contains("EXTERNAL E-MAIL"))
                            {
                                // Set to 35 and lowered once on this same pass, so the next 34
                                // elements are not examined as header lines.
                                jump = 35;
                            }
                            LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, e);
                        }
                        // Also runs when the From: test above already recorded a start for this
                        // element.
                        if (Elements[e].Contains("wrote:") || Elements[e].Contains("a écrit"))
                        {
                            CheckForOnDateTimeSenderWrote(MessageStarts, Elements, intMessageStart, e);
                        }
                    }
                    // The count runs down on every element, whether it was examined or skipped.
                    if (jump > 0)
                    {
                        jump -= 1;
                    }
                }
            }
            catch (Exception exc)
            {
                ErrorHandler.Handle(exc, "", "");
            }
        }

        /// <summary>
        /// Handles a "wrote:" or "a écrit" line by finding where its quoted message begins.
        /// </summary>
        private void CheckForOnDateTimeSenderWrote(List<int> MessageStarts, string[] Elements, int intMessageStart, int e)
        {
            // "On … wrote:" on one element is treated as a reply header and looked up from here.
            if (Elements[e].Contains("On ") || Elements[e].StartsWith("Le "))
            {
                LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, e);
            }

            else
            {
                // Only when e is 21 or more does the scan below run: for e = 30 it checks elements
                // 29 down to 10. For e below 21 the limit equals e and nothing is scanned.
                int lowerLimit = 0;
                if (e < 21)
                {
                    lowerLimit = e;
                }
                else
                {
                    lowerLimit = e - 20;
                }

                // Every earlier element containing "On " in that window triggers its own
                // look-back, so one line can add several starts.
                for (int ee = e - 1; ee >= lowerLimit; ee += -1)
                {
                    if (Elements[ee].Contains("On "))
                    {
                        try
                        {
                            LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, ee);
                        }
                        catch (Exception exc)
                        {
                            ErrorHandler.Handle(exc, "", "e=" + e);
                        }
                    }
                }
                if (blnMessageStartFound == false)
                {
                    // Each pass looks back from e, not ee. The first call normally leaves the flag
                    // true, so later passes do nothing.
                    for (int ee = e - 1; ee >= e - 6; ee += -1)
                    {
                        if (blnMessageStartFound == false)
                        {
                            LookBackOverPreviousLinesForMessageStart(MessageStarts, Elements, ref intMessageStart, e);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Called when a search term marking the start of a message has been found
        /// </summary>
        /// <param name="MessageStarts">an array showing all the positions in an entire email string where a new message is known to have started</param>
        /// <param name="Elements">the entire HTML string of the entire email, in elements of the array (with the delimiter of >)</param>
        /// <param name="intMessageStart">a reference that gets one integer added to it each time this sub is called one message in</param>
        /// <param name="e">the index of the element in which the search term was found (That is to say, .Contains("wrote:"), for instance)</param>

        private void LookBackOverPreviousLinesForMessageStart(List<int> MessageStarts, string[] Elements, ref int intMessageStart, int e)
        {
            try
            {
                // Checks at most the ten elements before e and stops at index 0. A gmail_quote or
                // BLOCKQUOTE element marks the start itself; a closing tag, BR or HR marks the
                // start at the next element.
                for (int search = e - 1; search >= e - 10; search += -1)
                {
                    if (search < 0)
                    {
                        break;
                    }
                    if (Elements[search].Contains("gmail_quote"))
                    {
                        intMessageStart = search;
                        MessageStarts.Add(intMessageStart);
                        blnMessageStartFound = true;
                        break;
                    }
                    // The trimmed element must begin with upper-case "<BLOCKQUOTE"; unlike the BR
                    // and HR tests, no case folding is done here.
                    if (Elements[search].Trim().StartsWith("<BLOCKQUOTE"))
                    {
                        intMessageStart = search;
                        MessageStarts.Add(intMessageStart);
                        blnMessageStartFound = true;
                        break;
                    }
                    // Example: e = 15 and element 12 is "</div" gives start 13.
                    if (Elements[search].Trim().StartsWith("</") | Elements[search].Trim().ToUpper().StartsWith("<BR") | Elements[search].Trim().ToUpper().StartsWith("<HR"))
                    {
                        intMessageStart = search + 1;
                        // A start already present ends the search without setting the flag, so the
                        // fallback below may still add e.
                        if (MessageStarts.Contains(intMessageStart))
                        {
                            break;
                        }
                        else
                        {
                            MessageStarts.Add(intMessageStart);
                        }
                        blnMessageStartFound = true;
                        break;
                    }
                }
                // When nothing was recognised, the marker element itself becomes the start.
                if (blnMessageStartFound == false)
                {
                    MessageStarts.Add(e);
                    blnMessageStartFound = true;
                }
            }
            catch (Exception exc)
            {
                ErrorHandler.Handle(exc, "",
                    "e:" + e + "     MessageStarts.Count:" + MessageStarts.Count +
                    "      Elements.Length:" + Elements.Length + "      IntMessageStart:" + intMessageStart);
            }
        }

        /// <summary>
        /// Builds one message block from elements FirstElement to LastElement, cleans it with
        /// HTMLCleaner.CleanHTML and adds it to subMessagesHTML. AddFormatting is not read here.
        /// </summary>
        private void AddMessageToSubMessages(int FirstElement, int LastElement, ref string[] Elements, bool AddFormatting)
        {
            StringBuilder MessageBuilder = new StringBuilder();

            // Only the block that starts at element 0 in PrintForTrial mode gets the property
            // heading.
            AddEmailPropertyHeadingToCurrentMessageForPfT(FirstElement, MessageBuilder);

            for (int x = FirstElement; x <= LastElement; x++)
            {
                AddElementToMessageBuilder(Elements, MessageBuilder, x);

            }

            string sMessageHTML = MessageBuilder.ToString();
            sMessageHTML = HTMLCleaner.CleanHTML(sMessageHTML);
            subMessagesHTML.Add(sMessageHTML);

        }

        private void AddEmailPropertyHeadingToCurrentMessageForPfT(int FirstElement, StringBuilder MessageBuilder)
        {
            if (FirstElement == 0 && activeMode == Mode.PrintForTrial)
            {
                string headingText = GetEmailProperties(olMail);
                 MessageBuilder.Append(headingText);
            }
        }

        /// <summary>
        /// Builds the From, Sent, To, Subject, CC, BCC, Attachments and Categories heading printed
        /// above the first message in PrintForTrial mode.
        /// </summary>
        private string GetEmailProperties(Outlook.MailItem oMail)
        {
            try
            {
                string strFrom = string.Empty;
                // When the mail was sent on behalf of someone else, that name is shown instead of
                // the sender's.
                if (oMail.SenderName != oMail.SentOnBehalfOfName)
                {
                    strFrom = oMail.SentOnBehalfOfName;
                    
                }
                else
                {
                    strFrom = oMail.SenderName;
                    
                }

                // Example: a mail sent at 14:05 appears as the long date followed by the short
                // time, both in the current culture.
                string strSentOn = string.Format("{0} {1}", oMail.SentOn.ToLongDateString(), oMail.SentOn.ToShortTimeString());
                string strTo = oMail.To;
                string strSubject = oMail.Subject;
                string strCC = oMail.CC;
                string strBCC = oMail.BCC;

                headerLineCount = 4;
                if (string.IsNullOrEmpty(strCC) == false) { headerLineCount -= 1; }
                if (string.IsNullOrEmpty(strBCC) == false) { headerLineCount -= 1; }
                if (oMail.Attachments.Count == 0) { headerLineCount -= 1; }

                StringBuilder messageBuilder = new StringBuilder();
                StringBuilder mb = messageBuilder;

                // Display names from Mail.AttachmentDisplayNames; the HTML branch prints them only
                // when the list is not empty.
                String attachmentsNameList = Mail.AttachmentDisplayNames(oMail);

                // HTML mails get bold labels; the other branch writes plain labels but still uses
                // <BR/> tags, since the heading joins the HTML block.
                if (oMail.BodyFormat == Outlook.OlBodyFormat.olFormatHTML)
                {
                    mb.AppendLine(strTahmoStyleStart);
                    mb.AppendLine(string.Format("<B>From:</B> {0}<BR/>", strFrom));
                    mb.AppendLine(string.Format("<B>Sent:</B> {0}<BR/>", strSentOn));
                    mb.AppendLine(string.Format("<B>To:</B> {0}<BR/>", strTo));
                    mb.AppendLine(string.Format("<B>Subject:</B> {0}<BR/>", strSubject));
                    if (string.IsNullOrEmpty(oMail.CC) == false)
                    {
                        mb.AppendLine(string.Format("<B>CC:</B> {0}<BR/>", strCC));
                    }

                    if (string.IsNullOrEmpty(oMail.BCC) == false)
                    {
                        mb.AppendLine(string.Format("<B>BCC:</B> {0}<BR/>", strBCC));
                        headerLineCount -= 1;
                    }
                    mb.AppendLine("<BR/>");

                    if (String.IsNullOrEmpty(attachmentsNameList) == false)
                    {
                        mb.AppendLine(string.Format("<B>Attachments:     </B>{0}<BR/>", attachmentsNameList));
                    }
                    if (String.IsNullOrEmpty(oMail.Categories) == false)
                    {
                        mb.AppendLine("<B>Categories:     </B>" + oMail.Categories + "<BR/>");
                    }

                    mb.AppendLine(strTahomaStyleEnd);
                }
                else
                {

                    mb.AppendLine(strTahmoStyleStart);
                    mb.AppendLine(string.Format("From: {0}<BR/>", strFrom));
                    mb.AppendLine(string.Format("Sent: {0}<BR/>", strSentOn));
                    mb.AppendLine(string.Format("To: {0}<BR/>", strTo));
                    mb.AppendLine(string.Format("Subject: {0}<BR/>", strSubject));
                    if (string.IsNullOrEmpty(oMail.CC) == false)
                    {
                        mb.AppendLine(string.Format("CC: {0}<BR/>", strCC));
                    }

                    if (string.IsNullOrEmpty(oMail.BCC) == false)
                    {
                        mb.AppendLine(string.Format("BCC: {0}<BR/>", strBCC));
                    }

                    // This test reads olMail, not the oMail parameter, and adds the line whenever
                    // there is any attachment, even if the name list is empty.
                    if (olMail.Attachments.Count > 0)
                    {
                        mb.AppendLine(string.Format("Attachments:     {0}<BR/>", attachmentsNameList));
                    }

                    if (string.IsNullOrEmpty(oMail.Categories) == false)
                    {
                        mb.AppendLine("Categories:     " + oMail.Categories + "<BR/>");
                    }
                }

                // Three breaks separate the heading from the message text.
                mb.AppendLine(@"<BR/>");
                mb.AppendLine(@"<BR/>");
                mb.AppendLine(@"<BR/>");
                return messageBuilder.ToString();
            }
            catch (Exception exc)
            {
                ErrorHandler.Handle(exc, "", "");
                // On any error the heading is just "M" and the message is still built.
                return "M"; // Something went wrong.
            }
        }

        /// <summary>
        /// Replaces Attachments with a new list on each call.
        /// </summary>
        private void ProcessAttachments(Outlook.MailItem oMail)
        {
            Attachments = new List<clsAttachment>();
            string filename = string.Empty;
            foreach (Outlook.Attachment attachment in oMail.Attachments)
            {
                // Only non-embedded attachments become records; embedded ones are still saved at
                // the end of the loop.
                if(Mail.AttachmentIsEmbedded(attachment) == false)
                {
                    try
                    {
                        filename = attachment.FileName;

                        clsAttachment a = new clsAttachment();
                        a.DisplayName = attachment.DisplayName;
                        a.FileExtension = System.IO.Path.GetExtension(attachment.FileName);
                        a.FilePath = attachment.FileName;
                        // Always true inside this branch, since embedded attachments never get
                        // here.
                        a.IsNotEmbedded = !Mail.AttachmentIsEmbedded(attachment);
                        a.TempFolderID = TempFolderID;
                        Attachments.Add(a);
                    }
                    catch (Exception exc)
                    {
                        // A failing attachment is reported and logged, and the loop carries on
                        // with the next one.
                        MessageBox.Show(Info.ProductName + " was unable to process the attachment: " + filename + ".", Info.ProductName);
                        Log.Error(exc, "Attachment: " + filename, "");
                    }
                }
                // Runs for every attachment, embedded or not, outside the try block, so an error
                // here ends the loop.
                Mail.SaveAttachment(attachment, "");
            }
        }
 
        /// <summary>
        /// Appends one split element with its '&gt;' restored, unless it is a separator or quoting
        /// element.
        /// </summary>
        private static void AddElementToMessageBuilder(string[] Elements, StringBuilder MessageBuilder, int x)
        {
            if (string.IsNullOrEmpty(Elements[x]) == false)
            {
                // Avoid un-needed additional xml that's updated when attachments are included.
                if (Elements[x].Contains("--- Original") == false
                    && Elements[x].Contains("---Original") == false
                    && Elements[x].ToUpper().Contains("<BLOCKQUOTE") == false
                    && Elements[x].ToLower() != "<!--[if !supportlists]--"
                    && Elements[x].ToLower() != "<!--[endif]--"
                    )
                {

                    // A skipped element is dropped whole, including any text written before its
                    // tag.
                    MessageBuilder.Append(Elements[x] + ">");
                }
            }
            else
            {
                // An empty element adds nothing.
                MessageBuilder.Append(Elements[x]);
            }
        }

        /// <summary>
        /// Looks up an attachment display name by content ID in attachmentNames.
        /// </summary>
        private string AttachmentFileNameFromContentID(String contentID)
        {
            string displayName = string.Empty;
            try
            {
                // When the ID is not in the dictionary TryGetValue sets displayName to null, so
                // null is returned, not an empty string. A null dictionary or ID throws and yields
                // String.Empty.
                attachmentNames.TryGetValue(contentID, out displayName);
                return displayName;
            }
            catch (Exception exc)
            {
                Log.Error(exc, "contentID: " + contentID, "");
                return String.Empty;
            }
        }

        /// <summary>
        /// Prints the trimmed newest message when trimming removed anything, otherwise the whole
        /// mail, and returns the text it printed. TrimMessageForPrintJust1 must have run first.
        /// </summary>
        public string PrintJust1(bool testing, int copies)
        {
            // Lets the UI process waiting window messages before the Outlook calls below.
            System.Windows.Forms.Application.DoEvents();

            if (HasBeenTrimmed)
            {
                if (treatFolderAsReadOnly == true)
                {
                    // The trimmed body is written onto the dummy again before printing.
                    if (olDummyMessage.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
                    {
                        olDummyMessage.Body = justOneMessagePlainText;
                    }
                    else
                    {
                        olDummyMessage.HTMLBody = justOneMessageHTML;
                    }
                    return PrintTrimmedDummyMessage(testing, copies);
                }
                else
                {
                    return PrintTrimmedActualMessage(testing, copies);
                }
            }
            else
            {
                return PrintWholeText(testing, copies);
            }
        }  //end print just 1

        /// <summary>
        /// Puts the full body back on an original that was trimmed, prints it copies times, and
        /// returns its current body. A copies value of zero or less prints nothing.
        /// </summary>
        public string PrintWholeText(bool testing, int copies)
        {
            System.Windows.Forms.Application.DoEvents();

            if (HasBeenTrimmed)
            {
                // A read-only original was never changed, so nothing needs restoring.
                if (treatFolderAsReadOnly == false)
                {
                    if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
                    {
                        olMail.Body = plainTextBodyBackup;
                    }
                    else
                    {
                        olMail.HTMLBody = htmlBodyBackup;
                    }
                }
            }
            if (testing == false)
            {
                // testing suppresses the PrintOut calls, while the body text is still returned.
                for (int i = 0; i < copies; i++)
                {
                    olMail.PrintOut();
                }
            }

            if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
            {
                return olMail.Body;
            }
            else
            {
                return olMail.HTMLBody;
            }
        }

        public void TrimMessageForPrintJust1()
        {
            // The if conditional on the next line serves 
            // no purpose, as the sub has already been 
            // limited to PJ1 mode. However, if it is left 
            // out, the sub runs for every setting, unnecessarily. 
            if (activeMode == Mode.PrintJust1)
            {
                // Builds the newest message and applies discard points and the footer.
                string MessageHtml = MostRecentMessageHtmlTrimmed(this.olMail);

                // Closed with a literal "</body>" rather than the saved closing tag; for the
                // example mail this is "<html><head>…</head><body>" + text + "</body></html>".
                justOneMessageHTML = htmlHTML + htmlHead + htmlBodyOpeningTag + MessageHtml + "</body>" + htmlHTMLClosingTag;
                // Plain-format mails get this version, derived from the same trimmed HTML by
                // Mail.PlainText.
                justOneMessagePlainText = Mail.PlainText(MessageHtml);

                

                // A read-only original stays untouched; its trimmed text goes onto a copy in
                // Deleted Items.
                if (treatFolderAsReadOnly)
                {
                    olDummyMessage = CreateAndMoveDummyMail();
                    if (olDummyMessage.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
                    {
                        olDummyMessage.Body = justOneMessagePlainText;
                    }
                    else
                    {
 
                        olDummyMessage.HTMLBody = justOneMessageHTML;
                    }
                }
                else
                {
                    // The original is changed but not saved here; RestoreFullMessageIfNecessary
                    // later writes the backup back and saves.
                    if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
                    {
                        olMail.Body = justOneMessagePlainText;
                    }
                    else
                    {
                        olMail.HTMLBody = justOneMessageHTML;
                    }
                }
            }
        }

        /// <summary>
        /// Call once printing is done. It restores and saves the original in PrintJust1 mode, then
        /// deletes any dummy copy.
        /// </summary>
        public void CleanUp()
        {
            RestoreFullMessageIfNecessary();

            if (treatFolderAsReadOnly == true && olDummyMessage != null)
            {
                string folderPath = string.Empty;
                Outlook.MAPIFolder destinationFolder = null;
                try
                {
                    // The dummy's parent folder is read only so its path can be logged if an error
                    // occurs.
                    destinationFolder = (Outlook.MAPIFolder)olDummyMessage.Parent;
                    folderPath = destinationFolder.FullFolderPath;

                    // The subject gets a prefix and the item is saved before deletion, so the copy
                    // can still be recognised wherever it ends up.
                    olDummyMessage.Subject = "Dummy copy created by PrintJust1: " + olDummyMessage.Subject;
     
                    olDummyMessage.Save();
                    olDummyMessage.Delete();
                }
                catch (Exception exc)
                {
                    Log.Error(exc, "", "Folder path: " + folderPath);
                }
                if (destinationFolder != null)
                {
                    // The folder COM object is released even when the steps above failed.
                    ComObjects.ReleaseComObject(destinationFolder);
                }
            }
        }
                
        /// <summary>
        /// Makes a working copy of the mail in Deleted Items, stores it in olDummyMessage and
        /// returns it.
        /// </summary>
        private Outlook.MailItem CreateAndMoveDummyMail()
        {
            Outlook.MAPIFolder destinationFolder = null;
            Outlook.NameSpace MAPI = null;
            try
            {
                MAPI = Info.OutlookApplication.GetNamespace("MAPI");
                destinationFolder = MAPI.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems);
                try
                {
                    // A copy keeps all properties; when copying fails, the fallback below moves
                    // over only the bodies and the format.
                    olDummyMessage = (Outlook.MailItem) olMail.Copy();
                }
                catch (Exception)
                {
                    olDummyMessage = (Outlook.MailItem)Info.OutlookApplication.CreateItem(Outlook.OlItemType.olMailItem);
                    olDummyMessage.Body = olMail.Body;
                    // HTMLBody is set after Body and BodyFormat last, so the final format matches
                    // the original.
                    olDummyMessage.HTMLBody = olMail.HTMLBody;
                    olDummyMessage.BodyFormat = olMail.BodyFormat;
                }
                // Move returns the item in its new folder; that item replaces the reference held
                // before the move.
                olDummyMessage = (Outlook.MailItem)olDummyMessage.Move(destinationFolder);
            }
            catch (Exception exc)
            {
                // On failure the error is logged and whatever olDummyMessage holds is returned,
                // which may be null or a copy that was not moved.
                Log.Error(exc, "", "");
            }
            finally
            {
                // The namespace COM object is released in both outcomes.
                if (MAPI != null)
                {
                    ComObjects.ReleaseComObject(MAPI);
                }
                MAPI = null;
            }
        
        return olDummyMessage;
        }

        /// <summary>
        /// Only PrintJust1 mode on a writable original changes the mail, so only that case needs
        /// restoring.
        /// </summary>
        private void RestoreFullMessageIfNecessary()
        {
            if (activeMode == Mode.PrintJust1)
            {
                if (treatFolderAsReadOnly == false)
                {
                    Log.NewMethod("RestoreFullMessageIfNecessary");

                    try
                    {
                        // The body matching the mail's format is restored from the backups taken in
                        // the constructor, then saved. A failure is logged and not raised.
                        if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
                        {
                            olMail.Body = plainTextBodyBackup;
                        }
                        else
                        {
                            olMail.HTMLBody = HtmlBodyBackup;
                        }
                        olMail.Save();
                    }
                    catch (Exception exc)
                    {
                        Log.Error(exc, "", "");
                    }

                        Log.EndMethod();
                }
            }
        }

        /// <summary>
        /// Prints the dummy, whose body PrintJust1 has just set, and returns the matching
        /// precomputed text.
        /// </summary>
        private string PrintTrimmedDummyMessage(bool testing, int copies)
        {
            string thePrintout = string.Empty;
            if (olDummyMessage.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
            {
                thePrintout = justOneMessagePlainText;
            }
            else
            {
                thePrintout = justOneMessageHTML;
            }
            if (testing == false)
            {
                for (int i = 0; i < copies; i++)
                {
                    olDummyMessage.PrintOut();
                }
            }
            return thePrintout;
        }

        private string Trimmed(string textToTrim)
        {
            // version of text where even the most recent message is trimmed nice and tight.
            textToTrim = TextAfterDiscardingFromKnownDiscardPoint(textToTrim);
            // Must follow the discard step, which sets the flag the footer rule checks.
            textToTrim = TextWithFooterAddedIfItHasBeenTrimmed(textToTrim);
            return textToTrim;
        }

        /// <summary>
        /// Cuts the text at the earliest active discard point loaded from the DiscardPoints XML
        /// data set and flags that text was removed.
        /// </summary>
        private string TextAfterDiscardingFromKnownDiscardPoint(String text)
        {
            CyviTia.AddinUtils.DataSets.DiscardPoints discardSet = new CyviTia.AddinUtils.DataSets.DiscardPoints();
            discardSet.LoadXML();

            int pos = 0;

            int closestToTheStart = 0;

            foreach (CyviTia.AddinUtils.DataSets.DiscardPoints.DiscardPointsRow row in discardSet._DiscardPoints.Rows)
            {
                if (row.Active)
                {
                    // Rows whose text is only ">" are skipped.
                    if (row.Text != ">")
                    {
                        // InStr is 1-based and returns 0 when absent, so pos is a 0-based index or
                        // -1. The upper-case form of the row text is tried when the first search
                        // misses.
                        pos = Strings.InStr(text, row.Text, CompareMethod.Binary) - 1;
                        if (pos == -1)
                        {
                            pos = Strings.InStr(text, row.Text.ToUpper(), CompareMethod.Binary) - 1;
                        }
                        // Only matches after index 0 count, so a discard point at the very start
                        // never cuts the text.
                        if (pos > 0)
                        {
                            if (closestToTheStart == 0)
                            {
                                closestToTheStart = pos;
                            }
                            if (pos < closestToTheStart)
                            {
                                closestToTheStart = pos;
                            }
                        }
                    }
                }
            }
            // Example: "Hi Bob. Kind regards. CONFIDENTIAL …" with rows "Kind regards" at 8 and
            // "confidential", found upper-cased at 22, is cut at 8 to "Hi Bob. ".
            if (closestToTheStart > 0)
            {
                discardableTextHasBeenTrimmed = true;
                text = text.Substring(0, closestToTheStart);
            }
            return text;
        }

        /// <summary>
        /// Appends the footer only when the option is on and text was lost either way; otherwise
        /// the text is returned unchanged.
        /// </summary>
        private string TextWithFooterAddedIfItHasBeenTrimmed(String text)
        {
            if (printPJ1FooterOnTruncatedEmails == true)
            {
                if (discardableTextHasBeenTrimmed || subMessagesHTML.Count > 1)
                {
                    StringBuilder footerBuilder = new StringBuilder();
                    // The default footer names Info.ProductName and Info.CompanyWebAddress, with a
                    // <BR/> line end for HTML mails and a normal line end otherwise.
                    footerBuilder.Append("***       Further text has been discarded for printing by "
                                    + Info.ProductName + " from " + Info.CompanyWebAddress + "        ***");
                    if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatHTML) { footerBuilder.AppendLine(@"<BR/>"); }
                    else { footerBuilder.AppendLine(); }
                    footerBuilder.AppendLine("***       This may include previous replies and correspondence, " +
                                        "and standard disclaimers.        ***");

                    // Reuses the shared builder; the caller's text was already copied out of it.
                    sb.Length = 0;
                    sb.AppendLine(text);
                    if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatHTML) { sb.Append(@"<BR/>"); sb.Append("<FONT size='1'>");}
                    // A non-empty customFooter replaces the default footer entirely.
                    if (String.IsNullOrEmpty(customFooter))
                    {
                        sb.Append(footerBuilder.ToString());
                    }
                    else
                    {
                        sb.Append(customFooter);
                    }
                    sb.Append("");
                    // For HTML mails the footer sits in a size-1 font wrapper opened above.
                    if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatHTML) { sb.Append(@"<BR/>"); sb.AppendLine(@""); sb.Append("</FONT>"); }

                    return sb.ToString();
                }
            }
            return text;
        }

        /// <summary>
        /// Prints the most recent message but 
        /// on an actual copy and only once.
        /// Not to be used when Outlook is 
        /// "browsing" the input folder.  In that 
        /// case PrintTrimmedDummyMessage should be
        /// used instead.
        /// </summary>
        /// <param name="testing"></param>
        /// <param name="copies"></param>
        /// <returns></returns>
        private string PrintTrimmedActualMessage(bool testing, int copies)
        {
            string thePrintout = string.Empty;
            // The text is written onto the original. A format that is neither plain nor HTML
            // changes nothing, prints the mail as it is, and returns an empty string.
            if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatPlain)
            {
                thePrintout = justOneMessagePlainText;
                olMail.Body = justOneMessagePlainText;
            }
            if (olMail.BodyFormat == Outlook.OlBodyFormat.olFormatHTML)
            {
                thePrintout = justOneMessageHTML;
                olMail.HTMLBody = justOneMessageHTML;
            }

            if (testing == false)
            {
                for (int i = 0; i < copies; i++)
                {
                    olMail.PrintOut();
                }
            }

            return thePrintout;
        }

        /// <summary>
        /// True when the fragment's plain text has any non-blank character.
        /// </summary>
        private bool HtmlParagraphContainsText(string fragment)
        {
            if (String.IsNullOrEmpty(Mail.PlainText(fragment).Trim()))
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Tells whether a message block has any body line besides headings. Example: "From: A" and
        /// "Subject: B" alone give false; adding "hello there" gives true. index must be within
        /// subMessagesHTML.
        /// </summary>
        public bool SubMessageHasLinesOtherThanHeadings(int index)
        {
            string[] submessageTextLines = Mail.PlainText(subMessagesHTML[index].ToString()).Split(new string[] { "\r\n", "\n" }, StringSplitOptions.None);
            bool areNonBlankLines = false;
            // Despite its name, this flag stays true only while every non-blank line looks like a
            // heading: a colon before the first space, as in "From: A".
            bool thereIsAtLeastOneLineWithOutColon = true;
            for (int j = 0; j <= submessageTextLines.Length - 1; j++)
            {
                if (string.IsNullOrEmpty(submessageTextLines[j].Trim()) == false)
                {
                    areNonBlankLines = true;

                    string myLine = submessageTextLines[j].ToLower().Trim();
                    int headingColonPos = myLine.IndexOf(":");
                    if (headingColonPos == -1)
                    {
                        thereIsAtLeastOneLineWithOutColon = false;
                    }
                    int headingDesignationPos = myLine.IndexOf(" ");
                    // A colon after the first space, or a colon with no space at all as in "a:b",
                    // also counts as a non-heading line.
                    if (headingColonPos > -1 & headingColonPos > headingDesignationPos)
                    {
                        thereIsAtLeastOneLineWithOutColon = false;
                    }
                }
            }
            // A block with only blank lines counts as having no content lines.
            if (areNonBlankLines)
            {
                if (thereIsAtLeastOneLineWithOutColon)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// PrintJust1 trims to the newest message and restores the mail afterwards. PrintForTrial
        /// keeps every message and adds the property heading to the first.
        /// </summary>
        public enum Mode
        {
            PrintJust1, PrintForTrial
        }
    }
}
