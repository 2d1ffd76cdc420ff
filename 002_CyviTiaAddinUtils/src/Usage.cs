/*
 * Collects one session's add-in settings and counts in static properties and writes them as one
 * comma-separated row to a usage file. InitiateUsageRecord resets everything through Clear and
 * stamps the date, the time, and the user's mailbox name and domain. The public properties can
 * then be set until AppendUsageRecordToFile builds the row. Building the row with
 * UsageRecordToAsCSVString also rebuilds the shared heading builders, so the headings are only
 * valid after that call. A new file gets the heading line first, and later rows are appended below
 * it. Values are written without quotes, and a Check column counts commas so that rows whose
 * columns have shifted can be spotted.
 */
using System;
using System.Linq;
using System.IO;
using System.Text;

namespace CyviTia.AddinUtils
{
	public static class Usage
	{
		/// <summary>
		/// Headings for the 65 setting columns, in the same order as their values. Emptied and
		/// refilled on every call to UsageRecordToAsCSVString.
		/// </summary>
		static StringBuilder sbHeadings = new StringBuilder();
		/// <summary>
		/// The full heading line: the seven session headings (Date through PfT ver), then the
		/// contents of sbHeadings and a line break. Empty until a row has been built, and written
		/// to disk only when the usage file is first created.
		/// </summary>
		static StringBuilder sbHeadings2 = new StringBuilder();
		/// <summary>
		/// Written unchanged into the UVersion column of every row. Clear does not reset it.
		/// </summary>
		static int Version =  2;

		// Constructs a CSV string/file that records at a high level what the user has done,
		// for us to evaluate.
		public static DateTime Date { get; set; } = DateTime.MinValue;
		/// <summary>
		/// Holds the full current date and time, but only its short time string is written. The
		/// date column comes from Date.
		/// </summary>
		public static DateTime Time { get; set; } = DateTime.MinValue;
		/// <summary>
		/// The part of the user's SMTP address before the first '@', set by InitiateUsageRecord.
		/// Stays empty when the address is missing or has no '@'.
		/// </summary>
		public static string Identifier { get; set; } = string.Empty;
		/// <summary>
		/// Copied from Info.UsersEmailDomain only when an '@' was found in the address, so it is
		/// empty whenever Identifier is.
		/// </summary>
		public static string Domain { get; set; } = string.Empty;
		public static string SavedDatasetName { get; set; }					// Name of dataset created this session if any. Otherwise ""
		public static int SavedDatasetNumRecords { get; set; } = 0;			// How many records in that dataset
		public static int SavedDatasetNumAttachments { get; set; } = 0;		// How many attachments in that dataset
		public static int ImportedFilesCount { get; set; } = 0;				// Number of files imported
		public static int EmailsSelectedInExplorerCount { get; set; } = 0;	// Number of email messages selected/active in explorer(s)
		public static int EmailSelectedInInspectorCount { get; set; } = 0;	// Number of email messages selected/active in inspector
		public static bool OpenSearch { get; set; } = false;					// Whether to open the Message Search Folder
		public static bool ShowWelcomeForm { get; set; } = false;			// Whether to show the welcome screen in future

		public static bool CheckForDuplicates { get; set; } = false;
		public static bool ProcessAppendedMessages { get; set; } = false;
		public static bool SplitByText { get; set; } = false;
		public static bool SplitByLine { get; set; } = false;
		public static bool ShowImages { get; set; } = false;

		public static int NumberOfMessages { get; set; } = 0;						// Number of messages selected for selection
		public static int NumberOfAttachments { get; set; } = 0;					// Number of attachments selected for selection 
		public static int NumberOfDuplicatesDiscarded { get; set; } = 0;			// Number of duplicates discarded (during setup)
		public static int NumberOfMessagesSelected { get; set; } = 0;			// Number of messages selected/actually imported
		public static int NumberOfAttachmentsSelected { get; set; } = 0;		// Number of attachments selected/actually imported 

		public static bool IncludeCoverPage { get; set; } = false;
		public static bool IncludeMessages { get; set; } = false;
		public static bool EachMessageOnSeparatePage { get; set; } = false;
		public static bool ShowPageNumbers { get; set; } = false;

