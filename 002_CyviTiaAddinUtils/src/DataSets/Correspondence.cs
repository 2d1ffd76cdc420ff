/*
 * Holds one correspondence as a DataSet of three typed tables, and fills it from Outlook e-mails
 * and from messages quoted inside them. Each add call first looks for a held message with the same
 * sender and send time. If none is found, it adds a row with the next free MessageID and then
 * renumbers the real messages by date. Each attachment gets an Attachments row keyed by its
 * e-mail's MessageID and, unless embedded, a Messages row whose To is the attachment marker;
 * counting, numbering and the duplicate check skip those rows. Later calls rename attachment files
 * and repoint image links, and the set is written as XML together with its schema.
 */
using System;
using System.Data;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.AddinUtils.DataSets
{
    /// <summary>
    /// One correspondence: its messages (e-mails, the messages quoted in them, and a row for each
    /// attachment, whose To starts with "Attachment" and whose PlainTextBody holds the file path),
    /// the attachments of each e-mail, and the headers of messages whose date could not be read.
    /// Saved as XML in Messages.pft in the correspondence's data folder.
    /// </summary>
    public partial class Correspondence : DataSet
    {
        /// <summary>
        /// Any To that begins with this text marks the row as an attachment file rather than a
        /// message; every scan of Messages uses StartsWith against it.
        /// </summary>
        private const string attachmentRowTo = "Attachment";

        /// <summary>
        /// Created once in the constructor and exposed through the read-only properties below; the
        /// table objects are never replaced.
        /// </summary>
        private readonly MessagesDataTable tableMessages;
        private readonly AttachmentsDataTable tableAttachments;
        private readonly MinDateMessageInfoDataTable tableMinDateMessageInfo;

        public Correspondence()
        {
            // The DataSetName becomes the root element name of the XML written by WriteXml.
            DataSetName = "Correspondence";
            tableMessages = new MessagesDataTable();
            tableAttachments = new AttachmentsDataTable();
            tableMinDateMessageInfo = new MinDateMessageInfoDataTable();
            Tables.Add(tableMessages);
            Tables.Add(tableAttachments);
            Tables.Add(tableMinDateMessageInfo);
        }

        public MessagesDataTable Messages { get => tableMessages; }
        public AttachmentsDataTable Attachments { get => tableAttachments; }
        public MinDateMessageInfoDataTable MinDateMessageInfo { get => tableMinDateMessageInfo; }

        #region Adding messages

        /// <summary>
        /// Adds the e-mail's own message, then a row for each of its attachments. A message from
        /// the same sender at the same time as one already held is not added again.
        /// </summary>
        public void AddMessageRowsForEmailMessageAndAttachments(Outlook.MailItem oMail, string html)
        {
            // Every value used below comes from the clsSubMessage built from the mail item and its
            // HTML.
            clsSubMessage message = new clsSubMessage(oMail, html);
            // When a message with this sender and send time is held, the whole e-mail is dropped:
            // no attachment rows are added and no renumbering happens.
            if (MessageIsAlreadyInTable(message.SentBy, message.SentOn)) { return; }

            MessagesRow messageRow = AddMessageRow(message.SentBy, message.SentTo, message.Subject, message.SentOn, message.BodyHTML, message.BodyText);
            // Attachment rows are added after the message row so they can copy its MessageID, From
            // and SentOn.
            AddAttachmentRows(oMail, messageRow);
            // Renumbering runs last so the new message and its attachment rows are covered in one
            // pass.
            NumberMessagesInDateOrder();
        }

        /// <summary>
        /// Adds a message quoted in an e-mail, reading its sender, date, recipients and subject from
        /// its header lines. Returns false when the message is already held.
        /// </summary>
        public bool AddMessageRowForAppendedMessageIfNotAlreadyInTable(string html, int subMessageIndex)
        {
            // Built from the HTML alone, so a quoted message never gets attachment rows.
            clsSubMessage message = new clsSubMessage(html);
            if (MessageIsAlreadyInTable(message.SentBy, message.SentOn))
            {
                // subMessageIndex is used only in this log line.
                Log.Record("Sub-message " + subMessageIndex + " already held: " + message.SentBy + " " + message.SentOn);
                return false;
            }

            AddMessageRow(message.SentBy, message.SentTo, message.Subject, message.SentOn, message.BodyHTML, message.BodyText);
            NumberMessagesInDateOrder();
            return true;
        }

        /// <summary>
        /// Linear scan of every row. Attachment rows are skipped because they copy their e-mail's
        /// From and SentOn and would otherwise match it. SentOn must be equal to the tick.
        /// </summary>
        private bool MessageIsAlreadyInTable(string from, DateTime sentOn)
        {
            foreach (MessagesRow row in tableMessages)
            {
                if (!row._To.StartsWith(attachmentRowTo) && row.From == from && row.SentOn == sentOn) { return true; }
            }
            return false;
        }

        private MessagesRow AddMessageRow(string from, string to, string subject, DateTime sentOn, string htmlBody, string plainTextBody)
        {
            MessagesRow row = tableMessages.NewMessagesRow();
            // A new ID is one above the highest present, so it cannot clash with the MessageID
            // primary key.
            row.MessageID = NextMessageID();
            row.Selected = true;
            // Null parts are stored as empty strings, so readers and the XML never meet DBNull in
            // these columns.
            row.From = from ?? string.Empty;
            row._To = to ?? string.Empty;
            row.Subject = subject ?? string.Empty;
            row.SentOn = sentOn;
            // Each row gets the HTML wrapper that HTMLMessageSplitter holds at the moment the row
            // is added; only the body differs per message.
            row.HtmlBeforeBody = HTMLMessageSplitter.HtmlEverythingNeededBeforeBody;
            row.HTMLBody = htmlBody ?? string.Empty;
            row.HtmlAfterBody = HTMLMessageSplitter.HtmlEverythingNeededAfterBody;
            row.PlainTextBody = plainTextBody ?? string.Empty;
            tableMessages.AddMessagesRow(row);
            return row;
        }

        /// <summary>
        /// One Attachments row per attachment of the e-mail, named and placed as
        /// Mail.SaveAttachment saves it; each one that is not embedded also gets a Messages row.
        /// </summary>
        private void AddAttachmentRows(Outlook.MailItem oMail, MessagesRow messageRow)
        {
            // The ID returned here builds the folder path of this e-mail's files and is stored in
            // each row as TempFolderName.
            string mailID = Mail.SetMessageID(oMail);
            // Kept in a variable so the finally block can release the collection.
            Outlook.Attachments oAttachments = oMail.Attachments;
            try
            {
                foreach (Outlook.Attachment oAttachment in oAttachments)
                {
                    // An attachment with no file name gets no rows at all.
                    if (oAttachment.FileName == null) { continue; }

                    // The path is the folder, a backslash and the cleaned file name, trimmed if it
                    // is too long. The file name is taken afterwards so it matches the end of the
                    // trimmed path.
                    string filePath = Utils.GetAttachmentFilePathTrimmedIfTooLong(
                        Locations.CorrespondencePathWith_FileSubFolder(mailID) + @"\" + Utils.GetFilenameWithoutIllegalCharacters(oAttachment.FileName));
                    // Backslashes become the platform separator so Path.GetFileName splits
                    // correctly, for example "C:\x\y\report.pdf" gives "report.pdf".
                    string fileName = Path.GetFileName(filePath.Replace('\\', Path.DirectorySeparatorChar));
                    bool embedded = Mail.AttachmentIsEmbedded(oAttachment);

                    AttachmentsRow attachmentRow = tableAttachments.NewAttachmentsRow();
                    attachmentRow.MessageID = messageRow.MessageID;
                    attachmentRow.FileName = fileName;
                    attachmentRow.TempFolderName = mailID;
                    // Embedded attachments are recorded too, but AttachmentCount and
                    // HRefTextForAttachmentsForMessage skip them.
                    attachmentRow.Embedded = embedded;
                    attachmentRow.From = messageRow.From;
                    attachmentRow.SentOn = messageRow.SentOn;
                    tableAttachments.AddAttachmentsRow(attachmentRow);

                    if (!embedded)
                    {
                        // The pseudo-message copies the e-mail's sender and date, uses the marker
                        // as To and the file name as Subject, has an empty HTML body, and keeps
                        // the full path as its plain text.
                        AddMessageRow(messageRow.From, attachmentRowTo, fileName, messageRow.SentOn, string.Empty, filePath);
                    }
                }
            }
            finally
            {
                // Runs even when a step inside the loop throws.
                ComObjects.ReleaseComObject(oAttachments);
            }
        }

        /// <summary>
        /// Example: IDs 1, 2 and 5 give 6; an empty table gives 1.
        /// </summary>
        private int NextMessageID()
        {
            int id = 0;
            foreach (MessagesRow row in tableMessages) { id = Math.Max(id, row.MessageID); }
            return id + 1;
        }

        /// <summary>
        /// Messages (not attachment rows) are numbered 1, 2, ... from the oldest.
        /// </summary>
        private void NumberMessagesInDateOrder()
        {
            // Every row is renumbered from scratch, so a message that is older than those held
            // shifts all later numbers up by one.
            int number = 0;
            // Attachment rows share their e-mail's date and get 0. Example: older message A, newer
            // message B and B's attachment row give A 1, B 2 and the attachment 0.
            foreach (DataRowView drv in SortedMessagesDataView())
            {
                MessagesRow row = (MessagesRow)drv.Row;
                row.Number = row._To.StartsWith(attachmentRowTo) ? 0 : ++number;
            }
        }

        #endregion

        #region Reading

        /// <summary>
        /// Counts real messages only, using the same marker test as the other scans.
        /// </summary>
        public int MessageCount()
        {
            int count = 0;
            foreach (MessagesRow row in tableMessages)
            {
                if (!row._To.StartsWith(attachmentRowTo)) { count++; }
            }
            return count;
        }

        /// <summary>
        /// Counts only the non-embedded attachments, which are the ones that get a Messages row and
        /// a link.
        /// </summary>
        public int AttachmentCount()
        {
            int count = 0;
            foreach (AttachmentsRow row in tableAttachments)
            {
                if (!row.Embedded) { count++; }
            }
            return count;
        }

        public DataView SortedMessagesDataView()
        {
            // Each call returns a new unfiltered view over the current rows, oldest first, with
            // attachment rows included.
            return new DataView(tableMessages, string.Empty, "[SentOn] ASC", DataViewRowState.CurrentRows);
        }

        /// <summary>
        /// Returns the first row, in table order, whose file name matches exactly (case-sensitive),
        /// or null if none does.
        /// </summary>
        public AttachmentsRow GetAttachmentRowFromFileName(string fileName)
        {
            foreach (AttachmentsRow row in tableAttachments)
            {
                if (row.FileName == fileName) { return row; }
            }
            return null;
        }

        /// <summary>
        /// Links to the files of the message's attachments (not the embedded ones), separated by
        /// "; ", for the Attachments line of the message's header.
        /// </summary>
        public string HRefTextForAttachmentsForMessage(int messageID)
        {
            // Links appear in table order, which is the order the rows were added.
            StringBuilder sb = new StringBuilder();
            foreach (AttachmentsRow row in tableAttachments)
            {
                if (row.MessageID != messageID || row.Embedded) { continue; }
                if (sb.Length > 0) { sb.Append("; "); }
                // The name is escaped for the href and HTML-encoded for the text, so "a b.pdf"
                // gives href "a%20b.pdf" and text "a b.pdf". The href is a bare file name, that
                // is, a relative link.
                sb.Append("<a href=\"" + Uri.EscapeUriString(row.FileName) + "\">" + System.Net.WebUtility.HtmlEncode(row.FileName) + "</a>");
            }
            return sb.ToString();
        }

        #endregion

        #region Changing

        /// <summary>
        /// Gives each attachment (not the embedded ones) the file name it is copied out under.
        /// </summary>
        public void UpdateAttachmentFileNamesToRefelectSelectedFileFormat()
        {
            // Only Attachments rows change; the Messages rows for the attachments keep their
            // subject and path.
            foreach (AttachmentsRow row in tableAttachments)
            {
                if (!row.Embedded)
                {
                    // The new name is worked out by Output from the whole row.
                    row.FileName = Output.FileNameForAttachmentReflectingSelectedOption(row);
                }
            }
        }

        /// <summary>
        /// Points the images of every message at the "..._files" folders of the correspondence
        /// folder named, so a correspondence saved from the Temp folder shows its images.
        /// </summary>
        public void ReviseLinksToEmbeddedImages(string correspondenceName)
        {
            // The trailing backslash lets the folder join directly to the "..._files\name" part
            // kept from each link.
            string folder = Locations.AppDataFolderPath + @"\" + correspondenceName + @"\";
            // Group 1 keeps "src=" and any opening quote. The lazy part drops the path up to the
            // separator before the first segment that ends in "_files", and group 2 keeps that
            // segment and the rest. Example: src="C:\Temp\x\Msg_files\image001.png" becomes src="
            // followed by the folder and "Msg_files\image001.png".
            Regex imageSource = new Regex(@"(src\s*=\s*[""']?)[^""'\s>]*?[\\/]([^\\/""'\s>]+_files[\\/][^""'\s>]+)", RegexOptions.IgnoreCase);
            foreach (MessagesRow row in tableMessages)
            {
                // Rows with a null HTML body are skipped; attachment rows hold an empty string and
                // pass through unchanged.
                if (row.IsNull(tableMessages.HTMLBodyColumn)) { continue; }
                row.HTMLBody = imageSource.Replace(row.HTMLBody, m => m.Groups[1].Value + folder + m.Groups[2].Value);
            }
        }

        /// <summary>
        /// Writes the correspondence to Messages.pft in its data folder and accepts the changes.
        /// </summary>
        public void SaveAndAcceptChanges(bool askFirst, bool confirmWhenSaved)
        {
            // With askFirst, any answer but Yes leaves both the file and the pending row changes
            // untouched.
            if (askFirst && MessageBox.Show("Save the changes to this correspondence?", "Print for Trial", MessageBoxButtons.YesNo) != DialogResult.Yes)
            {
                return;
            }
            // Any earlier Messages.pft is overwritten.
            string path = Locations.CorrespondenceDataFolderPath() + @"\Messages.pft";
            // The schema is written with the data so that reading the file back restores the
            // column types.
            WriteXml(path, XmlWriteMode.WriteSchema);
            // Changes are accepted only after the write returns; if WriteXml throws, the row
            // states stay as they were.
            AcceptChanges();
            if (confirmWhenSaved)
            {
                MessageBox.Show("The correspondence has been saved.", "Print for Trial");
            }
        }

        #endregion

        #region Tables and rows

        public partial class MessagesDataTable : TypedTableBase<MessagesRow>
        {
            internal MessagesDataTable()
            {
                TableName = "Messages";
                // Column names become the XML element names. This column is "To", while the row
                // property is _To.
                MessageIDColumn = Columns.Add("MessageID", typeof(int));
                NumberColumn = Columns.Add("Number", typeof(int));
                SelectedColumn = Columns.Add("Selected", typeof(bool));
                FromColumn = Columns.Add("From", typeof(string));
                ToColumn = Columns.Add("To", typeof(string));
                SubjectColumn = Columns.Add("Subject", typeof(string));
                SentOnColumn = Columns.Add("SentOn", typeof(DateTime));
                HtmlBeforeBodyColumn = Columns.Add("HtmlBeforeBody", typeof(string));
                HTMLBodyColumn = Columns.Add("HTMLBody", typeof(string));
                HtmlAfterBodyColumn = Columns.Add("HtmlAfterBody", typeof(string));
                PlainTextBodyColumn = Columns.Add("PlainTextBody", typeof(string));
                // MessageID is the primary key, so Rows.Add throws on a repeated ID.
                PrimaryKey = new[] { MessageIDColumn };
                // These defaults let a row be added before Number or Selected is set.
                NumberColumn.DefaultValue = 0;
                SelectedColumn.DefaultValue = true;
            }

            internal DataColumn MessageIDColumn { get; }
            internal DataColumn NumberColumn { get; }
            internal DataColumn SelectedColumn { get; }
            internal DataColumn FromColumn { get; }
            internal DataColumn ToColumn { get; }
            internal DataColumn SubjectColumn { get; }
            internal DataColumn SentOnColumn { get; }
            internal DataColumn HtmlBeforeBodyColumn { get; }
            internal DataColumn HTMLBodyColumn { get; }
            internal DataColumn HtmlAfterBodyColumn { get; }
            internal DataColumn PlainTextBodyColumn { get; }

            public MessagesRow this[int index] { get => (MessagesRow)Rows[index]; }
            public int Count { get => Rows.Count; }

            public MessagesRow NewMessagesRow() { return (MessagesRow)NewRow(); }
            public void AddMessagesRow(MessagesRow row) { Rows.Add(row); }

            /// <summary>
            /// These overrides make NewRow, and rows loaded from XML, produce typed rows;
            /// CreateInstance serves Clone and Copy.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new MessagesRow(builder); }
            protected override Type GetRowType() { return typeof(MessagesRow); }
            protected override DataTable CreateInstance() { return new MessagesDataTable(); }
        }

        public partial class MessagesRow : DataRow
        {
            private readonly MessagesDataTable table;

            internal MessagesRow(DataRowBuilder builder) : base(builder)
            {
                // The typed table is cached once for the column lookups below.
                table = (MessagesDataTable)Table;
            }

            /// <summary>
            /// The int, bool and DateTime getters cast directly and throw on DBNull; only the
            /// string properties go through Text.
            /// </summary>
            public int MessageID { get => (int)this[table.MessageIDColumn]; set => this[table.MessageIDColumn] = value; }
            public int Number { get => (int)this[table.NumberColumn]; set => this[table.NumberColumn] = value; }
            public bool Selected { get => (bool)this[table.SelectedColumn]; set => this[table.SelectedColumn] = value; }
            public string From { get => Text(table.FromColumn); set => this[table.FromColumn] = value; }
            public string _To { get => Text(table.ToColumn); set => this[table.ToColumn] = value; }
            public string Subject { get => Text(table.SubjectColumn); set => this[table.SubjectColumn] = value; }
            public DateTime SentOn { get => (DateTime)this[table.SentOnColumn]; set => this[table.SentOnColumn] = value; }
            public string HtmlBeforeBody { get => Text(table.HtmlBeforeBodyColumn); set => this[table.HtmlBeforeBodyColumn] = value; }
            public string HTMLBody { get => Text(table.HTMLBodyColumn); set => this[table.HTMLBodyColumn] = value; }
            public string HtmlAfterBody { get => Text(table.HtmlAfterBodyColumn); set => this[table.HtmlAfterBodyColumn] = value; }
            public string PlainTextBody { get => Text(table.PlainTextBodyColumn); set => this[table.PlainTextBodyColumn] = value; }

            private string Text(DataColumn column)
            {
                // DBNull reads as an empty string.
                return IsNull(column) ? string.Empty : (string)this[column];
            }
        }

        public partial class AttachmentsDataTable : TypedTableBase<AttachmentsRow>
        {
            internal AttachmentsDataTable()
            {
                TableName = "Attachments";
                MessageIDColumn = Columns.Add("MessageID", typeof(int));
                FileNameColumn = Columns.Add("FileName", typeof(string));
                TempFolderNameColumn = Columns.Add("TempFolderName", typeof(string));
                EmbeddedColumn = Columns.Add("Embedded", typeof(bool));
                FromColumn = Columns.Add("From", typeof(string));
                SentOnColumn = Columns.Add("SentOn", typeof(DateTime));
                // Only Embedded has a default; every other column starts as DBNull.
                EmbeddedColumn.DefaultValue = false;
            }

            internal DataColumn MessageIDColumn { get; }
            internal DataColumn FileNameColumn { get; }
            internal DataColumn TempFolderNameColumn { get; }
            internal DataColumn EmbeddedColumn { get; }
            internal DataColumn FromColumn { get; }
            internal DataColumn SentOnColumn { get; }

            public AttachmentsRow this[int index] { get => (AttachmentsRow)Rows[index]; }
            public int Count { get => Rows.Count; }

            public AttachmentsRow NewAttachmentsRow() { return (AttachmentsRow)NewRow(); }
            public void AddAttachmentsRow(AttachmentsRow row) { Rows.Add(row); }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new AttachmentsRow(builder); }
            protected override Type GetRowType() { return typeof(AttachmentsRow); }
            protected override DataTable CreateInstance() { return new AttachmentsDataTable(); }
        }

        public partial class AttachmentsRow : DataRow
        {
            private readonly AttachmentsDataTable table;

            internal AttachmentsRow(DataRowBuilder builder) : base(builder)
            {
                table = (AttachmentsDataTable)Table;
            }

            public int MessageID { get => (int)this[table.MessageIDColumn]; set => this[table.MessageIDColumn] = value; }
            /// <summary>
            /// These string getters cast the stored value directly, so reading a DBNull value
            /// throws InvalidCastException.
            /// </summary>
            public string FileName { get => (string)this[table.FileNameColumn]; set => this[table.FileNameColumn] = value; }
            public string TempFolderName { get => (string)this[table.TempFolderNameColumn]; set => this[table.TempFolderNameColumn] = value; }
            public bool Embedded { get => (bool)this[table.EmbeddedColumn]; set => this[table.EmbeddedColumn] = value; }
            public string From { get => (string)this[table.FromColumn]; set => this[table.FromColumn] = value; }
            public DateTime SentOn { get => (DateTime)this[table.SentOnColumn]; set => this[table.SentOnColumn] = value; }
        }

        public partial class MinDateMessageInfoDataTable : TypedTableBase<MinDateMessageInfoRow>
        {
            internal MinDateMessageInfoDataTable()
            {
                TableName = "MinDateMessageInfo";
                // A single column holding the header text of a message whose date could not be
                // read.
                MessageHeaderColumn = Columns.Add("MessageHeader", typeof(string));
            }

            internal DataColumn MessageHeaderColumn { get; }

            public MinDateMessageInfoRow this[int index] { get => (MinDateMessageInfoRow)Rows[index]; }
            public int Count { get => Rows.Count; }

            /// <summary>
            /// Creates, fills and adds the row in one call; this table exposes no separate new-row
            /// method.
            /// </summary>
            public MinDateMessageInfoRow AddMinDateMessageInfoRow(string MessageHeader)
            {
                MinDateMessageInfoRow row = (MinDateMessageInfoRow)NewRow();
                row.MessageHeader = MessageHeader;
                Rows.Add(row);
                return row;
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new MinDateMessageInfoRow(builder); }
            protected override Type GetRowType() { return typeof(MinDateMessageInfoRow); }
            protected override DataTable CreateInstance() { return new MinDateMessageInfoDataTable(); }
        }

        public partial class MinDateMessageInfoRow : DataRow
        {
            private readonly MinDateMessageInfoDataTable table;

            internal MinDateMessageInfoRow(DataRowBuilder builder) : base(builder)
            {
                table = (MinDateMessageInfoDataTable)Table;
            }

            public string MessageHeader
            {
                // An unset header reads as an empty string.
                get => IsNull(table.MessageHeaderColumn) ? string.Empty : (string)this[table.MessageHeaderColumn];
                set => this[table.MessageHeaderColumn] = value;
            }
        }

        #endregion
    }
}
