/*
 * Holds the add-in's user options as static properties shared by the whole process, along with the
 * registry value names and display strings they use. ReadFromRegistry fills the properties through
 * RegManager, falling back when the printer name or time format is empty. WriteToRegistry stores
 * them back, enums as their integer positions and flags as text.
 * SetProcessOptionsToDefaultFirstTimePerSession and ProcessDefaultsHaveBeenChanged manage the
 * message-loading defaults. The Log methods record current values, and LogLoadingProcessOptions
 * also copies the loading choices into Usage. Until ReadFromRegistry runs, each property keeps its
 * C# default: false, null or the first enum member.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using static CyviTia.AddinUtils.PfTOptions;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// Every member is static, so there is one set of options per process, and a change made by any
    /// caller is seen by all other readers.
    /// </summary>
    public class PfTOptions
    {
        #region Constructors
        #endregion

        #region Enums

        /// <summary>
        /// Saved as its integer position (0, 1 or 2) under SelectedCSVFilter, so inserting or
        /// reordering members changes the meaning of values already stored.
        /// </summary>
        public enum CSVFilterOption
        {
            SelectedMessagesWithAllAttachments,
            SelectedMessagesWithoutAttachments,
            SelectedMessagesWithSelectedAttachments
        }

         /// <summary>
         /// When EachSelectedMessageInSeparateFile is chosen, LogOutputOptions also records the
         /// file-name format, the time format and the CSV settings.
         /// </summary>
         public enum FileOrganisation
        {
            AllSelectedMessageInSingleFile,
            EachSelectedMessageInSeparateFile
        }

        public enum IntroOption
        {
            Default,
            UserDefined,
            None
        }

        /// <summary>
        /// Shared by the bookmark, file-name and header format properties, each saved as its
        /// integer position; for example DMYFrom is written as "2". Reordering members therefore
        /// changes how stored values are read back.
        /// </summary>
        public enum MessageInfoFormatOption
        {
            FromDMY, //"From: Name DD-MMM-YYYY"
            FromToDMY, //"From: Name To: Name DD-MMM-YYYY"
            DMYFrom, //"DD-MMM-YYYY From: Name"
            DMYFromTo,//"DD-MMM-YYYY From: Name To: Name"
            YMDFrom, //"YYYYMMDD From: Name"
            YMDFromTo, //"YYYYMMDD From: Name To: Name"
            YMDFromWithSeparator, //YYYY-MM-DD From: Name
            /// <summary>
            /// Last member, stored as "7".
            /// </summary>
            YMDFromToWithSeparator
        }

        /// <summary>
        /// Persisted through SetOutputAllowedByLicenceAndOutputType as 0, 1 or 2 under the
        /// OutputAllowedByLicence value name.
        /// </summary>
        public enum OutputAllowed
        {
            Unlimited,
            Limited,
            None
        }

        /// <summary>
        /// In LogOutputOptions, Print takes the print branch, while Preview, HTML, PDF and Word all
        /// take the file output branch. Preview additionally logs its own short section first.
        /// </summary>
        public enum OutputType
        {
            Preview,
            Print,
            HTML,
            PDF,
            Word
        }

        public enum TimeFormatOption
        {
            /// <summary>
            /// HH:mm
            /// </summary>
            Colon,

            /// <summary>
            /// HH.mm
            /// </summary>
            Point,

            /// <summary>
            /// HH mm
            /// </summary>
            Space,

            /// <summary>
            /// HH-mm
            /// </summary>
            Hyphen,

            /// <summary>
            /// HHmm
            /// </summary>
            None //No separator
        }

        /// <summary>
        /// Saved as its integer position under the SelectedTitleOption value name, so member order
        /// must stay stable.
        /// </summary>
        public enum TitleOption
        {
            Default,
            SubjectOfEmail,
            UserDefined
        }
        #endregion

        #region Fields
        /// <summary>
        /// Registry value names passed to RegManager by ReadFromRegistry and WriteToRegistry.
        /// Changing a string that is passed moves where that setting is stored, and values saved
        /// under the old name are then no longer read back.
        /// </summary>
        public static string RegKeyAddFooter = "AddFooter";
        public static string RegKeyAddHyperLinks = "AddHyperlinks";
        public static string RegKeyAddInFolderColumn = "AddInFolderColumn";
        public static string RegKeyCheckForDuplicatesBeforeAddingMessage = "CheckForDuplicatesBeforeAddingMessage ";
        public static string RegKeyCompanyName = "CompanyName";
        public static string RegKeyConfirmConversions = "ConfirmWordImportConversion";
        public static string RegKeyCoverTableFontSize = "CoverTableFontSize";
        public static string RegKeyCreateCSVList = "CreateCSVList";
        public static string RegKeyHeaderWord = "HeaderWord";
        public static string RegKeyIncludeAttachmentsInOutputDocument = "IncludeAttachmentsInDocument";
        public static string RegKeyIncludeCoverPageInOutput = "PrintCoverPage";
        public static string RegKeyIncludeMessagesInOutput = "PrintMessages";
        public static string RegKeyKeepFormOpen = "KeepFormOpen";
        public static string RegKeyLogHTML = "LogHTML";
        public static string RegKeyOuputAllowedByLicence = "OutputAllowedByLicence";
        public static string RegKeyOuputFolderPath = "OutputFolderPath";
        public static string RegKeyPrintAttachments = "PrintAttachments";
        public static string RegKeyProcessAppendedMessages = "ProcessAppendedMessages";
        public static string RegKeyRemoveDivs = "RemoveDivs";
        public static string RegKeyResetIEHeadersAndFooters = "ResetIEHeadersAndFooters";
        public static string RegKeySearchForAlternativeFileLocations = "SearchForAlternativeFileLocations";
        public static string RegKeySelectedAttachmentTreatment = "SelectedAttachmentTreatment";
        public static string RegKeySelectedBookMarkFormat = "SelectedBookmarkFormat";
        public static string RegKeySelectedCSVFilter = "SelectedCSVFilter";
        public static string RegKeySelectedFileNameFormat = "SelectedFileNameFormat";
        public static string RegKeySelectedFileOrganisation = "SelectedFileOrganisation";
        public static string RegKeySelectedHeaderFormat = "SelectedHeaderFormat";
        public static string RegKeySelectedIntroOption = "SelectedIntroOption";
        public static string RegKeySelectedPageSize = "SelectedPageSize";
        public static string RegKeySelectedPrinterName = "SelectedPrinterName";
        public static string RegKeySelectedSplitMethod = "SelectedsplitMethod";
        public static string RegKeySelectedTitleOption = "SelectedTitleOption";
        public static string RegKeySelectedTimeFormatOption = "SelectedTimeFormatOption";
        public static string RegKeyShowCompanyName = "ShowCompanyName";
        public static string RegKeyShowCreditsInFooter = "ShowCreditsInFooter";
        public static string RegKeyShowEmbeddedImages = "ShowEmbeddedImages";
        public static string RegKeyShowHeaderNumber = "ShowHeaderNumber";
        public static string RegKeyShowHeaderWord = "ShowHeaderWord";
        public static string RegKeyShowPageHeader = "ShowPageHeader";
        public static string RegKeyShowPageNumbering = "PageNumbering";
        public static string RegKeyShowPageSetupDialog = "ShowPageSetupDialog";
        public static string RegKeyShowPdfAfterSaving = "ShowPdfAfterSaving";
        public static string RegKeyShowPrintDialog = "ShowPrintDialog";
        public static string RegKeyShowWelcomeForm = "ShowWelcomeForm";
        public static string RegKeyUseEmailSubjectAsTitle = "UseEmailSubjectAsTitle";
        public static string RegKeyUserCompanyName = "UserCompanyName";
        public static string RegKeyUserDefinedIntro = "UserDefinedIntro";
        public static string RegKeyUserDefinedTitle = "UserDefinedTitle";
        public static string RegKeyUsePageBreaks = "UsePageBreaks";
        public static string RegKeyVersion = "Version";
        public static string RegKeyAddUTFCodingToHead = "AddUTFCodingToHead";

        /// <summary>
        /// Display text for the message info formats. Nothing in this class parses these strings or
        /// maps them to MessageInfoFormatOption values.
        /// </summary>
        public static string FormatFromDMY = "From: Name DD-MMM-YYYY";
        public static string FormatFromToDMY = "From: Name To: Name DD-MMM-YYYY";
        public static string FormatDMYFrom = "DD-MMM-YYYY From:Name";
        public static string FormatDMYFromTo = "DD-MMM-YYYY From: Name To: Name";
        public static string FormatYMDFrom = "YYYYYMMDD To: Name";
        public static string FormatYMDFromTo = "YYYYYMMDD From: Name To: Name";
        public static string FormatYMDFromWithSeparator = "YYYYY-MM-DD To: Name";
        public static string FormatYMDFromToWithSeparator = "YYYYY-MM-DD From: Name To: Name";

        /// <summary>
        /// Time format text. SelectedTimeFormat stores text of this kind rather than a
        /// TimeFormatOption value, and ReadFromRegistry falls back to the colon entry when nothing
        /// is stored.
        /// </summary>
        public static string TimeFormatSeparatorColon = "HH:MM (:)";
        public static string TimeFormatSeparatorPoint = "HH.MM (.)";
        public static string TimeFormatSeparatorHyphen = "HH-MM (-)";
        public static string TimeFormatSeparatorSpace = "HH MM (space)";
        public static string TimeFormatSeparatorNone = "HHMM (none)";
        #endregion

        #region Fields and Properties

        /// <summary>
        /// Becomes true once SetProcessOptionsToDefaultFirstTimePerSession has applied its
        /// defaults. Because it is static and never cleared here, those defaults are applied at
        /// most once per process, however often the method is called.
        /// </summary>
        private static bool defaultsHaveBeenReset = false;

        public static bool AddFooter
        { get; set; }

        public static bool AddHyperlinks
        { get; set; }

        public static bool AddInFolderColumn
        { get; set; }

        public static bool CheckForDuplicatesBeforeAddingMessage
        { get; set; }


        public static string CompanyName
        { get; set; }

        /// <summary>
        /// Kept as the text read from the registry; nothing here converts it to a number or checks
        /// its range.
        /// </summary>
        public static string CoverTableFontSize
        { get; set; }

        public static bool CreateCSVList
        { get; set; }


        public static string HeaderWord
        { get; set; }


        public static bool IncludeAttachmentsInDocument
        { get; set; }
        
        public static bool IncludeCoverPageInOutput
        { get; set; }

        public static bool IncludeMessagesInOutput
        { get; set; }
        
        public static bool KeepFormOpen
        { get; set; }


        public static string OutputFolderPath
        { get; set; }

        public static bool PrintAttachments
        { get; set; }

        public static bool ProcessAppendedMessages
        { get; set; }

        public static bool RemoveDivs
        { get; set; }


        /// <summary>
        /// Bookmark, file-name and header formats are three independent settings of the same enum,
        /// each persisted under its own value name.
        /// </summary>
        public static MessageInfoFormatOption SelectedBookmarkFormat
        { get; set; }
        public static CSVFilterOption SelectedCSVFilter
        { get; set; }

        public static MessageInfoFormatOption SelectedFileNameFormat
        { get; set; }

        public static FileOrganisation SelectedFileOrganisation
        { get; set; }

        /// <summary>
        /// Holds display text such as "HH:MM (:)" rather than an enum. It round-trips through the
        /// registry unchanged, and an empty or missing value becomes the colon entry on read.
        /// </summary>
        public static string SelectedTimeFormat { get; set; }

        public static MessageInfoFormatOption SelectedHeaderFormat
        { get; set; }

        public static IntroOption SelectedIntroOption
        { get; set; }

        /// <summary>
        /// Not read from or written to the registry in this class, so it lasts only for the running
        /// session; LogCoverPageOptions logs it.
        /// </summary>
        public static string SelectedIntroText
        { get; set; }

        /// <summary>
        /// Not persisted here, so each session it starts as Preview, the enum's first member, until
        /// code assigns it. It decides which sections LogOutputOptions writes.
        /// </summary>
        public static OutputType SelectedOutputType
        { get; set; }

        /// <summary>
        /// Page size is kept as free text; no conversion to a paper size happens in this class.
        /// </summary>
        public static string SelectedPagesize
        { get; set; }

        /// <summary>
        /// After ReadFromRegistry this is never empty or null, because an empty stored name is
        /// replaced by the current Windows default printer.
        /// </summary>
        public static string SelectedPrinterName
        { get; set; }

        public static HTMLMessageSplitter.SplitMethod SelectedSplitMethod
        { get; set; }

        public static TitleOption SelectedTitleOption
        { get; set; }
        /// <summary>
        /// Like SelectedIntroText, this is session-only and appears only in the cover page log.
        /// </summary>
        public static string SelectedTitleText
        { get; set; }
        /// <summary>
        /// Persisted under RegKeyOuputAllowedByLicence, whose name does not match this property's
        /// name.
        /// </summary>
        public static OutputAllowed SetOutputAllowedByLicenceAndOutputType
        { get; set; }

        public static bool ShowCompanyName
        { get; set; }

        public static bool ShowCreditsInFooter
        { get; set; }

        public static bool ShowEmbeddedImages
        { get; set; }

        public static bool ShowHeaderNumber
        { get; set; }

        public static bool ShowHeaderWord
        { get; set; }

        public static bool ShowPageHeaderForEachPage
        { get; set; }

        public static bool ShowPageNumbering
        { get; set; }

        public static bool ShowPageSetupDialog
        { get; set; }


        public static bool ShowPrintDialog
        { get; set; }


        public static bool ShowWelcomeForm
        { get; set; }

        public static bool UseEmailSubjectAsTitle { get; set; }

        public static string UserDefinedIntro
        { get; set; }
        /// <summary>
        /// UseUserDefinedIntro and UseUserDefinedTitle are not persisted by ReadFromRegistry or
        /// WriteToRegistry, so they reset to false in each new process.
        /// </summary>
        public static bool UseUserDefinedIntro
        { get; set; }
        public static string UserDefinedTitle
        { get; set; }


        public static bool UseUserDefinedTitle
        { get; set; }


        public static bool UsePagebreaks
        { get; set; }
        
        #endregion
        #region Functions and Methods


        /// <summary>
        /// Logs the options that govern how messages are loaded, then mirrors the same choices into
        /// Usage. Call it after the options are final, because Usage receives the values current at
        /// that moment.
        /// </summary>
        public static void LogLoadingProcessOptions()
        {
         Log.List("   === Options for Loading Process ===");
            Log.List("ShowWelcomeForm: " + ShowWelcomeForm.ToString());
            Log.List("CheckForDuplicatesBeforeAddingMessage: " + CheckForDuplicatesBeforeAddingMessage.ToString());
            Log.List("ProcessAppendedMessages: " + ProcessAppendedMessages.ToString());
            Log.List("SelectedSplitMethod: " + SelectedSplitMethod.ToString());
            Log.List("ShowEmbeddedImages:" + ShowEmbeddedImages.ToString());
           
          Log.List("               ======     ");
          Log.BlankLine();


          // These Usage fields are assigned directly, so each call overwrites them with the
          // current option values.
          Usage.ShowWelcomeForm = ShowWelcomeForm;
          Usage.CheckForDuplicates = CheckForDuplicatesBeforeAddingMessage;
          Usage.ProcessAppendedMessages = ProcessAppendedMessages;
          // The split flags are only ever set to true here. A method other than ByDividingLine or
          // ByText leaves both flags as they were, and switching methods between calls can leave
          // both set.
          if (SelectedSplitMethod == HTMLMessageSplitter.SplitMethod.ByDividingLine)
          {
              Usage.SplitByLine= true;
          }
          if (SelectedSplitMethod == HTMLMessageSplitter.SplitMethod.ByText)
          {
              Usage.SplitByText = true;
          }
          Usage.ShowImages = ShowEmbeddedImages;
          
        }

        /// <summary>
        /// Writes its second entry with Log.Record rather than Log.List and, like
        /// LogLoadingProcessOptions, does not call Log.WriteToFile.
        /// </summary>
        public static void LogSearchOptions()
        {
            Log.List("    Search Options");
            Log.Record("AddInFolderColumn: " + AddInFolderColumn.ToString());
        }

        /// <summary>
        /// Writes nothing when IncludeCoverPageInOutput is false, so in that case LogOutputOptions
        /// logs no cover page section.
        /// </summary>
        public static void LogCoverPageOptions()
        {
            if (IncludeCoverPageInOutput == true)
            {
                Log.List("  === Cover Page Options ===    ");
                Log.List("IncludeCoverPageInOutput: " + IncludeCoverPageInOutput.ToString());
                Log.List("ShowCompanyName: " + ShowCompanyName.ToString());
                Log.List("CompanyName: " + CompanyName);
                Log.List("SelectedTitleOption: " + SelectedTitleOption.ToString());
                Log.List("UseEmailSubjectAsTitle: " + UseEmailSubjectAsTitle.ToString());
                Log.List("SelectedTitleText: " + SelectedTitleText);
                Log.List("SelectedIntroOption: " + SelectedIntroOption.ToString());
                Log.List("SelectedIntroText: " + SelectedIntroText);
                Log.List("SelectedPagesize: " + SelectedPagesize);
                Log.List("CoverTableFontSize: " + CoverTableFontSize);
                Log.List("UserDefinedIntro: " + UserDefinedIntro);
                Log.List("UserDefinedTitle: " + UserDefinedTitle);
                Log.List("UseUserDefinedTitle " + UseUserDefinedTitle.ToString());
                Log.List("            ======      ");
            }
            
        }

        /// <summary>
        /// Logs cover page options first, then a preview section, general settings, and either
        /// print or file output settings, and finally flushes the log to file. The cover page and
        /// message inclusion flags may appear more than once because several sections list them.
        /// </summary>
        public static void LogOutputOptions()
        {
          LogCoverPageOptions();
                // Only Preview adds this section; the general section below is written for every
                // output type.
                if (SelectedOutputType == OutputType.Preview) 
                {
                    Log.List("     === Preview Options ===    ");
                 Log.List("IncludeCoverPageInOutput: " + IncludeCoverPageInOutput.ToString());
                 Log.List("IncludeMessagesInOutput: " + IncludeMessagesInOutput.ToString());
                }
                Log.List("     === General Options ===    ");
                Log.List("SelectedOutputType: " + SelectedOutputType.ToString());
                Log.List("IncludeCoverPageInOutput: " + IncludeCoverPageInOutput.ToString());
                Log.List("IncludeMessagesInOutput: " + IncludeMessagesInOutput.ToString());
                Log.List("UsePagebreaks: " + UsePagebreaks.ToString());

                Log.List("RemoveDivs: " + RemoveDivs.ToString());
                Log.List("ShowHeaderForEachMessage: " + ShowPageHeaderForEachPage.ToString());
                Log.List("ShowPageNumbering: " + ShowPageNumbering.ToString());
                Log.List("ShowEmbeddedImages: " + ShowEmbeddedImages.ToString());
            
                Log.List("AddHyperLinks: " + AddHyperlinks.ToString());

                // Printer settings are logged only for Print. Every other output type, Preview
                // included, falls through to the file output block.
                if (SelectedOutputType == OutputType.Print)
                {
                    Log.List("     Print Options     ");
                    Log.List("SelectedPrinterName: " + SelectedPrinterName);
                    Log.List("PrintAttachments: " + PrintAttachments.ToString());
                    Log.List("ShowPageSetupDialog: " + ShowPageSetupDialog.ToString());
                    Log.List("ShowPrintDialog: " + ShowPrintDialog.ToString());
                }
                else
                {
                    Log.List("    File Output Options");
                    Log.List("SelectedBookmarkOption: " + SelectedBookmarkFormat.ToString());
                    Log.List("SelectedFileOrganisation: " + SelectedFileOrganisation.ToString());
                    Log.List("IncludeAttachmentsInDocument: " + IncludeAttachmentsInDocument.ToString());
                    // File name, time format and CSV settings are logged only when each message
                    // goes to its own file. With AllSelectedMessageInSingleFile they are left out
                    // of the log even if they are set.
                    if (SelectedFileOrganisation == FileOrganisation.EachSelectedMessageInSeparateFile)
                    {
                        Log.List("SelectedFileNameFormatOption: " + SelectedFileNameFormat.ToString());
                        Log.List("SelectedTimeFormatOption: " + SelectedTimeFormat);
                        Log.List("CreateCSVList: " + CreateCSVList.ToString());
                        Log.List("SelectedCSVFilter: " + SelectedCSVFilter.ToString());
                    }
                    Log.List("KeepFormOpen: " + KeepFormOpen.ToString());
                    Log.List("SetOutputAllowedByLicenceAndOutputType: " + SetOutputAllowedByLicenceAndOutputType.ToString());
                    Log.List("OutputFolderPath: " + OutputFolderPath);
                    Log.List("AddFooter: " + AddFooter.ToString());
                    Log.List("ShowCreditsInFooter: " + ShowCreditsInFooter.ToString());
                    
                }
            Log.List("         ======       ");
            Log.BlankLine();
            // Of the logging methods in this class, only this one calls Log.WriteToFile.
            Log.WriteToFile();
        }

        /// <summary>
        /// Restores the three loading defaults only on the first call in a process; later calls do
        /// nothing because defaultsHaveBeenReset stays true. It overrides whatever ReadFromRegistry
        /// loaded for these three, so its order relative to ReadFromRegistry decides which values
        /// win. ShowEmbeddedImages is not touched here.
        /// </summary>
        public static void SetProcessOptionsToDefaultFirstTimePerSession()
        {
            if (defaultsHaveBeenReset == false)
            {
                ProcessAppendedMessages = true;
                CheckForDuplicatesBeforeAddingMessage = true;
                SelectedSplitMethod = HTMLMessageSplitter.SplitMethod.ByText;
                defaultsHaveBeenReset = true;
            }
        }

        /// <summary>
        /// Returns true as soon as one loading option differs from its expected default. For
        /// example, true, true, ByText and true give false, while turning off only
        /// ShowEmbeddedImages gives true. Among split methods, only ByDividingLine counts as a
        /// change; any other value that is not ByText still returns false.
        /// </summary>
        public static bool ProcessDefaultsHaveBeenChanged()
        {
            if (ProcessAppendedMessages == false) { return true; }
            if (CheckForDuplicatesBeforeAddingMessage == false) { return true; }
            if (SelectedSplitMethod == HTMLMessageSplitter.SplitMethod.ByDividingLine) { return true; }
            if (ShowEmbeddedImages == false) { return  true; }
            return false;
        }

        /// <summary>
        /// Loads every persisted option from the registry through RegManager, overwriting the
        /// current static values. Strings are taken as read, flags pass through
        /// BooleanFromRegValue, and enums are cast from IntFromRegValue, so the integer positions
        /// written by WriteToRegistry map back to the same members only while enum order is
        /// unchanged.
        /// </summary>
        public static void ReadFromRegistry() 
        {
            AddFooter = RegManager.BooleanFromRegValue(RegKeyAddFooter);
            AddHyperlinks = RegManager.BooleanFromRegValue(RegKeyAddHyperLinks);
            AddInFolderColumn = RegManager.BooleanFromRegValue(RegKeyAddInFolderColumn);
            CheckForDuplicatesBeforeAddingMessage = RegManager.BooleanFromRegValue(RegKeyCheckForDuplicatesBeforeAddingMessage);
            CompanyName = RegManager.Read(RegKeyCompanyName);
            CoverTableFontSize = RegManager.Read(RegKeyCoverTableFontSize);
            CreateCSVList = RegManager.BooleanFromRegValue(RegKeyCreateCSVList);
            HeaderWord =  RegManager.Read(RegKeyHeaderWord);
            IncludeAttachmentsInDocument = RegManager.BooleanFromRegValue(RegKeyIncludeAttachmentsInOutputDocument);
            IncludeCoverPageInOutput = RegManager.BooleanFromRegValue(RegKeyIncludeCoverPageInOutput);
            IncludeMessagesInOutput = RegManager.BooleanFromRegValue(RegKeyIncludeMessagesInOutput);
            KeepFormOpen = RegManager.BooleanFromRegValue(RegKeyKeepFormOpen);
            // The stored integer is cast straight to the enum with no range check in this method.
            SetOutputAllowedByLicenceAndOutputType = (OutputAllowed)RegManager.IntFromRegValue(RegKeyOuputAllowedByLicence);
            OutputFolderPath = RegManager.Read(RegKeyOuputFolderPath);
            PrintAttachments = RegManager.BooleanFromRegValue(RegKeyPrintAttachments);
            ProcessAppendedMessages = RegManager.BooleanFromRegValue(RegKeyProcessAppendedMessages);
            RemoveDivs = RegManager.BooleanFromRegValue(RegKeyRemoveDivs);
            SelectedBookmarkFormat = (MessageInfoFormatOption)RegManager.IntFromRegValue(RegKeySelectedBookMarkFormat);
            SelectedCSVFilter = (CSVFilterOption)RegManager.IntFromRegValue(RegKeySelectedCSVFilter);
            SelectedFileOrganisation = (FileOrganisation)RegManager.IntFromRegValue(RegKeySelectedFileOrganisation);
            SelectedFileNameFormat = (MessageInfoFormatOption)RegManager.IntFromRegValue(RegKeySelectedFileNameFormat);
            SelectedHeaderFormat = (MessageInfoFormatOption)RegManager.IntFromRegValue(RegKeySelectedHeaderFormat);
            SelectedIntroOption = (IntroOption)RegManager.IntFromRegValue(RegKeySelectedIntroOption);
            SelectedPagesize = RegManager.Read(RegKeySelectedPageSize);
            SelectedPrinterName = RegManager.Read(RegKeySelectedPrinterName);
            // Both comparisons are evaluated with the non-short-circuit |, which is harmless here
            // because string equality accepts null. An empty or missing printer name becomes the
            // Windows default printer.
            if(SelectedPrinterName=="" | SelectedPrinterName == null)
            {
                SelectedPrinterName = Printer.CurrentWindowsDefaultPrinterName;
            }
            // The split method is read back as the integer that WriteToRegistry stored from the
            // HTMLMessageSplitter.SplitMethod value.
            SelectedSplitMethod = (HTMLMessageSplitter.SplitMethod)RegManager.IntFromRegValue(RegKeySelectedSplitMethod);
            SelectedTimeFormat = RegManager.Read(RegKeySelectedTimeFormatOption);
            // A missing or empty time format becomes TimeFormatSeparatorColon, "HH:MM (:)", so
            // later code and the log always see a non-empty value.
            if (SelectedTimeFormat == null | SelectedTimeFormat=="")
            {
                SelectedTimeFormat = TimeFormatSeparatorColon;
            }
            SelectedTitleOption = (TitleOption)RegManager.IntFromRegValue(RegKeySelectedTitleOption);
            ShowCompanyName = RegManager.BooleanFromRegValue(RegKeyShowCompanyName);
            ShowCreditsInFooter = RegManager.BooleanFromRegValue(RegKeyShowCreditsInFooter);
            ShowEmbeddedImages = RegManager.BooleanFromRegValue(RegKeyShowEmbeddedImages);
            ShowHeaderNumber = RegManager.BooleanFromRegValue(RegKeyShowHeaderNumber);
            ShowHeaderWord = RegManager.BooleanFromRegValue(RegKeyShowHeaderWord);
            ShowPageHeaderForEachPage = RegManager.BooleanFromRegValue(RegKeyShowPageHeader);
            ShowPageNumbering = RegManager.BooleanFromRegValue(RegKeyShowPageNumbering);
            ShowPageSetupDialog = RegManager.BooleanFromRegValue(RegKeyShowPageSetupDialog);
            ShowPrintDialog = RegManager.BooleanFromRegValue(RegKeyShowPrintDialog);
            ShowWelcomeForm = RegManager.BooleanFromRegValue(RegKeyShowWelcomeForm);
            UseEmailSubjectAsTitle = RegManager.BooleanFromRegValue(RegKeyUseEmailSubjectAsTitle);
            UserDefinedIntro = RegManager.Read(RegKeyUserDefinedIntro);
            UserDefinedTitle = RegManager.Read(RegKeyUserDefinedTitle);
            UsePagebreaks = RegManager.BooleanFromRegValue(RegKeyUsePageBreaks);
        }

         
        /// <summary>
        /// Saves the same set of options that ReadFromRegistry loads, each as a string under its
        /// RegKey name. Values that came from read-time fallbacks, such as the default printer name
        /// and the colon time format, are saved as if the user had chosen them.
        /// </summary>
        public static void WriteToRegistry()

        {
            // Booleans are written through bool.ToString as "True" or "False", the text later
            // handed to RegManager.BooleanFromRegValue on read.
            RegManager.Write(RegKeyAddFooter, AddFooter.ToString());
            RegManager.Write(RegKeyAddHyperLinks, AddHyperlinks.ToString());
            RegManager.Write(RegKeyAddInFolderColumn, AddInFolderColumn.ToString());
            RegManager.Write(RegKeyCheckForDuplicatesBeforeAddingMessage, CheckForDuplicatesBeforeAddingMessage.ToString());
            RegManager.Write(RegKeyCompanyName, CompanyName);
            RegManager.Write(RegKeyCoverTableFontSize, CoverTableFontSize);
            RegManager.Write(RegKeyCreateCSVList, CreateCSVList.ToString());
            RegManager.Write(RegKeyHeaderWord,HeaderWord);
            RegManager.Write(RegKeyIncludeAttachmentsInOutputDocument, IncludeAttachmentsInDocument.ToString());
            RegManager.Write(RegKeyKeepFormOpen, KeepFormOpen.ToString());
            // Enums are stored as their integer positions, so OutputAllowed.Limited, for example,
            // is written as "1".
            RegManager.Write(RegKeyOuputAllowedByLicence,((int)SetOutputAllowedByLicenceAndOutputType).ToString());
            RegManager.Write(RegKeyOuputFolderPath,  OutputFolderPath);
            RegManager.Write(RegKeyPrintAttachments, PrintAttachments.ToString());
            RegManager.Write(RegKeyProcessAppendedMessages,ProcessAppendedMessages.ToString());
            RegManager.Write(RegKeyRemoveDivs, RemoveDivs.ToString());
            RegManager.Write(RegKeyIncludeCoverPageInOutput, IncludeCoverPageInOutput.ToString());
            RegManager.Write(RegKeyIncludeMessagesInOutput, IncludeMessagesInOutput.ToString());
            RegManager.Write(RegKeySelectedBookMarkFormat, ((int)SelectedBookmarkFormat).ToString());
            RegManager.Write(RegKeySelectedCSVFilter,((int)SelectedCSVFilter).ToString());
            RegManager.Write(RegKeySelectedFileNameFormat, ((int)SelectedFileNameFormat).ToString());
            RegManager.Write(RegKeySelectedFileOrganisation, ((int)SelectedFileOrganisation).ToString());
            RegManager.Write(RegKeySelectedHeaderFormat, ((int)SelectedHeaderFormat).ToString());
            RegManager.Write(RegKeySelectedIntroOption, ((int)SelectedIntroOption).ToString());
            RegManager.Write(RegKeySelectedPageSize, SelectedPagesize);
            // If ReadFromRegistry substituted the Windows default printer, that name is saved
            // here. From then on it is read back as the stored choice, even if the Windows default
            // later changes.
            RegManager.Write(RegKeySelectedPrinterName, SelectedPrinterName);
            RegManager.Write(RegKeySelectedSplitMethod, ((int)SelectedSplitMethod).ToString());
            RegManager.Write(RegKeySelectedTitleOption, ((int)SelectedTitleOption).ToString());
            RegManager.Write(RegKeyShowCompanyName, ShowCompanyName.ToString());
            RegManager.Write(RegKeyShowCreditsInFooter, ShowCreditsInFooter.ToString());
            RegManager.Write(RegKeyShowEmbeddedImages, ShowEmbeddedImages.ToString());
            RegManager.Write(RegKeyShowHeaderNumber, ShowHeaderNumber.ToString());
            RegManager.Write(RegKeyShowHeaderWord, ShowHeaderWord.ToString());
            RegManager.Write(RegKeyShowPageSetupDialog, ShowPageSetupDialog.ToString());
            RegManager.Write(RegKeyShowPageHeader, ShowPageHeaderForEachPage.ToString());
            RegManager.Write(RegKeyShowPageNumbering, ShowPageNumbering.ToString());
            RegManager.Write(RegKeyShowPrintDialog, ShowPrintDialog.ToString());
            RegManager.Write(RegKeyShowWelcomeForm, ShowWelcomeForm.ToString());
            // Calling ToString on a string returns the same text, so the stored value matches what
            // ReadFromRegistry later reads unchanged.
            RegManager.Write(RegKeySelectedTimeFormatOption, SelectedTimeFormat.ToString());
            RegManager.Write(RegKeyUseEmailSubjectAsTitle, UseEmailSubjectAsTitle.ToString());
            RegManager.Write(RegKeyUserDefinedIntro, UserDefinedIntro);
            RegManager.Write(RegKeyUserDefinedTitle, UserDefinedTitle);
            RegManager.Write(RegKeyUsePageBreaks, UsePagebreaks.ToString());
        }
 #endregion

    }
}
