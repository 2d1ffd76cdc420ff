/*
 * Builds the HTML document for a chosen email correspondence from shared options and a sorted view
 * of message rows. HTMLCustomisedDoc clears a shared StringBuilder and appends the head HTML
 * supplied by HTMLMessageSplitter. It then adds an optional cover page with a summary table and an
 * optional run of selected rows, where message rows get a header with a bookmark anchor and
 * attachment rows only their body. The cover table's number links and the message anchors are both
 * built by SenderAndDateAsBookmarkText, so they stay in step, and the back links target the
 * MessageList anchor on the cover page. The result passes through HTMLCleaner and is kept in
 * CompletedHtmlDoc, while GetEmailProperties separately renders a From/Sent/To block for one
 * Outlook mail item.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Net;
using System.Text.RegularExpressions;
using System.Text;
using Microsoft.VisualBasic;

namespace CyviTia.AddinUtils
{
    public static class HTMLBuilder
    {
        /// <summary>
        /// Opening span used by GetEmailProperties: 10pt Tahoma with sans-serif fallback and left
        /// alignment; it is closed by strSpanEnd in the HTML branch there, and GetCoverPage also
        /// opens it.
        /// </summary>
        private static string strTahmoStyleFontSize10SpanStart = "<span lang=EN-US style='text-align: left;font-size:10.0pt;font-family:" + Strings.Chr(34) + "Tahoma" + Strings.Chr(34) + "," + Strings.Chr(34) + "sans-serif" + Strings.Chr(34) + "'>";
        private static string strTahmoStyleFontSize8SpanStart = "<span lang=EN-US style='font-size:8.0pt;font-family:" + Strings.Chr(34) + "Tahoma" + Strings.Chr(34) + "," + Strings.Chr(34) + "sans-serif" + Strings.Chr(34) + "'>";
        private static string strSpanEnd = "</span>";
        private static string strHtmlSpanStartInDefaultStyle = "<span lang=EN-US style='font-size:10.0pt;font-family:" + Strings.Chr(34) + "Tahoma" + Strings.Chr(34) + "," + Strings.Chr(34) + "sans-serif" + Strings.Chr(34) + "'>";
        private static string DefaultTitle = "Record of an email correspondence";
        private static string DefaultIntroduction = "This report presents one or more email messages and all the earlier messages that were appended to them in the process of replies going back and forth.  The original email that began the chain is printed first followed by all the subsequent messages in date order.";
        private static string styleForMessageListHeading = "font-size:15px; font-family:Calibri,Verdana,sans-serif; text-align: center;" + Strings.Chr(34);
        /// <summary>
        /// The string ends with a double quote, and MessageHeaderWithOptionalBookMarkAndPagebreak
        /// relies on that quote to close a style attribute that it or
        /// PageHeaderStyleWithPageBreakBeforeIfRequired has opened.
        /// </summary>
        private static string styleForPageHeading = "font-size:15px; font-family:Calibri,Verdana,sans-serif; text-align: center;" + Strings.Chr(34);
        private static string htmlHtmlDefault = "<HTML xmlns:v=\"urn: schemas - microsoft - com:vml\" xmlns:o=\"urn: schemas - microsoft - com:office: office\" xmlns:w=\"urn: schemas - microsoft - com:office: word\" xmlns:m=\"http://schemas.microsoft.com/office/2004/12/omml\" xmlns=\"http://www.w3.org/TR/REC-html40\">";
        private static string htmlHeadDefault = "<HEAD><meta charset='UTF-8' /></HEAD>";
        private static string[] elements;

        /// <summary>
        /// Holds the trimmed Number column of every message that got a header in the last run of
        /// AddMessagesToHtmlDoc, in output order. It is replaced on each run with messages enabled
        /// and is left as it was when messages are excluded.
        /// </summary>
        public static List<string> messageNames;
        /// <summary>
        /// Points at the "MessageList" anchor written by
        /// AddHeadingForMessageListAsNamedAnchorBookmark, which exists only when the cover page is
        /// part of the output.
        /// </summary>
        public static string HTMLHyperlinkBackToMessageList = "<BR><p style=" + Strings.Chr(34) + styleForMessageListHeading + Strings.Chr(34) + "><a href=" + Strings.Chr(34) + "#MessageList" + Strings.Chr(34) + " > Back to message list</a></p>";

        /// <summary>
        /// Shared output buffer. HTMLCustomisedDoc creates it on first use and empties it, and the
        /// private add methods and AddHyperLinkBackToMessageListIfRequired append to it. Several
        /// methods below declare a local sb that hides this field, so their output goes only into
        /// their return value.
        /// </summary>
        private static StringBuilder sb;

        private static string htmlOpeningBlock;
        public static string HTMLOpeningBlock { get => htmlOpeningBlock; set => htmlOpeningBlock = value; }

        private static string completedHtmlDoc;
        /// <summary>
        /// Read-only from outside; only HTMLCustomisedDoc assigns it, with the cleaned document.
        /// </summary>
        public static string CompletedHtmlDoc { get => completedHtmlDoc; }

        /// <summary>
        /// Produces the full document in a fixed order: head block, then cover page, then messages.
        /// That order puts the summary table and its MessageList anchor before the bodies that link
        /// back to it.
        /// </summary>
        public static string HTMLCustomisedDoc()
        {
            Log.NewMethod("HTMLBuilder.HTMLCustomisedDoc");

            if (sb == null)
            {
                sb = new StringBuilder();
            }
            // Setting Length to zero reuses the buffer, so output from an earlier call cannot leak
            // into this one.
            sb.Length = 0;

            sb.Append(HTMLMessageSplitter.HtmlEverythingNeededBeforeBody);
            Log.Record("After adding HTML & Head length is " + sb.Length);

            // GetCoverPage returns its own HTML, HEAD and BODY tags, so the cover page arrives as
            // a complete document fragment placed after the head block.
            AddCoverPageToHtmlDoc();
            AddMessagesToHtmlDoc();

            Log.Record("Length passed was " + sb.Length);
            Log.EndMethod();
            completedHtmlDoc = sb.ToString();


            // Cleaning runs on the joined string after logging has ended. The field then holds the
            // cleaned text, which is both stored and returned.
            completedHtmlDoc = HTMLCleaner.CleanHTML(CompletedHtmlDoc);

            return completedHtmlDoc;
        }

        private static void AddCoverPageToHtmlDoc()
        {
            if (PfTOptions.IncludeCoverPageInOutput)
            {
                sb.Append(GetCoverPage());
            }
        }

        /// <summary>
        /// Walks every row of the sorted view, including unselected rows, so that the licence check
        /// and the Selected filter decide what is written.
        /// </summary>
        private static void AddMessagesToHtmlDoc()
        {
            if (PfTOptions.IncludeMessagesInOutput)
            {
                messageNames = new List<string>();
                string strMessageNumber = string.Empty;
                int intMessageNumber = 0;
                int messageIndex = 0;
                // The count comes from a separate call to SortedMessagesDataView, before the
                // foreach asks for the view again.
                int intMessageCount = SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView().Count;


                foreach (DataRowView drvMessage in SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView())
                {
                    // Under a limited licence or output type, the loop stops once one message
                    // header has been written, and when output is not allowed, before the first.
                    // messageIndex only goes up when a header is emitted, so unselected rows and
                    // attachment rows before that point do not use up the single allowed message.
                    if (!Output.ProcessingMessageIsAllowedByLicence(messageIndex + 1))
                    {
                        return;     // Only go through the loop once (Limited), or not at all (None)
                    }
                    // Selected is compared as text after lowercasing and trimming, so "True", "
                    // true " and "TRUE" all count and any other value skips the row.
                    if (drvMessage["Selected"].ToString().ToLower().Trim() == "true")
                    {
                        // Rows whose To column starts with "Attachment" get no header, so they add
                        // no entry to messageNames and do not advance messageIndex. Their HTMLBody
                        // is still appended below.
                        if ((messageIndex < intMessageCount + 1) && !(drvMessage["To"].ToString().StartsWith("Attachment")))
                        {
                            strMessageNumber = drvMessage["Number"].ToString().Trim();
                            // Convert.ToInt32 throws on a Number value that is not an integer, and
                            // that exception ends the whole document build.
                            intMessageNumber = Convert.ToInt32(strMessageNumber);
                            messageNames.Add(strMessageNumber);
                            // The Number value, not the loop position, is passed on as the message
                            // number, so the page-break decision and any printed header number
                            // follow the data's own numbering.
                            sb.Append(MessageHeaderWithOptionalBookMarkAndPagebreak(drvMessage["From"].ToString(), (DateTime)drvMessage["SentOn"], false, intMessageNumber, ""));
                            messageIndex += 1;
                        }
                        sb.Append(drvMessage["HTMLBody"]);

                        // The back link follows the body of every selected row, attachments
                        // included, whenever hyperlinks and the cover page are both enabled.
                        AddHyperLinkBackToMessageListIfRequired(drvMessage);
                    }
                }
            }
        }

        /// <summary>
        /// Appends to the shared sb field, so it needs HTMLCustomisedDoc to have created that
        /// buffer first. The row argument is not read.
        /// </summary>
        public static void AddHyperLinkBackToMessageListIfRequired(DataRowView drvMessage)
        {
            if (PfTOptions.AddHyperlinks && PfTOptions.IncludeCoverPageInOutput)
            {
                sb.Append(HTMLHyperlinkBackToMessageList);
            }
        }

        private static string HtmlForAttachment(DataRowView drvMessage)
        {
            StringBuilder sb = new StringBuilder();
            String Pinclude = "<p style=" + Strings.Chr(34) + styleForMessageListHeading + Strings.Chr(34) + ">";
            sb.Append(Pinclude);
            sb.Append(WebUtility.HtmlEncode(drvMessage["Subject"].ToString()));
            sb.Append("</p>");
            sb.Append("<BR>");
            sb.Append("<EMBED type=" + Strings.Chr(34));
            string tempString = string.Empty;
            string drvType = tempString;

            switch (tempString)
            {
                case "pdf":
                    drvType = "application/pdf";
                    break;
                case "txt":
                    drvType = "text/plain";
                    break;
                case "xls":
                case "xlsx":
                    drvType = "application/excel";
                    break;
            }

            sb.Append(drvType);
            sb.Append(Strings.Chr(34));
            sb.Append(" src=" + Strings.Chr(34));
            string location = "file://" + drvMessage["PlainTextBody"].ToString();
            sb.Append(WebUtility.HtmlEncode(location));
            sb.Append(Strings.Chr(34));
            sb.Append(" width=100%");
            sb.Append(Strings.Chr(34));
            sb.Append("640");
            sb.Append(Strings.Chr(34));
            sb.Append(" height=95%");
            sb.Append(Strings.Chr(34));
            sb.Append("480");
            sb.Append(Strings.Chr(34));
            sb.Append(" title=");
            sb.Append(Strings.Chr(34));
            string title = drvMessage["Subject"].ToString(); ;
            sb.Append(WebUtility.HtmlEncode(title));
            sb.Append(Strings.Chr(34));
            sb.Append(">");
            string embedString = sb.ToString();
            return embedString;
        }

        /// <summary>
        /// Combines the header text, anchor attribute and optional page-break style into one block.
        /// With page headers on, the result is an H2 holding the encoded title and an empty named
        /// anchor, for example &lt;H2 id="..." style="font-size:15px; ... center;"&gt; title &lt;A
        /// name="..."&gt;&lt;/A&gt; &lt;/h2&gt;&lt;BR&gt;. With page headers off, it is a P that
        /// holds only the anchor.
        /// </summary>
        public static string MessageHeaderWithOptionalBookMarkAndPagebreak(string sender, DateTime dtSentOn, bool isAttachment, int messageNumber, string attachmentName)
        {
            string theHtml = string.Empty;
            string message_title_text = PageHeaderText(isAttachment, attachmentName, dtSentOn, messageNumber, sender);
            string bookmark_name = BookmarkName(isAttachment, attachmentName, dtSentOn, messageNumber, sender);
            string page_break = PageHeaderStyleWithPageBreakBeforeIfRequired(messageNumber);

            // The id is made from the unencoded title text and encoded inside CCSId. The title is
            // empty when page headers are off, but the id is only used in the H2 branch, where
            // they are on.
            theHtml = CCSId(message_title_text);

            StringBuilder sb = new StringBuilder();

            if (PfTOptions.ShowPageHeaderForEachPage)
            {
                // With no page break the style attribute is opened here; styleForPageHeading closes it.
                sb.Append("<H2 " + theHtml + " " + (page_break == string.Empty ? "style=" + Strings.Chr(34) : page_break) + styleForPageHeading + "> " + WebUtility.HtmlEncode(message_title_text));
                sb.Append(" <A " + bookmark_name + "></A>");
                sb.Append(" </h2>");
                sb.Append("<BR>");
            }
            else
            {
                // Here the page-break attribute is closed with a lone quote, giving <P
                // style="page-break-before: always; ">. Without a break, a bare <P > is written.
                sb.Append("<P " + page_break + (page_break == string.Empty ? "" : Strings.Chr(34).ToString()) + "> ");
                sb.Append(" <A " + bookmark_name + "></A>");
                sb.Append("</P>");
            }

            return sb.ToString();
        }

        /// <summary>
        /// Returns an empty string when page headers are off. Otherwise, attachments read
        /// "Attachment: name " plus sender and date. In a single file, the optional header word,
        /// the optional "N. " and a date/sender pair follow the header format; for example, word
        /// "Message", number 3 and FromDMY give "Message 3. sender - date". In separate files only
        /// the date is shown.
        /// </summary>
        private static string PageHeaderText(bool isAttachment, string attachmentName, DateTime dtSentOn, int messageNumber, string sender)
        {
            StringBuilder sb = new StringBuilder();
            if (PfTOptions.ShowPageHeaderForEachPage)
            {
                if (isAttachment)
                {
                    sb.Append("Attachment: " + attachmentName + " " + SenderAndDateForBookmark(sender, dtSentOn));
                }
                else
                {
                    switch (PfTOptions.SelectedFileOrganisation)
                    {
                        case PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile:
                            {
                                // Three options here, message index plus sender and date, or no index and date, or no index and sender.  Is such
                                // flexibility really a good idea?
                                if (PfTOptions.ShowHeaderWord)
                                {
                                    sb.Append(PfTOptions.HeaderWord + " ");
                                }
                                if (PfTOptions.ShowHeaderNumber)
                                {
                                    sb.Append(messageNumber.ToString() + ". ");
                                }
                                // Formats with no case here, such as FromToDMY, add nothing after
                                // the optional word and number.
                                switch (PfTOptions.SelectedHeaderFormat)
                                {
                                    case PfTOptions.MessageInfoFormatOption.DMYFrom:
                                        {
                                            sb.Append(DateForMessageHeader(dtSentOn));
                                            sb.Append(" - ");
                                            sb.Append(sender);
                                            break;
                                        }

                                    case PfTOptions.MessageInfoFormatOption.FromDMY:
                                        {
                                            sb.Append(sender);
                                            sb.Append(" - ");
                                            sb.Append(DateForMessageHeader(dtSentOn));
                                            break;
                                        }

                                    case PfTOptions.MessageInfoFormatOption.YMDFrom:
                                        {
                                            sb.Append(DateForMessageHeader(dtSentOn));
                                            sb.Append(" - ");
                                            sb.Append(sender);
                                            break;
                                        }
                                }

                                break;
                            }

                        case PfTOptions.FileOrganisation.EachSelectedMessageInSeparateFile:
                            {
                                sb.Append(DateForMessageHeader(dtSentOn));
                                break;
                            }
                    }
                }
            }
            return sb.ToString();
        }

        /// <summary>
        /// Local-format dates serve the DMY and From-first formats; the YMD formats use
        /// DateUtils.SortableDateString, and its second argument decides the separator variant. A
        /// format not listed gives an empty string.
        /// </summary>
        private static string DateForMessageHeader(DateTime dtSentOn)
        {
            StringBuilder sb = new StringBuilder();
            switch (PfTOptions.SelectedHeaderFormat)
            {
                case PfTOptions.MessageInfoFormatOption.FromDMY:
                case PfTOptions.MessageInfoFormatOption.FromToDMY:
                case PfTOptions.MessageInfoFormatOption.DMYFrom:
                case PfTOptions.MessageInfoFormatOption.DMYFromTo:
                    {
                        sb.Append(Utils.DateTimeAsStringInLocalFormat(dtSentOn));
                        break;
                    }

                case PfTOptions.MessageInfoFormatOption.YMDFrom:
                case PfTOptions.MessageInfoFormatOption.YMDFromTo:
                    {
                        sb.Append(DateUtils.SortableDateString(dtSentOn, false));
                        break;
                    }

                case PfTOptions.MessageInfoFormatOption.YMDFromWithSeparator:
                case PfTOptions.MessageInfoFormatOption.YMDFromToWithSeparator:
                    {
                        sb.Append(DateUtils.SortableDateString(dtSentOn, true));
                        break;
                    }
            }
            return sb.ToString();
        }

        /// <summary>
        /// For messages, the result is a complete attribute, name="...", built from the sender and
        /// date bookmark text. For attachments it is bare text with no name= prefix. Both file
        /// organisations give the same result, and any other organisation gives an empty string.
        /// </summary>
        private static string BookmarkName(bool isAttachment, string attachmentName, DateTime dtSentOn, int messageIndex, string sender)
        {
            string theHtml = string.Empty;
            if (isAttachment)
            {
                theHtml = "Attachment_" + attachmentName + SenderAndDateAsBookmarkText(sender, dtSentOn);
            }
            else
            {
                switch (PfTOptions.SelectedFileOrganisation)
                {
                    case PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile:
                        {
                            theHtml = "name=" + Strings.Chr(34) + SenderAndDateAsBookmarkText(sender, dtSentOn) + Strings.Chr(34);
                            break;
                        }

                    case PfTOptions.FileOrganisation.EachSelectedMessageInSeparateFile:
                        {
                            theHtml = "name=" + Strings.Chr(34) + SenderAndDateAsBookmarkText(sender, dtSentOn) + Strings.Chr(34);
                            break;
                        }
                }
            }
            return theHtml;
        }

        /// <summary>
        /// The decision comes from Output.PageBreakIsRequiredBeforeMessage with the number the
        /// caller passes. An empty return means no style is opened, and callers test for that empty
        /// string to choose how to close the tag.
        /// </summary>
        private static string PageHeaderStyleWithPageBreakBeforeIfRequired(int zeroBasedMessageIndex)
        {
            if (Output.PageBreakIsRequiredBeforeMessage(zeroBasedMessageIndex))
            {
                // Pagebreak style causes print but not on-screen problems for Word, probably less for Acrobat.
                if (PfTOptions.SelectedOutputType == PfTOptions.OutputType.PDF || PfTOptions.SelectedOutputType == PfTOptions.OutputType.Word)
                {
                    return string.Empty;
                }
                else
                {
                    // The returned attribute is left open: it ends after "always; " without a
                    // closing quote. In the H2 branch the caller appends styleForPageHeading
                    // straight after it, and that style string ends with the quote that closes
                    // this attribute; the P branch closes it with a quote. For PDF and Word output
                    // no page-break style is ever emitted.
                    return "style=" + Strings.Chr(34) + "page-break-before: always; ";
                }
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Sender is SentOnBehalfOfName whenever it differs from SenderName, so a delegated send
        /// shows the principal. Every Outlook field is HTML-encoded before use, and the date joins
        /// the long date and the short time of the current culture.
        /// </summary>
        public static string GetEmailProperties(Microsoft.Office.Interop.Outlook.MailItem oMail)
        {
            try
            {
                string sender = string.Empty;

                if (oMail.SenderName != oMail.SentOnBehalfOfName)
                    sender = oMail.SentOnBehalfOfName;
                else
                    sender = oMail.SenderName;
                sender = WebUtility.HtmlEncode(sender);

                string dateTime = string.Format("{0} {1}", oMail.SentOn.ToLongDateString(),
                    oMail.SentOn.ToShortTimeString());
                string recipient = WebUtility.HtmlEncode(oMail.To);
                string subject = WebUtility.HtmlEncode(oMail.Subject);
                string cc = WebUtility.HtmlEncode(oMail.CC);
                string bcc = WebUtility.HtmlEncode(oMail.BCC);

                StringBuilder sb = new StringBuilder();
                var objWrite = sb;
                string attachments = WebUtility.HtmlEncode(Mail.AttachmentDisplayNames(oMail));


                // HTML mail gets bold labels, a blank line before the attachments and categories,
                // and a closing span. Plain mail gets unbolded labels. CC, BCC and Categories
                // lines appear only when the raw field is not empty.
                if (oMail.BodyFormat == Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML)
                {
                    objWrite.AppendLine(strTahmoStyleFontSize10SpanStart);
                    objWrite.AppendLine(string.Format("<B>From:</B> {0}<BR/>", sender));
                    objWrite.AppendLine(string.Format("<B>Sent:</B> {0}<BR/>", dateTime));
                    objWrite.AppendLine(string.Format("<B>To:</B> {0}<BR/>", recipient));
                    objWrite.AppendLine(string.Format("<B>Subject:</B> {0}<BR/>", subject));

                    if (!string.IsNullOrEmpty(oMail.CC))
                        objWrite.AppendLine(string.Format("<B>CC:</B> {0}<BR/>", cc));
                    if (!string.IsNullOrEmpty(oMail.BCC))
                        objWrite.AppendLine(string.Format("<B>BCC:</B> {0}<BR/>", bcc));

                    objWrite.AppendLine("<BR/>");
                    // In this branch the attachment line depends on the display-name string being
                    // non-empty. The plain branch tests Attachments.Count instead.
                    if (!string.IsNullOrEmpty(attachments))
                        objWrite.AppendLine(string.Format("<B>Attachments:     </B>{0}<BR/>", attachments));

                    if (!string.IsNullOrEmpty(oMail.Categories))
                        objWrite.AppendLine("<B>Categories:     </B>" + WebUtility.HtmlEncode(oMail.Categories) + "<BR/>");

                    objWrite.AppendLine(strSpanEnd);
                }
                else
                {
                    objWrite.AppendLine(strTahmoStyleFontSize10SpanStart);
                    objWrite.AppendLine(string.Format("From: {0}<BR/>", sender));
                    objWrite.AppendLine(string.Format("Sent: {0}<BR/>", dateTime));
                    objWrite.AppendLine(string.Format("To: {0}<BR/>", recipient));
                    objWrite.AppendLine(string.Format("Subject: {0}<BR/>", subject));

                    if (!string.IsNullOrEmpty(oMail.CC))
                        objWrite.AppendLine(string.Format("CC: {0}<BR/>", cc));

                    if (!string.IsNullOrEmpty(oMail.BCC))
                        objWrite.AppendLine(string.Format("BCC: {0}<BR/>", bcc));

                    if (oMail.Attachments.Count > 0)
                        objWrite.AppendLine(string.Format("Attachments:     {0}<BR/>", attachments));
                    if (!string.IsNullOrEmpty(oMail.Categories))
                        objWrite.AppendLine("Categories:     " + WebUtility.HtmlEncode(oMail.Categories) + "<BR/>");
                }

                return sb.ToString();
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return "M";
            }
        }

        /// <summary>
        /// The title and introduction text are inserted without encoding, so any markup they
        /// contain is rendered. The company line appears only when the option is on and the name is
        /// not empty.
        /// </summary>
        public static string GetCoverPage()
        {
            StringBuilder html = new StringBuilder();
            string cn = string.Empty;

            html.Append(htmlHtmlDefault);

            html.Append(htmlHeadDefault);

            html.Append("<BODY>");

            html.AppendLine(strTahmoStyleFontSize10SpanStart);

            if (PfTOptions.ShowCompanyName && !string.IsNullOrEmpty(PfTOptions.CompanyName))
            {
                cn = "<center><font size=\"4\">" + PfTOptions.CompanyName + "</center>";
                html.AppendLine(cn);
            }
            html.AppendLine("<center><H1>" + PfTOptions.SelectedTitleText + "</H1></center>");
            // This font element stays open across the introduction and rules; the "</font>"
            // appended at the end of GetSummaryTable closes it.
            html.AppendLine("<font size=\"3\">");
            html.AppendLine("<BR><BR>");
            html.AppendLine(PfTOptions.SelectedIntroText);
            html.AppendLine("<hr style=\"height: '10'; text-align: 'left'; color: 'gray'; width: '100%'\"> ");
            html.AppendLine(GetSummaryTable());
            html.AppendLine("<hr style=\"height: '10'; text-align: 'left'; color: 'gray'; width: '100%'\"> ");
            html.AppendLine("<BR><BR>");
            html.Append("</BODY></HTML>");
            return html.ToString();
        }

        /// <summary>
        /// Counts across every row in the view, selected or not. Only non-attachment rows use a
        /// number. For example, message, attachment, message rows are shown as 1, blank, 2. These
        /// counters are not the Number column used for the body headers.
        /// </summary>
        private static string GetSummaryTable()
        {

            StringBuilder sb = new StringBuilder();
            AddHeadingForMessageListAsNamedAnchorBookmark(sb);
            string optionalFontSize = OptionalFontSize();

            // The cellspacing value is written with a leading space inside its quotes.
            // optionalFontSize may be empty, in which case only the font family is set.
            sb.Append("<table width=100% cellspacing=" + Strings.Chr(34) + " 10" + Strings.Chr(34) + " style = " + Strings.Chr(34) + optionalFontSize + " font-family:Calibri,Verdana,sans-serif" + Strings.Chr(34) + ">");
            sb.Append("<tbody>");

            AddTableHeadingsRow(sb);
            int messageNumber = 1;
            foreach (DataRowView drvMessage in SelectedCorrespondence.dsCorrespondence.SortedMessagesDataView())
            {
                if (drvMessage["To"].ToString().StartsWith("Attachment"))
                {
                    AddTableRowForAttachment(sb, drvMessage);
                }
                else
                {
                    AddTableRowForMessage(sb, messageNumber, drvMessage);
                    messageNumber += 1;
                }
            }
            sb.Append("</tbody>");
            sb.Append("</table>");
            sb.AppendLine("</font>");

            return sb.ToString();
        }

        /// <summary>
        /// Only the exact strings "8", "10", "12" and "14" map to pixel sizes. Any other value,
        /// including empty, sets no size, so the table keeps the inherited one.
        /// </summary>
        private static string OptionalFontSize()
        {
            string optionalFontSize = string.Empty;
            switch (PfTOptions.CoverTableFontSize)
            {
                case "8":
                    optionalFontSize = "font-size: 8px;";
                    break;
                case "10":
                    optionalFontSize = "font-size: 10px;";
                    break;
                case "12":
                    optionalFontSize = "font-size: 12px;";
                    break;
                case "14":
                    optionalFontSize = "font-size: 14px;";
                    break;
                default:
                    break;
            }

            return optionalFontSize;
        }

        private static void AddHeadingForMessageListAsNamedAnchorBookmark(StringBuilder sb)
        {
            sb.Append("<BR>");

            // This anchor name must match "#MessageList" in HTMLHyperlinkBackToMessageList for the
            // back links to work.
            string theHtml = "name=" + Strings.Chr(34) + "MessageList" + Strings.Chr(34);
            sb.Append("<H2 style=" + Strings.Chr(34) + styleForMessageListHeading + Strings.Chr(34) + "><a " + theHtml + "> Message List </a></H2>");
        }

        private static void AddTableHeadingsRow(StringBuilder sb)
        {
            sb.AppendLine("<tr> ");
            sb.Append("<th> Number </th >");
            sb.Append("<th> Date </th >");
            sb.Append("<th> From </th >");
            sb.Append("<th> To </th >");
            sb.Append("<th> Subject </th >");
            sb.Append("</tr>");
        }

        private static void AddTableRowForMessage(StringBuilder sb, int messageNumber, DataRowView drvMessage)
        {
            // The date cell uses the current culture's short date and short time, joined by " at
            // ". From, To and Subject are HTML-encoded.
            string id = CCSId(SenderAndDateAsBookmarkText(drvMessage["From"].ToString(), (DateTime)drvMessage["SentOn"]));
            string bookmarkText = BookmarkName(false, string.Empty, (DateTime)drvMessage["SentOn"], messageNumber, drvMessage["From"].ToString());
            sb.Append("<tr><td>");
            AddMessageNumberCell(sb, messageNumber, drvMessage, bookmarkText);
            sb.Append("</td><td>");
            sb.Append(string.Format("{0:d} at {0:t}", drvMessage["SentOn"]));
            sb.Append("</td><td>");
            sb.Append(WebUtility.HtmlEncode(drvMessage["From"].ToString()));
            sb.Append("</td><td>");
            sb.Append(WebUtility.HtmlEncode(drvMessage["To"].ToString()));
            sb.Append("</td><td>");
            sb.Append(WebUtility.HtmlEncode(drvMessage["Subject"].ToString()));
            sb.Append("</td></tr>");
        }

        /// <summary>
        /// Attachment rows leave the Number, Date and From cells empty and fill only To and
        /// Subject, keeping the five-column layout of the header row.
        /// </summary>
        private static void AddTableRowForAttachment(StringBuilder sb, DataRowView drvMessage)
        {
            string bookmarkText = WordUtils.ValidatedBookmarkName("Attachment:_" + drvMessage["Subject"].ToString());
            string id = CCSId("Attachment:_" + drvMessage["Subject"].ToString());

            sb.Append("<tr><td>");
            sb.Append("</td><td>");
            sb.Append("");
            sb.Append("</td><td>");
            sb.Append("");
            sb.Append("</td><td>");
            sb.Append(WebUtility.HtmlEncode(drvMessage["To"].ToString()));
            sb.Append("</td><td>");
            sb.Append(WebUtility.HtmlEncode(drvMessage["Subject"].ToString()));
            sb.Append("</td></tr>");
        }

        /// <summary>
        /// With hyperlinks on, the number is shown as "..N.." and links to the anchor that
        /// SenderAndDateAsBookmarkText gives for the same From and SentOn. For message 3 the link
        /// text is "..3..". Two messages with the same sender and date text share one target.
        /// </summary>
        private static void AddMessageNumberCell(StringBuilder sb, int messageNumber, DataRowView drvMessage, string bookmarkText)
        {
            if (PfTOptions.AddHyperlinks)
            {
                string hr = "<a href = #" + SenderAndDateAsBookmarkText(drvMessage["From"].ToString(), (DateTime)drvMessage["SentOn"]) + ">.." + messageNumber + "..</a>";
                sb.Append(hr);
            }
            else
            {
                sb.Append(messageNumber.ToString());
            }
        }

        /// <summary>
        /// Only the DMYFrom bookmark format puts the date first; every other value of
        /// SelectedBookmarkFormat puts the sender first. The date is always in the local format,
        /// and the two parts are joined by a single space.
        /// </summary>
        private static string SenderAndDateForBookmark(string sender, DateTime dtSentOn)
        {
            StringBuilder sb = new StringBuilder();
            if (PfTOptions.SelectedBookmarkFormat == PfTOptions.MessageInfoFormatOption.DMYFrom)
            {
                sb.Append(Utils.DateTimeAsStringInLocalFormat(dtSentOn));
                sb.Append(" ");
                sb.Append(sender);
            }
            else
            {
                sb.Append(sender);
                sb.Append(" ");
                sb.Append(Utils.DateTimeAsStringInLocalFormat(dtSentOn));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Follows the same bookmark-format test and joins sender and local date with a space,
        /// exactly as SenderAndDateForBookmark does.
        /// </summary>
        private static string SenderAndDateForHeader(string sender, DateTime dtSentOn)
        {
            StringBuilder sb = new StringBuilder();
            if (PfTOptions.SelectedBookmarkFormat == PfTOptions.MessageInfoFormatOption.DMYFrom)
            {
                sb.Append(Utils.DateTimeAsStringInLocalFormat(dtSentOn));
                sb.Append(" ");
                sb.Append(sender);
            }
            else
            {
                sb.Append(sender);
                sb.Append(" ");
                sb.Append(Utils.DateTimeAsStringInLocalFormat(dtSentOn));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Used both for the anchor names and for the summary-table hrefs, so any change here moves
        /// both together.
        /// </summary>
        private static string SenderAndDateAsBookmarkText(string sender, DateTime dtSentOn)
        {
            return WordUtils.ValidatedBookmarkName(SenderAndDateForBookmark(sender, dtSentOn));
        }

        /// <summary>
        /// Produces an attribute such as id="Message 3. sender - date", with the name HTML-encoded
        /// inside double quotes.
        /// </summary>
        private static string CCSId(string name)
        {
            ValidatedCssIdentifier(name);
            return "id=" + Strings.Chr(34) + WebUtility.HtmlEncode(name) + Strings.Chr(34);
        }

        /// <summary>
        /// Spaces and dots become underscores first. Any name containing a letter or underscore
        /// matches the pattern somewhere and is returned at that point, so "a.b c" gives "a_b_c".
        /// Otherwise only letters, digits, underscores and hyphens are kept, so "123!" gives "123".
        /// </summary>
        private static string ValidatedCssIdentifier(string draftName)
        {
            string newName = string.Empty;
            draftName = draftName.Replace(" ", "_");
            draftName = draftName.Replace(".", "_");
            var re = new Regex(@"-?[_a-zA-Z]+[_a-zA-Z0-9-]*");
            if (re.IsMatch(draftName))
            {
                return draftName;
            }
            var aBuilder = new StringBuilder();
            string value = draftName;
            int i = 0;
            while (i < value.Length)
            {
                char charIn = value[i];
                if (char.IsLetterOrDigit(charIn) || charIn.ToString() == "_" || charIn.ToString() == "-")
                {
                    aBuilder.Append(charIn);
                }
                i++;
            }

            draftName = aBuilder.ToString();

            return draftName;
        }

    }
}
