/*
 * Reads Outlook mail items through the Office interop. It sorts attachments into embedded and
 * ordinary ones by their MAPI properties, saves attachments and the mail itself to disk, lists
 * attachment names as plain text or as HTML links, and reduces an HTML body to plain text. The
 * message ID is the tick count of the mail's SentOn time. SetMessageID stores it in a static
 * field, and FilesFolderPath, MessageID and the save methods read it from there, so SetMessageID
 * must run for the current mail before any of those paths are built. Plain-text conversion first
 * runs TidyBody, then splits the body on '>' and passes each piece through a fixed chain of
 * helpers. Most methods that fetch an Attachments collection release it through ComObjects when
 * done.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.Office.Interop.Outlook;
using System.IO;
using Exception = System.Exception;
using Application = System.Windows.Forms.Application;

namespace CyviTia.AddinUtils
{
    public static class Mail
    {
        /// <summary>
        /// Opening span that sets 10pt Tahoma. TidyBody inserts it after &lt;BODY&gt; and
        /// strTahomaStyleEnd before &lt;/BODY&gt; when the body is not HTML.
        /// </summary>
        internal static string strTahmoStyleStart = "<span lang=EN-US style='font-size:10.0pt;font-family:" + Strings.Chr(34).ToString() + "Tahoma" + Strings.Chr(34).ToString() + "," + Strings.Chr(34).ToString() + "sans-serif" + Strings.Chr(34).ToString() + "'>";
        static string strTahomaStyleEnd = "</span>";
        static string tempFolderId = string.Empty;
        /// <summary>
        /// Each PR_..._str tag below is appended to this prefix to form the property name passed to
        /// PropertyAccessor.GetProperty.
        /// </summary>
        static string PR_SCHEMA = "http://schemas.microsoft.com/mapi/proptag/";
        static string PR_ATTACH_CONTENT_ID_str = "0x3712001E";
        static string PR_ATTACH_CONTENT_ID_W_str = "0x3712001F";
        static string PR_ATTACH_FLAGS_str = "0x37140003";
        static string PR_ATTACH_METHOD_str = "0x37050003";
        static string PR_ATTACH_CONTENT_LOCATION_str = "0x3713001E";
        static string PR_ATTACH_CONTENT_LOCATION_W_str = "0x3713001F";

        /// <summary>
        /// Current message ID, shared by every method here. It stays empty until SetMessageID
        /// succeeds, and it keeps the last mail's value until it is set again.
        /// </summary>
        static string messageID = string.Empty;
        private static string tempFolderPath = string.Empty;

        #region Methods

        public static bool IsNewMailItem(MailItem oMailItem)
        {
            // True only when both the body and the EntryID are empty. A mail with typed but
            // unsaved text counts as not new, and so does a saved mail with an empty body.
            if (string.IsNullOrEmpty(oMailItem.Body) && (string.IsNullOrEmpty(oMailItem.EntryID)))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Returns the mail's HTMLBody unchanged; nothing is written to disk here.
        /// </summary>
        internal static string SaveFilesAndReturnHTML(MailItem olMail)
        {
            string tempFolder = string.Empty;
            string Body = olMail.HTMLBody;

            return Body;
        }

        public static string SaveMailAsHtmlWithFiles(MailItem olMail)
        {
            // Attachments are written first, into the folder named by the message ID. That call
            // also sets messageID, but only when the mail has attachments, so for a mail without
            // any, path1 uses whatever ID was set last.
            SaveAttachmentsToTempFolderIfRequired(olMail);

            string filename = Utils.GetFilenameWithoutIllegalCharacters(olMail.Subject);
            string path1 = Locations.AppDataFolderPath + @"\" + messageID + ".html";

            // Outlook writes the whole mail as HTML to path1, which is then read back as text and
            // returned.
            olMail.SaveAs(path1, OlSaveAsType.olHTML);

            string HTMLBody = FileUtils.ReadTextFile(path1);
            return HTMLBody;
        }

        public static string SetMessageID(MailItem oMail)
        {
            try
            {
                if (oMail != null)
                {
                    // Mails with the same SentOn get the same ID and so share one files folder. On
                    // a null mail, or when reading SentOn throws, the previous ID is returned
                    // unchanged.
                    messageID = oMail.SentOn.Ticks.ToString();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
            return messageID;
        }

        public static string FilesFolderPath()
        {
            // For example, with ID 638000000000000000 the folder is the correspondence path
            // followed by \638000000000000000_files.
            return Locations.CorrespondenceDataFolderPath() + @"\" + messageID + "_files";
        }

        public static string MessageID()
        {
            return messageID;
        }

        /// <summary>
        /// An attachment counts as embedded when PR_ATTACH_CONTENT_ID_W and
        /// PR_ATTACH_CONTENT_LOCATION are both non-empty, or its flags read "4", or its method
        /// reads "6". An attachment with no content ID, flags "0" and method "1" returns false. Any
        /// unexpected failure is handled and reported as not embedded, so the attachment is then
        /// treated as ordinary.
        /// </summary>
        public static bool AttachmentIsEmbedded(Attachment oAttachment)
        {
            try
            {
                // A content ID or location the attachment does not have reads as empty, as on
                // every ordinary attachment.
                string PR_ATTACH_CONTENT_ID = PropertyOrEmpty(oAttachment, PR_ATTACH_CONTENT_ID_str);
                string PR_ATTACH_CONTENT_ID_W = PropertyOrEmpty(oAttachment, PR_ATTACH_CONTENT_ID_W_str);
                string PR_ATTACH_CONTENT_LOCATION = PropertyOrEmpty(oAttachment, PR_ATTACH_CONTENT_LOCATION_str);
                string PR_ATTACH_CONTENT_LOCATION_W = PropertyOrEmpty(oAttachment, PR_ATTACH_CONTENT_LOCATION_W_str);
                string PR_ATTACH_FLAGS = string.Empty;
                // Unlike the content values, a failed read of the flags or method is logged. The
                // value stays empty, so its test below cannot match.
                try
                {
                    PR_ATTACH_FLAGS = oAttachment.PropertyAccessor.GetProperty(PR_SCHEMA + PR_ATTACH_FLAGS_str).ToString();
                }
                catch (Exception ex) { Log.Error(ex); }
                string PR_ATTACH_METHOD = string.Empty;
                try
                {
                    PR_ATTACH_METHOD = oAttachment.PropertyAccessor.GetProperty(PR_SCHEMA + PR_ATTACH_METHOD_str).ToString();
                }
                catch (Exception ex) { Log.Error(ex); }

                if ((!string.IsNullOrEmpty(PR_ATTACH_CONTENT_ID_W) && !string.IsNullOrEmpty(PR_ATTACH_CONTENT_LOCATION)) ||
                    PR_ATTACH_FLAGS == "4" || PR_ATTACH_METHOD == "6")
                {
                    return true;
                }
                return false;

            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
                return false;
            }
        }

        // Outlook throws for a property that the attachment does not have.
        internal static string PropertyOrEmpty(Attachment oAttachment, string tag)
        {
            // Any failure in the read becomes an empty string, not only a missing property, so
            // callers cannot tell the two cases apart.
            try { return oAttachment.PropertyAccessor.GetProperty(PR_SCHEMA + tag).ToString(); }
            catch (Exception) { return string.Empty; }
        }

        public static void CreateAndSetFilesFolder(MailItem oMail)
        {
            // The ID must be set before FilesFolderPath is built; otherwise the folder would be
            // named from the previous mail's ID or from an empty one.
            SetMessageID(oMail); //get message id from mail
            if (!System.IO.Directory.Exists(FilesFolderPath()))
            {
                System.IO.Directory.CreateDirectory(FilesFolderPath());
            }
        }

        public static void SaveAttachmentsToTempFolderIfRequired(MailItem oMail)
        {
            // With no attachments, messageID is left as it was, and nothing is logged or released.
            if (oMail.Attachments.Count == 0)
            {
                return;
            }

            string mailID = Mail.SetMessageID(oMail);

            Microsoft.Office.Interop.Outlook.Attachments oAttachments = oMail.Attachments;
            if (oAttachments != null)
            {
                LogAttachmentNames(oMail);
                foreach (Attachment oAttachment in oAttachments)
                {
                    // Embedded attachments are saved only when PfTOptions.ShowEmbeddedImages is
                    // on; ordinary attachments are always saved.
                    if (AttachmentIsEmbedded(oAttachment))
                    {
                        if (PfTOptions.ShowEmbeddedImages)
                        {
                            SaveAttachment(oAttachment, mailID);
                        }
                    }
                    else
                    {
                        SaveAttachment(oAttachment, mailID);
                    }
                }
            }
            // Lets the UI process pending messages after the save loop, before the collection is
            // released.
            Application.DoEvents();
            if (oAttachments != null)
            {
                ComObjects.ReleaseComObject(oAttachments);
            }
        }

        public static string SaveAttachment(Attachment oAttachment, string mailID)
        {
            string SavePath = string.Empty;
            string attachmentFileName = string.Empty;
            if (oAttachment != null)
            {
                try
                {

                    if (oAttachment.FileName != null)
                    {
                        attachmentFileName = Utils.GetFilenameWithoutIllegalCharacters(oAttachment.FileName);
                        // The target is the correspondence subfolder for this mailID plus the
                        // cleaned file name. GetAttachmentFilePathTrimmedIfTooLong may then
                        // shorten it.
                        SavePath = Locations.CorrespondencePathWith_FileSubFolder(mailID) + @"\" + attachmentFileName;
                        SavePath = Utils.GetAttachmentFilePathTrimmedIfTooLong(SavePath);

                        // An existing file at the same path is kept, not overwritten, so of two
                        // attachments with the same cleaned name only the first reaches disk. The
                        // path is returned either way.
                        if (!File.Exists(SavePath))
                        {
                            Log.Record("Save attachment: " + SavePath);
                            oAttachment.SaveAsFile(SavePath);
                        }
                    }
                }
                catch (Exception ex)
                {

                    // On failure, the raw name, the cleaned name and the path built so far are
                    // logged, and that partly built path is returned.
                    StringBuilder messageBuilder = new StringBuilder();
                    messageBuilder.AppendLine("oAttachment.FileName: " + oAttachment.FileName);
                    messageBuilder.AppendLine("attachmentFileName without illegal characters: " + attachmentFileName);
                    messageBuilder.AppendLine("SavePath: " + SavePath);
                    Log.Error(ex, "", messageBuilder.ToString());
                }
            }

            // Empty when oAttachment is null or has no FileName.
            return SavePath;
        }


        public static int CountOfNonEmbeddedAttachments(MailItem oMail)
        {

            Microsoft.Office.Interop.Outlook.Attachments oAttachments = oMail.Attachments;
            int count = default(int);

            // For plain-text mails every attachment is counted without an embedding check;
            // otherwise each one goes through AttachmentIsEmbedded.
            if (oMail.BodyFormat == OlBodyFormat.olFormatPlain)
            {
                return oAttachments.Count;
            }
            else
            {
                foreach (Attachment oAttachment in oAttachments)
                {
                    if ((AttachmentIsEmbedded(oAttachment) == false))
                    {
                        count = count + 1;
                    }
                }
                return count;
            }
        }

        private static void LogAttachmentNames(MailItem oMail)
        {
            Microsoft.Office.Interop.Outlook.Attachments oAttachments = null;
            try
            {
                oAttachments = oMail.Attachments;
                if (oAttachments.Count > 0)
                {
                    Log.List("*** Attachments ***");
                    // Outlook collections are indexed from 1, so the loop runs from 1 to Count.
                    // Each logged line reads like "1: Report report.pdf".
                    for (int i = 1; i <= oAttachments.Count; i++)
                    {
                        Log.List(i + ": " + oAttachments[i].DisplayName + " " + oAttachments[i].FileName);
                    }
                }

            }
            catch (Exception ex) { ErrorHandler.Handle(ex); }
            finally
            {
                if (oAttachments != null) ComObjects.ReleaseComObject(oAttachments);
            }
        }

        /// <summary>
        /// Returns the display names of non-embedded attachments in collection order. If an error
        /// stops the loop, the names gathered so far are still returned.
        /// </summary>
        public static List<string> AttachmentDisplayNamesList(MailItem oMail)
        {
            Microsoft.Office.Interop.Outlook.Attachments oAttachments = null;
            var attachmentsList = new List<string>();
            try
            {
                oAttachments = oMail.Attachments;
                foreach (Attachment oAttachment in oAttachments)
                {
                    if (!AttachmentIsEmbedded(oAttachment))
                    {
                        attachmentsList.Add(oAttachment.DisplayName);
                    }
                }

            }
            catch (Exception ex) { ErrorHandler.Handle(ex); }
            finally
            {
                if (oAttachments != null) ComObjects.ReleaseComObject(oAttachments);
            }
            return attachmentsList;
        }

        /// <summary>
        /// Builds a comma-separated run of HTML links, one per non-embedded attachment, with the
        /// file name in href and the display name as the link text, both HTML-encoded. For example,
        /// attachments a.pdf and b&amp;c.doc whose display names match their file names give &lt;a
        /// href="a.pdf"&gt;a.pdf&lt;/a&gt;, &lt;a
        /// href="b&amp;amp;c.doc"&gt;b&amp;amp;c.doc&lt;/a&gt;.
        /// </summary>
        public static string AttachmentDisplayNames(MailItem oMail)
        {
            Microsoft.Office.Interop.Outlook.Attachments oAttachments = null;
            string strAttachments = string.Empty;
            int NonEmbeddedAttachmentsCount = 0;
            try
            {
                oAttachments = oMail.Attachments;
                if (oAttachments.Count > 0)
                {
                    for (int i = 1; i <= oAttachments.Count; i++)
                    {
                        if (!AttachmentIsEmbedded(oMail.Attachments[i]))
                        {
                            // A comma goes before every link except the first. When this runs, the
                            // count of links so far is always below the total, so the first test
                            // alone decides.
                            if (NonEmbeddedAttachmentsCount > 0 & NonEmbeddedAttachmentsCount < oAttachments.Count)
                            {
                                strAttachments = strAttachments + ", ";
                            }
                            strAttachments = strAttachments + "<a href=" + Strings.Chr(34) + System.Net.WebUtility.HtmlEncode(oMail.Attachments[i].FileName) + Strings.Chr(34) + ">" + System.Net.WebUtility.HtmlEncode(oMail.Attachments[i].DisplayName) + "</a>";
                            NonEmbeddedAttachmentsCount = NonEmbeddedAttachmentsCount + 1;
                        }
                    }
                }

            }
            catch (Exception ex) { ErrorHandler.Handle(ex); }
            finally
            {
                if (oAttachments != null) ComObjects.ReleaseComObject(oAttachments);
            }
            return strAttachments;
        }

        /// <summary>
        /// Loads the image file, saves it again in its own format into memory and returns those
        /// bytes as Base64. Any failure, such as a missing or non-image file, is logged and yields
        /// an empty string.
        /// </summary>
        public static string Base64ImageFromPath(String path)
        {
            try
            {
                using (System.Drawing.Image image = System.Drawing.Image.FromFile(path))
                {
                    using (MemoryStream m = new MemoryStream())
                    {
                        image.Save(m, image.RawFormat);
                        return Convert.ToBase64String(m.ToArray());
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex, "path: " + path);
                return string.Empty;
            }
        }

        /// <summary>
        /// Replaces break openings and div closings with the literal marker "vbCrLf", which
        /// PlainText later turns into CRLF. The longer "&lt;BR/" and "&lt;br/" forms are handled
        /// before "&lt;BR" and "&lt;br"; in the other order "&lt;br/" would leave "vbCrLf/" behind.
        /// Mixed-case forms such as "&lt;Br" are not matched.
        /// </summary>
        private static void ReplaceHtmlBreaksOrDivEndsWithVbCrLfrLf(ref bool blnLineEnds, ref string strLine)
        {
            string strResult = null;

            if (strLine.Contains("<BR/"))
            {
                strResult = strLine.Replace("<BR/", "vbCrLf");
                strLine = strResult;
                blnLineEnds = true;
            }
            if (strLine.Contains("<br/"))
            {
                strResult = strLine.Replace("<br/", "vbCrLf");
                strLine = strResult;
                blnLineEnds = true;
            }
            if (strLine.Contains("<BR"))
            {
                strResult = strLine.Replace("<BR", "vbCrLf");
                strLine = strResult;
                blnLineEnds = true;
            }
            if (strLine.Contains("<br"))
            {
                strResult = strLine.Replace("<br", "vbCrLf");
                strLine = strResult;
                blnLineEnds = true;
            }
            if (strLine.Contains(@"</div"))
            {
                strResult = strLine.Replace(@"</div", "vbCrLf");
                strLine = strResult;
                blnLineEnds = true;
            }
            if (strLine.Contains(@"</DIV"))
            {
                strResult = strLine.Replace(@"</DIV", "vbCrLf");
                strLine = strResult;
                blnLineEnds = true;
            }
        }

        private static void RemoveAnyTextWithinPseudoBrackets(ref string strLine)
        {
            if (strLine.Contains("&lt;"))
            {
                // A line holding only "&lt;" and spaces becomes empty.
                if (strLine.Trim() == "&lt;")
                {
                    strLine = string.Empty;
                    return;
                }
                // Everything from the first "&lt;" up to the first "&gt;" is dropped. With no
                // "&gt;", the rest of the line is dropped. For example, "a &lt;x&gt; b" becomes "a
                // b".
                long intStartAngleBracket = strLine.IndexOf("&lt;");
                string strRemaining = strLine.Substring(0, (int)intStartAngleBracket).Trim();
                string strFollowing = string.Empty;
                if (strLine.Contains("&gt;"))
                {
                    long intEndAngleBracket = strLine.IndexOf("&gt;");
                    // Adding 4 skips the four characters of "&gt;" itself.
                    strFollowing = strLine.Substring((int)intEndAngleBracket + 4);
                }
                strLine = strRemaining + strFollowing;
            }
        }

        private static void RemoveNonbreakingSpaces(ref string strLine)
        {
            if (strLine.Contains("&nbsp;"))
            {
                strLine = strLine.Replace("&nbsp;", " ");
            }
        }

        /// <summary>
        /// Works on the pieces between '&gt;' characters.
        /// "&lt;p&gt;&lt;b&gt;Hi&lt;/b&gt;&lt;br&gt;there&lt;/p&gt;" splits into "&lt;p", "&lt;b",
        /// "Hi&lt;/b", "&lt;br", "there&lt;/p" and "". The "&lt;br" piece starts a new line, and
        /// each text piece loses its trailing tag, giving "Hi", a line break, then "there".
        /// </summary>
        internal static string PlainText(string strHTML)
        {
            strHTML = TidyBody(strHTML, true);
            string[] arr = strHTML.Split('>');
            bool blnLineEnds2 = false;
            StringBuilder strBdr = new StringBuilder();
            string strLine = null;
            for (int i = 0; i <= arr.Length - 1; i++)
            {
                strLine = arr[i].Trim();
                // A piece that starts with "<" is a tag with no text, so it can only start a new
                // line.
                if (strLine.Trim().StartsWith("<"))
                {
                    StartNewLineOrRowIfNecessary(strBdr, strLine);
                    continue;
                }
                // Skips the piece holding the forwarded-message marker and the piece ending in
                // "</style", whose text is style-sheet content.
                if (strLine.Contains("-----Forwarded message-----") || strLine.Contains("</style"))
                {
                    continue;
                }
                // Order matters here. Breaks become the "vbCrLf" marker before RemoveClosingTag
                // cuts at the first "<", so "Hi<br" keeps its line end as "HivbCrLf". Entities are
                // decoded only after the cut, so a decoded "<" in the text is not taken for a tag.
                ReplaceHtmlBreaksOrDivEndsWithVbCrLfrLf(ref blnLineEnds2, ref strLine);
                RemoveClosingTag(ref strLine);
                RemoveNonbreakingSpaces(ref strLine);
                ReplaceGreaterThanAndLessThanCodesWithAngleBrakets(ref strLine);
                string strFirstHalf = "class=\"\"";
                strLine = strLine.Replace(strFirstHalf, "");
                string strSecondHalf = "class=\"Apple-interchange-newline\"";
                strLine = strLine.Replace(strSecondHalf, "");
                // Blank pieces add nothing. A piece ending in ':' gets a trailing space so that
                // "From:" and the name after it are not joined.
                if (strLine.Trim().Length > 0)
                {
                    strLine = strLine.Trim();
                    if (strLine.EndsWith(":"))
                    {
                        strLine = strLine + " ";
                    }
                    strBdr.Append(strLine);
                }
            }
            // Markers become CRLF only at the end, after every piece has been trimmed, so the
            // trimming cannot strip the line ends.
            strBdr.Replace("vbCrLf", "\r\n");
            return strBdr.ToString();
        }

        /// <summary>
        /// Keeps only the text before the first '&lt;'; for example, "Hello&lt;/p" becomes "Hello".
        /// </summary>
        private static void RemoveClosingTag(ref string line)
        {
            if (line.Contains("<"))
            {
                line = line.Substring(0, line.IndexOf("<"));
            }
        }

        private static void ReplaceGreaterThanAndLessThanCodesWithAngleBrakets(ref string line)
        {
            if (line.Contains("&lt;"))
            {
                line = line.Replace("&lt;", "<");
            }
            if (line.Contains("&gt;"))
            {
                line = line.Replace("&gt;", ">");
            }
        }


        private static void StartNewLineOrRowIfNecessary(StringBuilder sb, string strLine)
        {
            // A new line follows a break tag, a piece that is exactly "</tr" in any case, or a
            // piece ending in "</p" or "</P".
            if (strLine.StartsWith("<BR") || strLine.StartsWith("<br")
                || strLine.ToLower() == "</tr"
                || strLine.EndsWith("</p") || strLine.EndsWith("</P"))
            {
                sb.AppendLine();
            }
        }

        /// <summary>
        /// Returns the line unchanged.
        /// </summary>
        internal static string PlainTextLine(string line)
        {
            return line;
        }

        internal static string TidyBody(string strBody, bool isHtml)
        {
            strBody = HTMLCleaner.CleanHTML(strBody);
            //Preprocess html
            #region Build Template Style (Tahoma)
            StringBuilder bdr = new StringBuilder(strBody);

            // After HTMLCleaner runs, the supportLists and endif conditional-comment markers are
            // stripped.
            bdr.Replace("<!--[if !supportLists]-->", "");
            bdr.Replace("<!--[endif]-->", "");
            // For non-HTML bodies the content is wrapped in the Tahoma span. This takes effect
            // only where upper-case <BODY> tags appear, because Replace is case-sensitive.
            if (!isHtml)
            {
                bdr.Replace("<BODY>", "<BODY>" + strTahmoStyleStart);
                bdr.Replace("</BODY>", strTahomaStyleEnd + "</BODY>");
            }
            // Header labels get their colon moved inside the bold tag; for example, "From</b>:"
            // becomes "From:</b>".
            bdr.Replace("From</b>:", "From:</b>");
            bdr.Replace("To</b>:", "To:</b>");
            bdr.Replace("Sent</b>:", "Sent:</b>");
            bdr.Replace("Subject</b>:", "Subject:</b>");
            strBody = bdr.ToString();
            if (!strBody.Contains("<b>From:</b>"))
            {
                Strings.Replace(strBody, "From:", "<b>From:</b>", 1, -1, CompareMethod.Binary);
            }
            if (!strBody.Contains("<b>To:</b>"))
            {
                Strings.Replace(strBody, "To:", "<b>To:</b>", 1, -1, CompareMethod.Binary);
            }
            if (!strBody.Contains("<b>Sent:</b>"))
            {
                Strings.Replace(strBody, "Sent:", "<b>Sent:</b>", 1, -1, CompareMethod.Binary);
            }
            if (!strBody.Contains("<b>Subject:</b>"))
            {
                Strings.Replace(strBody, "Subject:", "<b>Subject:</b>", 1, -1, CompareMethod.Binary);
            }
            #endregion
            return strBody;
        }

        /// <summary>
        /// True when PlainText leaves any non-whitespace. For example,
        /// "&lt;p&gt;&amp;nbsp;&lt;/p&gt;" leaves only a space once the entity is replaced, so it
        /// returns false.
        /// </summary>
        internal static bool HtmlContainsText(string html)
        {
            if (String.IsNullOrEmpty(PlainText(html).Trim()))
            {
                return false;
            }
            return true;
        }

        #endregion
    }
}