		public static bool BookmarkFormatDateFirst { get; set; } = false;
		public static bool BookmarkFormatSenderFirst { get; set; } = false;

		public static bool HeadingForEachMessage { get; set; } = false;
		/// <summary>
		/// HeadingWord, MessageListFontSize, SaveName, ErrorMsg and SavedDatasetName start as null.
		/// Concatenating null with "," gives just ",", so before Clear has run they produce empty
		/// cells rather than an exception.
		/// </summary>
		public static string HeadingWord { get; set; }
		public static bool HeadingIncludeNumber { get; set; } = false;
		public static bool HeadingFormatSenderDMY { get; set; } = false;
		public static bool HeadingFormatDMYSender { get; set; } = false;
		public static bool HeadingFormatDMYFromTo { get; set; } = false;
		public static bool HeadingFormatYMDSender { get; set; } = false;
		public static bool HeadingFormatYMDFromTo { get; set; } = false;

		public static bool AddHyperlinks { get; set; } = false;
		public static bool RemoveDIVs { get; set; } = false;
		public static bool ShowCompanyName { get; set; } = false;
		public static bool UseDefaultTitle { get; set; } = false;
		public static bool UseSelfDefinedTitle { get; set; } = false;
		public static bool UseEmailSubjectAsTitle { get; set; } = false;
		public static bool UseDefaultIntroText { get; set; } = false;
		public static bool UseSelfDefinedIntroText { get; set; } = false;
		public static string MessageListFontSize { get; set; }

		public static bool PrintAttachments { get; set; } = false;
		public static bool PrintShowPageSetupDialog { get; set; } = false;
		public static bool PrintShowPrinterDialog { get; set; } = false;

		public static bool OutputToPrinter { get; set; } = false;
		public static bool OutputPreview { get; set; } = false;
		public static bool OutputSingleDocument { get; set; } = false;
		public static bool MultiFileOutput { get; set; } = false;

		public static bool MultiFileNameFormatSenderDMY { get; set; } = false;
		public static bool MultiFileNameFormatDMYSender { get; set; } = false;
		public static bool MultiFileNameFormatDMYFromTo { get; set; } = false;
		public static bool MultiFileNameFormatYDMSender { get; set; } = false;
		public static bool MultiFileNameFormatYMDFromTo { get; set; } = false;

		public static bool CreateMessageListCSVFile { get; set; } = false;
		public static bool CSVContentSelectedMessagesWithAllAttachments { get; set; } = false;
		public static bool CSVContentSelectedMessagesWithoutAttachments { get; set; } = false;
		public static bool CSVContentSelectedMessagesWithSelectedAttachments { get; set; } = false;

		public static bool OutputToHTML { get; set; } = false;
		public static bool OutputToPDF { get; set; } = false;
		public static bool OutputToWord { get; set; } = false;
		public static bool KeepFormOpen { get; set; } = false;

		public static string SaveName { get; set; }
		/// <summary>
		/// Errors and UndisplayedErrors are written as the "Errors" and "Silent errors" counts.
		/// ErrorMsg goes in last and unquoted, so any comma inside it adds a column and raises the
		/// Check count.
		/// </summary>
		public static int Errors { get; set; } = 0;
		public static int UndisplayedErrors { get; set; } = 0;
		public static string ErrorMsg { get; set; }

