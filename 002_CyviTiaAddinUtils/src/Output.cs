/*
 * Turns the selected correspondence into output files (HTML, Word or PDF) or sends it to the
 * printer. AsFile is the entry point for file output. It warns according to the licence state,
 * then either assembles one document for all selected items or writes one file per selected
 * message, with an optional cover page and CSV list. Word and PDF output goes through Word
 * interop: each item is first written as an HTML file in the app data folder, then inserted or
 * converted by Word. The static fields carry state between calls, so AsFile must set feedbackLabel
 * and the single-file base path before the helpers that read them run. Print sends the browser's
 * content to the printer and can then print attachment files through the shell's Print verb.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Microsoft.Office.Interop.Word;
using Application = Microsoft.Office.Interop.Word.Application;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Static class, so the fields below are shared by every caller and hold values left by the
    /// previous output run until they are overwritten.
    /// </summary>
    public static class Output
    {
        /// <summary>
        /// Display wording for the three CSV list filter choices; SaveMessageListAsCSVIfRequired
        /// switches on the matching PfTOptions.CSVFilterOption values, not on these strings.
        /// </summary>
        public static string strSelectedMessagesWithAllAttachments = "Selected messages + all attachments";
        public static string strSelectedMessagesWithoutAttachments = "Selected messages (without attachments)";
        public static string strSelectedMessagesWithSelectedAttachments = "Selected messages + selected attachments";

        /// <summary>
        /// Set by AsFile only when everything goes into a single file; the extension is added later
        /// depending on the output type.
        /// </summary>
        private static string OutputFileNameWithPathWithoutExtension = string.Empty;
        /// <summary>
        /// Assigned only on the single-file HTML path, so for Word or PDF the log line in
        /// ProcessAsSingleFile shows whatever value it already held.
        /// </summary>
        private static string OutputFileNameWithPath = string.Empty;
        public static string TempWorkingFolderPath = string.Empty;
        private static string filePathToHtmlTextInAppData = string.Empty;
        /// <summary>
        /// Assigned at the start of AsFile and used by FeedbackAndLog, so FeedbackAndLog needs
        /// AsFile to have run first or the label is null.
        /// </summary>
        private static Label feedbackLabel;

        public static void AsFile(string htmlText, Label lblfeedback)
        {
            // Runs before the output folder check, so the licence warning (and the evaluation
            // counter it increments) happens even when no folder has been chosen.
            WarnAboutOutputLimitationIfAppropriate();

            feedbackLabel = lblfeedback;

            // Without a chosen output folder nothing is written and the feedback label is left
            // untouched.
            if (Locations.UserHasSelectedOutputFolder())
            {
                // For one-file-per-message output, attachments are copied first and their stored
                // file names are then updated, so the links written into each message file can
                // point at the copied attachment files.
                if (PfTOptions.SelectedFileOrganisation == PfTOptions.FileOrganisation.EachSelectedMessageInSeparateFile
                    && PfTOptions.IncludeMessagesInOutput)
                {
                    CopyAttachmentsToOutputFolder();
                    SelectedCorrespondence.dsCorrespondence.UpdateAttachmentFileNamesToRefelectSelectedFileFormat();
                }

                switch (PfTOptions.SelectedFileOrganisation)
                {
                    case PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile:
                        // Base path without extension; ProcessAsSingleFile and its helpers add
                        // .html, .doc or .pdf according to the selected output type.
                        OutputFileNameWithPathWithoutExtension = Locations.UserSelectedOutputFolderPath + "\\" + Utils.GetFilenameWithoutIllegalCharacters(PfTOptions.SelectedTitleText);
                        ProcessAsSingleFile(htmlText);
                        break;
                    case PfTOptions.FileOrganisation.EachSelectedMessageInSeparateFile:
                        ProcessAsMultipleFiles();
                        break;
                }

                //Clean up!
                GC.Collect();
                // Collecting, waiting for finalizers and collecting again lets objects freed by
                // finalizers in the first pass be reclaimed in the second, which includes COM
                // wrappers left over from Word interop.
                GC.WaitForPendingFinalizers();
                GC.Collect();
                GC.WaitForPendingFinalizers();
                // An empty string makes FeedbackAndLog clear the label and reset its colour.
                FeedbackAndLog("");
            }
        }

        /// <summary>
        /// Limited and None are mutually exclusive, so at most one of the two warnings is shown;
        /// Unlimited shows nothing. The warning does not block output by itself;
        /// ProcessingMessageIsAllowedByLicence does the actual restricting.
        /// </summary>
        public static void WarnAboutOutputLimitationIfAppropriate()
        {
            if (PfTOptions.SetOutputAllowedByLicenceAndOutputType == PfTOptions.OutputAllowed.Limited)
            {
                WarnAboutOutputLimitations();
                return;
            }

            if (PfTOptions.SetOutputAllowedByLicenceAndOutputType == PfTOptions.OutputAllowed.None)
            {
                WarnEvaluationOver();
            }
        }

        private static void WarnAboutOutputLimitations()
        {
            // The registry counter is read, incremented and written back on every limited output,
            // so each call to this method uses up one of the evaluation outputs.
            int i = RegManager.IntFromRegValue(RegManager.RegKeyEvalsUsed);
            i++;
            RegManager.Write(RegManager.RegKeyEvalsUsed, i.ToString());

            StringBuilder sb = new StringBuilder();
            // The number shown is the count after this output has been added, so the first limited
            // output shows 1.
            sb.AppendLine("You have used " + i.ToString() + " of your 10 prints or outputs to file.");
            sb.AppendLine();

            sb.Append("While in evaluation mode output is limited to a cover sheet (if you have opted to include one)");
            sb.AppendLine(" and the first message.");
            sb.AppendLine();

            sb.Append("You can view the whole of the output in the Preview tab of the main PfT window, ");
            sb.AppendLine("but you cannot print or save the whole thing without a licence.");
            sb.AppendLine();

            sb.AppendLine("Once you have bought a licence and Registered it on this computer all restrictions will be removed.");

            // Shows the text together with a labelled link button through FormUtils.
            FormUtils.MessageWithLink("Print for Trial Evaluation", sb.ToString(), "How to buy a licence", "http://product.example/buy/");
        }

        private static void WarnEvaluationOver()
        {
            StringBuilder sb = new StringBuilder();
            // Shown only when the licence state is None; no counter is changed here.
            sb.AppendLine("You have used all of the 10 prints or outputs to file allowed during evaluation.");
            sb.AppendLine();

            sb.Append("You can view your output in the Preview tab of the main PfT window, ");
            sb.AppendLine("but you cannot print or save it without a licence.");
            sb.AppendLine();

            sb.AppendLine("Once you have bought a licence and Registered it on this computer all restrictions will be removed.");

            FormUtils.MessageWithLink("Print for Trial Evaluation", sb.ToString(), "How to buy a licence", "https://product.example/buy/");
        }

        //SINGLE FILE STUFF
        private static void ProcessAsSingleFile(string htmlText)
        {
            // A copy of the whole HTML is saved to the app data folder under the title-based file
            // name (without extension) before any output is built.
            SaveHtmlTextToAppData(htmlText);
            // Attachments are copied to the output folder under their own file names, because the
            // single-file path in OutputPathForAttachment keeps the original names.
            CopyAttachmentsToOutputFolder();

            string fileNameAndPath;

            switch (PfTOptions.SelectedOutputType)
            {
                case PfTOptions.OutputType.HTML:
                    OutputFileNameWithPath = OutputFileNameWithPathWithoutExtension + ".html";
                    ProcessAsSingleHtmlFile(OutputFileNameWithPath, htmlText);
                    break;
                case PfTOptions.OutputType.Word:
                case PfTOptions.OutputType.PDF:
                    // Word and PDF share one route: a .doc is always built and saved first, and
                    // for PDF it is exported and then deleted by ExportDocAsPDF.
                    fileNameAndPath = OutputFileNameWithPathWithoutExtension + ".doc";
                    string PdfFileNameAndPath = OutputFileNameWithPathWithoutExtension + ".pdf";
                    ProcessAsSingleWordOrPdfFile(fileNameAndPath, PdfFileNameAndPath);
                    break;
            }

            // The log is cleared before the final record, so only the output location line remains
            // after a single-file run.
            Log.Clear();
            string logMessage = "Output created at " + OutputFileNameWithPath;
            Log.Record(logMessage);
        }

        /// <summary>
        /// The document is built, tidied (spacing), numbered if required, then saved or exported.
        /// Any failure is caught here, so AsFile continues to its cleanup either way.
        /// </summary>
        private static void ProcessAsSingleWordOrPdfFile(string wordOutputPathAndFileName, string pdfOutputPathAndFileName)
        {
            Application oWord = null;
            Microsoft.Office.Interop.Word.Document oDoc = null;
            string msg = string.Empty;

            try
            {
                FeedbackAndLog("Creating Word application");
                oWord = new Microsoft.Office.Interop.Word.Application();

                FeedbackAndLog("Creating new Word document: " + PfTOptions.SelectedIntroText);
                // Returns a document that is already saved at the .doc path, with cover page,
                // messages and attachments inserted in order.
                oDoc = ProcessAsSingleWordFileWithAttachments(oWord, wordOutputPathAndFileName);

                // The tidy-up helper returns the document it works on, and the result replaces
                // oDoc so later steps use it.
                oDoc = WordUtils.DocumentWithSinglespacingAndSpaceBeforeAndAfterParagraphaRemoved(oDoc);

                if (PfTOptions.ShowPageNumbering)
                {
                    oDoc = WordUtils.AddPageNumbersToDoc(oDoc, PfTOptions.SelectedTitleText);
                }

                switch (PfTOptions.SelectedOutputType)
                {
                    case PfTOptions.OutputType.PDF:
                        ExportDocAsPDF(oWord, oDoc, wordOutputPathAndFileName, pdfOutputPathAndFileName);
                        break;
                    case PfTOptions.OutputType.Word:
                        SaveAndShowAsWordDoc(oWord, oDoc, wordOutputPathAndFileName);
                        break;
                }
            }
            catch (Exception eX)
            {
                // A save clash with an open copy is shown to the user because they can fix it by
                // closing the file; any other error is only logged.
                if (eX.Message.Contains(" cannot save this file because it is already open elsewhere."))
                {
                    MessageBox.Show(eX.Message, "Print for Trial");
                }
                else
                {
                    Log.Error(eX);
                }
            }
            finally
            {
                // The finally block runs on both success and failure, so the COM references are
                // released through ComObjects even after an exception.
                if (oDoc != null)
                {
                    ComObjects.ReleaseComObject(oDoc);
                }
                if (oWord != null)
                {
                    ComObjects.ReleaseComObject(oWord);
                }
            }
        }

        private static void SaveAndShowAsWordDoc(Application oWord, Microsoft.Office.Interop.Word.Document oDoc, string wordDocNameAndPath)
        {
            // For Word output the document is saved and Word is made visible rather than quit, so
            // the user is left looking at the finished document.
            oDoc.SaveAs(wordDocNameAndPath); 

            FeedbackAndLog("Opening Word document: " + wordDocNameAndPath);
            oWord.Visible = true;
        }

        private static void ExportDocAsPDF(Application oWord, Microsoft.Office.Interop.Word.Document oDoc, string wordDocNameAndPath, string pdfDocNameAndPath)
        {
            FeedbackAndLog("Exporting PDF document from Word");
            // Arguments follow Word's ExportAsFixedFormat order: the third (true) opens the PDF
            // after export; then print optimisation, whole document, content only, no document
            // properties, keep IRM, bookmarks from Word headings and bookmarks, structure tags,
            // bitmap missing fonts, not PDF/A.
            oDoc.ExportAsFixedFormat(pdfDocNameAndPath,
                        WdExportFormat.wdExportFormatPDF,
                        true,
                        WdExportOptimizeFor.wdExportOptimizeForPrint,
                        WdExportRange.wdExportAllDocument,
                        1,
                        1,
                        WdExportItem.wdExportDocumentContent,
                        false,
                        true,
                        WdExportCreateBookmarks.wdExportCreateWordBookmarks,
                        true,
                        true,
                        false);

            // Closed without saving, because the .doc was already saved while it was being built.
            oDoc.Close(false);
            oWord.Quit();

            // The .doc served only as the source for the PDF, so it is removed and only the .pdf
            // is left in the output folder.
            if (File.Exists(wordDocNameAndPath))
            {
                File.Delete(wordDocNameAndPath);
            }
        }

        //HTML STUFF
        private static void ProcessAsSingleHtmlFile(string userDefinedOutputPath, string htmlText)
        {
            FeedbackAndLog("Writing HTML to file.");
            // Write errors are logged inside WriteTextToFile rather than thrown, which is why the
            // File.Exists check follows before the file is opened.
            WriteTextToFile(htmlText, userDefinedOutputPath);

            if (File.Exists(userDefinedOutputPath))
            {
                try
                {
                    FeedbackAndLog("Starting browswer to view HTML file.");
                    // Opens the file with its associated program through the shell; a failure is
                    // logged together with the path rather than shown.
                    Process.Start(userDefinedOutputPath);
                }
                catch (Exception eX)
                {
                    Log.Error(eX, " outputPath: " + userDefinedOutputPath);
                }
            }
        }

        private static Microsoft.Office.Interop.Word.Document ProcessAsSingleWordFileWithAttachments(Application oWordApp, string fullPathAndName)
        {
            // This path is used only in the feedback message; the document itself is saved to
            // fullPathAndName.
            string outputPath = Locations.UserSelectedOutputFolderPath + "\\" + Utils.GetFilenameWithoutIllegalCharacters(PfTOptions.SelectedTitleText + ".doc");
            FeedbackAndLog("Creating new Word document: " + outputPath);
            Microsoft.Office.Interop.Word.Document doc = null;
            doc = oWordApp.Documents.Add();
            // Saving straight away ties the new document to its file path before content is added.
            doc.SaveAs(fullPathAndName);

            if (PfTOptions.IncludeCoverPageInOutput)
            {
                AddCoverPageToDoc(oWordApp, doc);
            }

            if (PfTOptions.IncludeMessagesInOutput)
            {
                // Only selected rows, in ascending SentOn order, so the document follows the send
                // order whatever the order of the table.
                DataView dvMessages = new DataView(SelectedCorrespondence.dsCorrespondence.Messages, "[Selected]=true", "[SentOn] ASC", DataViewRowState.CurrentRows);
                // Counts message rows only; m counts every row, attachments included, so after one
                // attachment m is one ahead of this counter.
                int messageOnlyCounter = 0;

                for (int m = 0; m < dvMessages.Count; m++)
                {
                    // The licence check uses m + 1, the position among all rows. Under a Limited
                    // licence only the first row of the view is processed, whether it is a message
                    // or an attachment.
                    if (ProcessingMessageIsAllowedByLicence(m + 1))
                    {
                        DataRowView dvrMessage = dvMessages[m];
                        // Rows whose To value starts with "Attachment" stand for attachment files
                        // rather than messages.
                        if (dvrMessage["To"].ToString().StartsWith("Attachment"))
                        {
                            if (PfTOptions.IncludeAttachmentsInDocument)
                            {
                                // A break is added only when m is above 0, so the first item
                                // follows the cover page (or starts the document) without an extra
                                // break here.
                                AddPageBreakAtEndOfDocumentIfRequired(oWordApp, m);

                                AddAttachmentToDoc(doc, dvrMessage, m, dvMessages.Count);
                            }
                        }
                        else
                        {
                            AddPageBreakAtEndOfDocumentIfRequired(oWordApp, m);

                            // The zero-based message-only counter replaces " X " placeholders in
                            // the message text; the overall count of view rows is used for the
                            // progress text.
                            AddMessageToDoc(doc, dvrMessage, messageOnlyCounter, dvMessages.Count);
                            messageOnlyCounter++;
                        }
                    }
                }
            }
            return doc;
        }

        private static void SaveHtmlTextToAppData(string htmlText)
        {
            // The file has no extension: the title is cleaned of characters not allowed in file
            // names and used as is.
            string filePath = Locations.AppDataFolderPath + "\\" + Utils.GetFilenameWithoutIllegalCharacters(PfTOptions.SelectedTitleText);

            Log.Record("Saving htm text to " + filePath);

            WriteTextToFile(htmlText, filePath);
        }

        private static void AddCoverPageToDoc(Application oWord, Microsoft.Office.Interop.Word.Document oDoc)
        {
            FeedbackAndLog("Adding cover Page");
            string html = HTMLBuilder.GetCoverPage();
            // The cover page HTML file is overwritten on each run.
            string filePath = Locations.AppDataFolderPath + "\\CoverPage.html";
            WriteTextToFile(html, filePath);
            // Inserting over the whole range of the new, empty document puts the cover page first.
            oDoc.Range().InsertFile(filePath, ConfirmConversions: false);
            // Index -1 marks the cover page; the break after it is added only when messages will
            // follow.
            AddPageBreakAtEndOfDocumentIfRequired(oWord, -1);
        }

        private static void AddMessageToDoc(Microsoft.Office.Interop.Word.Document oDoc, DataRowView dvrMessage, int messageIndex, int itemCount)
        {
            Log.BlankLine();

            try
            {
                // The temporary file name is built from the sender and the sent time, so two
                // messages from the same sender at the same minute share one temporary file in
                // turn.
                string fileName = FileNameForDataViewRow(dvrMessage) + ".html";

                FeedbackAndLog("Adding item " + (messageIndex + 1).ToString() + " of "  + itemCount.ToString() + " : " + fileName);

                // MessageHtmlText has already replaced the header placeholder with the message
                // number; this Replace then changes any remaining " X " to the zero-based index,
                // keeping its spaces. The attachment line is then swapped for links.
                string messageText = ReplaceAttachmentNamesWithLinks(MessageHtmlText(dvrMessage, messageIndex).Replace(" X ", " " + messageIndex.ToString() + " "), (int)dvrMessage["MessageID"]);

                string filePath = Locations.AppDataFolderPath + "\\" + fileName;
                WriteTextToFile(messageText, filePath);

                // Inserting at the last word appends the message after everything added so far.
                oDoc.Words.Last.InsertFile(filePath, ConfirmConversions: false);
            }
            catch (Exception eX)
            {
                Log.Error(eX);
            }
        }

        /// <summary>
        /// Replaces the text that follows an attachments label, up to the next "&lt;BR/&gt;", with
        /// link text from the data set. The message is returned unchanged if the label, enough text
        /// after it or the closing "&lt;BR/&gt;" is missing.
        /// </summary>
        private static string ReplaceAttachmentNamesWithLinks(string messageText, int messageID)
        {
            string attachmentsTextSnippet = string.Empty;
            string restOfMessageBeforeAttachments = string.Empty;
            string restOfMessageAfterAttachments = string.Empty;

            // A lowercase Contains check decides first whether there is anything to replace; the
            // exact position is found afterwards.
            if (messageText.ToLower().Contains("<b>attachments"))
            {
                // The label is located case-insensitively as "<B>Attachments:". The span up to the
                // next "<BR/>" after it is replaced by the link text built for messageID.
                int indexOfLabel = messageText.IndexOf("<B>Attachments:", StringComparison.OrdinalIgnoreCase);
                // The label must have at least 24 characters from its start to the end of the
                // text; otherwise the message is returned as it is.
                if (indexOfLabel < 0 || indexOfLabel + 24 > messageText.Length)
                {
                    return messageText;
                }
                int indexOfEndOfLabel = indexOfLabel + 24;

                restOfMessageBeforeAttachments = messageText.Substring(0, indexOfEndOfLabel);
                attachmentsTextSnippet = messageText.Substring(indexOfEndOfLabel);
                int indexOfEndOfAttachmentsSnippet = attachmentsTextSnippet.IndexOf("<BR/>", StringComparison.OrdinalIgnoreCase);
                if (indexOfEndOfAttachmentsSnippet < 0)
                {
                    return messageText;
                }
                // The "<BR/>" itself stays in the tail, so the replacement keeps the line break
                // that ended the original attachment list.
                restOfMessageAfterAttachments = attachmentsTextSnippet.Substring(indexOfEndOfAttachmentsSnippet);

                // The whole original list of attachment names is dropped and replaced by link text
                // built from the data set for this message ID.
                attachmentsTextSnippet = SelectedCorrespondence.dsCorrespondence.HRefTextForAttachmentsForMessage(messageID);

                messageText = restOfMessageBeforeAttachments + attachmentsTextSnippet + restOfMessageAfterAttachments;
            }

            return messageText;
        }

        /// <summary>
        /// Name made from the sender and the culture's short date and time, passed through the
        /// illegal-character filter.
        /// </summary>
        private static string FileNameForDataViewRow(DataRowView message)
        {
            string fileName = string.Empty;

            // The cast needs SentOn to hold a DateTime; a DBNull value throws here and is caught
            // by AddMessageToDoc's handler.
            DateTime m = (DateTime)message["SentOn"];
            string s = m.ToShortDateString() + " " + m.ToShortTimeString();

            fileName = Utils.GetFilenameWithoutIllegalCharacters(message["From"]?.ToString() + " " + s);
            return fileName;
        }

        /// <summary>
        /// Builds the message HTML in this order: the stored part before the body, a generated
        /// header, the body, an optional link back to the message list, then the stored part after
        /// the body.
        /// </summary>
        private static string MessageHtmlText(DataRowView dvrMessage, int messageIndex)
        {
            StringBuilder sb = new StringBuilder();
            string htmlBeforeBody = dvrMessage["HtmlBeforeBody"].ToString();
            sb.Append(htmlBeforeBody);

            Log.BlankLine();

            string messageNumber = dvrMessage["Number"].ToString();
            // The Number column must hold an integer string; it is both passed to the header
            // builder and used as the text that replaces the placeholder.
            int messageCount = System.Convert.ToInt32(messageNumber);
            string htmlMessageHeader = HTMLBuilder.MessageHeaderWithOptionalBookMarkAndPagebreak(dvrMessage["From"].ToString(), (DateTime)dvrMessage["SentOn"], false, messageCount, dvrMessage["Subject"].ToString());
            // The placeholder is replaced including its spaces, so the number stands directly in
            // place of " X ".
            htmlMessageHeader = htmlMessageHeader.Replace(" X ", messageNumber);

            sb.Append(htmlMessageHeader);

            sb.Append(dvrMessage["HTMLBody"].ToString());

            if (PfTOptions.AddHyperlinks)
            {
                // Added only when hyperlinks are enabled, so the link back to the message list
                // appears after every message.
                sb.Append(HTMLBuilder.HTMLHyperlinkBackToMessageList);
            }

            sb.Append(dvrMessage["HtmlAfterBody"].ToString());

            return sb.ToString();
        }

        /// <summary>
        /// With page breaks on and a cover page, every message gets a break before it. Without a
        /// cover page, only the first message (index 0) goes without one. With page breaks off the
        /// result is always false.
        /// </summary>
        public static bool PageBreakIsRequiredBeforeMessage(int zeroBasedMessageIndex)
        {
            bool pb = false;
            if (PfTOptions.UsePagebreaks)
            {
                if (PfTOptions.IncludeCoverPageInOutput)
                {
                    pb = true;
                }
                else if (zeroBasedMessageIndex == 0)
                {
                    pb = false;
                }
                else
                {
                    pb = true;
                }
            }
            return pb;
        }

        private static void AddAttachmentToDoc(Microsoft.Office.Interop.Word.Document oDoc, DataRowView dvrMessage, int messageIndex, int itemCount)
        {
            // For attachment rows the Subject column holds the attachment's file name; the .msg
            // check below depends on this.
            string attachmentSubject = dvrMessage["Subject"].ToString();
            string text = "***** Attachment: " + attachmentSubject + " *****";

            FeedbackAndLog("Adding item " + (messageIndex + 1).ToString() + " of " + itemCount.ToString() + " : attachment - " + attachmentSubject);

            object missing = System.Reflection.Missing.Value;
            string bookmarkName = string.Empty;
            try
            {
                // A heading paragraph marks where the attachment starts; the two flags are handed
                // to WordUtils as they are.
                Paragraph oPara = WordUtils.AddFinalParagraph(oDoc, text, true, true);
                // The bookmark name comes from the subject after WordUtils validation; a failure
                // when adding it is only logged, and the attachment is still inserted.
                bookmarkName = WordUtils.ValidatedBookmarkName("Attachment:_" + attachmentSubject);
                oDoc.Bookmarks.Add(bookmarkName, oPara.Range);
            }
            catch (Exception eX)
            {
                Log.Error(eX, "Adding bookmark: " + bookmarkName);
            }

            // Outlook .msg files get a placeholder paragraph instead of their content.
            if (attachmentSubject.ToLower().EndsWith(".msg"))
            {
                string text2 = "The text of an Outlook .msg file has not been added.";

                WordUtils.AddFinalParagraph(oDoc, text2, true, false);
            }
            else
            {
                // For attachment rows PlainTextBody holds the path of the attachment file, not
                // text.
                string filePath = dvrMessage["PlainTextBody"].ToString();

                try
                {
                    // Checked again here even though the caller already tests it; if the option is
                    // off, only the heading and the optional back link are added.
                    if (PfTOptions.IncludeAttachmentsInDocument)
                    {
                        oDoc.Words.Last.InsertFile(filePath, ConfirmConversions: false);
                    }
                }
                catch (Exception eX)
                {
                    Log.Error(eX, "fileName: " + attachmentSubject, "filePath: " + filePath);
                    // An insert failure is logged and also shown to the user, and the attachment's
                    // content is then left out of the document.
                    MessageBox.Show("PrintForTrial was unable to import the attachment " + attachmentSubject + " into the Word document.", "Print for Trial");
                }
            }

            if (PfTOptions.AddHyperlinks)
            {
                // The target "#MessageList" points to the bookmark of the message list.
                WordUtils.AddFinalParagraphAsHyperlink(oDoc, "Back to message list", "#MessageList", true);
            }
        }

        /// <summary>
        /// Passes every index except the last one on; with five rows, m values 0 to 3 are passed,
        /// and m = 0 is then still skipped by the next method.
        /// </summary>
        private static void AddPageBreakAfterEveryMessageExceptTheLast(Application oWord, DataView dvMessages, int m)
        {
            if (m < dvMessages.Count - 1)
            {
                AddPageBreakAtEndOfDocumentIfRequired(oWord, m);
            }
        }

        private static void AddPageBreakAtEndOfDocumentIfRequired(Application oWord, int messageIndex)
        {
            if (PfTOptions.UsePagebreaks)
            {
                // Index -1 is the cover-page call and adds a break only when messages follow it;
                // otherwise any index above 0 adds a break, and index 0 never does.
                if (((messageIndex == -1) && PfTOptions.IncludeMessagesInOutput)|| messageIndex > 0)
                {
                    AddPageBreakToEndOfDocument(oWord);
                }
            }
        }

        private static void AddPageBreakToEndOfDocument(Application oWord)
        {
            // Works on Word's active document, which is taken to be the one being built; the last
            // character is selected and the selection collapsed before the break is inserted at
            // the last word.
            oWord.ActiveDocument.Characters.Last.Select();
            oWord.Selection.Collapse();
            object missing = System.Type.Missing;
            object pbreak = Microsoft.Office.Interop.Word.WdBreakType.wdPageBreak;
            oWord.ActiveDocument.Words.Last.InsertBreak(ref pbreak);
        }

        //MULTIPLE FILE STUFF
        private static void ProcessAsMultipleFiles()
        {
            // The CSV list is written before any message file, and for PDF or Word output a single
            // Word instance is then shared by the cover page and every message file.
            SaveMessageListAsCSVIfRequired();

            Application oWord = CreateWordObjectIfNeeded();

            CreateCoverPageAsFile(oWord);

            if (PfTOptions.IncludeMessagesInOutput)
            {
                int fileCount = 0;
                // Rows are visited in table order, not sorted by date. Only selected rows with
                // non-empty HtmlBeforeBody become files, so attachment rows without that content
                // are skipped.
                foreach (CyviTia.AddinUtils.DataSets.Correspondence.MessagesRow message in SelectedCorrespondence.dsCorrespondence.Messages)
                {
                    if (message.Selected && !string.IsNullOrEmpty(message.HtmlBeforeBody))
                    {
                        // fileCount numbers only the rows that become files, starting at 1; it is
                        // used both for the licence check and as the number in the message header.
                        fileCount++;
                        SaveMessageAsFile(oWord, fileCount, message);
                    }
                }
            }

            // Word is quit once after all files are done; for HTML output oWord is null and is
            // never touched.
            QuitWordIfNecessary(oWord);

            ShowFilesInExplorer();
        }

        private static void SaveMessageListAsCSVIfRequired()
        {
            if (PfTOptions.CreateCSVList)
            {
                // The empty filter keeps every row, selected or not, sorted by SentOn; selection
                // is then applied for each row by the filter option below.
                DataView dvMessagesList = new DataView(SelectedCorrespondence.dsCorrespondence.Messages, string.Empty, "[SentOn] ASC", DataViewRowState.CurrentRows);

                StringBuilder sbCSV = new StringBuilder();
                sbCSV.AppendLine("Sent on, From,To,Subject");

                foreach (DataRowView drvMessage in dvMessagesList)
                {
                    switch (PfTOptions.SelectedCSVFilter)
                    {
                        case PfTOptions.CSVFilterOption.SelectedMessagesWithAllAttachments:
                            // All attachment rows are listed whether selected or not, together
                            // with every selected row.
                            if (drvMessage["To"].ToString().StartsWith("Attachment") || ((bool)drvMessage["Selected"]))
                            {
                                AddCSVRow(sbCSV, drvMessage);
                            }
                            break;
                        case PfTOptions.CSVFilterOption.SelectedMessagesWithoutAttachments:
                            if ((bool)drvMessage["Selected"] && !drvMessage["To"].ToString().StartsWith("Attachment"))
                            {
                                AddCSVRow(sbCSV, drvMessage);
                            }
                            break;
                        case PfTOptions.CSVFilterOption.SelectedMessagesWithSelectedAttachments:
                            // Every message row is listed whether selected or not; attachment rows
                            // are listed only when selected.
                            if (!drvMessage["To"].ToString().StartsWith("Attachment"))
                            {
                                AddCSVRow(sbCSV, drvMessage);
                            }
                            else if (drvMessage["To"].ToString().StartsWith("Attachment") && ((bool)drvMessage["Selected"]))
                            {
                                AddCSVRow(sbCSV, drvMessage);
                            }
                            break;
                    }
                }

                // The list always goes to "Message List.csv" in the output folder, replacing any
                // earlier list.
                WriteTextToFile(sbCSV.ToString(), Locations.UserSelectedOutputFolderPath + "\\Message List.csv");
            }
        }

        private static void AddCSVRow(StringBuilder sb, DataRowView drvMessage)
        {
            // Values are joined with commas as they are; SentOn uses its default ToString text.
            sb.Append(drvMessage["SentOn"].ToString() + ",");
            sb.Append(drvMessage["From"].ToString() + ",");
            sb.Append(drvMessage["To"].ToString() + ",");
            sb.AppendLine(drvMessage["Subject"].ToString());
        }

        private static void CreateCoverPageAsFile(Application oWord)
        {
            if (PfTOptions.IncludeCoverPageInOutput)
            {
                // The cover page HTML is written to the app data folder first, because the PDF and
                // Word routes convert it from that file.
                string coverPageHTML = HTMLBuilder.GetCoverPage();

                string coverPageInAppDataPath = Locations.AppDataFolderPath + "\\CoverPage.html";
                WriteTextToFile(coverPageHTML, coverPageInAppDataPath);

                FeedbackAndLog("Creating Cover Page");
                switch (PfTOptions.SelectedOutputType)
                {
                    case PfTOptions.OutputType.HTML:
                        WriteTextToFile(coverPageHTML, Locations.UserSelectedOutputFolderPath + "\\CoverPage.html");
                        break;
                    case PfTOptions.OutputType.PDF:
                        // Word is needed only for these two output types, which matches when
                        // CreateWordObjectIfNeeded created it.
                        CreatePdfFile(oWord, Locations.UserSelectedOutputFolderPath + "\\CoverPage.pdf", coverPageInAppDataPath);
                        break;
                    case PfTOptions.OutputType.Word:
                        CreateWordFile(oWord, Locations.UserSelectedOutputFolderPath + "\\CoverPage.doc", coverPageInAppDataPath);
                        break;
                }
            }
        }

        private static void SaveMessageAsFile(Application oWord, int fileCount, CyviTia.AddinUtils.DataSets.Correspondence.MessagesRow message)
        {
            // Under a Limited licence only fileCount 1 passes, so only the first message file is
            // written; under None, no message file is written.
            if (ProcessingMessageIsAllowedByLicence(fileCount))
            {
                // FilePathForMessage adds a numeric suffix when the name is already taken, so
                // earlier files in the folder are not overwritten.
                string outputPath = FilePathForMessage(message, Locations.UserSelectedOutputFolderPath);
                ShowFeedbackOnDocumentCreation(outputPath);

                // The header gets an empty subject, unlike the single-document route, which passes
                // the message's subject.
                string messageHeader = HTMLBuilder.MessageHeaderWithOptionalBookMarkAndPagebreak(message.From, message.SentOn, false, fileCount, "");

                string html = message.HtmlBeforeBody + messageHeader + message.HTMLBody + message.HtmlAfterBody;

                html = ReplaceAttachmentNamesWithLinks(html, (int)message["MessageID"]);

                // The temporary HTML copy is named after the final output file, so each message
                // gets its own temporary file in the app data folder.
                string htmlFileName = Locations.AppDataFolderPath + "\\" + Path.GetFileNameWithoutExtension(outputPath) + ".html";
                WriteTextToFile(html, htmlFileName);

                switch (PfTOptions.SelectedOutputType)
                {
                    case PfTOptions.OutputType.HTML:
                        // For HTML output the same text is written again to the output folder,
                        // with no Word conversion.
                        WriteTextToFile(html, outputPath);
                        break;

                    case PfTOptions.OutputType.PDF:
                        CreatePdfFile(oWord, outputPath, htmlFileName);
                        break;

                    case PfTOptions.OutputType.Word:
                        CreateWordFile(oWord, outputPath, htmlFileName);
                        break;
                }
            }
        }

        private static void ShowFeedbackOnDocumentCreation(string filePath)
        {
            // Any output type other than the three listed gives an empty prefix, so only the file
            // name is shown.
            string msg = string.Empty;
            switch (PfTOptions.SelectedOutputType)
            {
                case PfTOptions.OutputType.HTML:
                    msg = "Creating file: ";
                    break;
                case PfTOptions.OutputType.PDF:
                    msg = "Creating PDF document: ";
                    break;
                case PfTOptions.OutputType.Word:
                    msg = "Creating Word document: ";
                    break;
            }

            string fileName = Path.GetFileName(filePath);
            FeedbackAndLog(msg + fileName);
        }

        /// <summary>
        /// Returns null for HTML output; callers pass this value on, and only the Word and PDF
        /// branches use it.
        /// </summary>
        private static Application CreateWordObjectIfNeeded()
        {
            if (PfTOptions.SelectedOutputType == PfTOptions.OutputType.Word
                || PfTOptions.SelectedOutputType == PfTOptions.OutputType.PDF)
            {
                FeedbackAndLog("Creating Word object");
                return new Microsoft.Office.Interop.Word.Application();
            }
            else
            {
                return null;
            }
        }

        private static void QuitWordIfNecessary(Application oWord)
        {
            if (PfTOptions.SelectedOutputType == PfTOptions.OutputType.Word
                || PfTOptions.SelectedOutputType == PfTOptions.OutputType.PDF)
            {
                // Checked by the same condition as creation, so Quit is called only on an instance
                // that was created.
                oWord.Quit();
            }
        }

        private static void ShowFilesInExplorer()
        {
            FeedbackAndLog("Opening File Explorer to show files");
            // Opens Explorer on the output folder so the user sees the files that were written.
            System.Diagnostics.Process.Start("explorer.exe", Locations.UserSelectedOutputFolderPath);
        }

        private static string FilePathForMessage(CyviTia.AddinUtils.DataSets.Correspondence.MessagesRow message, string folderPath)
        {
            string baseFileName = FileNameForMessageReflectingSelectedOption(message);

            // The extension comes from the selected output type; a name that is already taken goes
            // through FileNameWithSuffix.
            string filePath = folderPath + "\\" + baseFileName + FileExtension();
            if (File.Exists(filePath))
            {
                filePath = FileNameWithSuffix(filePath);
            }

            return filePath;
        }

        /// <summary>
        /// The name is built from the sent date and the sender (plus the recipient in the "To"
        /// formats), in the order of the chosen option. For YMDFromTo it is the sortable date, two
        /// spaces, the sender, " to " and the recipient. An option not listed gives an empty name
        /// before cleaning.
        /// </summary>
        private static string FileNameForMessageReflectingSelectedOption(CyviTia.AddinUtils.DataSets.Correspondence.MessagesRow message)
        {
            StringBuilder sb = new StringBuilder();

            switch (PfTOptions.SelectedFileNameFormat)
            {
                case PfTOptions.MessageInfoFormatOption.DMYFrom:
                    sb.Append(Utils.DateTimeAsStringInLocalFormat(message.SentOn));
                    sb.Append(" ");
                    sb.Append(message.From);
                    // The DMY and From-first formats end with two trailing spaces before the
                    // cleaning filter is applied.
                    sb.Append("  ");
                    break;
                case PfTOptions.MessageInfoFormatOption.DMYFromTo:
                    sb.Append(Utils.DateTimeAsStringInLocalFormat(message.SentOn));
                    sb.Append(" ");
                    sb.Append(message.From);
                    sb.Append(" ");
                    sb.Append(message._To);
                    sb.Append("  ");
                    break;
                case PfTOptions.MessageInfoFormatOption.FromDMY:
                    sb.Append(message.From);
                    sb.Append(" ");
                    sb.Append(Utils.DateTimeAsStringInLocalFormat(message.SentOn));
                    sb.Append("  ");
                    break;
                case PfTOptions.MessageInfoFormatOption.FromToDMY:
                    sb.Append(message.From);
                    sb.Append(" ");
                    sb.Append(message._To);
                    sb.Append(" ");
                    sb.Append(Utils.DateTimeAsStringInLocalFormat(message.SentOn));
                    sb.Append("  ");
                    break;
                case PfTOptions.MessageInfoFormatOption.YMDFrom:
                    // The second argument to SortableDateString is false for the plain formats and
                    // true for the "WithSeparator" formats.
                    sb.Append(DateUtils.SortableDateString(message.SentOn, false));
                    sb.Append("  ");
                    sb.Append(" " + message.From);
                    break;
                case PfTOptions.MessageInfoFormatOption.YMDFromTo:
                    sb.Append(DateUtils.SortableDateString(message.SentOn, false));
                    sb.Append("  ");
                    sb.Append(message.From);
                    sb.Append(" to ");
                    sb.Append(message._To);
                    break;
                case PfTOptions.MessageInfoFormatOption.YMDFromWithSeparator:
                    sb.Append(DateUtils.SortableDateString(message.SentOn, true));
                    sb.Append("  ");
                    sb.Append("from " + message.From);
                    break;
                case PfTOptions.MessageInfoFormatOption.YMDFromToWithSeparator:
                    sb.Append(DateUtils.SortableDateString(message.SentOn, true));
                    sb.Append(" ");
                    sb.Append(message.From);
                    sb.Append("  to ");
                    sb.Append(message._To);
                    break;
            }
            return Utils.GetFilenameWithoutIllegalCharacters(sb.ToString());
        }

        /// <summary>
        /// Joins the culture's standard short date ("d") and short time ("t") formats with one
        /// space.
        /// </summary>
        private static string ShortDateAndTimeString(DateTime dt)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(dt.ToString("d"));
            sb.Append(" ");
            sb.Append(dt.ToString("t"));
            return sb.ToString();
        }

        /// <summary>
        /// Works out a free name by adding a suffix before the extension and calls itself until no
        /// file with that name exists. For "Report.pdf" taken, the result is "Report-2.pdf"; if
        /// that is taken as well, the last two characters "-2" give "-3", which is appended, giving
        /// "Report-2-3.pdf".
        /// </summary>
        private static string FileNameWithSuffix(string pathAndFile)
        {
            string newFileName = string.Empty;
            string suffix = string.Empty;
            string folderPath = Path.GetDirectoryName(pathAndFile);
            string fileName = Path.GetFileNameWithoutExtension(pathAndFile);

            // Only the last two characters are checked, so only a single digit after a hyphen is
            // read as an existing suffix.
            string lastTwoChars = fileName.Substring(fileName.Length - 2);

            if (lastTwoChars.StartsWith("-"))
            {
                string secondLastChar = lastTwoChars.Substring(1);
                if (char.IsDigit(secondLastChar, 0))
                {
                    int lastNumber = int.Parse(secondLastChar);
                    lastNumber++;
                    suffix = "-" + lastNumber.ToString();
                }
                else
                {
                    suffix = "-2";
                }
            }
            else
            {
                suffix = "-2";
            }
            // Uses FileExtension() rather than the incoming extension, so the result always has
            // the extension of the current output type.
            newFileName = folderPath + "\\" + fileName + suffix + FileExtension();

            if (File.Exists(newFileName))
            {
                return FileNameWithSuffix(newFileName);
            }
            else
            {
                return newFileName;
            }
        }

        private static void CreateWordFile(Application oWord, string outputFilePath, string htmlFilePath)
        {
            Microsoft.Office.Interop.Word.Document tempDoc = null;

            // Word opens a new document and inserts the HTML file into it; WordDocFromHtmlFile
            // returns null if the file is missing or the insert fails.
            tempDoc = WordDocFromHtmlFile(oWord, htmlFilePath);

            tempDoc = WordUtils.DocumentWithSinglespacingAndSpaceBeforeAndAfterParagraphaRemoved(tempDoc);
            //Save & close
            try
            {
                object oMissing = Type.Missing;

                // Type.Missing for every optional SaveAs argument leaves Word's defaults in place,
                // with the format following the given path.
                tempDoc.SaveAs(outputFilePath,
                     oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing, oMissing,
                     oMissing, oMissing, oMissing, oMissing, oMissing, oMissing);
                tempDoc.Close(oMissing, oMissing, oMissing);
            }
            catch (Exception eX)
            {
                // A save or close failure goes to ErrorHandler, and the finally block still
                // releases the document reference.
                ErrorHandler.Handle(eX);
            }
            finally
            {
                if (tempDoc != null)
                {
                    ComObjects.ReleaseComObject(tempDoc);
                }
            }
        }

        private static void CreatePdfFile(Application oWord, string outputPath, string htmlFilePath)
        {
            Microsoft.Office.Interop.Word.Document tempDoc = null;
            try
            {
                tempDoc = WordDocFromHtmlFile(oWord, htmlFilePath);
                tempDoc = WordUtils.DocumentWithSinglespacingAndSpaceBeforeAndAfterParagraphaRemoved(tempDoc);

                object oMissing = System.Type.Missing;

                // Same export settings as the single-file route, except that open-after-export is
                // false, so a run over many messages does not open one PDF viewer per file.
                tempDoc.ExportAsFixedFormat(outputPath,
                        WdExportFormat.wdExportFormatPDF,
                        false, //open
                        WdExportOptimizeFor.wdExportOptimizeForPrint,
                        WdExportRange.wdExportAllDocument,
                        1,
                        1,
                        WdExportItem.wdExportDocumentContent,
                        false, //includeDocProps,
                        true, //keepIRM,
                        WdExportCreateBookmarks.wdExportCreateWordBookmarks,
                        true, //docStructure,
                        true, //BitmapsMissingFonts,
                        false, //useISO19005_1,
                        ref oMissing);
                // Closed without saving: the temporary Word document exists only to produce the
                // PDF.
                tempDoc.Close(false);
            }
            catch (Exception eX)
            {
                // Word's read-only save error is matched on the start of its exact message text
                // (with typographic apostrophes) and shown to the user; any other error goes to
                // ErrorHandler.
                if (eX.Message.StartsWith("We can’t save this file because it’s read-only."))
                {
                    MessageBox.Show(htmlFilePath + Environment.NewLine + Environment.NewLine + eX.Message, "Problem saving PDF file");
                }
                else
                {
                    ErrorHandler.Handle(eX);
                }
            }
            finally
            {
                if (tempDoc != null)
                {
                    ComObjects.ReleaseComObject(tempDoc);
                }
            }
        }

        /// <summary>
        /// Unlimited allows every item. Limited allows only counts below 2, so with the counts
        /// starting at 1 used here only the first item passes. None, or any other value, allows
        /// nothing.
        /// </summary>
        public static bool ProcessingMessageIsAllowedByLicence(int fileCount)
        {
            if (PfTOptions.SetOutputAllowedByLicenceAndOutputType == PfTOptions.OutputAllowed.Unlimited)
            {
                return true;
            }

            if (PfTOptions.SetOutputAllowedByLicenceAndOutputType == PfTOptions.OutputAllowed.Limited && fileCount < 2)
            {
                return true;
            }

            return false;
        }

        private static string FileExtension()
        {
            switch (PfTOptions.SelectedOutputType)
            {
                case PfTOptions.OutputType.HTML:
                    return ".html";
                case PfTOptions.OutputType.PDF:
                    return ".pdf";
                // Every value other than HTML and PDF, Word included, gives ".doc".
                default:
                    return ".doc";
            }
        }

        private static Microsoft.Office.Interop.Word.Document WordDocFromHtmlFile(Application oWord, string pathToHtmlFile)
        {
            // A missing source file gives null instead of an exception, and callers go on with the
            // null document.
            if (!File.Exists(pathToHtmlFile))
            {
                return null;
            }

            Microsoft.Office.Interop.Word.Document tempDoc = null;
            try
            {
                object oMissing = Type.Missing;
                // Four missing arguments make Word create a blank document from its default
                // template.
                tempDoc = oWord.Documents.Add(ref oMissing, ref oMissing, ref oMissing, ref oMissing);

                object oFalse = false;
                // The third argument (false) turns off the conversion prompt, so Word inserts the
                // HTML without asking.
                tempDoc.Range().InsertFile(pathToHtmlFile, ref oMissing, ref oFalse, ref oMissing, ref oMissing);
                return tempDoc;
            }
            catch (Exception eX)
            {
                // After a failure the partly created document reference is released and null is
                // returned; the document is not closed in Word.
                Log.Error(eX);
                if (tempDoc != null)
                {
                    ComObjects.ReleaseComObject(tempDoc);
                }
                return null;
            }
        }

        private static void WriteTextToFile(string text, string filePath)
        {
            try
            {
                // An existing file is deleted first, so the new text replaces it completely.
                if (File.Exists(filePath))
                    File.Delete(filePath);

                // File.CreateText writes UTF-8 text. Any failure here is logged and not thrown, so
                // callers that need the file check for it afterwards.
                StreamWriter sw = File.CreateText(filePath);
                sw.Write(text);
                sw.Flush();
                sw.Close();
            }
            catch (Exception eX)
            {
                Log.Error(eX, " filePath: " + filePath);
            }
        }

        //PRINTING STUFF

        public static void Print(WebBrowser browser)
        {
            // The title is set on the loaded page before printing, using the selected title text.
            browser.Document.Title = PfTOptions.SelectedTitleText;

            if (PfTOptions.ShowPageSetupDialog)
            {
                browser.ShowPageSetupDialog();
            }

            if (PfTOptions.ShowPrintDialog)
            {
                using (PrintDialog dlgPrint = new PrintDialog())
                {
                    if (string.IsNullOrEmpty(PfTOptions.SelectedPrinterName))
                    {
                        // When no printer has been saved, the Windows default is filled in so the
                        // dialog opens with it selected.
                        PfTOptions.SelectedPrinterName = Printer.CurrentWindowsDefaultPrinterName;
                    }
                    if (!string.IsNullOrEmpty(PfTOptions.SelectedPrinterName))
                    {
                        dlgPrint.PrinterSettings.PrinterName = PfTOptions.SelectedPrinterName;
                    }
                    if (dlgPrint.ShowDialog() == DialogResult.OK)
                    {
                        // The chosen printer is made the Windows default because WebBrowser.Print
                        // prints to the default printer with no printer argument; the choice is
                        // also kept in PfTOptions for the next run.
                        Printer.SetWindowsDefaultPrinter(dlgPrint.PrinterSettings.PrinterName);
                        PfTOptions.SelectedPrinterName = dlgPrint.PrinterSettings.PrinterName;
                        Log.Record("Selected printer: " + dlgPrint.PrinterSettings.PrinterName);
                        Log.Record("Windows printer: " + Printer.CurrentWindowsDefaultPrinterName);
                        // Messages and attachments print only when the dialog returns OK;
                        // cancelling prints nothing.
                        PrintMessagesUsingBrowser(browser);

                        if (PfTOptions.PrintAttachments)
                        {
                            PrintAttachments();
                        }
                    }
                }
            }
            else
            {
                // Without the print dialog, printing goes straight to the current Windows default
                // printer.
                PrintMessagesUsingBrowser(browser);

                if (PfTOptions.PrintAttachments)
                {
                    PrintAttachments();
                }
            }
        }

        private static void PrintMessagesUsingBrowser(WebBrowser browser)
        {
            // Header, footer and margins are set in code only when the user did not just use the
            // page setup dialog, so settings made there are not overwritten.
            if (!PfTOptions.ShowPageSetupDialog)
            {
                InternetExplorerUtils.SetInternetExplorerHeaderAndFooterForPrinting(PfTOptions.ShowPageNumbering);
                InternetExplorerUtils.SetInternetExplorerMarginsIfNecessary();
            }
            browser.Print();
        }

        private static void PrintAttachments()
        {
            List<string> filePaths = new List<string>();

            // Paths are gathered for every selected attachment row before any printing starts.
            AddAttachmentFilePathsToList(filePaths);

            PrintFilesWithoutDialog(filePaths);
        }

        private static void AddAttachmentFilePathsToList(List<string> fileList)
        {
            foreach (CyviTia.AddinUtils.DataSets.Correspondence.MessagesRow message
                        in SelectedCorrespondence.dsCorrespondence.Messages)
            {
                // Selected rows whose To value starts with "Attachment" are attachment rows.
                if (message.Selected && message._To.StartsWith("Attachment"))
                {
                    fileList.Add(message.PlainTextBody); //NOTE plainTextBody field is overused in use to store file path!
                }
            }
        }

        //Rationale to print attachment using start info
        //http://stackoverflow.com/questions/1758630/how-to-print-a-pdf-by-starting-a-new-process
        public static void PrintFilesWithoutDialog(List<string> filePaths)
        {
            // Each file has its own try/catch, so a failure on one file goes to ErrorHandler and
            // the rest are still printed.
            for (int i = 0; i < filePaths.Count; i++)
            {
                try
                {
                    PrintFile(filePaths[i]);
                }
                catch (Exception eX)
                {
                    ErrorHandler.Handle(eX);
                }
            }
        }

        public static void PrintFile(string filePath)
        {
            string fileName = Path.GetFileName(filePath);
            // Uses the shell's "Print" verb for the file's type, which needs UseShellExecute to be
            // true; the window is asked to stay hidden.
            ProcessStartInfo info = new ProcessStartInfo(filePath);
            info.Verb = "Print";

            info.WindowStyle = ProcessWindowStyle.Hidden;
            info.CreateNoWindow = true;
            info.UseShellExecute = true;

            using (System.Diagnostics.Process p = new System.Diagnostics.Process())
            {
                p.StartInfo = info;
                try
                {
                    p.Start();
                }
                catch (Exception eX)
                {
                    // Only this exact message text triggers the notice; any other start failure is
                    // caught here and passes silently.
                    if (eX.Message == "No application is associated with the specified file for this operation")
                    {
                        NotifyNoApplicationAssociatedWithTheSpecifiedFileForThisOperation(fileName);
                    }
                }
            }
        }

        private static void NotifyNoApplicationAssociatedWithTheSpecifiedFileForThisOperation(string fileName)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("It seems that your computer does not have a Windows application setting that allows it to print " + fileName);
            sb.AppendLine();
            // Suggests printing messages and attachments in separate runs as a way round the
            // missing association.
            sb.AppendLine("Try printing the messages and the attachments separately as PrintForTrial uses a different process when you do this.");
            MessageBox.Show(sb.ToString(), "Print for Trail");
        }

        public static void CopyAttachmentsToOutputFolder()
        {
            // Every file in every subfolder of the correspondence data folder is looked up by
            // name; only files that match an attachment row are copied.
            foreach (string temporaryQuotedMessageFolder in Directory.GetDirectories(Locations.CorrespondenceDataFolderPath()))
            {
                foreach (string fullFilePath in Directory.GetFiles(temporaryQuotedMessageFolder))
                {
                    string justFileName = Path.GetFileName(fullFilePath);
                    CyviTia.AddinUtils.DataSets.Correspondence.AttachmentsRow attachment = SelectedCorrespondence.dsCorrespondence.GetAttachmentRowFromFileName(justFileName);

                    if (attachment != null)
                    {
                        // The copy reads from a source path built from the row's TempFolderName
                        // and FileName, not from the path of the file found here.
                        CopyAttachmentToOutputFolder(attachment);
                    }
                }
            }
        }

        private static void CopyAttachmentToOutputFolder(CyviTia.AddinUtils.DataSets.Correspondence.AttachmentsRow attachment)
        {
            string outputPath = string.Empty;
            string sourcePath = string.Empty;

            if (FileHasNotBeenCreated(outputPath))
            {
                try
                {
                    // Embedded attachments are not copied; only attachments held as separate files
                    // are.
                    if (!attachment.Embedded)
                    {
                        outputPath = OutputPathForAttachment(attachment);

                        sourcePath = Locations.CorrespondenceDataFolderPath() + "\\" + attachment.TempFolderName + "_files\\" + attachment.FileName;

                        Log.Record("Copy " + sourcePath + " to " + outputPath);

                        // File.Copy without the overwrite flag throws when the target exists; that
                        // is caught below and only logged.
                        System.IO.File.Copy(sourcePath, outputPath);
                    }
                }
                catch (Exception eX)
                {
                    Log.Error(eX, "Saving " + outputPath);
                }
            }
        }

        private static string OutputPathForAttachment(CyviTia.AddinUtils.DataSets.Correspondence.AttachmentsRow attachment)
        {
            if (PfTOptions.SelectedFileOrganisation == PfTOptions.FileOrganisation.AllSelectedMessageInSingleFile)
            {
                // When everything goes into one file, attachments keep their original names,
                // placed under the full path of the output folder.
                return Path.GetFullPath(Locations.UserSelectedOutputFolderPath) + "\\" + attachment.FileName;
            }
            else
            {
                // One-file-per-message output names the attachment after the message's date and
                // sender, using the same format option as the message files.
                return Locations.UserSelectedOutputFolderPath + "\\" + FileNameForAttachmentReflectingSelectedOption(attachment);
            }
        }

        public static string FileNameForAttachmentReflectingSelectedOption(CyviTia.AddinUtils.DataSets.Correspondence.AttachmentsRow attachment)
        {
            StringBuilder sb = new StringBuilder();
            string prefix = string.Empty;

            // Formats that differ only by the recipient are treated the same, so attachment names
            // never include the recipient.
            switch (PfTOptions.SelectedFileNameFormat)
            {
                case PfTOptions.MessageInfoFormatOption.DMYFrom:
                case PfTOptions.MessageInfoFormatOption.DMYFromTo:
                    sb.Append(Utils.DateTimeAsStringInLocalFormat(attachment.SentOn));
                    sb.Append(" ");
                    sb.Append(attachment.From);
                    break;
                case PfTOptions.MessageInfoFormatOption.FromDMY:
                case PfTOptions.MessageInfoFormatOption.FromToDMY:
                    sb.Append(attachment.From);
                    sb.Append(" ");
                    sb.Append(Utils.DateTimeAsStringInLocalFormat(attachment.SentOn));
                    break;
                case PfTOptions.MessageInfoFormatOption.YMDFrom:
                case PfTOptions.MessageInfoFormatOption.YMDFromTo:
                    sb.Append(DateUtils.SortableDateString(attachment.SentOn, false));
                    sb.Append(" ");
                    sb.Append(attachment.From);
                    break;
                case PfTOptions.MessageInfoFormatOption.YMDFromWithSeparator:
                case PfTOptions.MessageInfoFormatOption.YMDFromToWithSeparator:
                    sb.Append(DateUtils.SortableDateString(attachment.SentOn, true));
                    sb.Append(" ");
                    sb.Append(attachment.From);
                    break;
            }

            // Each name ends with " Attachment: " and the original file name. For YMDFrom the
            // result is the sortable date, a space, the sender and then that ending, before
            // cleaning.
            sb.Append(" "); 
            sb.Append("Attachment: ");
            sb.Append(attachment.FileName);

            string fileName = string.Empty;
            try
            {
                // If cleaning throws, the error is logged and an empty string is returned, which
                // leaves the output path as just the folder path.
                fileName = Utils.GetFilenameWithoutIllegalCharacters(sb.ToString());
            }
            catch (Exception eX)
            {
                Log.Error(eX);
            }
            return fileName;
        }

        /// <summary>
        /// Returns only the date of the attachment: the sortable form (with or without separators)
        /// when sortableDate is true, otherwise the local format.
        /// </summary>
        private static string FileNameForAttachment(CyviTia.AddinUtils.DataSets.Correspondence.AttachmentsRow attachment, bool sortableDate, bool dateSeparators, bool addTo)
        {
            StringBuilder sb = new StringBuilder();

            if (sortableDate)
            {
                sb.Append(DateUtils.SortableDateString(attachment.SentOn, dateSeparators));
            }
            else
            {
                sb.Append(Utils.DateTimeAsStringInLocalFormat(attachment.SentOn));
            }
            return sb.ToString();
        }

        private static bool FileHasNotBeenCreated(string filePath)
        {
            // An existing file causes a message to the user and a false result, so the caller
            // skips creating it.
            if (File.Exists(filePath))
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("There is already a file named ");
                sb.AppendLine(filePath);
                sb.AppendLine();
                sb.AppendLine("PfT will not try to create another with the same name.");
                sb.AppendLine();
                sb.Append("Should you have selected another folder or opted to delete the contents of the selected folder when PfT asked?");
                MessageBox.Show(sb.ToString(), "PfT");
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Returns the path picked in the save dialog, or an empty string when it is cancelled; the
        /// wait cursor is set only after the dialog has closed.
        /// </summary>
        private static string GetUserDefinedLocationForSaving(string htmlText)
        {
            string userDefinedOutputPath = string.Empty;
            userDefinedOutputPath = GetValidFileNameFromUserWithFileSaveDialog();

            Cursor.Current = Cursors.WaitCursor;
            return userDefinedOutputPath;
        }

        private static string GetValidFileNameFromUserWithFileSaveDialog()
        {
            SaveFileDialog dlgSaveAs = new SaveFileDialog();

            string filterString = string.Empty;

            // The filter offers only the extension of the current output type.
            switch (PfTOptions.SelectedOutputType)
            {
                case PfTOptions.OutputType.HTML:
                    filterString = "HTML|*.html";
                    break;
                case PfTOptions.OutputType.PDF:
                    filterString = "PDF|*.pdf";
                    break;
                case PfTOptions.OutputType.Word:
                    filterString = "DOC|*.doc";
                    break;
            }

            dlgSaveAs.Filter = filterString;
            dlgSaveAs.Title = "Save: confirm or edit the filename and folder location";
            // The suggested name is the title text cleaned of illegal file-name characters.
            dlgSaveAs.FileName = Utils.GetFilenameWithoutIllegalCharacters(PfTOptions.SelectedTitleText);

            if (dlgSaveAs.ShowDialog() == DialogResult.OK)
            {
                return dlgSaveAs.FileName;
            }
            return string.Empty;
        }

        private static void FeedbackAndLog(string feedback)
        {
            // An empty message clears the label and makes its background transparent; any other
            // message turns it coral and is also written to the log, trimmed.
            if (string.IsNullOrEmpty(feedback))
            {
                feedbackLabel.BackColor = Color.Transparent;
                feedbackLabel.Text = string.Empty;
            }
            else
            {
                feedbackLabel.Text = feedback;
                feedbackLabel.BackColor = Color.Coral;
                Log.Record(feedback.Trim());
            }

            // DoEvents lets the label repaint while the long output run keeps the UI thread busy.
            System.Windows.Forms.Application.DoEvents();
        }
    }
}
