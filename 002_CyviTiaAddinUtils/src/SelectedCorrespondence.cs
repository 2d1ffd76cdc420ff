/*
 * Gathers correspondence into one Correspondence dataset from up to three sources chosen by static
 * flags: a previously saved dataset file, MSG files picked in a dialog, and the emails selected in
 * Outlook. Process resets the shared counters and the dataset, then runs the enabled sources in a
 * fixed order, and each source adds rows to the same dsCorrespondence. Each email body is split
 * into a main message and appended sub-messages, and rows are added through dataset methods that
 * can reject a message already in the table. Progress is written to a label supplied by the
 * caller. ShowSummary and ReportMinDateEvents report results after Process returns, reading the
 * same static state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using CyviTia.AddinUtils.DataSets;
using Microsoft.Office.Interop.Outlook;

namespace CyviTia.AddinUtils
{
    public static class SelectedCorrespondence
    {
        /// <summary>
        /// The three Load flags choose which sources Process reads; ProcessImportedFiles and
        /// ShowSummary also read them.
        /// </summary>
        public static bool LoadSelectedEmails = false;
        public static bool LoadImportedFiles = false;
        public static bool LoadImportedDataset = false;
        /// <summary>
        /// Set when the file dialog is cancelled with no other source enabled, or when a non-mail
        /// item is met; the processing loops check it between items and stop early, and Process
        /// then returns false.
        /// </summary>
        public static bool CancelProcess = false;
        /// <summary>
        /// When this is false and the dataset recorded messages with unreadable dates, ShowSummary
        /// adds the invalid-dates warning.
        /// </summary>
        public static bool MinDateCorrected = false;
        /// <summary>
        /// Latches after the first support email is prepared, so ReportMinDateEvents acts only once
        /// per session.
        /// </summary>
        public static bool MinDateReported = false;
        public static string SelectedCorrespondenceName;
        /// <summary>
        /// Holds the body of the single email currently being split: HTML if present, otherwise
        /// plain text.
        /// </summary>
        public static string HtmlBodyForEmailBeingProcessed = string.Empty;
        public static Correspondence dsCorrespondence;
        /// <summary>
        /// subMessageCount totals every body returned by the splitter, main messages included; two
        /// emails that split into 3 and 2 bodies give 5.
        /// </summary>
        private static int subMessageCount = 0;
        /// <summary>
        /// Counts appended messages the dataset rejected; it is only increased in the multi-email
        /// path.
        /// </summary>
        private static int duplicatesCount = 0;
        /// <summary>
        /// Captured once per Process call from the Outlook selection and used as the total in
        /// progress text.
        /// </summary>
        internal static int emailCount = 0;

        public static int TriggerToPromptForNotShowingImages = 5;

        internal static DateTime? nullableSentOnDate = null;
        private static string firstFeedbackLine = string.Empty;
        private static string secondFeedbackLine = string.Empty;
        private static string mailInfo = string.Empty;
        /// <summary>
        /// Latest split of an email body, shared by the two multi-email passes; index 0 is the main
        /// message.
        /// </summary>
        private static List<string> messages;
        private static Label lblProcessInfo;
        private static HTMLMessageSplitter.SplitMethod selectedSplitMethod;

        /// <summary>
        /// Attachment descriptions searched by AttachmentFileNameFromCID; replaced for each single
        /// email, but added to across all emails in the multi-email path.
        /// </summary>
        private static List<clsAttachment> Attachments;

        private static string suggestedReportTitle;


        public static string SuggestedReportTitle
        {
            get { return suggestedReportTitle; }
            set { suggestedReportTitle = value; }
        }

        /// <summary>
        /// Returns true unless processing was cancelled. The counters and the dataset are recreated
        /// here, so the results of an earlier run are discarded, and the label must be non-null
        /// because every progress update writes to it.
        /// </summary>
        public static bool Process(Label progressReportingLabel, HTMLMessageSplitter.SplitMethod splitMethodPassedIn)
        {
            Usage.InitiateUsageRecord();

            CancelProcess = false;
            subMessageCount = 0;
            duplicatesCount = 0;
            emailCount = OLUtils.SelectedEmailsCount();
            lblProcessInfo = progressReportingLabel;
            selectedSplitMethod = splitMethodPassedIn;
            dsCorrespondence = new Correspondence();

            Locations.UseTempFolder = true;
            Locations.CreateTempFolderForCorrespondenceData();

            // The order is dataset, then files, then selected emails, so a saved dataset is
            // already in the table when new messages are checked against it.
            if (LoadImportedDataset)
            {
                // For imports the location of the files to be read is not the temp folder.
                Locations.UseTempFolder = false;
                LoadPreviouslySavedDataset();
            }

            if (LoadImportedFiles)
            {
                ProcessImportedFiles();
            }

            if (LoadSelectedEmails)
            {
                ProcessSelectedEmails();
            }

            if (CancelProcess == true)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Shows a multi-select MSG picker and adds each chosen file as if it were a selected
        /// email. Cancelling sets CancelProcess only when no other source is enabled, so a
        /// cancelled import does not abort a run that also loads emails or a dataset.
        /// </summary>
        private static void ProcessImportedFiles()
        {
            var fileDialog = new OpenFileDialog();
            fileDialog.Title = "Select MSG files to import into PfT";
            fileDialog.Filter = "MSG files (*.msg)|*.msg";
            fileDialog.Multiselect = true;
            var result = fileDialog.ShowDialog();
            if (result == DialogResult.OK)
            {
                foreach (var filename in fileDialog.FileNames)
                {
                    if (filename.ToLower().EndsWith(".msg"))
                    {
                        // OpenSharedItem loads the file through the Outlook session as a MailItem;
                        // the COM object is released once its rows are added, so the reference is
                        // not kept while later files are processed.
                        MailItem message = Info.OutlookApplication.Session.OpenSharedItem(filename);
                        PopulateDatasetFromSingleEmail(message);
                        CyviTia.AddinUtils.ComObjects.ReleaseComObject(message);
                    }

                    if (filename.ToLower().EndsWith(".eml"))
                    {
                        var filestream = File.Open(filename, FileMode.Open, FileAccess.ReadWrite);
                        HLIB.MailFormats.EMLReader stuff = new HLIB.MailFormats.EMLReader(filestream);
                        filestream.Close();
                    }
                }
                // Counts every picked file, whichever branch handled it.
                Usage.ImportedFilesCount = fileDialog.FileNames.Length;
            }

            if (result == DialogResult.Cancel && LoadSelectedEmails == false && LoadImportedDataset == false)
            {
                CancelProcess = true;
            }
        }

        /// <summary>
        /// Reads Messages.pft from the correspondence data folder, which is not the temp folder
        /// because UseTempFolder was cleared first. It then rewrites embedded-image links for the
        /// named correspondence before accepting changes. Any failure goes to ErrorHandler, and
        /// Process carries on with the other sources.
        /// </summary>
        private static void LoadPreviouslySavedDataset()
        {
            string fullPath = Locations.CorrespondenceDataFolderPath() + @"\Messages.pft";

            try
            {
                dsCorrespondence.ReadXml(fullPath);
                dsCorrespondence.ReviseLinksToEmbeddedImages(SelectedCorrespondenceName);
                dsCorrespondence.SaveAndAcceptChanges(false, false);
                // These Usage figures feed the text built in ShowSummary.
                Usage.SavedDatasetName = SelectedCorrespondenceName;
                Usage.SavedDatasetNumRecords = dsCorrespondence.MessageCount();
                Usage.SavedDatasetNumAttachments = dsCorrespondence.AttachmentCount();
            }
            catch (System.Exception ex)
            {
                ErrorHandler.Handle(ex, "Reading dataset", fullPath);
            }
        }

        /// <summary>
        /// Shows nothing after a cancelled run, or when the combined count of selected emails,
        /// imported files, saved records and saved attachments is 1 or less; for example, one
        /// selected email alone gives 1 and no summary appears. Otherwise it shows the report, logs
        /// it and may then warn about invalid dates.
        /// </summary>
        public static void ShowSummary()
        {
            if (CancelProcess)
            {
                return;
            }

            if (OLUtils.SelectedEmailsCount() + Usage.ImportedFilesCount + Usage.SavedDatasetNumRecords + Usage.SavedDatasetNumAttachments > 1)
            {
                var attachments = dsCorrespondence.AttachmentCount();
                var report = new System.Text.StringBuilder();

                if (SelectedCorrespondence.LoadSelectedEmails)
                {
                    if (OLUtils.SelectedEmailsCount() == 1)
                    {
                        report.AppendLine($"{OLUtils.SelectedEmailsCount()} email has been processed.");
                    }
                    else
                    {
                        report.AppendLine($"{OLUtils.SelectedEmailsCount()} emails have been processed.");
                    }
                }

                if (SelectedCorrespondence.LoadImportedFiles)
                {
                    report.AppendLine($"{Usage.ImportedFilesCount} message files have been imported and processed.");
                }

                if (SelectedCorrespondence.LoadImportedDataset)
                {
                    report.Append($"The { Usage.SavedDatasetName} dataset has been imported with {Usage.SavedDatasetNumRecords} messages");
                    if (Usage.SavedDatasetNumAttachments > 0)
                    {
                        report.Append($" and {Usage.SavedDatasetNumAttachments} attachments");
                    }
                    report.AppendLine(".");
                }


                report.AppendLine();
                report.Append($"The correspondence now includes {dsCorrespondence.MessageCount()} messages");
                if (dsCorrespondence.AttachmentCount() == 1)
                {
                    report.Append(" and 1 attachment");
                }
                else if (dsCorrespondence.AttachmentCount() > 0)
                {
                    report.Append($" and {dsCorrespondence.AttachmentCount()} attachments");
                }
                report.AppendLine(".");
                report.AppendLine();
                if (duplicatesCount > 0)
                {
                    // Adding duplicatesCount back to MessageCount gives how many messages were
                    // seen before rejection; for example, 8 rows and 2 duplicates report 10.
                    report.Append($"There were {duplicatesCount + dsCorrespondence.MessageCount()} messages");
                    report.Append($" but {duplicatesCount} of these were discarded as duplicates, ");
                }

                if (duplicatesCount == 1)
                {
                    report.AppendLine("1 of the messages was rejected as a duplicate.");
                    report.AppendLine();
                }

                // subMessageCount includes every split body; 3 emails of 2 bodies each give 6, and
                // 1 duplicate leaves 5.
                var trueMessageCount = subMessageCount - duplicatesCount;

                if (duplicatesCount > 0)
                {
                    report.AppendLine($"leaving {trueMessageCount} unique messages.");
                }

                MessageBox.Show(report.ToString(), "Loading and intial processing complete.");

                // The log receives the report text after RemoveDoubleNewLineCharacters, and is
                // then written to file.
                var summary = StringExtensions.RemoveDoubleNewLineCharacters(report.ToString());
                Log.BlankLine();
                Log.Record("*** Loading and Initial Processing Complete. ***");
                Log.List(summary);
                Log.WriteToFile();

                // The warning reuses the report builder, which ShowInvalidDatesWarning clears
                // first.
                if (dsCorrespondence.MinDateMessageInfo.Count > 0 && (MinDateCorrected == false))
                {
                    ShowInvalidDatesWarning(report);
                }
            }
        }

        /// <summary>
        /// With a single email its appended messages are always taken; with several, the user
        /// option decides. This reads OLUtils.EmailCount, not the emailCount field.
        /// </summary>
        public static bool AppendedMessagesShouldBeProcessed()
        {
            // If only one email then consider appended messages
            if (OLUtils.EmailCount() == 1)
            {
                return true;
            }
            // If more than one email then check whether it been decided to still include appended messages
            return PfTOptions.ProcessAppendedMessages;
        }

        /// <summary>
        /// An open inspector window takes priority over the explorer selection, so the email being
        /// read is processed even if other items are selected in the list.
        /// </summary>
        private static void ProcessSelectedEmails()
        {
            UpdateFeedbackAndLog($"PfT is now loading and processing email 1 of {OLUtils.EmailCount()} emails", "", true, true);
            nullableSentOnDate = null;

            if (OLUtils.IsInspectorActive())
            {
                PopulateDatasetFromSingleEmail(OLUtils.GetCurrentMailItem());
                Usage.EmailSelectedInInspectorCount = 1;
            }
            else
            {
                if (emailCount == 1)
                {
                    PopulateDatasetFromSingleEmail(OLUtils.GetCurrentMailItem());
                    Usage.EmailsSelectedInExplorerCount = 1;
                }
                else
                {
                    PopulateDatasetFromMultipleEmails();
                }
            }
        }

        /// <summary>
        /// Splits one email and adds its rows: appended sub-messages oldest first, then the main
        /// message with its attachments. A non-mail item sets CancelProcess instead, which makes
        /// Process return false.
        /// </summary>
        private static void PopulateDatasetFromSingleEmail(MailItem olMail)
        {
            Attachments = new List<clsAttachment>();

            if (OLUtils.IsItemMailItem(olMail, true))
            {
                UpdateFeedbackAndLog("PfT is checking the contents of the email to find messages contained within it", "", false, false);
                HtmlBodyForEmailBeingProcessed = BodyOfEmail(olMail);
                Mail.SetMessageID(olMail);
                // Attachments are saved and listed before the body is split and any rows are
                // added.
                Mail.SaveAttachmentsToTempFolderIfRequired(olMail);
                CreateListOfAttachmentsWithProperties(olMail, Attachments);
                var multipleMessages = HTMLMessageSplitter.MessageBodies(HtmlBodyForEmailBeingProcessed, selectedSplitMethod);
                subMessageCount += multipleMessages.Count;
                // Reversing puts the oldest message first. For example, bodies [main, reply,
                // original] become [original, reply, main]; the loop's bound of Count - 1 stops
                // before the main message, adding original at position 0 and reply at position 1.
                multipleMessages.Reverse();

                // Start at the rear as the oldest message is at the back
                for (int i = 0; i < multipleMessages.Count - 1; i++)
                {
                    if (CancelProcess)
                    {
                        return;
                    }

                    UpdateFeedbackAndLog($"Processing message {i + 1} of {subMessageCount - 1} appended sub-messages", "", false, true);
                    dsCorrespondence.AddMessageRowForAppendedMessageIfNotAlreadyInTable(multipleMessages[i], i);
                }

                // Reversing back puts the main message at index 0 again for the call below.
                multipleMessages.Reverse();

                if (CancelProcess)
                {
                    return;
                }

                UpdateFeedbackAndLog("Processing main message ", "", false, true);
                dsCorrespondence.AddMessageRowsForEmailMessageAndAttachments(olMail, multipleMessages[0]);

                // The main message's subject becomes the suggested report title; when several
                // files are imported, the last one processed sets it.
                suggestedReportTitle = olMail.Subject;
            }
            else
            {
                CancelProcess = true;
                return;
            }
        }

        /// <summary>
        /// Falls back to the plain-text body only when the HTML body is null or empty.
        /// </summary>
        private static string BodyOfEmail(MailItem olMail)
        {
            if (string.IsNullOrEmpty(olMail.HTMLBody))
            {
                return olMail.Body;
            }
            return olMail.HTMLBody;
        }

        /// <summary>
        /// Adds one clsAttachment per Outlook attachment to the given list. CID is read from the
        /// attachment's content-ID property, and TempFolderID comes from the email's SentOn ticks,
        /// so attachments of emails sent at the same instant share that ID.
        /// </summary>
        private static void CreateListOfAttachmentsWithProperties(MailItem olMail, List<clsAttachment> attachments)
        {
            foreach (Attachment attachment in olMail.Attachments)
            {
                clsAttachment newAttachment = new clsAttachment
                {
                    DisplayName = attachment.DisplayName,
                    CID = Mail.PropertyOrEmpty(attachment, "0x3712001F"), //https://social.msdn.microsoft.com/Forums/en-US/42490e95-7e41-400b-815a-b9608f18ec0b/how-to-get-imag-content-id-with-outlook-net-api?forum=outlookdev
                    FileExtension = Path.GetExtension(attachment.FileName),
                    FilePath = attachment.FileName,
                    IsNotEmbedded = !Mail.AttachmentIsEmbedded(attachment),
                    TempFolderID = olMail.SentOn.Ticks.ToString()
                };
                attachments.Add(newAttachment);
            }
        }

        /// <summary>
        /// Linear search that returns the FilePath of the first attachment whose CID equals cid
        /// exactly, or an empty string when none matches. Attachments must have been filled by an
        /// earlier processing step.
        /// </summary>
        public static string AttachmentFileNameFromCID(string cid)
        {
            foreach (var attachment in Attachments)
            {
                if (cid == attachment.CID)
                {
                    return attachment.FilePath;
                }
            }

            return string.Empty;
        }

        /// <summary>
        /// Makes two passes over the same selection: first every main message, then, if allowed,
        /// every appended message. An appended copy of an email already added as a main message can
        /// therefore be rejected as a duplicate.
        /// </summary>
        private static void PopulateDatasetFromMultipleEmails()
        {
            Selection olMails = OLUtils.SelectedEmails();
            if (olMails == null)
            {
                return;
            }
            
            Usage.EmailsSelectedInExplorerCount = olMails.Count;
            ProcessEachMainEmailMessage(olMails);

            if (AppendedMessagesShouldBeProcessed())
            {
                AddDataRowForEachAppendedMessage(olMails);
            }
        }

        /// <summary>
        /// Only MailItem entries are added and counted; meeting items are only logged. An exception
        /// on one item is handled and the loop moves on to the next, and the log is cleared after
        /// each item that completes.
        /// </summary>
        private static void ProcessEachMainEmailMessage(Selection olMails)
        {
            int count = 1;
            Attachments = new List<clsAttachment>();

            foreach (var message in olMails)
            {
                if (CancelProcess)
                {
                    return;
                }

                try
                {
                    if (message is MailItem oMail)
                    {
                        // mailInfo is kept in a field so AddDataRowsForEmailAndAttachments can
                        // attach it to any error it reports.
                        mailInfo = (oMail.Subject + " from " + oMail.SenderName + " on " +
                                    oMail.SentOn);
                        Log.Record("MailInfo: " + mailInfo);
                        Mail.SaveAttachmentsToTempFolderIfRequired(oMail);
                        CreateListOfAttachmentsWithProperties(oMail, Attachments);
                        AddDataRowsForEmailAndAttachments(count, oMail);
                        count++;
                    }

                    if (message is MeetingItem item)
                    {
                        Log.Record("Meeting item: " + item.Subject);
                    }

                    Log.Clear();
                }
                catch (System.Exception ex)
                {
                    ErrorHandler.Handle(ex, "", "");
                }
            }
        }

        /// <summary>
        /// Splits the HTML body but adds only index 0, the main message, with its attachments; the
        /// appended bodies are added later by AddDataRowForEachAppendedMessage.
        /// </summary>
        private static void AddDataRowsForEmailAndAttachments(int count, MailItem oMail)
        {
            var feedback2 = "PfT will get the details of each email before then looking at the appended messages within each email.";

            UpdateFeedbackAndLog($"Processing email {count} of {emailCount} emails", feedback2, true, true);

            try
            {
                messages = HTMLMessageSplitter.MessageBodies(oMail.HTMLBody, selectedSplitMethod);
                subMessageCount += messages.Count;
                dsCorrespondence.AddMessageRowsForEmailMessageAndAttachments(oMail, messages[0]);
            }
            catch (System.Exception ex)
            {
                ErrorHandler.Handle(ex, mailInfo, "");
            }
        }

        /// <summary>
        /// Starts at index 1 to skip the main message added in the first pass. Each false return
        /// from the dataset means the message was already present, and it is counted in
        /// duplicatesCount. For example, an email split into 3 bodies offers 2 appended messages,
        /// and if one is rejected duplicatesCount rises by 1.
        /// </summary>
        private static void AddDataRowForEachAppendedMessage(Selection olMails)
        {
            var count = 0;
            foreach (var message in olMails)
            {
                // Once cancelled, the remaining items are skipped rather than the loop being left.
                if (!CancelProcess)
                {
                    try
                    {
                        if (message is MailItem mailItem)
                        {
                            messages = HTMLMessageSplitter.MessageBodies(mailItem.HTMLBody, selectedSplitMethod);
                            count++;
                            var details = "Looking for messages appended to email " + count + " of " + olMails.Count;
                            for (int i = 1; i < messages.Count; i++)
                            {
                                UpdateFeedbackAndLog(details, "Processing message " + i + " of " + messages.Count + " sub-messages", false, true);
                                if (!dsCorrespondence.AddMessageRowForAppendedMessageIfNotAlreadyInTable(messages[i], i))
                                {
                                    duplicatesCount += 1;
                                }
                            }
                        }
                    }
                    catch (System.Exception ex)
                    {
                        ErrorHandler.Handle(ex, "", "");
                    }
                }
            }
        }

        /// <summary>
        /// Writes two lines to the progress label, each empty for null or empty input. When log is
        /// true it logs only the first line, preceded by a blank line if asked.
        /// </summary>
        private static void UpdateFeedbackAndLog(string feedback1, string feedback2, bool blankLineBefore, bool log)
        {
            var feedback = new System.Text.StringBuilder();
            firstFeedbackLine = string.Empty;
            secondFeedbackLine = string.Empty;

            if (!string.IsNullOrEmpty(feedback1))
            {
                firstFeedbackLine = feedback1;
            }

            if (!string.IsNullOrEmpty(feedback2))
            {
                secondFeedbackLine = feedback2;
            }

            feedback.AppendLine(firstFeedbackLine);
            feedback.AppendLine(secondFeedbackLine);
            lblProcessInfo.Text = feedback.ToString();
            // DoEvents lets the label repaint and queued UI events run during the long loops on
            // the UI thread.
            System.Windows.Forms.Application.DoEvents();

            if (log)
            {
                if (blankLineBefore)
                {
                    Log.BlankLine();
                }
                Log.Record(firstFeedbackLine);
            }
        }

        /// <summary>
        /// Prepares, once per session, an HTML support email holding the header of the first
        /// message whose date could not be read, with email addresses masked. It needs at least one
        /// entry in MinDateMessageInfo. An empty header is only logged, and MinDateReported stays
        /// false, so a later call can try again.
        /// </summary>
        public static void ReportMinDateEvents()
        {
            if (MinDateReported == false)
            {
                if (string.IsNullOrEmpty(dsCorrespondence.MinDateMessageInfo[0].MessageHeader))
                {
                    Log.Record(
                        "Reporting MinDate event but nothing in dsCorrespondence.MinDateMessageInfo[0].MessageHeader");
                    return;
                }

                var messageToSend = new System.Text.StringBuilder();
                messageToSend.Append(
                    "Below is the text of an email which had an appended message in which PfT(");
                messageToSend.Append(Info.ProductVersion.ToString());
                messageToSend.AppendLine(") could not find a valid date.");
                messageToSend.AppendLine();
                messageToSend.AppendLine("Email addresses have been removed.");
                messageToSend.AppendLine();
                messageToSend.AppendLine(dsCorrespondence.MinDateMessageInfo[0].MessageHeader);
                string body = string.Empty;
                body = messageToSend.ToString();
                body = StringWithEmailAddressesRemoved(body);

                MinDateReported = true;
                MailItem createdMail = Info.OutlookApplication.CreateItem(OlItemType.olMailItem);
                var mail = (_MailItem)createdMail;
                mail.Subject = "Minimum Date Value in Print For Trial";
                mail.To = Info.SupportEmailAddress;
                mail.BodyFormat = OlBodyFormat.olFormatHTML;
                mail.HTMLBody = body;
                MessageBox.Show(EmailWarningMessageText(), "PfT could not parse date");
                // The draft is displayed for the user to send, not sent automatically.
                mail.Display(Type.Missing);
            }
        }

        /// <summary>
        /// Clears the passed builder and reuses it for the warning text, so the summary it held is
        /// gone after this call.
        /// </summary>
        private static void ShowInvalidDatesWarning(System.Text.StringBuilder sb)
        {
            string count = dsCorrespondence.MinDateMessageInfo.Count.ToString();
            sb.Length = 0;
            sb.AppendLine("PfT has been unable to read the date of one or more appended messages.");
            sb.AppendLine();
            sb.Append("As PfT uses these dates to sort the messages when more than one email is ");
            sb.AppendLine("processed this will cause the messages to be in the WRONG ORDER.");
            sb.AppendLine();
            sb.AppendLine("To see the effect and to enter a valid date go to the Messages(Grid) tab.");

            MessageBox.Show(sb.ToString(), "WARNING - INVALID DATES",
                MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// Splits on single spaces, replaces every word containing '@' with a fixed placeholder
        /// address, then rejoins with spaces and trims the ends. For example, a three-word string
        /// whose middle word contains '@' keeps its outer two words and swaps the middle one. Text
        /// joined by line breaks rather than spaces counts as one word.
        /// </summary>
        private static string StringWithEmailAddressesRemoved(string body)
        {
            var builder = new System.Text.StringBuilder();
            var words = body.Split(new[] { ' ' });
            for (int i = 0; i < words.Length; i++)
            {
                if (words[i].Contains("@"))
                {
                    words[i] = "someone@somewhere.com";
                }
                builder.Append(words[i]);
                builder.Append(" ");
            }

            return builder.ToString().Trim();
        }

        /// <summary>
        /// Builds the text of the message box shown before the prepared support email is displayed.
        /// </summary>
        private static string EmailWarningMessageText()
        {
            var builder = new System.Text.StringBuilder();
            builder.AppendLine(
                "Print for Trial has not correctly recognised the date of one of the appended messages.");
            builder.AppendLine();
            builder.Append("An email has been prepared to let CyviTia about this ");
            builder.AppendLine("so they can see if it is possible to improve the software to deal with it correctly.");
            builder.AppendLine();
            builder.AppendLine(
                "The text includes the headings of the message but actual email addresses have been removed.");
            builder.AppendLine();
            builder.AppendLine("When it is displayed please click the Send button.");

            return builder.ToString();
        }
    }
}