		/// <summary>
		/// Resets every property to its starting value, except that text properties become empty
		/// strings instead of null. Version and the heading builders are left as they are.
		/// </summary>
		public static void Clear()
		{
			AddHyperlinks = false;
			BookmarkFormatDateFirst = false;
			BookmarkFormatSenderFirst = false;
			CheckForDuplicates = false;
			CreateMessageListCSVFile = false;
			Date = DateTime.MinValue;
			Domain = string.Empty;
			CSVContentSelectedMessagesWithAllAttachments = false;
			CSVContentSelectedMessagesWithoutAttachments = false;
			CSVContentSelectedMessagesWithSelectedAttachments = false;
			EachMessageOnSeparatePage = false;
			EmailSelectedInInspectorCount = 0;
			OpenSearch = false;
			EmailsSelectedInExplorerCount = 0;
			HeadingForEachMessage = false;
			HeadingFormatDMYSender = false;
			HeadingFormatSenderDMY = false;
			HeadingFormatDMYFromTo = false;
			HeadingFormatYMDSender = false;
			HeadingFormatYMDFromTo = false;
			HeadingIncludeNumber = false;
			HeadingWord = string.Empty;
			OutputToHTML = false;
			Identifier = string.Empty;
			ImportedFilesCount = 0;
			IncludeCoverPage = false;
			IncludeMessages = false;
			KeepFormOpen = false;
			MessageListFontSize = string.Empty;
			MultiFileNameFormatDMYFromTo = false;
			MultiFileNameFormatDMYSender = false;
			MultiFileNameFormatSenderDMY = false;
			MultiFileNameFormatYDMSender = false;
			MultiFileNameFormatYMDFromTo = false;
			MultiFileOutput = false;
			NumberOfAttachments = 0;
			NumberOfAttachmentsSelected = 0;
			NumberOfDuplicatesDiscarded = 0;
			NumberOfMessages = 0;
			NumberOfMessagesSelected = 0;
			OutputPreview = false;
			OutputSingleDocument = false;
			OutputToPDF = false;
			OutputToPrinter = false;
			PrintAttachments = false;
			PrintShowPageSetupDialog = false;
			PrintShowPrinterDialog = false;
			ProcessAppendedMessages = false;
			RemoveDIVs = false;
			SavedDatasetName = string.Empty;
			SavedDatasetNumRecords = 0;
			SavedDatasetNumAttachments = 0;
			SaveName = string.Empty;
			ShowCompanyName = false;
			ShowImages = false;
			ShowPageNumbers = false;
			ShowWelcomeForm = false;
			SplitByLine = false;
			SplitByText = false;
			Time = DateTime.MinValue;
			UseDefaultIntroText = false;
			UseDefaultTitle = false;
			UseEmailSubjectAsTitle = false;
			UseSelfDefinedIntroText = false;
			UseSelfDefinedTitle = false;
			OutputToWord = false;
			Errors = 0;
			UndisplayedErrors = 0;
			ErrorMsg = string.Empty;
		}

		public static void InitiateUsageRecord()
		{
			// Sets Date and Time and Identifier
			try
			{
				// Clearing first keeps settings from an earlier session in this process out of the
				// new row.
				Clear();
				// Date is today's date at midnight, and Time is the current moment.
				Date = DateTime.Today;
				Time = DateTime.Now;
				// Only a null or empty address is logged. An address without '@' leaves Identifier
				// and Domain empty with no log entry.
				if (!string.IsNullOrEmpty(Info.UsersSMTPAddress))
				{
					if (Info.UsersSMTPAddress.Contains("@"))// So we never index outside of Users email address
					{
						// Taking the substring up to IndexOf("@") keeps everything before the
						// first '@'. For example, a local part "abc" gives Identifier "abc".
						Identifier = Info.UsersSMTPAddress.Substring(0, Info.UsersSMTPAddress.IndexOf("@"));
						Domain = Info.UsersEmailDomain;
					}
				}
				else Log.Record("No Info.UsersEmaildomain in Usage.InitiateUsageRecord");
				// And now its set up and will be appended/saved if appropriate when
				// the user closes the form
				Errors = 0;    // Collect errors for this session. 
			}
			catch (Exception ex) { ErrorHandler.Handle(ex); }
		}

		/// <summary>
		/// Builds the current session's row and appends it to the path from
		/// Locations.NameAndPathForUsageRecord, which is looked up again for each file call.
		/// Nothing is cleared afterwards, so calling this twice appends the same row twice.
		/// </summary>
		public static void AppendUsageRecordToFile()
		{
			try
			{
				// Create a row of records from the current data
				string todaysUsageRecord = UsageRecordToAsCSVString();
				// If file does not exist, then create it with headings etc
				if (!File.Exists(Locations.NameAndPathForUsageRecord()))
				{
					// sbHeadings2 is filled only by the UsageRecordToAsCSVString call above. If
					// the steps were reversed, an empty or stale heading line would be written.
					File.WriteAllText(Locations.NameAndPathForUsageRecord(), sbHeadings2.ToString());
				}
				// Append today's usage record
				File.AppendAllText(Locations.NameAndPathForUsageRecord(), todaysUsageRecord);
			}
			catch (Exception ex)
			{
				// On any failure the path is passed to the handler and no exception reaches the
				// caller. If the failure happens after the headings were written, the file is left
				// with headings but no row.
				ErrorHandler.Handle(ex, Locations.NameAndPathForUsageRecord());
			}
		}

