// Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook) and Microsoft.Office.Core:
// the enums, event delegates and item/folder interfaces that ACal calls. The working classes are in Store.cs and Windows.cs.
using System;

namespace Microsoft.Office.Core
{
    public interface IRibbonControl { string Id { get; } object Context { get; } string Tag { get; } }
    public interface IRibbonUI { void Invalidate(); void InvalidateControl(string ControlID); }
    // A window's command bars: ExecuteMso runs one of the window's built-in commands by its idMso.
    public class CommandBars
    {
        readonly Action<string> execute;
        internal CommandBars(Action<string> execute) { this.execute = execute; }
        public void ExecuteMso(string idMso) => execute(idMso);
    }
}

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3, olJournalItem = 4, olNoteItem = 5, olPostItem = 6 }
    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10, olFolderJournal = 11, olFolderNotes = 12, olFolderTasks = 13, olFolderDrafts = 16, olPublicFoldersAllPublicFolders = 18 }
    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }
    public enum OlAttachmentType { olByValue = 1, olByReference = 4, olEmbeddeditem = 5 }
    public enum OlSaveAsType { olTXT = 0, olMSG = 3, olHTML = 5 }
    public enum OlSearchScope { olSearchScopeCurrentFolder = 0, olSearchScopeAllFolders = 1 }
    public enum OlShowItemCount { olNoItemCount = 0, olShowUnreadItemCount = 1, olShowTotalItemCount = 2 }
    public enum OlAddressEntryUserType { olExchangeUserAddressEntry = 0, olSmtpAddressEntry = 30 }
    public enum OlBusyStatus { olFree = 0, olTentative = 1, olBusy = 2, olOutOfOffice = 3 }
    public enum OlUserPropertyType { olText = 1, olNumber = 3, olDateTime = 5, olYesNo = 6 }
    public enum OlRecurrenceState { olApptNotRecurring = 0, olApptMaster = 1, olApptOccurrence = 2, olApptException = 3 }
    public enum OlRecurrenceType { olRecursDaily = 0, olRecursWeekly = 1, olRecursMonthly = 2, olRecursMonthNth = 3, olRecursYearly = 5, olRecursYearNth = 6 }
    [Flags] public enum OlDaysOfWeek { olSunday = 1, olMonday = 2, olTuesday = 4, olWednesday = 8, olThursday = 16, olFriday = 32, olSaturday = 64 }
    public enum OlViewType { olTableView = 0, olCardView = 1, olCalendarView = 2, olIconView = 3, olTimelineView = 4 }
    public enum OlViewSaveOption { olViewSaveOptionThisFolderEveryone = 0, olViewSaveOptionThisFolderOnlyMe = 1, olViewSaveOptionAllFoldersOfType = 2 }
    public enum OlCalendarViewMode { olCalendarViewDay = 0, olCalendarViewWeek = 1, olCalendarViewMonth = 2, olCalendarViewMultiDay = 3, olCalendarView5DayWeek = 4 }
    public enum OlAutoPreview { olAutoPreviewAll = 0, olAutoPreviewUnread = 1, olAutoPreviewNone = 2 }
    public enum OlDefaultExpandCollapseSetting { olAllExpanded = 0, olAllCollapsed = 1, olLastViewed = 2 }
    public enum OlNavigationModuleType { olModuleMail = 0, olModuleCalendar = 1, olModuleContacts = 2, olModuleTasks = 3 }
    public enum OlCategoryColor
    {
        olCategoryColorNone, olCategoryColorRed, olCategoryColorOrange, olCategoryColorPeach, olCategoryColorYellow, olCategoryColorGreen,
        olCategoryColorTeal, olCategoryColorOlive, olCategoryColorBlue, olCategoryColorPurple, olCategoryColorMaroon, olCategoryColorSteel,
        olCategoryColorDarkSteel, olCategoryColorGray, olCategoryColorDarkGray, olCategoryColorBlack, olCategoryColorDarkRed,
        olCategoryColorDarkOrange, olCategoryColorDarkPeach, olCategoryColorDarkYellow, olCategoryColorDarkGreen, olCategoryColorDarkTeal,
        olCategoryColorDarkOlive, olCategoryColorDarkBlue, olCategoryColorDarkPurple, olCategoryColorDarkMaroon
    }

    public delegate void ItemEvents_10_SendEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_WriteEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_PropertyChangeEventHandler(string Name);

    // Members every stored item has (the common part of the item interfaces below).
    public interface _OlItem
    {
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        string Categories { get; set; }
        string MessageClass { get; set; }
        DateTime CreationTime { get; }
        DateTime LastModificationTime { get; }
        dynamic Parent { get; }
        UserProperties UserProperties { get; }
        Attachments Attachments { get; }
        Inspector GetInspector { get; }
        void Save();
        void Delete();
        object Copy();
        object Move(MAPIFolder DestFldr);
        void Display(object Modal = null);
        void Close(object SaveMode = null);
        void PrintOut();
        void SaveAs(string Path, object Type = null);
    }
    public interface ItemEvents_10_Event
    {
        event ItemEvents_10_SendEventHandler Send;
        event ItemEvents_10_WriteEventHandler Write;
        event ItemEvents_10_PropertyChangeEventHandler PropertyChange;
    }
    public interface _MailItem : _OlItem
    {
        string HTMLBody { get; set; }
        OlBodyFormat BodyFormat { get; set; }
        string To { get; set; }
        string CC { get; set; }
        string BCC { get; set; }
        string SenderName { get; }
        string SenderEmailAddress { get; }
        string SentOnBehalfOfName { get; set; }
        DateTime SentOn { get; }
        DateTime ReceivedTime { get; }
        string ReceivedByName { get; }
        bool Sent { get; }
        Recipients Recipients { get; }
        void Send();
    }
    // Send is both a method (_MailItem) and an event (ItemEvents_10_Event); on MailItem the name means the method.
    public interface MailItem : _MailItem, ItemEvents_10_Event { new void Send(); }
    public interface _AppointmentItem : _OlItem
    {
        DateTime Start { get; set; }
        DateTime End { get; set; }
        int Duration { get; set; }
        string Location { get; set; }
        bool AllDayEvent { get; set; }
        OlBusyStatus BusyStatus { get; set; }
        bool IsOnlineMeeting { get; set; }
        bool ReminderSet { get; set; }
        int ReminderMinutesBeforeStart { get; set; }
        OlRecurrenceState RecurrenceState { get; }
        Recipients Recipients { get; }
        RecurrencePattern GetRecurrencePattern();
    }
    public interface AppointmentItem : _AppointmentItem, ItemEvents_10_Event { }
    public interface _ContactItem : _OlItem { string FullName { get; set; } string Email1Address { get; set; } }
    public interface ContactItem : _ContactItem, ItemEvents_10_Event { }
    public interface _TaskItem : _OlItem { }
    public interface TaskItem : _TaskItem, ItemEvents_10_Event { }
    public interface MeetingItem : _OlItem { }
    // Item kinds ACal only tests for; the store never makes them.
    public interface JournalItem : _OlItem { }
    public interface NoteItem { string Subject { get; } }
    public interface PostItem : _OlItem { }
    public interface RemoteItem : _OlItem { }
    public interface ReportItem : _OlItem { }
    public interface SharingItem : _OlItem { }
    public interface StorageItem { string Subject { get; set; } }
    public interface TaskRequestItem : _OlItem { }
    public interface TaskRequestAcceptItem : _OlItem { }
    public interface TaskRequestDeclineItem : _OlItem { }

    public interface MAPIFolder
    {
        string Name { get; set; }
        string EntryID { get; }
        string StoreID { get; }
        string Description { get; set; }
        string FolderPath { get; }
        string FullFolderPath { get; }
        string AddressBookName { get; set; }
        OlItemType DefaultItemType { get; }
        string DefaultMessageClass { get; }
        OlShowItemCount ShowItemCount { get; set; }
        dynamic Parent { get; }
        Items Items { get; }
        Folders Folders { get; }
        Views Views { get; }
        View CurrentView { get; }
        UserDefinedProperties UserDefinedProperties { get; }
        void Display();
        void Delete();
    }
    public interface Folder : MAPIFolder { }
}
