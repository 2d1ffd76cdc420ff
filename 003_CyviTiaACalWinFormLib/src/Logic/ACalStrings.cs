/*
 * Keeps the add-in's user-facing texts in one static class, together with file, folder and view
 * names, email subjects, error texts, and import and deployment codes. Most entries are public
 * static fields, so any code can replace them at run time. The const entries are fixed and are
 * copied into the code that uses them. TermDates is the one computed entry: it is filled once, at
 * type initialisation, from the first settings row of ACalData.BasicData, and is not recomputed if
 * those settings change later.
 */
namespace CyviTia.ACalWinFormLib.Logic
{
    public static class ACalStrings
    {
        public static string AcademicCalendar = "Academic Calendar";
        public static string Calendar = "Calendar";

        public static string DeleteFromManyCalendarsString = "Delete appointments from many calendars";
        public static string CreateInManyCalendarString = "Create appointments in many calendars";
        public static string UserTemplateFolder = "User Template folder";
        public static string PublicTemplateFolder = "Public Template folder";

        /// <summary>
        /// Present and past forms of the timetable update actions. The present forms equal the
        /// member names of ACalRef.UpdateActionType, so for example
        /// UpdateActionType.Change.ToString() gives TTUpdatesChange.
        /// </summary>
        public const string TTUpdatesNone = "None";
        public const string TTUpdatesCreate = "Create";
        public const string TTUpdatesCreated = "Created";
        public const string TTUpdatesDelete = "Delete";
        public const string TTUpdatesDeleted = "Deleted";
        public const string TTUpdatesChange = "Change";
        public const string TTUpdatesChanged = "Changed";
        public static string SendingDataToColleagesMessageDefault = "session times, term dates and events.";
        public static string SharedFolderUserNotKnown = "Shared folder - owner not known";
        public static string RequestForSharedCalendarRegistrationDetails = "Request for shared calendar registration details";
        public static string InstructiosToOpenEmailToProcessIt = "If this Academic Calendar email has not been processed and deleted automatically just open it to activate the process.";
        public static string MyTimetable = "My Timetable ";

        public static string DefaultWordForDay = "Day";
        public static string DefaultWordForWeek = "Week";
        /// <summary>
        /// Must stay declared above TermDates. Static initialisers run in text order, and
        /// GetTermDatesString's fallback reads this value; if it were moved below, the fallback
        /// would see null and produce " dates ".
        /// </summary>
        public static string DefaultWordForTerm = "Term";

        /// <summary>
        /// Computed during type initialisation. Example: a first settings row whose TermTerm is
        /// "Semester" gives "Semester dates ", and no rows gives "Term dates ". Any exception from
        /// reading the settings here surfaces as a TypeInitializationException on the first use of
        /// any ACalStrings member.
        /// </summary>
        public static string TermDates = GetTermDatesString();
        public static string Events = "Events ";
        public static string Days = "Days ";
        public static string NormalDay = "Normal Day";

        public static string TemplateFolderName = "AcademicCalendarTemplates";
        public static string FreePeriodsFolderName = "Free Periods";
        public static string DayWeekMonthViewName = "Day/Week/Month";
        public static string CategoryViewName = "CategoryListView";
        public static string TemplateListViewName = "TemplateListView";  
        
        public static string SupportEmailAddress = "support@vendor-mail.example";
        public static string RegularExpressionForEmailAddress =
            @"^[\w\.=-]*@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$";

        public static string DeprecatedDataFileName = "ACalData.xml";
        public static string DataFileNameStub = "ACalData";
        public static string DataFileCopyName = "ACalDataCopy.xml";
        public static string DataUpdatefileName = "ACalDataUpdate.xml";
        public static string UsageLogEntiresName = "ACalUsageLog.xml";
        public static string CalendarFoldersFileName = "ACalFolders.xml";
        public static string UsersFileName = "ACalUsers.xml";
        public static string LastUserDataFile = "LastUsedDataFile.txt";
        public static string YearsDataFileName = "ACalYears.xml";
        
        public static string EmailSubjectForSendingData = "Data for Academic Calendar";
        public static string EmailSubjectForSendingDataUpdate = "Data update for Academic Calendar";
        public static string EmailSubjectForLicenceForAcademicCalendar = "Licence for Academic Calendar";
        public static string EmailSubjectForFeedback = "Sending feedback on Academic Calendar";
        public static string EmailSubjectForStartingEvaluation = "Starting evaluation of Academic Calendar";
        public static string EmailsubjectForNotifcationOfSharing = "Notification of calendar sharing with Academic Calendar";
        public static string EmailSubjectTest = "Test";
        public static string EmailSubjectGSMessage = "A message from Northbrook Apps about Academic Calendar";

        public static string ErrorQueryStringOnlyValidForExch2010OrLater = "The parameter queryString is only valid for Exchange Server version Exchange2010 or a later version.";
        public static string NoSmtpMailBoxMessage = "The SMTP address has no mailbox";
        public static string NoMailboxWithSuchGUID = "No mailbox with such guid.";

        public static string MmcEvalLimitReached = "The evaluation limit has been reached";

        public static string NoPermissionToImpersonateErrorMessage = "The account does not have permission to impersonate the requested user.";
        public static string NoPermissionToImpersonateFullerMessageForUser =
            "You have logged in to Exchange with an account that does not have permission to impersonate other users.";

        private enum ImportFrom 
        {
            SIMS,
            TimeTabler,
            Tabulex,
            Engage,
            NovaT,
            Other
        }

        /// <summary>
        /// Import source codes; TimeTabler and NovaT are stored as the shorter codes KJ and NT.
        /// Public consts are copied into every caller at compile time, so changing one here also
        /// needs those callers rebuilt.
        /// </summary>
        public const string ImportFromSIMS = "SIMS";
        public const string ImportFromTimeTabler = "KJ";
        public const string ImportFromTabulex = "Tabulex";
        public const string ImportFromEngage = "Engage";
        public const string ImportFromNovaT = "NT";
        public const string ImportFromOther = "Other";

        public static string SkipToNextMemberOfStaff = "Skip to next member of staff";
        public const string ImportUpdatedTimetable = "Import updated timetable";

        public static string AddedToBatchToCreate = "Added to batch to create";
        public static string Created = "Created";
        public static string AddedToBatchToDelete = "Added to batch to delete";

        public static string AddedToBatchToCreateThenDelete = "Add to batch to create then delete";

        /// <summary>
        /// Const, unlike most fields around them, so these can serve as switch case labels and
        /// cannot be reassigned at run time.
        /// </summary>
        public const string DeployToExchange = "Deploy to Exchange";
        public const string DeployViaEmail = "Deploy via email";
        public const string DeployToOffice365 = "Deploy to Office365";

        /// <summary>
        /// Appends " dates ", with a trailing space, to the TermTerm of the first
        /// BasicData.Settings row when there is one; otherwise it uses DefaultWordForTerm. Calling
        /// it again reflects the current settings, which the TermDates field does not.
        /// </summary>
        public static string GetTermDatesString()
        {
            if (CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Settings.Count > 0)
            {
                return CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Settings[0].TermTerm + " dates ";
            }
            return DefaultWordForTerm + " dates ";
        }       
    }
}