		// Record the Usage data for this session to a ','-delimited string 
		private static string UsageRecordToAsCSVString()
		{
			// Collects the 65 setting values. They are kept apart from the session columns so that
			// only their commas are counted for the Check column.
			StringBuilder sbCheckString = new StringBuilder();

			// Both heading builders are static and live across calls. Without these two clears,
			// each row would add another copy of the headings.
			sbHeadings.Clear();
			sbHeadings2.Clear();

			// Each heading is appended beside its value so the two sequences stay in the same
			// column order. Adding a column means adding both lines together, and it changes the
			// expected Check count.
			sbHeadings.Append("Explorer emails,");
			sbCheckString.Append(EmailsSelectedInExplorerCount.ToString() + ",");

			sbHeadings.Append("Inspector emails,");
			sbCheckString.Append(EmailSelectedInInspectorCount.ToString() + ",");

			sbHeadings.Append("Imported Files,");
			sbCheckString.Append(ImportedFilesCount.ToString() + ",");

			// The three dataset headings are appended as a group, followed by their three values.
			// The order inside the group must match.
			sbHeadings.Append("Dataset name,");
			sbHeadings.Append("Dataset msgs,");
			sbHeadings.Append("Dataset attmnts,");
			// SavedDatasetName is written without quotes. A comma in it splits the cell into an
			// extra column and raises the Check count by one.
			sbCheckString.Append(SavedDatasetName + ",");
			sbCheckString.Append(SavedDatasetNumRecords.ToString() + ",");
			sbCheckString.Append(SavedDatasetNumAttachments.ToString() + ",");

			sbHeadings.Append("Search,");
			// BoolAsString gives "Y" for true and an empty cell for false.
			sbCheckString.Append(BoolAsString(OpenSearch) + ",");

			sbHeadings.Append("No. msgs,");
			sbCheckString.Append(NumberOfMessages.ToString() + ",");

			sbHeadings.Append("No. attchmnts,");
			sbCheckString.Append(NumberOfAttachments.ToString() + ",");

			sbHeadings.Append("Dupes discarded,");
			sbCheckString.Append(NumberOfDuplicatesDiscarded.ToString() + ",");

			sbHeadings.Append("Msgs selected,");
			sbCheckString.Append(NumberOfMessagesSelected.ToString() + ",");

			sbHeadings.Append("Attchmnts selected,");
			sbCheckString.Append(NumberOfAttachmentsSelected.ToString() + ",");

			sbHeadings.Append("To Printer,");
			sbCheckString.Append(BoolAsString(OutputToPrinter) + ",");

			sbHeadings.Append("To HTML,");
			sbCheckString.Append(BoolAsString(OutputToHTML) + ",");

			sbHeadings.Append("To PDF,");
			sbCheckString.Append(BoolAsString(OutputToPDF) + ",");

			sbHeadings.Append("To Word,");
			sbCheckString.Append(BoolAsString(OutputToWord) + ",");

			sbHeadings.Append("Single file,");
			sbCheckString.Append(BoolAsString(OutputSingleDocument) + ",");

			sbHeadings.Append("Multi file,");
			sbCheckString.Append(BoolAsString(MultiFileOutput) + ",");

			sbHeadings.Append("Preview,");
			sbCheckString.Append(BoolAsString(OutputPreview) + ",");

			sbHeadings.Append("Chk duplicates,");
			sbCheckString.Append(BoolAsString(CheckForDuplicates) + ",");

			sbHeadings.Append("Process appended msgs,");
			sbCheckString.Append(BoolAsString(ProcessAppendedMessages) + ",");

			sbHeadings.Append("Split by text,");
			sbCheckString.Append(BoolAsString(SplitByText) + ",");

			sbHeadings.Append("Split by line,");
			sbCheckString.Append(BoolAsString(SplitByLine) + ",");

			sbHeadings.Append("Show images,");
			sbCheckString.Append(BoolAsString(ShowImages) + ",");

			sbHeadings.Append("Incl Cover,");
			sbCheckString.Append(BoolAsString(IncludeCoverPage) + ",");

			sbHeadings.Append("Incl msgs,");
			sbCheckString.Append(BoolAsString(IncludeMessages) + ",");

			sbHeadings.Append("Pg brk,");
			sbCheckString.Append(BoolAsString(EachMessageOnSeparatePage) + ",");

			sbHeadings.Append("Pg nums,");
			sbCheckString.Append(BoolAsString(ShowPageNumbers) + ", ");

			sbHeadings.Append("Bkmk DtSndr,");
			sbCheckString.Append(BoolAsString(BookmarkFormatDateFirst) + ", ");

			sbHeadings.Append("Bkmk SndrDt,");
			sbCheckString.Append(BoolAsString(BookmarkFormatSenderFirst) + ", ");

			sbHeadings.Append("Hdr per msg,");
			sbCheckString.Append(BoolAsString(HeadingForEachMessage) + ",");

			sbHeadings.Append("Hdr wrd,");
			// HeadingWord is free text inserted unquoted, like SavedDatasetName, so its commas are
			// also counted by Check.
			sbCheckString.Append(HeadingWord + ",");
			sbHeadings.Append("Hdr num,");
			sbCheckString.Append(BoolAsString(HeadingIncludeNumber) + ",");


			// Labels such as "HdrFmtYDMFrom" are tied to their properties only by position in this
			// sequence, not by matching names.
			sbHeadings.Append("HdrFmtFromDMY,");
			sbCheckString.Append(BoolAsString(HeadingFormatSenderDMY) + ",");
			sbHeadings.Append("HdrFmtDMYFrom,");
			sbCheckString.Append(BoolAsString(HeadingFormatDMYSender) + ",");
			sbHeadings.Append("HdrFmtDMYFromTo,");
			sbCheckString.Append(BoolAsString(HeadingFormatDMYFromTo) + ",");
			sbHeadings.Append("HdrFmtYDMFrom,");
			sbCheckString.Append(BoolAsString(HeadingFormatYMDSender) + ",");
			sbHeadings.Append("HdrFmtYDMFromTo,");
			sbCheckString.Append(BoolAsString(HeadingFormatYMDFromTo) + ",");

			sbHeadings.Append("Hyperlinks,");
			sbCheckString.Append(BoolAsString(AddHyperlinks) + ",");

			sbHeadings.Append("RemoveDIVs,");
			sbCheckString.Append(BoolAsString(RemoveDIVs) + ",");

			sbHeadings.Append("Company name,");
			sbCheckString.Append(BoolAsString(ShowCompanyName) + ",");

			sbHeadings.Append("UseDfltTitle,");
			sbCheckString.Append(BoolAsString(UseDefaultTitle) + ",");

			sbHeadings.Append("UseUserTitle,");
			sbCheckString.Append(BoolAsString(UseSelfDefinedTitle) + ",");

			sbHeadings.Append("EmailSubjAsTitle,");
			sbCheckString.Append(BoolAsString(UseEmailSubjectAsTitle) + ",");

			sbHeadings.Append("UseDfltIntro,");
			sbCheckString.Append(BoolAsString(UseDefaultIntroText) + ",");

			sbHeadings.Append("UseUserIntro,");
			sbCheckString.Append(BoolAsString(UseSelfDefinedIntroText) + ",");

			sbHeadings.Append("MsgListFont,");
			// MessageListFontSize is stored as text and written as it is, unquoted.
			sbCheckString.Append(MessageListFontSize + ",");

			sbHeadings.Append("PrntAttchmnts,");
			sbCheckString.Append(BoolAsString(PrintAttachments) + ",");

			sbHeadings.Append("PageSetupDlg,");
			sbCheckString.Append(BoolAsString(PrintShowPageSetupDialog) + ",");

			sbHeadings.Append("PrntDlg,");
			sbCheckString.Append(BoolAsString(PrintShowPrinterDialog) + ",");

			sbHeadings.Append("FileNameFromDYM,");
			sbCheckString.Append(BoolAsString(MultiFileNameFormatSenderDMY) + ",");

			sbHeadings.Append("FileNameDYMFrom,");
			sbCheckString.Append(BoolAsString(MultiFileNameFormatDMYSender) + ",");

			sbHeadings.Append("FileNameDYMFromTo,");
			sbCheckString.Append(BoolAsString(MultiFileNameFormatDMYFromTo) + ",");

			sbHeadings.Append("FileNameYMDFrom,");
			sbCheckString.Append(BoolAsString(MultiFileNameFormatYDMSender) + ",");

			sbHeadings.Append("FileNameYMDFromTo,");
			sbCheckString.Append(BoolAsString(MultiFileNameFormatYMDFromTo) + ",");

			// The four CSV headings form one block. The four values below follow in the same
			// order.
			sbHeadings.Append("CSV,");
			sbHeadings.Append("CSVAllAttachmts,");
			sbHeadings.Append("CSVNoAttachmts,");
			sbHeadings.Append("CSVSelectAttachmts,");
			sbCheckString.Append(BoolAsString(CreateMessageListCSVFile) + ",");
			sbCheckString.Append(BoolAsString(CSVContentSelectedMessagesWithAllAttachments) + ",");
			sbCheckString.Append(BoolAsString(CSVContentSelectedMessagesWithoutAttachments) + ",");
			sbCheckString.Append(BoolAsString(CSVContentSelectedMessagesWithSelectedAttachments) + ",");

			sbHeadings.Append("Keep open,");
			sbCheckString.Append(BoolAsString(KeepFormOpen) + ",");

			sbHeadings.Append("Save name,");
			// SaveName is also unquoted free text, so it is counted in Check.
			sbCheckString.Append(SaveName + ",");

			sbHeadings.Append("Welcome frm,");
			sbCheckString.Append(BoolAsString(ShowWelcomeForm) + ",");

			sbHeadings.Append("Errors,");
			sbCheckString.Append(Errors.ToString() + ",");

			sbHeadings.Append("Silent errors,");
			sbCheckString.Append(UndisplayedErrors.ToString() + ",");

			sbHeadings.Append("Err msg,");
			sbCheckString.Append(ErrorMsg + ",");

			// Now add the personal information
			StringBuilder sbUsage = new StringBuilder();
			// These seven session columns come first in both the heading line and the row, ahead
			// of the 65 setting columns.
			sbHeadings2.Append("Date,");
			// ToShortDateString and ToShortTimeString format with the current culture, so the text
			// of these cells depends on the machine's regional settings.
			sbUsage.Append(Date.ToShortDateString() + ",");
			sbHeadings2.Append("Time,");
			sbUsage.Append(Time.ToShortTimeString() + ",");
			sbHeadings2.Append("User,");
			// Identifier and Domain are not part of sbCheckString, so commas in them are not
			// reflected in the Check count.
			sbUsage.Append(Identifier + ",");
			sbHeadings2.Append("Domain,");
			sbUsage.Append(Domain + ",");
			sbHeadings2.Append("UVersion,");
			sbUsage.Append(Version.ToString() + ",");
			// The Check value is computed from the setting values only, and it is written before
			// them in the row.
			sbHeadings2.Append("Check,");
			// For a row whose text values contain no commas, the count is 65 + 4 = 69. A different
			// number means the values did not split into the expected columns.
			sbUsage.Append(CommasInString(sbCheckString.ToString()).ToString() + ",");
			sbHeadings2.Append("PfT ver,");
			// When ProductVersion is null, the ?. operator and null concatenation give an empty
			// cell.
			sbUsage.Append(Info.ProductVersion?.ToString() + ",");
			// The heading line and the row are assembled in the same shape: session part, then
			// settings part, then a line break. Every cell, including the last one, ends with a
			// comma.
			sbHeadings2.AppendLine(sbHeadings.ToString());
			sbUsage.AppendLine(sbCheckString.ToString());

			// Return the store string in its current form
			return sbUsage.ToString();
		}

		// Helper methods
		private static string BoolAsString(bool value)
		{
			// False becomes an empty string rather than "N", so unset flags show as blank cells.
			if (value) return "Y";
			else return "";
		}

		/// <summary>
		/// Counts ',' characters and adds 4 to the total. For example, a setting string with one
		/// comma inside SaveName has 66 commas and gives 70.
		/// </summary>
		private static int CommasInString(string str)
		{
			return str.Count(c => c == ',') + 4;
		}
	}
}
