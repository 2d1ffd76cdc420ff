' Drives an Outlook add-in's calendar work: it shows setup and creation dialogs, turns stored
' term, day, event and timetable rows into Outlook appointments, emails data and logs, and sends
' data files to many staff at once. Module-level fields hold state that several routines share.
' For example, the four appointment counters are zeroed by callers before a run, raised while
' items are made, and read by ShowSummaryOfEventsCreated afterwards. Every appointment passes
' through CreateOrUpdateAppointmentWithOutlook, which builds an unsaved draft, searches the
' current calendar folder for a match, then saves, updates, deletes or skips. Email goes through
' SendEmail, whose helpers pick recipient, subject, body, attachments and prompt by purpose. A
' MAPI interop layer resolves Exchange names to SMTP addresses through the address book.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Module Module1

#Region "Shared variables"

    ''' <summary>
    ''' EmailBody copies this text into feedback email bodies under the startup log heading.
    ''' </summary>
    Friend sbStartupLog As New System.Text.StringBuilder
    ''' <summary>
    ''' EmailBody copies this text into feedback email bodies under the actions list heading, after
    ''' the startup log.
    ''' </summary>
    Friend sbActionsList As New System.Text.StringBuilder
    Friend sbEmailsReceived As New System.Text.StringBuilder
    Friend strLastErrorMessage As String = String.Empty
    Friend olNS As Outlook.NameSpace
    Friend olActiveExplorer As Outlook.Explorer
    Friend WithEvents adxRibbonUI As AddinExpress.MSO.IRibbonUI
    ''' <summary>
    ''' olMail_Send handles whichever item is assigned here, through its events interface.
    ''' </summary>
    Friend olMail As Outlook.MailItem
    ''' <summary>
    ''' Holds the same mail item as olMail, seen through its events interface. Because the field is
    ''' WithEvents, each assignment in SendEmail detaches olMail_Send from the previous item and
    ''' attaches it to the new one. Only the most recently created message can therefore raise the
    ''' handler.
    ''' </summary>
    Private WithEvents olMailEvents As Outlook.ItemEvents_10_Event
    Friend olSelectedStore As Outlook.MAPIFolder
    Friend olAppointment As Outlook.AppointmentItem
    Friend olSelectedTemplate As Outlook.AppointmentItem
    ''' <summary>
    ''' MatchingAppointmentAlreadyExists sets this to the current folder's Items on every search.
    ''' DeleteAppointmentInOutlook fetches Items only while this is still Nothing, so a delete
    ''' searches whichever folder the last match search used.
    ''' </summary>
    Friend olCalendarItems As Outlook.Items
    Friend olUserTemplates As Outlook.Items
    Friend adxModule As AddinModule
    ''' <summary>
    ''' ShowOptionsForm reads Nothing here as meaning mail checking has not been started yet.
    ''' </summary>
    Friend WithEvents oSyncItems As CyviTia.AddinUtils.SyncItems
    Friend SchService As SchoolWebService.SchoolService
    ''' <summary>
    ''' VB gives an upper bound, not a length, so this array has 21 slots, indices 0 to 20, and
    ''' strSessionNamesAndTimes below has 31.
    ''' </summary>
    Friend strSessionNames(20) As String 'Can include MyTimetable which appears in the School folder 
    Friend strSessionNamesAndTimes(30) As String
    Friend categoryList As New Generic.List(Of String)  'Must be generic because we use the AddRange method which cannot be applied to the non-generic ArrayList
    ''' <summary>
    ''' These are the default words used in dialog texts and day categories. GetDatasetSettings
    ''' replaces each one with the dataset's own word when that word is non-empty. For example, a
    ''' TermTerm of "Semester" makes the term check box read "Semesters (entries for 12 Weeks)".
    ''' </summary>
    Friend strTerm As String = "Term"
    Friend strWeek As String = "Week"
    Friend strDay As String = "Day"
    Friend FolderList As New System.ComponentModel.BindingList(Of String)
    Friend SharedFolderList As New System.ComponentModel.BindingList(Of String)

    Friend blnCopyingTemplatesComplated As Boolean
    Friend blnCreatingPublicTemplates As Boolean
    Friend blnCreatingTemplate As Boolean
    Friend blnDataHasBeenReceived As Boolean
    Friend blnFirstExplorerActivationAlreadyCompleted As Boolean
    Friend blnFirstInspectorActivationAlreadyCompleted As Boolean
    ''' <summary>
    ''' SendEmail clears this first and olMail_Send sets it. After a displayed message closes, it
    ''' shows whether that message raised its Send event.
    ''' </summary>
    Friend blnMailSent As Boolean
    Friend blnNumberWeeks As Boolean
    Friend blnPublicFoldersAvailable As Boolean
    Friend blnPublicTemplateFolderAvailable As Boolean
    Friend blnRestartWeekNumbering As Boolean
    ''' <summary>
    ''' SendDataToAConleague raises this only while its dialog and email preparation run. Its
    ''' Finally block resets the flag even when an error occurs.
    ''' </summary>
    Friend blnSendingData As Boolean
    Friend blnStartupComplete As Boolean
    Friend blnSelectedFolderIsASharedFolder As Boolean
    Friend blnTemplateHasBeenCopied As Boolean
    Friend blnTemplateFeatureAvailable As Boolean
    Friend blnTemplateSetUpCheckscompleted As Boolean
    Friend blnNewAppointmentPeriodButtonUsed As Boolean
    ''' <summary>
    ''' Set to True and then back to False around the whole many-calendars run in
    ''' CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate.
    ''' </summary>
    Friend blnManageManyCalendarsWizardIsRunning As Boolean
    Friend blnGettingWordTextFromInspector As Boolean = False
    ''' <summary>
    ''' When True, appointment creation also feeds rows into DummyData, namely week headers,
    ''' appointment rows and free periods. CreateOutlookAppointmentsWithDialog then saves those rows
    ''' to XML at the end of its run.
    ''' </summary>
    Friend isACal5 As Boolean = False
    ''' <summary>
    ''' SendEmail sets this once a mail item exists and clears it on the way out. It is True only
    ''' while that method is building, showing or sending the message.
    ''' </summary>
    Friend sendingDataToAColleague As Boolean = False

    Friend dtSelectedDate As Date
    Friend LastReceivedDate As Date

    ''' <summary>
    ''' intEvalNewAppointmentsAllowed is used in the evaluation message and by the test routine.
    ''' EvaluationLimitReached and ShowSetupForm compare against their own literal 10 instead of
    ''' these constants, so a new limit has to be written in those places as well.
    ''' </summary>
    Friend Const intEvalAppointmentsAllowedFromSetup As Integer = 10
    Friend Const intEvalNewAppointmentsAllowed As Integer = 10

    ''' <summary>
    ''' These counters are shared tallies for one run. CreateOrUpdateAppointmentWithOutlook raises
    ''' made, skipped, changed and deleted, and CreateEventAppointments also raises deleted.
    ''' UpdateTimetables and CreateOutlookAppointmentsWithDialog zero all four before starting, so
    ''' ShowSummaryOfEventsCreated reports only that run.
    ''' </summary>
    Friend intAptsMade As Integer
    Friend intAptsSkipped As Integer
    Friend intAptsDeleted As Integer
    Friend intAptsChanged As Integer
    Friend intCalendarFoldersOpenedSinceModuleSwitch As Integer
    Friend intWeek As Integer
    ''' <summary>
    ''' Set from the setup form's CurrentTimetableID. CreateTimetableAppointments and
    ''' ConsiderTimetableEntriesForSingleDay have parameters with the same name, which hide this
    ''' field inside those methods.
    ''' </summary>
    Friend currentTtID As Integer
    Friend intTemplatesAvailable As Integer
    Friend intItemsToIgnoreWhenCheckingItemsAddedToPublicTemplateFolder As Integer
    ''' <summary>
    ''' EmailBody returns this text as the whole body of the shared-calendar-owner email.
    ''' </summary>
    Friend strAddressForSharedCalendarOwner As String
    Friend strCurrentCalendarLabel As String
    ''' <summary>
    ''' Filled by GetDatasetSettings, and by CreateTimetableAppointments from the last selected
    ''' year. CreateDaysAppointments and CreateEventAppointments look up their year row by this
    ''' name, and the day category uses it, so it must be set before they run.
    ''' </summary>
    Friend strActiveYearName As String
    Friend strSharedCalendarName As String
    Friend strCurrentItemMessageClass As String
    ''' <summary>
    ''' Used unchanged as the body of colleague data emails, both in EmailBody and for each mail in
    ''' SendDataToManyCalendars.
    ''' </summary>
    Friend strSendingDataMessageDynamic As String
    Friend strSchoolName As String
    Friend strReportTitle As String
    Friend strReportMemo As String
    Friend SelectedAction As CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action
    Friend CompletedAction As CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action

    Friend frmTermList As CyviTia.ACalWinFormLib.Forms.frmTimetableView

#End Region

#Region "Enums"

    Friend Enum CategoryType
        TermDate
        EventApt
    End Enum

    Friend Enum SendingData
        SessionTimesTermDatesAndEvents
        Update
    End Enum

    ''' <summary>
    ''' Every branch of the email helpers is chosen by this value. Recommend and
    ''' SendDataUpdateToColleague have no subject case of their own, so EmailSubject gives them
    ''' "Unknown purpose".
    ''' </summary>
    Friend Enum EmailPurpose
        Feedback
        FeedbackWithData
        SendSchoolDataToColleague
        SendDataUpdateToColleague
        Recommend
        SendLicenceRequest
        SendSharedCalendarOwnersAddress
        SendSoapError
        NotifyEvaluation
    End Enum

    Friend Enum CalendarFor
        Appointments
        Timetable
    End Enum

    Friend Enum CalendarFormat
        Outlook
        Excel
        Google
        ICS
    End Enum

    Friend Enum WebsitePage
        ACalHome
        ShowMeOverView
        ShowMeSetupTermDates
        ShowMeSetupSessionTimes
        ShowMeSetupMyTimetable
        Order
        HowDoI
        TwoWeekTimetable
        MultipleDayTypes
        LocationAndReminders
        CategoryView
        Templates
        ShowMeWhatAreTemplates
        ShowMeCreateTemplate
        ShowMePrepareTemplatesForAutoInsert
        FeatureRequest
        Download4
        AC4HelpList
        AC4SetupOverview
        AC4SetupYearOptions
        AC4SetupTerms
        AC4SetupEvents
        AC4SetupSessions
        AC4SetupMyTimetable
        AC4Outlook
        AC4AllYears
    End Enum

    Friend Enum SendingDataMode
        ToAColleague
        ToManyCalendars
    End Enum

#End Region

#Region "Structures"

    ''' <summary>
    ''' Pairs a calendar folder with the shared calendar name it was found under.
    ''' </summary>
    Public Structure FoundCalendar
        Friend m_Calendar As Outlook.MAPIFolder
        Friend m_SharedCalendarName As String
    End Structure

#End Region

#Region "Wrappers for Exchange"

    Friend Class MAPI

        Public Declare Function HrGetOneProp Lib "MAPI32.DLL" Alias "HrGetOneProp@12" (ByVal pmp As IntPtr,
                                                                                       ByVal ulPropTag As Int32,
                                                                                       ByRef ppProp As IntPtr) As Int32
        Public Declare Sub MAPIFreeBuffer Lib "MAPI32.DLL" Alias "MAPIFreeBuffer@4" (ByVal lpBuffer As IntPtr)

        Public Declare Function MAPIInitialize Lib "MAPI32.DLL" Alias "MAPIInitialize@4" (ByVal lpMapiInit _
                                                                                          As IntPtr) As Integer

        Public Declare Function MAPILogonEx Lib "MAPI32.DLL" Alias "MAPILogonEx@20" (ByVal ulUIParam As UInt32,
                                                                                     <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszProfileName As String,
                                                                                     <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszPassword As String,
                                                                                     ByVal flFlags As UInt32,
                                                                                     ByRef lppSession As IntPtr) As Integer

        Public Shared ReadOnly S_OK As UInt32 = &H0

        ''' <summary>
        ''' OR-ing this into a property type marks the property as multi-valued. PT_MV_TSTRING below
        ''' is 0x1000 Or 30, which is 0x101E.
        ''' </summary>
        Public Shared ReadOnly MV_FLAG As UInt32 = &H1000

        Public Shared ReadOnly PT_UNSPECIFIED As UInt32 = 0

        Public Shared ReadOnly PT_NULL As UInt32 = 1

        Public Shared ReadOnly PT_I2 As UInt32 = 2

        Public Shared ReadOnly PT_LONG As UInt32 = 3

        Public Shared ReadOnly PT_R4 As UInt32 = 4

        Public Shared ReadOnly PT_DOUBLE As UInt32 = 5

        Public Shared ReadOnly PT_CURRENCY As UInt32 = 6

        Public Shared ReadOnly PT_APPTIME As UInt32 = 7

        Public Shared ReadOnly PT_ERROR As UInt32 = 10

        Public Shared ReadOnly PT_BOOLEAN As UInt32 = 11

        Public Shared ReadOnly PT_OBJECT As UInt32 = 13

        Public Shared ReadOnly PT_I8 As UInt32 = 20

        Public Shared ReadOnly PT_STRING8 As UInt32 = 30

        Public Shared ReadOnly PT_UNICODE As UInt32 = 31

        Public Shared ReadOnly PT_SYSTIME As UInt32 = 64

        Public Shared ReadOnly PT_CLSID As UInt32 = 72

        Public Shared ReadOnly PT_BINARY As UInt32 = 258

        Public Shared ReadOnly PT_MV_TSTRING As UInt32 = (MV_FLAG Or PT_STRING8)

        ''' <summary>
        ''' A property tag holds the property ID in its high 16 bits and the type in its low 16
        ''' bits, built here as type Or (ID * 65536). For example, 3102 * 65536 = 0x0C1E0000, and Or
        ''' 30 gives 0x0C1E001E.
        ''' </summary>
        Public Shared ReadOnly PR_SENDER_ADDRTYPE As UInt32 = (PT_STRING8 Or CType(3102L * 65536,
                                                                                   UInt32))

        Public Shared ReadOnly PR_SENDER_EMAIL_ADDRESS As UInt32 = (PT_STRING8 Or CType(3103L * 65536,
                                                                                         UInt32))

        Public Shared ReadOnly PR_SENDER_NAME As UInt32 = (PT_STRING8 Or CType(3098L * 65536,
                                                                                UInt32))

        Public Shared ReadOnly PR_ADDRTYPE As UInt32 = (PT_STRING8 Or CType(12290L * 65536,
                                                                             UInt32))

        ''' <summary>
        ''' Each _W form differs from its ANSI partner only in the low word: 31 for Unicode instead
        ''' of 30. Here 12290 is 0x3002, giving 0x3002001F, against 0x3002001E for PR_ADDRTYPE.
        ''' </summary>
        Public Shared ReadOnly PR_ADDRTYPE_W As UInt32 = (PT_UNICODE Or CType(12290L * 65536,
                                                                               UInt32))

        Public Shared ReadOnly PR_EMAIL_ADDRESS As UInt32 = (PT_STRING8 Or CType(12291L * 65536,
                                                                                  UInt32))

        Public Shared ReadOnly PR_EMAIL_ADDRESS_W As UInt32 = (PT_UNICODE Or CType(12291L * 65536,
                                                                                    UInt32))

        Public Shared ReadOnly PR_DISPLAY_NAME As UInt32 = (PT_STRING8 Or CType(12289L * 65536,
                                                                                 UInt32))

        Public Shared ReadOnly PR_DISPLAY_NAME_W As UInt32 = (PT_UNICODE Or CType(12289L * 65536,
                                                                                   UInt32))

        ''' <summary>
        ''' 4095 is 0x0FFF, and with binary type 258 (0x102) the tag is 0x0FFF0102. GetSMTPAddress
        ''' compares each resolved property's tag with this value to find the entry ID.
        ''' </summary>
        Public Shared ReadOnly PR_ENTRYID As UInt32 = (PT_BINARY Or CType(4095L * 65536,
                                                                           UInt32))

        ''' <summary>
        ''' This constant is typed Int32 because its ID, 0x800F, has the top bit set. -32753 * 65536
        ''' is negative, so the full tag 0x800F101E fits a signed 32-bit value only as a negative
        ''' number. That is the form HrGetOneProp's Int32 tag parameter takes.
        ''' </summary>
        Public Shared ReadOnly PR_EMS_AB_PROXY_ADDRESSES As Int32 = CInt(PT_MV_TSTRING Or CType(-32753L * 65536,
                                                                                                    Int32))

        Public Shared ReadOnly PR_SMTP_ADDRESS As UInt32 = (PT_STRING8 Or CType(14846L * 65536,
                                                                                 UInt32))

        Public Shared ReadOnly PR_SMTP_ADDRESS_W As UInt32 = (PT_UNICODE Or CType(14846L * 65536,
                                                                                   UInt32))

        ''' <summary>
        ''' These are logon and dialog flags. GetAddrBook first logs on with MAPI_EXTENDED Or
        ''' MAPI_ALLOW_OTHERS (&amp;H28) to share an existing session. If that fails, it uses
        ''' MAPI_EXTENDED Or MAPI_NEW_SESSION Or MAPI_USE_DEFAULT (&amp;H62) to open a new session
        ''' on the default profile.
        ''' </summary>
        Public Shared ReadOnly MAPI_NEW_SESSION As UInt32 = &H2

        Public Shared ReadOnly MAPI_FORCE_DOWNLOAD As UInt32 = &H1000

        Public Shared ReadOnly MAPI_LOGON_UI As UInt32 = &H1

        Public Shared ReadOnly MAPI_ALLOW_OTHERS As UInt32 = &H8

        Public Shared ReadOnly MAPI_EXPLICIT_PROFILE As UInt32 = &H10

        Public Shared ReadOnly MAPI_EXTENDED As UInt32 = &H20

        Public Shared ReadOnly MAPI_SERVICE_UI_ALWAYS As UInt32 = &H2000

        Public Shared ReadOnly MAPI_NO_MAIL As UInt32 = &H8000

        Public Shared ReadOnly MAPI_USE_DEFAULT As UInt32 = &H40

        Public Shared ReadOnly AB_NO_DIALOG As UInt32 = &H1

        Public Shared ReadOnly MAPI_DIALOG As UInt32 = &H8

        Public Shared ReadOnly IID_IMAPIProp As String = "00020303-0000-0000-C000-000000000046"
    End Class

    ''' <summary>
    ''' A managed image of a MAPI property value, 16 bytes in all: the tag, 4 bytes of padding, then
    ''' an 8-byte union read as one Int64. GetSMTPAddress splits that Int64. For binary and
    ''' multi-valued properties, the low 32 bits hold the byte size or count and the high 32 bits
    ''' hold the pointer, which matches the 32-bit layout of those unions.
    ''' </summary>
    Public Structure SPropValue

        Public ulPropTag As System.UInt32

        Public dwAlignPad As System.UInt32

        Public Value As Int64
    End Structure

    ''' <summary>
    ''' Declares the MAPI session as an IUnknown-based COM interface. Calls bind by vtable slot, not
    ''' by name, so the methods must stay in the native order. Inserting, removing or reordering a
    ''' member would make a call land on the wrong native method. Only OpenAddressBook is called in
    ''' this module.
    ''' </summary>
    <ComVisible(False), ComImport(), Guid("00020300-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IMAPISession

        Function GetLastError(ByVal hResult As Integer,
                              ByVal ulFlags As UInt32,
                              ByRef lppMAPIError As IntPtr) As Integer

        Function GetMsgStoresTable(ByVal ulFlags As UInt32,
                                   ByRef lppTable As IntPtr) As Integer

        Function OpenMsgStore(ByVal ulUIParam As UInt32,
                              ByVal cbEntryID As UInt32,
                              ByVal lpEntryID As IntPtr,
                              ByRef lpInterface As Guid,
                              ByVal ulFlags As UInt32,
                              ByRef lppMDB As IntPtr) As Integer

        Function OpenAddressBook(ByVal ulUIParam As UInt32,
                                 ByVal lpInterface As IntPtr,
                                 ByVal ulFlags As UInt32,
                                 ByRef lppAdrBook As IntPtr) As Integer

        Function OpenProfileSection(ByRef lpUID As Guid,
                                    ByRef lpInterface As Guid,
                                    ByVal ulFlags As UInt32,
                                    ByRef lppProfSect As IntPtr) As Integer

        Function GetStatusTable(ByVal ulFlags As UInt32,
                                ByRef lppTable As IntPtr) As Integer

        Function OpenEntry(ByVal cbEntryID As UInt32,
                           ByVal lpEntryID As IntPtr,
                           ByRef lpInterface As Guid,
                           ByVal ulFlags As UInt32,
                           ByRef lpulObjType As UInt32,
                           ByRef lppUnk As IntPtr) As Integer

        Function CompareEntryIDs(ByVal cbEntryID1 As UInt32,
                                 ByVal lpEntryID1 As IntPtr,
                                 ByVal cbEntryID2 As UInt32,
                                 ByVal lpEntryID2 As IntPtr,
                                 ByVal ulFlags As UInt32,
                                 ByRef lpulResult As UInt32) As Integer

        Function Advise(ByVal cbEntryID As UInt32,
                        ByVal lpEntryID As IntPtr,
                        ByVal ulEventMask As UInt32,
                        ByVal lpAdviseSink As IntPtr,
                        ByRef lpulConnection As UInt32) As Integer

        Function Unadvise(ByVal ulConnection As UInt32) As Integer

        Function MessageOptions(ByVal ulUIParam As UInt32,
                                ByVal ulFlags As UInt32,
                                <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String,
                                ByVal lpMessage As IntPtr) As Integer

        Function QueryDefaultMessageOpt(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String,
                                        ByVal ulFlags As UInt32,
                                        ByRef lpcValues As UInt32,
                                        ByRef lppOptions As IntPtr) As Integer

        Function EnumAdrTypes(ByVal ulFlags As UInt32,
                              ByRef lpcAdrTypes As UInt32,
                              ByRef lpppszAdrTypes As IntPtr) As Integer

        Function QueryIdentity(ByRef lpcbEntryID As UInt32,
                               ByRef lppEntryID As IntPtr) As Integer

        Function Logoff(ByVal ulUIParam As UInt32,
                        ByVal ulFlags As UInt32,
                        ByVal ulReserved As UInt32) As Integer

        Function SetDefaultStore(ByVal ulFlags As UInt32,
                                 ByVal cbEntryID As UInt32,
                                 ByVal lpEntryID As IntPtr) As Integer

        Function AdminServices(ByVal ulFlags As UInt32,
                               ByRef lppServiceAdmin As IntPtr) As Integer

        Function ShowForm(ByVal ulUIParam As UInt32,
                          ByVal lpMsgStore As IntPtr,
                          ByVal lpParentFolder As IntPtr,
                          ByRef lpInterface As Guid,
                          ByVal ulMessageToken As UInt32,
                          ByVal lpMessageSent As IntPtr,
                          ByVal ulFlags As UInt32,
                          ByVal ulMessageStatus As UInt32,
                          ByVal ulMessageFlags As UInt32,
                          ByVal ulAccess As UInt32,
                          <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszMessageClass As String) As Integer

        Function PrepareForm(ByRef lpInterface As Guid,
                             ByVal lpMessage As IntPtr,
                             ByRef lpulMessageToken As UInt32) As Integer

    End Interface

    ''' <summary>
    ''' The same slot-order rule applies here. The first members mirror the generic MAPI property
    ''' methods the address book inherits, and the address-book methods follow them. GetSMTPAddress
    ''' calls ResolveName and OpenEntry.
    ''' </summary>
    <ComVisible(False), ComImport(), Guid("00020309-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IAddrBook

        Function GetLastError(ByVal hResult As Integer,
                              ByVal ulFlags As UInt32,
                              ByRef lppMAPIError As IntPtr) As Integer

        Function SaveChanges(ByVal ulFlags As UInt32) As Integer

        Function GetProps(ByVal lpPropTagArray As IntPtr,
                          ByVal ulFlags As UInt32,
                          ByRef lpcValues As UInt32,
                          ByRef lppPropArray As IntPtr) As Integer

        Function GetPropList(ByVal ulFlags As UInt32,
                             ByRef lppPropTagArray As IntPtr) As Integer

        Function OpenProperty(ByVal ulPropTag As UInt32,
                              ByRef lpiid As Guid,
                              ByVal ulInterfaceOptions As UInt32,
                              ByVal ulFlags As UInt32,
                              ByRef lppUnk As IntPtr) As Integer

        Function SetProps(ByVal cValues As UInt32,
                          ByVal lpPropArray As IntPtr,
                          ByRef lppProblems As IntPtr) As Integer

        Function DeleteProps(ByVal lpPropTagArray As IntPtr,
                             ByRef lppProblems As IntPtr) As Integer

        Function CopyTo(ByVal ciidExclude As UInt32,
                        ByRef rgiidExclude As Guid,
                        ByVal lpExcludeProps As IntPtr,
                        ByVal ulUIParam As UInt32,
                        ByVal lpProgress As IntPtr,
                        ByRef lpInterface As Guid,
                        ByVal lpDestObj As IntPtr,
                        ByVal ulFlags As UInt32,
                        ByRef lppProblems As IntPtr) As Integer

        Function CopyProps(ByVal lpIncludeProps As IntPtr,
                           ByVal ulUIParam As UInt32,
                           ByVal lpProgress As IntPtr,
                           ByRef lpInterface As Guid,
                           ByVal lpDestObj As IntPtr,
                           ByVal ulFlags As UInt32,
                           ByRef lppProblems As IntPtr) As Integer

        Function GetNamesFromIDs(ByRef lppPropTags As IntPtr,
                                 ByRef lpPropSetGuid As Guid,
                                 ByVal ulFlags As UInt32,
                                 ByRef lpcPropNames As UInt32,
                                 ByRef lpppPropNames As IntPtr) As Integer

        Function GetIDsFromNames(ByVal cPropNames As UInt32,
                                 ByRef lppPropNames As IntPtr,
                                 ByVal ulFlags As UInt32,
                                 ByRef lppPropTags As IntPtr) As Integer

        ''' <summary>
        ''' Unlike the session's OpenEntry, lpInterface here is an IntPtr, so GetSMTPAddress can
        ''' pass IntPtr.Zero to request the entry's default interface.
        ''' </summary>
        Function OpenEntry(ByVal cbEntryID As UInt32,
                           ByVal lpEntryID As IntPtr,
                           ByVal lpInterface As IntPtr,
                           ByVal ulFlags As UInt32,
                           ByRef lpulObjType As UInt32,
                           ByRef lppUnk As IntPtr) As Integer

        Function CompareEntryIDs(ByVal cbEntryID1 As UInt32,
                                 ByVal lpEntryID1 As IntPtr,
                                 ByVal cbEntryID2 As UInt32,
                                 ByVal lpEntryID2 As IntPtr,
                                 ByVal ulFlags As UInt32,
                                 ByRef lpulResult As UInt32) As Integer

        Function Advise(ByVal cbEntryID As UInt32,
                        ByVal lpEntryID As IntPtr,
                        ByVal ulEventMask As UInt32,
                        ByVal lpAdviseSink As IntPtr,
                        ByRef lpulConnection As UInt32) As Integer

        Function Unadvise(ByVal ulConnection As UInt32) As Integer

        Function CreateOneOff(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszName As String,
                              <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String,
                              <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAddress As String,
                              ByVal ulFlags As UInt32,
                              ByRef lpcbEntryID As UInt32,
                              ByRef lppEntryID As IntPtr) As Integer

        Function NewEntry(ByVal ulUIParam As UInt32,
                          ByVal ulFlags As UInt32,
                          ByVal cbEIDContainer As UInt32,
                          ByVal lpEIDContainer As IntPtr,
                          ByVal cbEIDNewEntryTpl As UInt32,
                          ByVal lpEIDNewEntryTpl As IntPtr,
                          ByRef lpcbEIDNewEntry As UInt32,
                          ByRef lppEIDNewEntry As IntPtr) As Integer

        ''' <summary>
        ''' lpAdrList points to an ADRLIST that this call rewrites in place with the resolved
        ''' entry's properties. GetSMTPAddress builds that list by hand in unmanaged memory.
        ''' </summary>
        Function ResolveName(ByVal ulUIParam As UInt32,
                             ByVal ulFlags As UInt32,
                             <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszNewEntryTitle As String,
                             ByVal lpAdrList As IntPtr) As Integer

        Function Address(ByRef lpulUIParam As UInt32,
                         ByVal lpAdrParms As IntPtr,
                         ByRef lppAdrList As IntPtr) As Integer

        Function Details(ByRef lpulUIParam As UInt32,
                         ByVal lpfnDismiss As IntPtr,
                         ByVal lpvDismissContext As IntPtr,
                         ByVal cbEntryID As UInt32,
                         ByVal lpEntryID As IntPtr,
                         ByVal lpfButtonCallback As IntPtr,
                         ByVal lpvButtonContext As IntPtr,
                         <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszButtonText As String,
                         ByVal ulFlags As UInt32) As Integer

        Function RecipOptions(ByVal ulUIParam As UInt32,
                              ByVal ulFlags As UInt32,
                              ByVal lpRecip As IntPtr) As Integer

        Function QueryDefaultRecipOpt(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszAdrType As String,
                                      ByVal ulFlags As UInt32,
                                      ByRef lpcValues As UInt32,
                                      ByRef lppOptions As IntPtr) As Integer

        Function GetPAB(ByRef lpcbEntryID As UInt32,
                        ByRef lppEntryID As IntPtr) As Integer

        Function SetPAB(ByVal cbEntryID As UInt32,
                        ByVal lpEntryID As IntPtr) As Integer

        Function GetDefaultDir(ByRef lpcbEntryID As UInt32,
                               ByRef lppEntryID As IntPtr) As Integer

        Function SetDefaultDir(ByVal cbEntryID As UInt32,
                               ByVal lpEntryID As IntPtr) As Integer

        Function GetSearchPath(ByVal ulFlags As UInt32,
                               ByRef lppSearchPath As IntPtr) As Integer

        Function SetSearchPath(ByVal ulFlags As UInt32,
                               ByVal lpSearchPath As IntPtr) As Integer

        Function PrepareRecips(ByVal ulFlags As UInt32,
                               ByVal lpSPropTagArray As IntPtr,
                               ByVal lpRecipList As IntPtr) As Integer

    End Interface

#End Region

#Region "Show Setup and CreateAppointments forms"

    ''' <summary>
    ''' Clears the log and shows the setup dialog with the evaluation allowance. It then stores the
    ''' dialog's evaluation count and current timetable back, and follows the dialog's exit mode:
    ''' either create Outlook appointments, or run the date-limited timetable update. The log is
    ''' closed and written to file after the Using block, whether or not an error was handled.
    ''' </summary>
    Friend Sub ShowSetupForm()
        CyviTia.AddinUtils.Log.Clear()
        CyviTia.AddinUtils.Log.BlankLine()
        CyviTia.AddinUtils.Log.NewMethod("ACal4.Module1.ShowSetupform")
        Using frm As New CyviTia.ACalWinFormLib.Forms.frmDataSetup

            Try
                With frm
                    .AllowCreateOutlookAppointments = True
                    .AllowCreateExchangeAppointments = My.Settings.AllowCreateExchangeAppointments
                    ' This literal 10 matches the limit that EvaluationLimitReached checks.
                    .NumEvalAppointmentsAllowed = 10
                    .EvalCounter = My.Settings.EvalCounter
                    CyviTia.AddinUtils.Log.Record("About to show form")
                    .ShowDialog()
                    CyviTia.AddinUtils.Log.Record("form closed")
                    CyviTia.AddinUtils.Log.BlankLine()
                    ' The count the form may have changed is saved before any follow-on
                    ' appointment work starts.
                    My.Settings.EvalCounter = .EvalCounter
                    My.Settings.Save()
                    currentTtID = .CurrentTimetableID
                    If .ExitMode = CyviTia.ACalWinFormLib.Forms.frmDataSetup.ExitModes.CreateOutlookAppointments Then
                        CreateOutlookAppointmentsWithDialog()
                    ElseIf .ExitMode = CyviTia.ACalWinFormLib.Forms.frmDataSetup.ExitModes.UpdateTimetables Then
                        UpdateTimetables()
                        .ExitMode = CyviTia.ACalWinFormLib.Forms.frmDataSetup.ExitModes.NotSet
                    End If


                End With
            Catch ex As Exception
                CyviTia.AddinUtils.ErrorHandler.Handle(ex)
            End Try
        End Using
        CyviTia.AddinUtils.Log.EndMethod()
        CyviTia.AddinUtils.Log.WriteToFile()
    End Sub

    ''' <summary>
    ''' Asks for a date range, stores it as UpdateFrom and UpdateTo on the MyTimetable settings row,
    ''' and saves it, so DateIsOutsideActiveUpdatePeriod limits the rebuild to those days. It then
    ''' refreshes categories, zeros the four counters, rebuilds timetable appointments and shows the
    ''' summary. The range lasts only for this run, because CreateTimetableAppointmentsAsAppropriate
    ''' resets the span afterwards. Cancelling leaves everything as it was.
    ''' </summary>
    Private Sub UpdateTimetables()
        Dim frm As New CyviTia.ACalWinFormLib.frmTimetableUpdateDates
        frm.ShowDialog()
        If frm.DialogResult = DialogResult.OK Then
            ' The shared timetable holder can still be Nothing at this point. Creating it and then
            ' reading MyTimetable loads the saved data before its settings row is changed.
            If CyviTia.ACalWinFormLib.Data.ACalData.Timetable Is Nothing Then CyviTia.ACalWinFormLib.Data.ACalData.Timetable = New CyviTia.ACalWinFormLib.Data.ACalTimetable
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable)
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateFrom = frm.dateTimePickerStart.Value
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateTo = frm.dateTimePickerEnd.Value
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.SaveTimetables(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable)
            UpdateOutlookCategoryList()
            intAptsMade = 0
            intAptsSkipped = 0
            intAptsChanged = 0
            intAptsDeleted = 0
            CreateTimetableAppointmentsAsAppropriate()
            ShowSummaryOfEventsCreated()
        End If
    End Sub

    ''' <summary>
    ''' Requires the selected year's data file in the AppData folder; without it, the user is told
    ''' and nothing else happens. Otherwise it shows the send dialog in colleague mode and, on OK,
    ''' prepares a displayed email whose subject carries the selected items. blnSendingData stays
    ''' True for the whole span and is reset in Finally.
    ''' </summary>
    Friend Sub SendDataToAColleague()
        Try
            CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.ReadYearsFromXML()
            ' SelectedYearFileName returns a bare name, so it is joined to the AppData path. For
            ' example, a name Y.xml is checked as the AppData path followed by \Y.xml.
            Dim yearDatasetFile As String = String.Format("{0}\{1}", CyviTia.AddinUtils.Locations.AppDataFolderPath, CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.SelectedYearFileName())
            If IO.File.Exists(yearDatasetFile) = False Then
                MessageBox.Show("You have not yet defined any data to send." & vbCrLf & vbCrLf & "Click the Setup Data button to begin.",
                                "No data file")
                Exit Sub
            End If
            blnSendingData = True
            Using frm As New frmSendData(frmSendData.Mode.SendDataToColleague)
                frm.ShowDialog()
                If frm.DialogResult = DialogResult.OK Then
                    DisplayEmailReadyToSend(EmailPurpose.SendSchoolDataToColleague,
                                            CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.SelectedItmesAsString())
                End If
            End Using
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        Finally
            blnSendingData = False
        End Try
    End Sub

#End Region

#Region "Email"

    ''' <summary>
    ''' Sends through SendEmail without showing the message first. Any EmailPrompt text for the
    ''' purpose still appears before sending.
    ''' </summary>
    Friend Sub SendEmailWithoutDisplying(ByVal Purpose As EmailPurpose, ByVal SubjectExtension As String)
        SendEmail(Purpose, False, SubjectExtension)
    End Sub

    ''' <summary>
    ''' Shows the composed message for the user to finish. Only SendSchoolDataToColleague opens it
    ''' modally.
    ''' </summary>
    Friend Sub DisplayEmailReadyToSend(ByVal Purpose As EmailPurpose, ByVal SubjectExtension As String)
        SendEmail(Purpose, True, SubjectExtension)
    End Sub

    ''' <summary>
    ''' Creates a new mail item, points olMail and its events field at it, then fills To, Subject,
    ''' Body and attachments from the helpers chosen by purpose. A non-empty EmailPrompt is shown
    ''' first. With DisplayBeforeSend, the item is displayed; otherwise it is sent at once and the
    ''' user is told, except for three background purposes.
    ''' </summary>
    Friend Sub SendEmail(ByVal Purpose As EmailPurpose, ByVal DisplayBeforeSend As Boolean, ByVal SubjectExtension As String)
        ' Cleared first, so the flag reflects only the message made by this call.
        blnMailSent = False
        Try
            ' olMailEvents is the module's WithEvents field, so assigning the new item to it
            ' moves the Send handler to it.
            olMail = CyviTia.AddinUtils.Info.OutlookApplication.CreateItem(Outlook.OlItemType.olMailItem)
            olMailEvents = olMail
        Catch ex As Exception
            MsgBox(ex.StackTrace(), , "ACal error: " & ex.Message)
        End Try

        If olMail IsNot Nothing Then
            sendingDataToAColleague = True
        End If

        With olMail
            .To = EmailTo(Purpose)
            .Subject = EmailSubject(Purpose, SubjectExtension)
            .Body = EmailBody(Purpose)
            ' Must run after Body is set, because AddAttachmentToEmail places attachments at the
            ' body length plus one.
            AddAttachmentToEmail(Purpose)
            Try
                Dim msg As String = EmailPrompt(Purpose)
                If msg <> "" Then
                    ' With ServiceNotification, the box appears on the active desktop instead of
                    ' being tied to an owner window.
                    MessageBox.Show(msg, "Email ready", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification, False)
                End If
                If DisplayBeforeSend = True Then
                    If Purpose = EmailPurpose.SendSchoolDataToColleague Then
                        ' Modal display blocks until the window closes. For colleague data, the
                        ' user must add recipients and then send or close before this method
                        ' continues, and sendingDataToAColleague stays True until then.
                        .Display(True)
                    Else
                        .Display(False)
                    End If
                Else
                    .Send()
                    Select Case Purpose
                        ' These three purposes run unattended, so no confirmation box is raised
                        ' for them.
                        Case EmailPurpose.SendSharedCalendarOwnersAddress, EmailPurpose.SendSoapError, EmailPurpose.NotifyEvaluation
                            ' Nothing to be done, this will be a background action
                        Case Else
                            MessageBox.Show(String.Format("Your {0} email has been sent.", .Subject),
                                        "Sent",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                    End Select
                End If

            Catch ex As Exception
                CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Displaying and sending email " & Purpose.ToString)

            End Try
        End With

        ' Reached whether displaying or sending succeeded or failed, because both steps sit inside
        ' the Try above.
        sendingDataToAColleague = False
    End Sub

    ''' <summary>
    ''' Writes the log to disk first, so today's log file is complete before it is attached.
    ''' Feedback attaches today's log. FeedbackWithData also adds every file in the AppData folder.
    ''' Colleague data attaches the selected year's file by its bare name, which AddAttachment
    ''' resolves against AppData. Other purposes attach nothing.
    ''' </summary>
    Private Sub AddAttachmentToEmail(ByVal purpose As EmailPurpose)
        Try
            CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.ReadYearsFromXML()
            Dim intBodyLength As Integer
            ' Body can still be Nothing for purposes that EmailBody does not handle, such as
            ' Recommend. The position is then 0 + 1 = 1.
            If olMail.Body Is Nothing Then
                intBodyLength = 0
            Else
                intBodyLength = olMail.Body.Length
            End If
            Dim oAttachments As Outlook.Attachments = olMail.Attachments
            CyviTia.AddinUtils.Log.WriteToFile()
            Select Case purpose
                Case EmailPurpose.Feedback
                    AddAttachment(oAttachments, CyviTia.AddinUtils.Log.TodaysLogPath(), intBodyLength)
                Case EmailPurpose.FeedbackWithData
                    AddAttachment(oAttachments, CyviTia.AddinUtils.Log.TodaysLogPath(), intBodyLength)
                    ' Each file is passed with its full path, which counts as rooted, so
                    ' AddAttachment uses it unchanged.
                    AddAllFilesInAppDataAsAttachments(oAttachments, intBodyLength)
                Case EmailPurpose.SendSchoolDataToColleague
                    AddAttachment(oAttachments, CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.SelectedYearFileName(), intBodyLength)
            End Select
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, " Adding attachments ")
        End Try
    End Sub

    ''' <summary>
    ''' Attaches fileName only if the file exists; missing files are skipped silently. A rooted name,
    ''' such as "C:\...", is used as a full path. Any other name is taken
    ''' as relative to the AppData folder, so "Year.xml" becomes the AppData path plus "\Year.xml".
    ''' The attachment goes after the body text, at body length + 1, and keeps fileName as its
    ''' display name.
    ''' </summary>
    Friend Sub AddAttachment(ByRef oAttachments As Outlook.Attachments, ByVal fileName As String, ByVal intBodyLength As Integer)
        ' Empty or Nothing names are ignored before any path is built.
        If String.IsNullOrEmpty(fileName) Then Return
        Dim attachmentPath As String
        If IO.Path.IsPathRooted(fileName) Then
            attachmentPath = fileName
        Else
            attachmentPath = String.Format("{0}\{1}", CyviTia.AddinUtils.Locations.AppDataFolderPath, fileName)
        End If
        If IO.File.Exists(attachmentPath) Then
            Dim oPath As String = fileName
            oAttachments.Add(attachmentPath, , intBodyLength + 1, oPath)
        End If
    End Sub

    ''' <summary>
    ''' Attaches only top-level files. GetFiles without options does not descend into sub-folders
    ''' such as the Temp folder that CreateTempFolderIfNeeded makes.
    ''' </summary>
    Friend Sub AddAllFilesInAppDataAsAttachments(ByRef oAttachments As Outlook.Attachments, ByVal intBodyLength As Integer)
        Dim d As New IO.DirectoryInfo(CyviTia.AddinUtils.Locations.AppDataFolderPath)
        For Each fil As IO.FileInfo In d.GetFiles
            AddAttachment(oAttachments, fil.FullName, intBodyLength)
        Next
    End Sub

    ''' <summary>
    ''' Colleague data is left without a recipient so the user can type one in. Every other purpose
    ''' goes to the support address string.
    ''' </summary>
    Friend Function EmailTo(ByVal Purpose As EmailPurpose) As String
        Select Case Purpose
            Case EmailPurpose.SendSchoolDataToColleague
                Return String.Empty
            Case Else
                Return CyviTia.ACalWinFormLib.Logic.ACalStrings.SupportEmailAddress
        End Select
    End Function

    Friend Function EmailSubject(ByVal Purpose As EmailPurpose, ByVal SubjectExtension As String) As String
        Select Case Purpose
            Case EmailPurpose.Feedback, EmailPurpose.FeedbackWithData
                Return CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailSubjectForFeedback
            Case EmailPurpose.NotifyEvaluation
                Return CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailSubjectForStartingEvaluation
            Case EmailPurpose.SendSchoolDataToColleague
                ' The separator is a colon with no space. olMail_Send recognises these messages by
                ' the start of the subject, so the prefix must stay unchanged.
                Return CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailSubjectForSendingData & ":" & SubjectExtension
            Case EmailPurpose.SendLicenceRequest
                Return CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailSubjectForLicenceForAcademicCalendar
            Case EmailPurpose.SendSharedCalendarOwnersAddress
                Return CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailsubjectForNotifcationOfSharing
            Case EmailPurpose.SendSoapError
                Return "SOAP Error"
            Case Else
                Return "Unknown purpose"
        End Select
    End Function

    ''' <summary>
    ''' Returns Nothing for the two purposes without a case, Recommend and SendSoapError.
    ''' </summary>
    Friend Function EmailBody(ByVal Purpose As EmailPurpose) As String
        Select Case Purpose
            Case EmailPurpose.Feedback, EmailPurpose.FeedbackWithData
                ' Reloads the basic dataset from XML, or creates default values, before the
                ' feedback text is assembled.
                CyviTia.ACalWinFormLib.Data.ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
                Dim msgF As New System.Text.StringBuilder
                With msgF
                    ' Three blank lines at the top leave room for the user's own feedback above
                    ' the diagnostic details.
                    .AppendLine()
                    .AppendLine()
                    .AppendLine()
                    .AppendLine(CyviTia.ACalWinFormLib.Logic.ACalRef.SoftwareUserAndLicenceDetails)
                    .AppendLine("Event appointments created by deploying updates: " & My.Settings.TotalEventsUpdated.ToString)
                    .AppendLine("Terms Dates created by deploying updates: " & My.Settings.TotalEventsUpdated.ToString)
                    .AppendLine("User templates: " & My.Settings.TotalUserTemplates.ToString)
                    .AppendLine("Public templates: " & My.Settings.TotalPublicTemplates.ToString)
                    .AppendLine("Public user templates : " & My.Settings.TotalUserPublicTemplates.ToString)
                    .AppendLine()
                    .AppendLine("*** Startup Log ***")
                    .AppendLine(sbStartupLog.ToString)
                    .AppendLine()
                    .AppendLine("*** Actions List ***")
                    .AppendLine(sbActionsList.ToString)
                    .AppendLine()
                End With
                Return msgF.ToString
            Case EmailPurpose.NotifyEvaluation
                Return CyviTia.ACalWinFormLib.Logic.ACalRef.SoftwareUserAndLicenceDetails
            Case EmailPurpose.SendSchoolDataToColleague
                Return strSendingDataMessageDynamic
            Case EmailPurpose.SendDataUpdateToColleague
                Return strSendingDataMessageDynamic
            Case EmailPurpose.SendLicenceRequest
                Return CyviTia.ACalWinFormLib.Logic.ACalRef.SoftwareUserAndLicenceDetails
            Case EmailPurpose.SendSharedCalendarOwnersAddress
                Return strAddressForSharedCalendarOwner
        End Select
    End Function

    ''' <summary>
    ''' Only the feedback purposes and the colleague-data purpose return text. Every other purpose
    ''' reaches End Select and returns Nothing. VB's string comparison treats Nothing as equal to
    ''' "", so SendEmail's "&lt;&gt; """ test then shows no prompt.
    ''' </summary>
    Friend Function EmailPrompt(ByVal Purpose As EmailPurpose) As String
        Select Case Purpose
            Case EmailPurpose.Feedback, EmailPurpose.FeedbackWithData
                Dim msgFeedback As New System.Text.StringBuilder
                With msgFeedback
                    .AppendLine("An email has been prepared for you so you can tell Midero Software about any problems, suggestions or praise you have.")
                    .AppendLine()
                    .AppendLine("Just enter the details of your feedback and send it.")
                End With
                Return msgFeedback.ToString
            Case EmailPurpose.SendSchoolDataToColleague
                Dim msgSendData As New System.Text.StringBuilder
                With msgSendData
                    .AppendLine("An email has been prepared with the data as an attachment.")
                    .AppendLine()
                    .AppendLine("You need to enter the address of the colleague(s) to whom you are sending the " &
                            "data and then send it.")
                    .AppendLine()
                    .AppendLine("Do not change the subject line or the message will not be recognized and " &
                            "acted by the recipients' computers")
                    .AppendLine()
                    .AppendLine("Do not alter the message as this will be used by academic calendar.")
                End With
                Return msgSendData.ToString
            ' These Case blocks are empty. Those purposes do nothing here and fall out at End
            ' Select, just as the Exit Select under Recommend does.
            Case EmailPurpose.SendDataUpdateToColleague
            Case EmailPurpose.Recommend
                Exit Select
            Case EmailPurpose.SendLicenceRequest
            Case EmailPurpose.SendSharedCalendarOwnersAddress
            Case EmailPurpose.SendSoapError

        End Select
    End Function

    ''' <summary>
    ''' Raised through olMailEvents for the item SendEmail last created, whether the user sends it
    ''' or .Send() does. It sets blnMailSent. For subjects that start with the sending-data prefix,
    ''' it also adds one usage entry with the recipient count in its text; for example, three
    ''' recipients give "Sent to 3 staff". Cancel is left False, so the send goes ahead.
    ''' </summary>
    Private Sub olMail_Send(ByRef Cancel As Boolean) Handles olMailEvents.Send
        blnMailSent = True

        If olMail.Subject.StartsWith(CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailSubjectForSendingData) Then
            Dim i As String = olMail.Recipients.Count.ToString
            CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.SentDataToAColleague, 1, "Sent to " & i & " staff")

        End If
    End Sub

    ''' <summary>
    ''' Builds a mail to a fixed address and sends it at once. The users file is attached if it
    ''' exists in AppData; without that file, the request goes out with no attachment. Errors are
    ''' handled and not rethrown.
    ''' </summary>
    Friend Sub SendRegistrationRequestForSharedCalendarsEmail()
        Try
            Dim oMail As Outlook.MailItem = CyviTia.AddinUtils.Info.OutlookApplication.CreateItem(
                    Outlook.OlItemType.olMailItem)
            With oMail
                .To = "support@acal-support.example"
                .Subject = CyviTia.ACalWinFormLib.Logic.ACalStrings.RequestForSharedCalendarRegistrationDetails
                Dim UserFile As String
                Dim UserFileName As String
                If IO.File.Exists(String.Format("{0}\{1}", CyviTia.AddinUtils.Locations.AppDataFolderPath, CyviTia.ACalWinFormLib.Logic.ACalStrings.UsersFileName)) Then
                    UserFile = String.Format("{0}\{1}", CyviTia.AddinUtils.Locations.AppDataFolderPath, CyviTia.ACalWinFormLib.Logic.ACalStrings.UsersFileName)
                    UserFileName = CyviTia.ACalWinFormLib.Logic.ACalStrings.UsersFileName
                Else
                    UserFile = String.Empty
                    UserFileName = String.Empty
                End If

                Dim oAttachments As Outlook.Attachments = .Attachments
                If Not String.IsNullOrEmpty(UserFileName) Then
                    ' Added without a position or display name, unlike AddAttachment, so Outlook
                    ' applies its own defaults.
                    oAttachments.Add(UserFile)
                End If
                .Send()
            End With
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        End Try
    End Sub

#End Region

#Region "Create Outlook appointments"

    ''' <summary>
    ''' Also called from Settings on return from frmDataSetup
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub CreateOutlookAppointmentsWithDialog()
        ' Loads the dataset and MyTimetable and applies the dataset's wording, then fills the
        ' create dialog. The term box is labelled with the week count, the days box is shown only
        ' for day-cycle years, and the events box shows the event count. On OK, it zeros the
        ' counters, stores the free-periods choice, warns unlicensed users and refreshes
        ' categories. It then creates each ticked kind followed by timetable entries, and shows
        ' the summary.
        Try
            CyviTia.AddinUtils.Log.NewMethod("Module1.CreateOutlookAppointmentsWithDialog")
            CyviTia.ACalWinFormLib.Data.ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable)
            GetDatasetSettings()
            Using frm As New CyviTia.ACalWinFormLib.Forms.frmCreateAppointments
                With frm
                    .lblCreatingForYear.Text = "for " & CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Settings(0).LastSelectedYearName
                    Dim yr As CyviTia.ACalWinFormLib.Data.ACalDataset.YearsRow
                    Try
                        'TermDates
                        If CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Weeks.Count > 0 Then
                            .chkTermDates.Checked = True
                            ' For example, 12 week rows with the default wording give "Terms
                            ' (entries for 12 Weeks)".
                            .chkTermDates.Text = String.Format("{0}s (entries for {1} {2}s)", strTerm,
                                                              CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Weeks.Count, strWeek)
                        Else
                            .chkTermDates.Checked = False
                            .chkTermDates.Enabled = False
                            .chkTermDates.Text = strTerm & "s (none)"
                        End If
                    Catch ex As Exception
                        CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Term Dates")
                    End Try
                    'Days
                    yr = CyviTia.ACalWinFormLib.Data.ACalData.BasicData.LastSelectedYear()
                    Try
                        If Not IsDBNull(yr) Then
                            ' Only years with DayCountCycle set show the days box.
                            ' CreateDaysAppointments creates nothing for other years anyway.
                            If yr.DayCountCycle Then
                                .chkDays.Visible = True
                            Else
                                .chkDays.Visible = False
                            End If
                        End If
                    Catch ex As Exception
                        CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Checking Day Count Cycle")
                    End Try


                    'Events
                    Try
                        If CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Events.Count > 0 Then
                            .chkEvents.Enabled = True
                            .chkEvents.Checked = True
                            .chkEvents.Text = String.Format("Events ({0})", CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Events.Count)
                        Else
                            .chkEvents.Enabled = False
                            .chkEvents.Text = "Events (none)"
                        End If
                    Catch ex As Exception
                        CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Checking Events")
                    End Try
                    'time table  apts
                    Try
                        If CyviTia.ACalWinFormLib.Data.ACalData.Timetable Is Nothing Then CyviTia.ACalWinFormLib.Data.ACalData.Timetable = New CyviTia.ACalWinFormLib.Data.ACalTimetable
                        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable)
                    Catch ex As Exception
                        CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Checking for timetable entries")
                    End Try
                    ' The box starts from the saved free-periods choice. The user's new choice is
                    ' copied back into settings only when the dialog returns OK.
                    .chkCreateFreePeriods.Checked = My.Settings.CreateFreePeriods
                    .ShowDialog()
                    My.Settings.Save()
                    If .DialogResult = Windows.Forms.DialogResult.OK Then
                        Cursor.Current = Cursors.WaitCursor
                        intAptsMade = 0
                        intAptsSkipped = 0
                        intAptsChanged = 0
                        intAptsDeleted = 0
                        My.Settings.CreateFreePeriods = .chkCreateFreePeriods.Checked
                        ' This warning is informational only. EvaluationLimitReached still stops
                        ' each creation once the saved counter passes 10.
                        If CyviTia.AddinUtils.Licence.IsLicenced = False Then
                            ShowEvaluationMessage()
                        End If

                        UpdateOutlookCategoryList()
                        If isACal5 Then
                            ' For isACal5, DummyData is prepared before any appointment is made,
                            ' and saved to XML only after the summary has been shown.
                            CyviTia.ACalWinFormLib.Data.ACalData.DummyData.SuspendDummyDataCreationInOutlookAppointmentItemEvents = True
                            CyviTia.ACalWinFormLib.Data.ACalData.DummyData.Initiate(True)
                        End If
                        ' Each ticked kind is created in the current calendar folder. Timetable
                        ' entries follow whatever the boxes say.
                        If .chkTermDates.Checked Then CreateTermDateAppointmentsForEachWeek(CyviTia.ACalWinFormLib.Data.ACalData.BasicData)
                        If .chkDays.Checked Then CreateDaysAppointments(CyviTia.ACalWinFormLib.Data.ACalData.BasicData)
                        If .chkEvents.Checked Then CreateEventAppointments(CyviTia.ACalWinFormLib.Data.ACalData.BasicData)

                        CreateTimetableAppointmentsAsAppropriate()
                        ShowSummaryOfEventsCreated()
                        If isACal5 Then CyviTia.ACalWinFormLib.Data.ACalData.DummyData.SaveDummyDataToXML()
                    End If
                End With
            End Using

        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        Finally
            CyviTia.AddinUtils.Log.EndMethod()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the session's master category list into both the basic dataset and the timetable,
    ''' then releases the COM object. The timetable holder must already exist, because its method is
    ''' called without a Nothing check.
    ''' </summary>
    Friend Sub UpdateOutlookCategoryList()
        ' Add categories from main calendar to local Categories data table
        Dim cats As Outlook.Categories = CyviTia.AddinUtils.Info.OutlookApplication.Session.Categories
        If cats Is Nothing Then Exit Sub
        CyviTia.ACalWinFormLib.Data.ACalData.BasicData.AddOrUpdateCategoriesToLocalUsersMasterList(cats)
        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.AddOrUpdateCategoriesToLocalUsersMasterList(cats)
        ' Released explicitly, so the add-in does not keep a reference to Outlook's category
        ' collection until finalisation.
        CyviTia.AddinUtils.ComObjects.ReleaseComObject(cats)
        cats = Nothing
    End Sub

    ''' <summary>
    ''' With exactly one timetable, entries go to the default calendar. With any other count, each
    ''' selected timetable is written to its own folder, and with none the loop simply does nothing.
    ''' Afterwards, update statuses and deleted-entry rows are cleared, the update span is reset to
    ''' its default, InitialEntiresMade is set and the timetable is saved, so the next update run
    ''' starts clean.
    ''' </summary>
    Private Sub CreateTimetableAppointmentsAsAppropriate()
        If CyviTia.ACalWinFormLib.Data.ACalData.Timetable Is Nothing Then CyviTia.ACalWinFormLib.Data.ACalData.Timetable = New CyviTia.ACalWinFormLib.Data.ACalTimetable
        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable)
        If CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Timetables.Count = 1 Then
            CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.SetToDefaultCalendar()
            ' Passing "all" makes CreateForAllTermsOrWeekIsWithinNamedTerm accept every week.
            CreateTimetableAppointments(CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Timetables(0).TimetableID, "all")
        Else
            CreateAppointmentsForEachSelectedTimetable()
        End If
        ' Runs only after every calendar has been written, so the Change and Delete statuses are
        ' cleared once all of them have been applied.
        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.ClearUpdateStatusAndEntriesForDeletedItems()
        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.SetUpdatetimeSpanToDefalt()
        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).InitialEntiresMade = True
        CyviTia.ACalWinFormLib.Data.ACalData.Timetable.SaveTimetables(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable, True)
    End Sub

    ''' <summary>
    ''' Visits each selected timetable row, points CurrentCalendarFolder at that timetable's folder
    ''' and creates its entries. Shared calendars are found by tab label, and own calendars by entry
    ''' and store IDs. A shared calendar that is found but not licensed is reported and skipped. An
    ''' own folder that cannot be found is logged and reported. Each timetable's errors are handled
    ''' inside the loop, so the others still run.
    ''' </summary>
    Private Sub CreateAppointmentsForEachSelectedTimetable()

        'Make appointments

        For Each tt As CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetablesRow In CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Timetables
            If tt.Selected Then
                CyviTia.AddinUtils.Log.BlankLine()
                CyviTia.AddinUtils.Log.Record("About to record timetable appointments in " & tt.TabLabel)
                Try
                    If tt.IsShared Then
                        CyviTia.AddinUtils.Log.Record("About to set current calendar to shared calendar: " & tt.TabLabel)
                        ' When SetToSharedCalendar returns False, nothing is shown or logged here
                        ' for that timetable.
                        If CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.SetToSharedCalendar(tt.TabLabel) Then
                            If CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.IsLicenced() Then
                                CreateTimetableAppointments(tt.TimetableID, "all")
                            Else
                                MessageBox.Show(String.Format("The calendar for {0} is not currently registered on this machine as having a current subscription.", CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName), "Academic Calendar subscription needed.")
                            End If
                        End If
                    Else
                        CyviTia.AddinUtils.Log.Record("About to set current calendar to " & tt.TabLabel)
                        ' Own calendars are located by the entry and store IDs saved on the
                        ' timetable row, with no display name.
                        If CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.SetCalendarFromIDs(tt.EntryID, tt.StoreID, "") Then
                            CreateTimetableAppointments(tt.TimetableID, "all")
                        Else
                            CyviTia.AddinUtils.Log.Record("ACal cannot find the calendar folder " & tt.TabLabel)
                            MessageBox.Show("ACal cannot find the calendar folder " & tt.TabLabel)
                        End If
                    End If
                    CyviTia.AddinUtils.Log.BlankLine()
                    ' The log is flushed after each timetable, so records from earlier calendars
                    ' are on disk even if a later one fails.
                    CyviTia.AddinUtils.Log.WriteToFile()
                Catch ex As Exception
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex)
                End Try

            End If
        Next

        'Set the current calendar back to the default
        ' Anything else will not refer to the current calendar as far as the user is concerned
        ' Introduced after I found I was trying to refresh the current calendar, which was no longer
        ' the same one the user was looking at and the Win32 code failed!
        CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.SetToDefaultCalendar()
    End Sub

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Builds one message from the four shared counters. The made line always appears; the others
    ''' appear only when positive. For example, made 5, skipped 2, changed 0 and deleted 0 give two
    ''' lines: 5 new items, and 2 skipped as already existing.
    ''' </summary>
    Friend Sub ShowSummaryOfEventsCreated()
        Try
            Dim frm As New System.Text.StringBuilder
            If intAptsMade = 0 Then
                frm.AppendLine("No new items were entered.")
            Else
                frm.AppendLine(intAptsMade.ToString & " new items were entered.")
            End If

            If intAptsSkipped > 0 Then
                frm.AppendLine(intAptsSkipped.ToString & " items were skipped as entries for the same day and subject already exist.")
            End If

            If intAptsChanged > 0 Then frm.AppendLine(intAptsChanged.ToString & " items were changed")

            If intAptsDeleted > 0 Then frm.AppendLine(intAptsDeleted.ToString & " items were deleted")

            MessageBox.Show(frm.ToString, "Academic Calendar", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        End Try
    End Sub

#End Region

#Region "Create special days"

    ''' <summary>
    ''' Makes one all-day appointment per week row, from StartDate to EndDate, with the week's name
    ''' as subject. Each goes in the term-dates category, shown as free, with isWeekApt True. If
    ''' there are no term rows, nothing is done, even when week rows exist. Only newly saved items
    ''' are counted, and the usage entry and log record are written only when that count is above
    ''' zero.
    ''' </summary>
    Friend Sub CreateTermDateAppointmentsForEachWeek(ByVal aCalDataSetPassedIn As CyviTia.ACalWinFormLib.Data.ACalDataset)
        If aCalDataSetPassedIn.Terms.Count = 0 Then Exit Sub
        Dim category As String = CyviTia.ACalWinFormLib.Logic.ACalCategories.TermDatesCategoryName
        Dim i As Integer = 0
        For Each wk As CyviTia.ACalWinFormLib.Data.ACalDataset.WeeksRow In aCalDataSetPassedIn.Weeks
            If CreateOrUpdateAppointmentWithOutlook(wk.StartDate, wk.EndDate, wk.Name, category, True,
                                                    Nothing, Nothing, String.Empty, 0, False,
                                                    String.Empty, String.Empty, True, True) Then i += 1
            ' With isWeekApt True, CreateOrUpdateAppointmentWithOutlook adds no DummyData row, so
            ' the week header is added here instead, once per week.
            If isACal5 Then CyviTia.ACalWinFormLib.Data.ACalData.DummyData.AddWeekHeaderRow(wk.StartDate, wk.Name)

        Next
        If i > 0 Then
            CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.CreateTermDateAppointments, i, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName())
            CyviTia.AddinUtils.Log.Record(i & " term date entries made in " & CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName())
        End If
    End Sub

    ''' <summary>
    ''' For day-cycle years only, makes an all-day appointment per day row, shown as free. The title
    ''' is the day term and cycle number; for example, DayTerm "Day" and CycleDay 3 give "Day 3".
    ''' The category is the plural day word followed by the active year name. Other years create
    ''' nothing and write no usage entry.
    ''' </summary>
    Friend Sub CreateDaysAppointments(ByVal aCalDataSetPassedIn As CyviTia.ACalWinFormLib.Data.ACalDataset)
        If aCalDataSetPassedIn.Days.Count = 0 Then Exit Sub

        ' The year is looked up by strActiveYearName, so GetDatasetSettings or
        ' CreateTimetableAppointments must have set it already.
        Dim yr As CyviTia.ACalWinFormLib.Data.ACalDataset.YearsRow = aCalDataSetPassedIn.SpecifiedYear(strActiveYearName)
        Dim drSettings As CyviTia.ACalWinFormLib.Data.ACalDataset.SettingsRow = aCalDataSetPassedIn.Settings().Rows(0)
        Dim category As String
        Dim ItemCounter As Integer = 0

        If yr.DayCountCycle Then
            category = String.Format("{0}s {1}", strDay, strActiveYearName)
            For Each dayRow As CyviTia.ACalWinFormLib.Data.ACalDataset.DaysRow In aCalDataSetPassedIn.Days().Rows
                Dim sbDay As String = String.Format("{0} {1}", drSettings.DayTerm, dayRow.CycleDay)
                If CreateOrUpdateAppointmentWithOutlook(dayRow.Date, dayRow.Date, sbDay, category, True,
                                                        Nothing, Nothing, String.Empty, 0, False, String.Empty, String.Empty, False, True) Then ItemCounter += 1
            Next
        End If
        ' Only new items are counted here. Days that already exist go to the shared skipped count
        ' instead.
        If ItemCounter > 0 Then CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.CreateDayAppointments, ItemCounter, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName())

    End Sub

    ''' <summary>
    ''' Walks every event row. Rows flagged ToBeDeleted are removed from the calendar, included rows
    ''' are created or matched, and excluded rows are ignored. Each row gets the events bundle
    ''' category, preceded by its own category with the year added when it has one. Missing optional
    ''' columns are tolerated: no ToBeDeleted column means keep the row, and no Include column means
    ''' include it. Created and deleted counts are logged as separate usage entries.
    ''' </summary>
    Friend Sub CreateEventAppointments(ByVal aCalDataSetPassedIn As CyviTia.ACalWinFormLib.Data.ACalDataset)
        If aCalDataSetPassedIn.Events.Count = 0 Then Exit Sub
        Dim bundleCategory As String = CyviTia.ACalWinFormLib.Logic.ACalCategories.EventsCategoryName
        Dim YearRow As CyviTia.ACalWinFormLib.Data.ACalDataset.YearsRow = aCalDataSetPassedIn.SpecifiedYear(strActiveYearName)
        Dim drSettings As CyviTia.ACalWinFormLib.Data.ACalDataset.SettingsRow = aCalDataSetPassedIn.Settings().Rows(0)
        Dim ItemCounter As Integer = 0
        Dim DeletedItemCounter As Integer = 0
        Dim category As String
        Dim StrNewLocation As String = String.Empty
        For Each drEvent As CyviTia.ACalWinFormLib.Data.ACalDataset.EventsRow In aCalDataSetPassedIn.Events
            With drEvent
                category = String.Empty
                StrNewLocation = String.Empty
                Dim CategoryWithoutYear As String = String.Empty

                If Not IsDBNull(drEvent.Item("Category")) AndAlso Not String.IsNullOrEmpty(drEvent.Category) Then
                    CategoryWithoutYear = CyviTia.ACalWinFormLib.Logic.ACalCategories.CategoryCheckedWithYearAdded(drEvent.Category)
                    ' For example, an own category "Sports" becomes its year-checked name, then a
                    ' comma, then the bundle name, so the item carries both categories.
                    category = String.Format("{0},{1}", CategoryWithoutYear, bundleCategory)
                Else
                    category = bundleCategory
                End If
                ' DBNull fields are replaced before the typed accessors below read them, because
                ' typed dataset accessors throw on DBNull.
                If IsDBNull(drEvent.Item("StartTime")) Then drEvent.StartTime = Nothing
                If IsDBNull(drEvent.Item("EndTime")) Then drEvent.EndTime = Nothing
                If IsDBNull(drEvent.Item("Body")) Then drEvent.Body = String.Empty
                If Not IsDBNull(drEvent.Item("Location")) AndAlso Not String.IsNullOrEmpty(drEvent.Location) Then StrNewLocation = drEvent.Location
                Dim blnDelete As Boolean
                Try
                    blnDelete = drEvent.ToBeDeleted
                Catch ex As Exception
                    blnDelete = False  'The column 'ToBeDeleted' was not found in this table
                End Try
                Dim blnInclude As Boolean
                Try
                    blnInclude = drEvent.Include
                Catch ex As Exception
                    blnInclude = True
                End Try
                ' Deletion rebuilds the appointment from the row and removes the calendar item
                ' whose start, subject and categories match it.
                If blnDelete Then
                    If DeleteAppointment(drEvent.Start, drEvent.End, drEvent.Subject, category, drEvent.AllDay, drEvent.StartTime, drEvent.EndTime) Then
                        DeletedItemCounter += 1
                        ' Deleted events also raise the shared intAptsDeleted, so the end-of-run
                        ' summary includes them.
                        intAptsDeleted += 1
                    End If
                Else
                    If blnInclude Then
                        ' Events are passed with markAsBusy False, so they show as free, and they
                        ' are not treated as timetable slots.
                        If CreateOrUpdateAppointmentWithOutlook(drEvent.Start, drEvent.End, drEvent.Subject, category, drEvent.AllDay,
                                                                drEvent.StartTime, drEvent.EndTime, StrNewLocation, 0, False, drEvent.Body, String.Empty, False, False) Then
                            ItemCounter += 1
                        End If
                    End If
                End If
            End With
        Next
        If ItemCounter > 0 Then CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.CreateEventAppointments, ItemCounter, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName())
        If DeletedItemCounter > 0 Then CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.DeletedEvents, DeletedItemCounter, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName())
    End Sub

    Friend Sub CreatedTimetableAppointmentsForNamedTerm(ByVal term As String)
    End Sub

#End Region

#Region "Create user's timetable appointments"

    ''' <summary>
    ''' Writes one timetable's sessions into the current calendar folder. A zero ID falls back to
    ''' the timetable settings' current ID. Day-cycle years match sessions to each day row's cycle
    ''' day. Other years walk each timetabled week in the named term one day at a time; "all" or an
    ''' empty term means every week. Free periods follow when enabled, and then a usage entry
    ''' records either an update summary or the count of new entries.
    ''' </summary>
    Friend Sub CreateTimetableAppointments(ByVal currentTtID As Short, ByVal term As String)
        'THIS METHOD IS CALLED FROM VARIOUS OTHER MODULES

        CyviTia.AddinUtils.Log.NewMethod("Module1.CreateTimetableAppointments")
        Dim intCurrentTtApts As Integer = 0
        If CyviTia.ACalWinFormLib.Data.ACalData.Timetable Is Nothing Then
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable = New CyviTia.ACalWinFormLib.Data.ACalTimetable()
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MyTimetable)
        End If
        If currentTtID = 0 Then
            ' The parameter hides the module field of the same name, so this fallback changes only
            ' the local copy.
            currentTtID = CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).CurrentTimetableID
        End If
        With CyviTia.ACalWinFormLib.Data.ACalData.BasicData
            ' The last selected year supplies both the cycle mode below and strActiveYearName for
            ' the rest of the run.
            Dim yr = .LastSelectedYear()
            strActiveYearName = yr.YearName

            Dim dtTermDate As Date = CyviTia.ACalWinFormLib.Data.ACalData.BasicData.TermStartDateFromName(term)

            Dim dtDay As Date
            If yr.DayCountCycle Then 'Based on days
                For Each dayRow As CyviTia.ACalWinFormLib.Data.ACalDataset.DaysRow In CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Days
                    ' Cycle-day entries go straight to CreateTimetableAppointmentsForACycleDay and
                    ' are not added to intCurrentTtApts. The report below sees them only through
                    ' the shared counters and HasUpdates.
                    CreateTimetableAppointmentsForACycleDay(dayRow)

                Next
            Else 'Based on weeks and days
                For Each wk As CyviTia.ACalWinFormLib.Data.ACalDataset.WeeksRow In CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Weeks
                    'Create timetable appointments for this week
                    dtDay = wk.StartDate
                    ' Only weeks marked Timetabled receive sessions.
                    If wk.Timetabled Then
                        If CreateForAllTermsOrWeekIsWithinNamedTerm(term, wk.Name) Then
                            ' dtDay starts at the week's StartDate and moves on one day per pass,
                            ' so a week that starts mid-week covers only the days counted by
                            ' DaysToConsider, and a week cut short by the term's end stops there.
                            Dim DaysInWeek As Integer = Math.Min(DaysToConsider(wk.StartDate, yr.WeekStartDoW()), (wk.EndDate - wk.StartDate).Days + 1)
                            ' For example, with weeks starting on Monday, a week that starts on
                            ' Wednesday and ends two days later gives Min(5, 3) = 3 days:
                            ' Wednesday, Thursday and Friday.
                            For dCount As Integer = 1 To DaysInWeek
                                ' The running total goes in and comes back out. The single-day
                                ' routine raises it through the ByRef counter of
                                ' ExtractTimetableRowDetailsAndPassToOutlook.
                                intCurrentTtApts = ConsiderTimetableEntriesForSingleDay(currentTtID,
                                                              intCurrentTtApts,
                                                              dtDay, wk)
                                dtDay = dtDay.AddDays(1)

                            Next

                        End If


                    End If
                Next
            End If


            'Free Periods
            If My.Settings.CreateFreePeriods Then
                ' Runs once, after all days for this timetable, whichever path was taken above.
                FreePeriods.CreateFreePeriods()
            End If

        End With


        'Report the results
        If intCurrentTtApts > 0 Or CyviTia.ACalWinFormLib.Data.ACalData.Timetable.HasUpdates() Then
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.TimetableNameFromID(currentTtID)
            ' HasUpdates separates an update run from a first creation. An update logs the shared
            ' made, changed and deleted totals with the folder path; otherwise only the count of
            ' new entries is logged.
            If CyviTia.ACalWinFormLib.Data.ACalData.Timetable.HasUpdates Then
                Dim desc As String = intAptsMade & " New, " & intAptsChanged & " changed, " & intAptsDeleted & " deleted In " & CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.folderPath
                CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.TimetableUpdateAppointments, intCurrentTtApts, desc)
                CyviTia.AddinUtils.Log.Record(intCurrentTtApts & " updates: " & desc)
            Else 'Not updates
                CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.CreateTimetableAppointments, intCurrentTtApts, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.folderPath)
                CyviTia.AddinUtils.Log.Record(intCurrentTtApts & " entries made in " & CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.folderPath & " for " & CyviTia.ACalWinFormLib.Data.ACalData.BasicData.CurrentlySelectedYearName)
            End If

        Else
            If intAptsSkipped > 0 Then
                CyviTia.AddinUtils.Log.Record(intAptsSkipped & " timetable entries skipped")
            Else
                CyviTia.AddinUtils.Log.Record("No timetable entries made")
            End If
        End If


        CyviTia.AddinUtils.Log.EndMethod()

    End Sub

    ''' <summary>
    ''' A week starting on the year's week-start day gets 7 days. Otherwise the count runs to the
    ''' end of the year's week: with weeks starting Monday, a Wednesday start gives 5 days,
    ''' Wednesday to Sunday.
    ''' </summary>
    Private Function DaysToConsider(ByVal startDate As Date, weekStartDow As DayOfWeek) As Integer
        If startDate.DayOfWeek = weekStartDow Then
            Return 7
        Else
            ' DayOfWeek counts Sunday as 0. With Monday (1) as the week start, a Wednesday (3)
            ' gives (3 - 1 + 7) Mod 7 = 2, and 7 - 2 = 5. The +7 keeps the difference positive
            ' when the start day's number is lower; for example, Sunday (0) gives 7 - 6 = 1.
            Return 7 - (startDate.DayOfWeek - weekStartDow + 7) Mod 7
        End If
    End Function

    ''' <summary>
    ''' A term matches by prefix of the trimmed week name, and the match is case-sensitive. For
    ''' example, term "Autumn" accepts weeks "Autumn 1" and "Autumn 12", but not "autumn 1". "all"
    ''' in any case, or an empty term, accepts every week.
    ''' </summary>
    Private Function CreateForAllTermsOrWeekIsWithinNamedTerm(ByVal termName As String, ByVal weekName As String) As Boolean
        If String.IsNullOrEmpty(termName) Or termName.ToLower = "all" Then Return True
        If weekName.Trim.StartsWith(termName.Trim) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Tries every session row against one day and returns the running total. A row applies when
    ''' its day name equals the date's English DayOfWeek name, its timetable ID matches, and its
    ''' week type equals the week's. Rows without a subject are free periods and are recorded only
    ''' in DummyData for isACal5; rows with a subject go to Outlook. A failing row is handled and
    ''' the loop moves on.
    ''' </summary>
    Private Function ConsiderTimetableEntriesForSingleDay(ByVal currentTtID As Short,
                                                          ByVal timetableEntriesMade As Integer,
                                                          ByVal dtDay As Date,
                                                          ByVal wk As CyviTia.ACalWinFormLib.Data.ACalDataset.WeeksRow) As Integer
        ' A day outside the update window is skipped whole, with the total returned unchanged.
        If DateIsOutsideActiveUpdatePeriod(dtDay) Then
            Return timetableEntriesMade
        End If
        For Each ttRow As CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableSessionsRow In CyviTia.ACalWinFormLib.Data.ACalData.Timetable.TimetableSessions

            Try
                ' The week type is compared exactly, so in a one-week year the session rows and
                ' week rows must carry the same week type value.
                If ttRow.DayOfWeekName = dtDay.DayOfWeek.ToString AndAlso
                                             ttRow.TimetableID = currentTtID AndAlso
                                             ttRow.WeekType = wk.WeekType Then
                    If ttRow.IsSubjectNull OrElse String.IsNullOrEmpty(ttRow.Subject) Then
                        If isACal5 Then
                            ' An empty session still produces a free-period row and a row without
                            ' an appointment, so DummyData has an entry for every slot.
                            CyviTia.ACalWinFormLib.Data.ACalData.DummyData.AddFreePeriodData(dtDay, ttRow.StartTime, ttRow.EndTime, ttRow.SessionName)
                            CyviTia.ACalWinFormLib.Data.ACalData.DummyData.AddAppointmentRowWithoutAppointment(dtDay, ttRow.StartTime, ttRow.SessionName)
                        End If
                    Else
                        ExtractTimetableRowDetailsAndPassToOutlook(timetableEntriesMade, dtDay, ttRow)
                    End If
                End If
            Catch ex As Exception
                CyviTia.AddinUtils.ErrorHandler.Handle(ex)
            End Try

        Next
        Return timetableEntriesMade
    End Function

    ''' <summary>
    ''' Compares only the date part. When UpdateFrom is Nothing (the Date default), every day counts
    ''' as inside. Otherwise both ends are inclusive; for example, From the 5th and To the 9th
    ''' accepts the 9th and rejects the 10th.
    ''' </summary>
    Private Function DateIsOutsideActiveUpdatePeriod(ByVal dt As Date) As Boolean
        EnsureUpdateDatesAreNotNull()
        If CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateFrom = Nothing Then Return False
        If dt.Date < CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateFrom OrElse dt.Date >
                                                           CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateTo Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Reading a DBNull column through the typed accessor throws. Catching that and writing Nothing
    ''' stores the Date default instead, so DateIsOutsideActiveUpdatePeriod can compare safely. A
    ''' value that reads without error is left alone.
    ''' </summary>
    Private Sub EnsureUpdateDatesAreNotNull()
        Try
            Dim d2 As Date = CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateFrom
        Catch ex As Exception
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateFrom = Nothing
        End Try
        Try
            Dim d2 As Date = CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateTo
        Catch ex As Exception
            CyviTia.ACalWinFormLib.Data.ACalData.Timetable.Settings(0).UpdateTo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Turns a session row into a busy, timed appointment on the given day. The subject is
    ''' "Session: Subject", for example "P1: Maths". The categories are the year-checked subject
    ''' plus the timetable category. Body, reminder minutes and location are optional, and the row's
    ''' Status is passed as the update status. The ByRef counter rises only when a new appointment
    ''' is saved.
    ''' </summary>
    Private Sub ExtractTimetableRowDetailsAndPassToOutlook(ByRef timetableEntriesMade As Integer,
                                                           ByVal dtDay As Date,
                                                           ByVal ttRow As CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableSessionsRow)
        Dim status As String = String.Empty
        ' Status controls CreateOrUpdateAppointmentWithOutlook. "Change" and "Delete" act on a
        ' matching item; an empty value or anything else only adds a new item or skips an existing
        ' one.
        If Not ttRow.IsStatusNull Then status = ttRow.Status
        Dim category As String = String.Format("{0}, {1}",
                                                 CyviTia.ACalWinFormLib.Logic.ACalCategories.CategoryCheckedWithYearAdded(ttRow.Subject),
                                                 CyviTia.ACalWinFormLib.Logic.ACalCategories.MyTimetableCategoryName)

        Dim stSubject As String = ""
        With ttRow
            stSubject = String.Format("{0}: {1}", .SessionName, .Subject)
            Dim stBody As String = ""
            If Not .IsBodyNull Then stBody = .Body
            Dim stReminder As Integer = 0
            If Not .IsReminderNull Then stReminder = .Reminder
            Dim stLocation As String = ""
            If Not .IsLocationNull Then stLocation = .Location
            If CreateOrUpdateAppointmentWithOutlook(dtDay.Date, dtDay.Date,
                                                    stSubject,
                                                    category,
                                                    False, .StartTime, .EndTime, stLocation,
                                                    stReminder, True, stBody, status, False, True) Then
                timetableEntriesMade += 1
            End If
        End With

    End Sub

    ''' <summary>
    ''' For one cycle-day row, creates an appointment for each session row with the same cycle day
    ''' and a subject. No timetable ID filter applies, so sessions from every timetable are
    ''' included. The subject is the bare subject, and the category is the subject, ", Timetable "
    ''' and the last selected year name. Body and update status are empty, so existing matches are
    ''' skipped, never changed.
    ''' </summary>
    Friend Sub CreateTimetableAppointmentsForACycleDay(ByVal d As CyviTia.ACalWinFormLib.Data.ACalDataset.DaysRow)
        Dim strSchoolYear As String = CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Settings(0).LastSelectedYearName
        For Each ttRow As CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableSessionsRow In CyviTia.ACalWinFormLib.Data.ACalData.Timetable.TimetableSessions
            If d.CycleDay = ttRow.CycleDay And Not ttRow.IsSubjectNull Then
                CreateOrUpdateAppointmentWithOutlook(d.Date, d.Date, ttRow.Subject,
                                     String.Concat(ttRow.Subject, ", Timetable ", strSchoolYear),
                                     False, ttRow.StartTime, ttRow.EndTime, If(ttRow.IsLocationNull, String.Empty, ttRow.Location),
                                     If(ttRow.IsReminderNull, 0, ttRow.Reminder), True, "", String.Empty, False, True)
            End If
        Next
    End Sub

#End Region

#Region "Create appointment with Outlook"

    ''' <summary>
    ''' Create or update an appointment in Outlook
    ''' </summary>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="subject"></param>
    ''' <param name="category"></param>
    ''' <param name="allDay"></param>
    ''' <param name="startTime"></param>
    ''' <param name="endTime"></param>
    ''' <param name="location"></param>
    ''' <param name="reminder"></param>
    ''' <param name="MarkAsBusy"></param>
    ''' <param name="body"></param>
    ''' <param name="upDateStatus"></param>
    ''' <param name="isWeekApt">
    ''' Passed down from CreateTermDateAppointmentsForEachWeek. For ACal5 when false the passing of the data
    ''' to the dummy dataset will add a week header if the week has not yet been allocated a header row and
    ''' there would then be one row for each shared calendar but if it's passed down as true, only one week
    ''' header row needs to be made
    ''' </param>
    ''' <param name="ttSlot">Set in CreateOrUpdateAppointmentWithOutlook from timetable </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function CreateOrUpdateAppointmentWithOutlook(ByVal startDate As Date,
                                                         ByVal endDate As Date, ByVal subject As String, ByVal category As String,
                                                         ByVal allDay As Boolean, ByVal startTime As Date, ByVal endTime As Date,
                                                         ByVal location As String, ByVal reminder As Integer,
                                                         ByVal markAsBusy As Boolean, ByVal body As String,
                                                         ByVal upDateStatus As String,
                                                         ByVal isWeekApt As Boolean, ByVal ttSlot As Boolean) As Boolean

        'upDateStatus will be Add, Change or Delete
        Dim ApptPAram As String = ParameterInSingleString(startDate, endDate, subject, category, allDay, startTime, endTime,
                          location, reminder, markAsBusy, body, upDateStatus)

        ' The result is True only when a new item is saved. Changes, deletions and skips all
        ' return False, so callers' counts cover new items only.
        Dim blnApptCreated As Boolean = False

        'Check evaluation copy limits
        If EvaluationLimitReached() Then Return False

        'Check if the same appointment has already been created
        'If so do not create another one
        Dim oldApt As Outlook.AppointmentItem = Nothing
        ' Flow: check the evaluation limit, make sure a target folder exists, build an unsaved
        ' draft, search for a match, then either save the draft as new or apply the update status
        ' to the match.
        Dim olApt As Outlook.AppointmentItem = Nothing
        Try
            'Get, or attempt to get, this user's calendar folder 
            If CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder Is Nothing Then
                ' When no folder has been chosen yet, the session's default calendar is used.
                CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder = CyviTia.AddinUtils.Info.OutlookApplication.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
            End If

            'Prepare the appointment
            'This is a first step as block details have to be set up, but it then has to be completed according to the 
            'setting in ACal
            olApt = PrepareDraftAppointment(startDate, endDate, subject, category, allDay, startTime, endTime, location,
                                             reminder, markAsBusy, body, upDateStatus, blnApptCreated)

            ' PrepareDraftAppointment returns Nothing when the add failed and the folder could not
            ' be re-bound.
            If olApt Is Nothing Then
                Return False
            End If
            'Only create appointments if the same one not already present so avoid duplication
            'and only add categories if there is anyway
            'Outlook doesn't seem to mind, even if there are no categories to add: (c 2004-9-20  T 6:42 PM)
            Dim blnIncludeCategoriesInSearch As Boolean = True
            ' For a change, the match uses the start alone, because subject or categories may be
            ' what changed. The first item found at that start is the one overwritten.
            If upDateStatus = "Change" Then blnIncludeCategoriesInSearch = False
            oldApt = MatchingAppointmentAlreadyExists(olApt, blnIncludeCategoriesInSearch)
            If oldApt Is Nothing Then 'The same appointment is not present so can be created
                ' Saving is what makes the draft a real item in the folder it was added to. When a
                ' match exists, the draft is released in Finally without ever being saved.
                olApt.Save()

                blnApptCreated = True
                intAptsMade += 1
                ' Each new item counts toward the evaluation allowance, and the count is saved at
                ' once so the limit holds across sessions.
                My.Settings.EvalCounter += 1
                My.Settings.Save()
                If Not isWeekApt AndAlso isACal5 Then CyviTia.ACalWinFormLib.Data.ACalData.DummyData.AddAppointmentRowFromAppointment(olApt, ttSlot)
            Else 'Change the existing appointment and keep count of the number added to the callendar that have to be deleted
                ' upDateStatus comes from the timetable row's Status. When a match exists, "Add",
                ' an empty value or anything else counts as a skip.
                Select Case upDateStatus
                    Case "Change"
                        UpdateAppointment(oldApt, olApt)
                        intAptsChanged += 1
                    Case "Delete"
                        oldApt.Delete()
                        intAptsDeleted += 1
                    Case Else
                        'Do nothing.  This appointment is already in the calendar and has already been counted
                        intAptsSkipped += 1
                End Select
                If isACal5 AndAlso Not isWeekApt Then CyviTia.ACalWinFormLib.Data.ACalData.DummyData.AddAppointmentRowFromAppointment(oldApt, ttSlot)
            End If
        Catch ex As Exception
            ' The error report includes every argument, flattened by ParameterInSingleString.
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, "", ApptPAram)
        Finally
            If olApt IsNot Nothing Then
                ' Both items are released on every path. This includes the early Return False
                ' above, because Finally runs then too.
                CyviTia.AddinUtils.ComObjects.ReleaseComObject(olApt)
            End If
            olApt = Nothing
            If oldApt IsNot Nothing Then
                CyviTia.AddinUtils.ComObjects.ReleaseComObject(oldApt)
            End If
            oldApt = Nothing
        End Try
        Return blnApptCreated
    End Function

    ''' <summary>
    ''' Copies only subject, body, categories and location from the draft onto the existing item,
    ''' then saves it. The existing item's start, end, reminder and busy state stay as they were.
    ''' </summary>
    Private Sub UpdateAppointment(ByRef olExistingApt As Outlook.AppointmentItem, ByRef olDraftApt As Outlook.AppointmentItem)
        With olExistingApt
            .Subject = olDraftApt.Subject
            .Body = olDraftApt.Body
            .Categories = olDraftApt.Categories
            .Location = olDraftApt.Location
            .Save()
        End With
    End Sub

    ''' <summary>
    ''' Unlicensed users may save while the counter is 10 or less. At 10, one more save is allowed
    ''' and the counter becomes 11; after that, every call returns True until a licence is present.
    ''' </summary>
    Private Function EvaluationLimitReached() As Boolean
        If CyviTia.AddinUtils.Licence.IsLicenced Then Return False 'In which case the user can create as many appointments as they wish
        If My.Settings.EvalCounter > 10 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Adds a new unsaved appointment to the current folder and fills it in. If the add fails, the
    ''' folder is re-bound from its stored IDs and the add is tried once more; if re-binding fails,
    ''' Nothing is returned. All-day items take whole dates. Timed items take the date from
    ''' startDate and endDate and the time of day from startTime and endTime. endDate is ByRef, so
    ''' the all-day extension below also changes the caller's variable.
    ''' </summary>
    Private Function PrepareDraftAppointment(ByVal startDate As Date, ByRef endDate As Date, ByVal subject As String, ByVal category As String,
                                            ByVal allDay As Boolean, ByVal startTime As Date, ByVal endTime As Date,
                                            ByVal location As String, ByVal reminder As Integer,
                                            ByVal markAsBusy As Boolean, ByVal body As String,
                                            ByVal upDateStatus As String, ByRef result As Boolean) As Outlook.AppointmentItem

        Dim olApt As Outlook.AppointmentItem = Nothing
        Try

            ' Items.Add creates the item in this folder, so the later Save files it here without
            ' needing a Move.
            olApt = CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder.Items.Add(Outlook.OlItemType.olAppointmentItem)
        Catch ex As Exception
            CyviTia.AddinUtils.Log.Error(ex, "Adding apt to current folder", "", False)
            ' Re-binds using the folder's own entry ID, store ID and display name, then retries
            ' the add once.
            If CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.SetCalendarFromIDs(CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.EntryID, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.StoreID, CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.DisplayName) Then
                CyviTia.AddinUtils.Log.Record("Successfully recovered from error")
                olApt = CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder.Items.Add(Outlook.OlItemType.olAppointmentItem)
            Else
                Return Nothing
            End If
        End Try
        With olApt
            .AllDayEvent = allDay
            .Start = startDate
            If allDay = True Then
                ' A multi-day all-day item needs its end set one day past the last day; for
                ' example, Monday to Friday gets an end on Saturday. A single-day item keeps its
                ' end date unchanged.
                If endDate.Date > startDate.Date Then
                    endDate = endDate.AddDays(1)
                End If
                .End = DateTime.Parse(endDate) 'This is required to fix a bug in Exchange. Presumably the endDate is okay but end needs a null time component.
            Else
                .End = endDate
            End If
            If markAsBusy = True Then
                ' Timetable sessions pass markAsBusy True. Term weeks, cycle days and events pass
                ' False, so they show as free.
                .BusyStatus = Outlook.OlBusyStatus.olBusy
            Else
                .BusyStatus = Outlook.OlBusyStatus.olFree
            End If
            .IsOnlineMeeting = False
            If allDay = False Then
                'Remove any time component from startDate
                'then add the required time
                Dim dt As Date = startDate
                Dim dtStartTime As Date
                Dim dtEndTime As Date
                Try
                    ' Only the time of day from startTime is added to startDate. For example, a
                    ' start date of 3 March and a start time of 09:15 on any date give 09:15 on 3
                    ' March.
                    If Date.TryParse(startTime, dtStartTime) Then
                        .Start = dt + dtStartTime.TimeOfDay
                    End If
                Catch ex As Exception
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Adding time to start date", startDate.ToString)
                End Try
                ' The end is built on endDate, not startDate, so a timed item can span days. For a
                ' same-day session, the two dates are equal.
                Dim dtEndDate As Date = endDate
                Dim msg As String = "Adding time to end date"
                Dim addingTime As String = String.Empty
                Try
                    If Date.TryParse(endTime, dtEndTime) Then
                        ' msg records the last step reached, so an error report names which
                        ' conversion failed.
                        msg = "Getting string version of EndTime"
                        addingTime = dtEndTime.ToString()
                        msg = "Getting string version of EndTime.TimeOfDay"
                        addingTime = dtEndTime.TimeOfDay.ToString()
                        msg = "Adding EndTime.TimeOfDay to dtEndDate"
                        .End = dtEndDate + dtEndTime.TimeOfDay
                    End If
                Catch ex As Exception
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex, msg, " EndTime:" & addingTime & "    EndDate: " & endDate.ToString)
                End Try

            End If

            .Location = location
            ' A reminder of zero or less turns the reminder off and sets its minutes to zero.
            If reminder > 0 Then
                .ReminderSet = True
                .ReminderMinutesBeforeStart = reminder
            Else
                .ReminderSet = False
                .ReminderMinutesBeforeStart = 0
            End If
            .Subject = subject
            If String.IsNullOrEmpty(category) = False Then .Categories = category
            .Body = body
        End With
        Return olApt
    End Function


    ''' <summary>
    ''' Used only for error context: one labelled line per argument, for example "Subject: P1:
    ''' Maths". The ByRef parameters are only read here, never changed.
    ''' </summary>
    Private Function ParameterInSingleString(ByRef startDate As Date, ByRef endDate As Date, ByVal subject As String, ByVal category As String,
                                            ByRef allDay As Boolean, ByRef startTime As Date, ByRef endTime As Date,
                                            ByVal location As String, ByRef reminder As Integer,
                                            ByRef markAsBusy As Boolean, ByVal body As String, ByVal updateStatus As String) As String
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("Parameters")
        sb.AppendLine("StartDate: " & startDate.ToString)
        sb.AppendLine("EndDate: " & endDate.ToString)
        sb.AppendLine("Subject: " & subject)
        sb.AppendLine("Category: " & category)
        sb.AppendLine("AllDay: " & allDay.ToString)
        sb.AppendLine("StartTime: " & startTime.ToString)
        sb.AppendLine("EndTime: " & endTime.ToString)
        sb.AppendLine("Location: " & location)
        sb.AppendLine("Reminder: " & reminder.ToString)
        sb.AppendLine("MarkAsBusy: " & markAsBusy.ToString)
        sb.AppendLine("Body: " & body)
        sb.AppendLine("Update Status: " & updateStatus)
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Builds an Outlook Find filter on the draft's start, formatted as long date plus short time.
    ''' In full mode, the filter also requires exact subject and categories text. Returns the first
    ''' match in the current folder, or Nothing. A draft without a subject never matches. Errors are
    ''' handled and give Nothing, which the caller treats as no match, so it creates the item.
    ''' </summary>
    Private Function MatchingAppointmentAlreadyExists(ByRef oApt As Outlook.AppointmentItem, fullMatch As Boolean) As Outlook.AppointmentItem

        Dim SearchString As String = String.Empty
        Try

            Dim SearchDateAndtime As String = String.Format("{0} {1}", oApt.Start.ToLongDateString, oApt.Start.ToShortTimeString)
            Dim SearchSubject As String
            If oApt.Subject Is Nothing Then
                Return Nothing
            Else
                SearchSubject = oApt.Subject.ToString
                ' Apostrophes need handling because the filter wraps each value in single quotes.
                SearchSubject = CyviTia.AddinUtils.Utils.CheckSearchStringForApostrophes(SearchSubject)
            End If

            If fullMatch Then
                Dim searchCategories As String = oApt.Categories
                searchCategories = CyviTia.AddinUtils.Utils.CheckSearchStringForApostrophes(searchCategories)
                ' The categories must equal the stored text exactly, including order and spacing.
                ' For example, "Maths Y, My Timetable" does not match an item whose categories
                ' read "My Timetable, Maths Y".
                SearchString = String.Format("[Start]='{0}' AND [Subject]='{1}' AND [Categories]='{2}'", SearchDateAndtime, SearchSubject, searchCategories)
            Else
                SearchString = String.Format("[Start]='{0}' ", SearchDateAndtime)
            End If

            olCalendarItems = CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder.Items
            Dim olExistingApt As Outlook.AppointmentItem = olCalendarItems.Find(SearchString)
            If olExistingApt Is Nothing Then
                Dim countOfExistingItems As Integer = olCalendarItems.Restrict(SearchString).Count
            End If
            Return olExistingApt
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, , "Search string: " & SearchString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds, as an unsaved item, what the event's appointment would look like, so that its
    ''' start, subject and categories can be searched. That item is never saved. Returns whether a
    ''' matching calendar item was found and deleted.
    ''' </summary>
    Private Function DeleteAppointment(ByVal startDate As Date,
                                           ByVal endDate As Date, ByVal subject As String,
                                           ByVal category As String,
                                           ByVal allDay As Boolean, ByVal startTime As Date, ByVal endTime As Date) As Boolean

        Dim olApt As Outlook.AppointmentItem
        olApt = CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder.Items.Add(Outlook.OlItemType.olAppointmentItem)

        If olApt Is Nothing Then Return False

        With olApt
            .AllDayEvent = allDay
            .Start = startDate
            If allDay = True Then
                ' Always adds one day here, even when start and end are the same date. Only the
                ' start feeds the search, so the end value does not affect which item is deleted.
                .End = endDate.AddDays(1)
            Else
                .End = endDate
            End If
            If allDay = False Then
                'Remove any time component from startDate
                'then add the required time
                Dim dt As Date = startDate
                Dim dtStartTime As Date
                Dim dtEndTime As Date
                Try
                    If Date.TryParse(startTime, dtStartTime) Then
                        .Start = dt + dtStartTime.TimeOfDay
                    End If
                Catch ex As Exception
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Adding time to start date", startDate.ToString)
                End Try
                Dim dtEndDate As Date = endDate
                Try
                    If Date.TryParse(endTime, dtEndTime) Then
                        .End = dtEndDate + dtEndTime.TimeOfDay
                    End If
                Catch ex As Exception
                    CyviTia.AddinUtils.ErrorHandler.Handle(ex, "Adding time to end date", endDate.ToString)
                End Try
            End If

            .Subject = subject
            If String.IsNullOrEmpty(category) = False Then .Categories = category
        End With

        'Find and delete the matching appointment
        Dim result As Boolean
        If DeleteAppointmentInOutlook(olApt) Then
            result = True
        Else
            result = False
        End If
        olApt = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Searches by start, subject and categories and deletes the first match. A Nothing item or a
    ''' Nothing subject returns False without searching.
    ''' </summary>
    Private Function DeleteAppointmentInOutlook(ByRef oApt As Outlook.AppointmentItem) As Boolean

        Dim olExistingApt As Outlook.AppointmentItem = Nothing
        Dim SearchString As String = String.Empty
        Dim SearchDateAndtime As String = String.Empty
        Dim SearchSubject As String = String.Empty
        Dim task As String = String.Empty
        Dim result As Boolean = False

        If oApt Is Nothing Then Return result

        Try
            task = "Creating search data and time"
            SearchDateAndtime = String.Format("{0} {1}", oApt.Start.ToLongDateString, oApt.Start.ToShortTimeString)
            task = "Creating search subject"
            If oApt.Subject Is Nothing Then Return result
            SearchSubject = oApt.Subject.ToString
            ' Only the text before the first lower-case "https" is kept for the search.
            If SearchSubject.ToLower.Contains("https") Then
                Dim pos As Integer = SearchSubject.IndexOf("https")
                SearchSubject = SearchSubject.Substring(0, pos)
            End If
            task = "Checking for apostrophes"
            ' Single quotes are doubled because the filter values are wrapped in them; the
            ' categories get the same treatment below.
            If InStr(SearchSubject, "'") > 0 Then SearchSubject = SearchSubject.Replace("'", "''")
            Dim searchCategories As String = oApt.Categories
            If searchCategories IsNot Nothing Then searchCategories = searchCategories.Replace("'", "''")

            task = "Assembling search string"
            SearchString = String.Format("[Start]='{0}' AND [Subject]='{1}' AND [Categories]='{2}'", SearchDateAndtime, SearchSubject, searchCategories)

            task = "Getting Calendar items"
            If olCalendarItems Is Nothing Then olCalendarItems = CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.OutlookFolder.Items
            task = "Find apts to delete"
            olExistingApt = olCalendarItems.Find(SearchString)
            If Not olExistingApt Is Nothing Then
                task = "Deleting apts"
                olExistingApt.Delete()
                result = True
            End If
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, task, "Search string: " & SearchString)
            ' Errors are reported and counted as not deleted. Finally still releases any item that
            ' was found.
            Return False
        Finally
            If olExistingApt IsNot Nothing Then
                CyviTia.AddinUtils.ComObjects.ReleaseComObject(olExistingApt)
            End If
            olExistingApt = Nothing
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reports the allowance from intEvalNewAppointmentsAllowed and the saved count, for example
    ''' ending "So far you have entered 4.".
    ''' </summary>
    Friend Sub ShowEvaluationMessage()
        Dim str As New System.Text.StringBuilder
        str.AppendLine("This copy of Academic Calendar is not yet licensed.  ")
        str.AppendLine()
        str.Append("You can enter and save setup details but you can only make ")
        str.Append(intEvalNewAppointmentsAllowed.ToString)
        str.AppendLine(" appointments without a licence.")
        str.AppendLine()
        str.AppendLine("This will allow you to test how Academic Calendar works on your system.")
        str.AppendLine()
        str.Append("So far you have entered ")
        str.Append(My.Settings.EvalCounter.ToString)
        str.AppendLine(".")
        MessageBox.Show(str.ToString, "Academic Calendar: Evaluation", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "Set up module level variables"

    ''' <summary>
    ''' Copies the dataset's words for term, week and day into the module defaults when each is
    ''' non-empty. It sets strActiveYearName from the last selected year name or, when that is
    ''' empty, from the years dataset's selected display name. Does nothing when there is no
    ''' settings row.
    ''' </summary>
    Private Sub GetDatasetSettings()
        If CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Settings.Count <= 0 Then Exit Sub
        Dim drAppSettings As CyviTia.ACalWinFormLib.Data.ACalDataset.SettingsRow = CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Settings(0)
        With drAppSettings
            If drAppSettings Is Nothing Then Exit Sub
            If drAppSettings.TermTerm <> String.Empty Then strTerm = drAppSettings.TermTerm
            If drAppSettings.WeekTerm <> String.Empty Then strWeek = drAppSettings.WeekTerm
            If drAppSettings.DayTerm <> String.Empty Then strDay = drAppSettings.DayTerm
            If drAppSettings.LastSelectedYearName <> String.Empty Then
                strActiveYearName = drAppSettings.LastSelectedYearName
            Else
                strActiveYearName = CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.SelectedYearDisplayName
            End If
        End With

    End Sub

    Friend Sub GetCurrentCalendarOnChangingFolder()
        'Gets or sets the folder centrally via the Workspace since there are problems 
        'on values being passed around as arguments
        ' Not all folder changes are collected: for example, if you move from 
        ' one shared calendar to another, no FolderChange event is triggered for the
        ' new calendar
        Try
            'This event is triggered when changing calendars.
            If CyviTia.AddinUtils.OLUtils.CurrentFolderIsForCalendar() AndAlso
                               CyviTia.AddinUtils.OLUtils.CurrentFolderName() <> CyviTia.ACalWinFormLib.Logic.ACalStrings.TemplateFolderName Then
                ' The template folder is excluded, so switching to it never makes it the target
                ' for new appointments.
                CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.CalendarChangedTo(CyviTia.AddinUtils.OLUtils.CurrentFolder())
            End If
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works late-bound: it calls GetExchangeUser on the given object by reflection, then reads
    ''' PrimarySmtpAddress. Nothing as input, or no Exchange user, gives an empty string. The
    ''' Exchange user object is released even when reading the address throws, and that exception
    ''' then reaches the caller.
    ''' </summary>
    Friend Function GetSMTPAddressViaOutlookObjectModel(ByVal entry As Object) As String
        'This method is used by all platforms
        If entry Is Nothing Then Return String.Empty
        Dim exchangeRecipient As Object
        exchangeRecipient = entry.GetType.InvokeMember("GetExchangeUser",
                                                     Reflection.BindingFlags.InvokeMethod,
                                                     Nothing,
                                                     entry,
                                                     New Object() {})
        If exchangeRecipient Is Nothing Then Return String.Empty
        Dim primarySmtpAddress As String
        Try
            primarySmtpAddress = exchangeRecipient.GetType.InvokeMember("PrimarySmtpAddress",
                                                                        System.Reflection.BindingFlags.GetProperty,
                                                                         Nothing, exchangeRecipient, New Object() {}).ToString()
        Finally
            CyviTia.AddinUtils.ComObjects.ReleaseComObject(exchangeRecipient)
        End Try
        Return primarySmtpAddress
    End Function

    ''' <summary>
    ''' Resolves an address by putting it on the To line of a throwaway mail item, resolving it, and
    ''' reading the first recipient's Exchange primary SMTP address. Any failure, including a name
    ''' that has no Exchange user, is handled and returns an empty string. The item is never saved
    ''' or sent, and it is released in Finally.
    ''' </summary>
    Friend Function GetSMTPAddressFromOutlookObjectModel(ByVal exchangeAddress As String) As String
        'Used for sending email to school account
        Dim olMail As Outlook.MailItem
        Try
            ' This local olMail hides the module's field and never reaches olMailEvents, so olMail_Send never sees it.
            olMail = CyviTia.AddinUtils.Info.OutlookApplication.CreateItem(Outlook.OlItemType.olMailItem)
            olMail.To = exchangeAddress
            olMail.Recipients.ResolveAll()
            Return olMail.Recipients.Item(1).AddressEntry.GetExchangeUser().PrimarySmtpAddress
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        Finally
            If olMail IsNot Nothing Then CyviTia.AddinUtils.ComObjects.ReleaseComObject(olMail)
        End Try
        Return String.Empty
    End Function

#End Region

#Region "Exchange addresses"

    ''' <summary>
    ''' Resolves a name to an SMTP address through the MAPI address book. It builds an ADRLIST by
    ''' hand holding one entry with one PR_DISPLAY_NAME property, and lets ResolveName fill it in.
    ''' It then finds the PR_ENTRYID property in the result, opens that entry and reads its proxy
    ''' address list. The first proxy starting with upper-case "SMTP:" is returned without that
    ''' prefix.
    ''' </summary>
    Friend Function GetSMTPAddress(ByVal exchangeAddress As String) As String
        Dim SMTPAddress As String = String.Empty
        Dim objAddressBook As IAddrBook = GetAddrBook()
        If objAddressBook IsNot Nothing Then
            Try
                Dim pstrSMTP As IntPtr = IntPtr.Zero
                ' Both blocks are 16 bytes. pENTRIES is one SPropValue: the tag at offset 0,
                ' padding at 4, and the value at 8 holding the string pointer. pENTRY is an
                ' ADRLIST: cEntries = 1 at 0, then one ADRENTRY with reserved 0 at 4, property
                ' count 1 at 8, and the property pointer at 12.
                Dim pENTRIES As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(16)
                Dim pENTRY As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(16)
                System.Runtime.InteropServices.Marshal.WriteInt32(pENTRIES, CInt(MAPI.PR_DISPLAY_NAME))
                System.Runtime.InteropServices.Marshal.WriteInt32(New IntPtr(pENTRIES.ToInt32() + 4), 0)
                ' An ANSI copy matches the PT_STRING8 type inside the PR_DISPLAY_NAME tag written
                ' above.
                pstrSMTP = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(exchangeAddress)
                System.Runtime.InteropServices.Marshal.WriteInt64(New IntPtr(pENTRIES.ToInt32() + 8), CLng(pstrSMTP.ToInt32()))
                System.Runtime.InteropServices.Marshal.WriteInt32(pENTRY, 1)
                System.Runtime.InteropServices.Marshal.WriteInt32(New IntPtr(pENTRY.ToInt32() + 4), 0)
                System.Runtime.InteropServices.Marshal.WriteInt32(New IntPtr(pENTRY.ToInt32() + 8), 1)
                System.Runtime.InteropServices.Marshal.WriteInt32(New IntPtr(pENTRY.ToInt32() + 12), pENTRIES.ToInt32())
                Try
                    ' On success, the entry's property pointer now refers to a new array from
                    ' MAPI. The count and the array are therefore read again from offsets 8 and
                    ' 12.
                    If objAddressBook.ResolveName(0, MAPI.MAPI_DIALOG, Nothing, pENTRY) = MAPI.S_OK Then
                        Dim prop As New SPropValue
                        Dim entryCount As Integer = System.Runtime.InteropServices.Marshal.ReadInt32(New IntPtr(pENTRY.ToInt32() + 8))
                        Dim pENTRYArray As IntPtr = New IntPtr(System.Runtime.InteropServices.Marshal.ReadInt32(New IntPtr(pENTRY.ToInt32() + 12)))
                        Dim entryIndex As Integer = 0
                        Do While entryIndex < entryCount
                            ' Each property is 16 bytes, so property n sits at the array address
                            ' plus 16 * n.
                            Dim rec As SPropValue = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(New IntPtr(pENTRYArray.ToInt32() + (16 * entryIndex)), GetType(SPropValue)), SPropValue)
                            prop = rec
                            If prop.ulPropTag = MAPI.PR_ENTRYID Then
                                Dim mailUser As IntPtr = IntPtr.Zero
                                Dim objectProps As IntPtr = IntPtr.Zero
                                Dim ulObjType As UInt32 = 0
                                ' For a binary value, the low 32 bits of the union are the byte
                                ' count and the high 32 bits are the pointer. For example,
                                ' &H0012345600000040 means 64 bytes at &H123456.
                                Dim cValues As UInt32 = CType(prop.Value And &HFFFFFFFFL,
                                                               UInt32)
                                Dim lpEntryID As IntPtr = New IntPtr(prop.Value >> 32)
                                If objAddressBook.OpenEntry(cValues, lpEntryID, IntPtr.Zero, 0, ulObjType, mailUser) = MAPI.S_OK Then
                                    Try
                                        If MAPI.HrGetOneProp(mailUser, MAPI.PR_EMS_AB_PROXY_ADDRESSES, objectProps) = MAPI.S_OK Then
                                            Dim index As IntPtr = IntPtr.Zero
                                            Dim val As SPropValue = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(objectProps, GetType(SPropValue)), SPropValue)
                                            ' For a multi-valued string, the low half is the count
                                            ' and the high half points to an array of 4-byte
                                            ' string pointers. Proxy n is therefore read at
                                            ' proxies plus 4 * n.
                                            Dim proxyCount As Integer = CType(val.Value And &HFFFFFFFFL, Integer)
                                            Dim proxies As IntPtr = New IntPtr(val.Value >> 32)
                                            Dim proxyIndex As Integer = 0
                                            Do While proxyIndex < proxyCount
                                                SMTPAddress = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(New IntPtr(System.Runtime.InteropServices.Marshal.ReadInt32(IntPtr.Add(proxies, (4 * proxyIndex)))))
                                                ' Upper-case "SMTP:" marks the primary address among
                                                ' the proxies. Lower-case "smtp:" entries fail this
                                                ' case-sensitive test.
                                                If SMTPAddress.IndexOf("SMTP:") = 0 Then
                                                    SMTPAddress = SMTPAddress.Substring(5, SMTPAddress.Length - 5)
                                                    Return SMTPAddress
                                                End If
                                                proxyIndex += 1
                                            Loop
                                        End If
                                    Finally
                                        ' The property buffer came from MAPI, so it goes back
                                        ' through MAPIFreeBuffer. The opened entry's reference is
                                        ' dropped with Marshal.Release. Both steps run even when
                                        ' the Return above leaves early.
                                        If Not (objectProps = IntPtr.Zero) Then MAPI.MAPIFreeBuffer(objectProps)

                                        If Not (mailUser = IntPtr.Zero) Then System.Runtime.InteropServices.Marshal.Release(mailUser)
                                    End Try
                                End If
                            End If
                            entryIndex += 1
                        Loop
                    End If
                Finally
                    ' The three blocks this method allocated are freed whatever the outcome,
                    ' including an early Return.
                    System.Runtime.InteropServices.Marshal.FreeHGlobal(pstrSMTP)
                    System.Runtime.InteropServices.Marshal.FreeHGlobal(pENTRIES)
                    System.Runtime.InteropServices.Marshal.FreeHGlobal(pENTRY)
                End Try

            Finally
                CyviTia.AddinUtils.ComObjects.ReleaseComObject(objAddressBook)
            End Try
        End If
        Return SMTPAddress
    End Function

    ''' <summary>
    ''' Initialises MAPI and logs on, first by sharing an existing session, otherwise by opening a
    ''' new session on the default profile. It then opens the address book without a dialog and
    ''' wraps it as IAddrBook. GetObjectForIUnknown holds its own reference, so the raw pointers are
    ''' released after wrapping, and the session wrapper is released too. Returns Nothing if
    ''' initialisation fails, and throws if no session can be obtained.
    ''' </summary>
    Private Function GetAddrBook() As IAddrBook
        If MAPI.MAPIInitialize(IntPtr.Zero) = MAPI.S_OK Then
            Dim pSession As IntPtr = IntPtr.Zero
            ' This first logon can share an existing session. Its return code is ignored; only the
            ' session pointer is checked.
            MAPI.MAPILogonEx(0, Nothing, Nothing, MAPI.MAPI_EXTENDED Or MAPI.MAPI_ALLOW_OTHERS, pSession)
            If (pSession = IntPtr.Zero) Then
                MAPI.MAPILogonEx(0,
                                  Nothing,
                                  Nothing,
                                  MAPI.MAPI_EXTENDED Or MAPI.MAPI_NEW_SESSION Or MAPI.MAPI_USE_DEFAULT,
                                  pSession)
            End If
            If Not (pSession.Equals(IntPtr.Zero)) Then
                Try
                    Dim objSession As IMAPISession = CType(System.Runtime.InteropServices.Marshal.GetObjectForIUnknown(pSession), IMAPISession)
                    If objSession IsNot Nothing Then
                        Try
                            Dim pAdrBook As IntPtr = IntPtr.Zero
                            objSession.OpenAddressBook(0, IntPtr.Zero, MAPI.AB_NO_DIALOG, pAdrBook)
                            If Not (pAdrBook = IntPtr.Zero) Then
                                Try
                                    Dim objAddressBook As IAddrBook = CType(System.Runtime.InteropServices.Marshal.GetObjectForIUnknown(pAdrBook), IAddrBook)
                                    If objAddressBook IsNot Nothing Then
                                        Return objAddressBook
                                    End If
                                Finally
                                    System.Runtime.InteropServices.Marshal.Release(pAdrBook)
                                End Try
                            End If
                        Finally
                            CyviTia.AddinUtils.ComObjects.ReleaseComObject(objSession)
                        End Try
                    End If
                Finally
                    System.Runtime.InteropServices.Marshal.Release(pSession)
                End Try
            Else
                ' Reached only when MAPI initialised but both logon attempts left the session
                ' pointer at zero.
                Throw New ApplicationException("MAPI can not be initialized.")
            End If
        End If
        Return Nothing
    End Function

#End Region

#Region "Evaluation"

    ''' <summary>
    ''' Runs at most once per installation while unlicensed: it adds an InstalledUnlicenced usage
    ''' entry and sets EvalNotificationSent, so later calls exit early. task names the step reached,
    ''' so a failure is reported against that step.
    ''' </summary>
    Friend Sub NotifyEvaluationIfNecessary()
        'This method moved up from ACalWinFormLib on 3 Aug 2011.  Used to be a class method
        'The email could be made and sent from here but it is easier simply to make a log entry
        'in the user's EvalNotification list.
        Dim task As String = String.Empty
        Try
            task = "Checking licence"
            If CyviTia.AddinUtils.Licence.IsLicenced Then Exit Sub
            task = "Reading my settings"
            If My.Settings.EvalNotificationSent Then Exit Sub
            task = "Sending email"
            CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.InstalledUnlicenced, 1, "")
            task = "Writing to settings"
            My.Settings.EvalNotificationSent = True
            task = "Saving settings"
            My.Settings.Save()
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, task)
        End Try
    End Sub

    ''' <summary>
    ''' Submits the usage batch at most once per calendar day, because ThisIsANewDay returns True
    ''' only on the first call after the date moves on.
    ''' </summary>
    Friend Sub ProcessDailyStatsIfThisIsANewDay()
        Static handled As Boolean
        If ThisIsANewDay() Then
            ProcessStatsForToday()
            handled = True
        End If
    End Sub

    ''' <summary>
    ''' When no day is stored yet, it is seeded with today, so the very first call returns False.
    ''' After that, a stored day earlier than today is replaced and saved, and the call returns
    ''' True. A configuration error sets Settings.RestartRequired from the handler and returns
    ''' False, and so does any other handled error.
    ''' </summary>
    Friend Function ThisIsANewDay() As Boolean
        Try
            If My.Settings.Today = Nothing Then My.Settings.Today = Date.Today.Date
            If Date.Today.Date > My.Settings.Today Then
                My.Settings.Today = Date.Today.Date
                My.Settings.Save()
                Return True
            Else
                Return False
            End If
        Catch ex As Configuration.ConfigurationErrorsException
            Settings.RestartRequired = CyviTia.AddinUtils.ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
            Exit Function
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        End Try
    End Function

    Friend Sub ProcessStatsForToday()
        ' Sends the queued usage log entries to the web in a single batch.
        CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.SubmitActionLogBatchToWeb()

    End Sub

    ''' <summary>
    ''' Copies the wizard's Exchange evaluation counter back into settings after a run. Errors are
    ''' ignored, so this step never interrupts its caller.
    ''' </summary>
    Private Sub UpdateMySettingsFromACalRef()
        Try
            My.Settings.EvalExchangeCounter = CyviTia.ACalWinFormLib.Logic.ACalRef.ExchangeEvalCounter
            My.Settings.Save()
        Catch ex As Exception
            'Ignore
        End Try
    End Sub

#End Region

#Region "ManageManyCalendars and Exchange"

    ''' <summary>
    ''' Entry point for the many-calendars wizard. It requires the selected year's data file,
    ''' records the chosen mode in MMC.SelectedActionMode, and then runs either the create path or
    ''' the delete path. Without the file, only a message is shown.
    ''' </summary>
    Friend Sub CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ByVal action As CyviTia.ACalWinFormLib.Logic.MMC.ActionMode)
        'Run when adding menu item was clicked.
        'Will do nothing unless this copy of Exchange has been licensed.
        'Deals with error
        CyviTia.AddinUtils.Log.Clear()
        CyviTia.AddinUtils.Log.BlankLine()
        CyviTia.AddinUtils.Log.Record("*** Managing Many Calendars wizard ***")
        blnManageManyCalendarsWizardIsRunning = True
        CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.ReadYearsFromXML()

        Dim yearDatasetFile As String = String.Format("{0}\{1}", CyviTia.AddinUtils.Locations.AppDataFolderPath, CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.SelectedYearFileName())
        If IO.File.Exists(yearDatasetFile) Then
            CyviTia.ACalWinFormLib.Logic.MMC.SelectedActionMode = action
            CyviTia.AddinUtils.Log.Record("MMC.SelectedActionMode: " & action.ToString)
            Select Case action
                ' UpdateTT runs the same create routine as Create; only the SelectedActionMode set
                ' above differs.
                Case CyviTia.ACalWinFormLib.Logic.MMC.ActionMode.Create, CyviTia.ACalWinFormLib.Logic.MMC.ActionMode.UpdateTT
                    CreateAppointmentsInMultipleCalendars()
                Case CyviTia.ACalWinFormLib.Logic.MMC.ActionMode.Delete
                    DeleteAppointmentsInMultipleCalendars()
            End Select
        Else
            MessageBox.Show("The is no data file containing term dates." & vbCrLf & vbCrLf & "Click the Set Up Data button to create one.",
                            "Not ready to work on Exchange")
        End If
        blnManageManyCalendarsWizardIsRunning = False
    End Sub

    ''' <summary>
    ''' Seeds the wizard with the saved Exchange evaluation counter and runs the create wizard with
    ''' the licence state. When the wizard reached its end with email deployment selected, it emails
    ''' data to the chosen staff. The counter is copied back afterwards unless an error was raised
    ''' first.
    ''' </summary>
    Friend Sub CreateAppointmentsInMultipleCalendars()
        'Make a working copy  of the virtual school year here then
        'pass it to CreateAppointmentsOnExchange where it is posted
        'to each appropriate Exchange account.
        CyviTia.AddinUtils.Log.Record("In Module1: CreateAppointmentsInMultipleCalendars")
        Try
            CyviTia.ACalWinFormLib.Logic.ACalRef.ExchangeEvalCounter = My.Settings.EvalExchangeCounter
            CyviTia.ACalWinFormLib.Logic.MMC.RunCreateAppointmentsWizard(CyviTia.AddinUtils.Licence.IsLicenced, CyviTia.AddinUtils.Licence.LicenceMessage)
            ' The deployment method is compared with an exact string, so the stored value must
            ' match it character for character.
            If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).DeploymentMethod = "Deploy via email" And CyviTia.ACalWinFormLib.Logic.ACalRef.MmcWizardReachedEnd Then
                SendDataToManyCalendars()
            End If
            UpdateMySettingsFromACalRef()
        Catch ex As Exception

            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the wizard that removes ACal appointments from the calendars of the selected staff.
    ''' </summary>
    Friend Sub DeleteAppointmentsInMultipleCalendars()
        CyviTia.AddinUtils.Log.Record("In Module1: DeleteAppointmentsInMultipleCalendars")
        Try
            CyviTia.ACalWinFormLib.Logic.MMC.RunDeleteAppointmentsWizard()
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Emails each selected staff member who has a valid address. Every mail carries the selected
    ''' year's data file. When individual timetables are on and the staff member has entries, a
    ''' per-staff timetable file is added. The date dialog is shown only when the new and old dates
    ''' differ; the user then confirms the count and follows progress in a modeless form. Each sent
    ''' mail marks that staff member's update actions as done, and the dataset is saved and a usage
    ''' entry written at the end.
    ''' </summary>
    Private Sub SendDataToManyCalendars()
        CreateTempFolderIfNeeded()
        CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.ReadACalManagerDatatFromXML()
        Dim intStaffToEmailCount As Integer = CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.StaffSelectedCount
        ' With no selected staff there is nothing to do, and no forms are shown.
        If intStaffToEmailCount = 0 Then Exit Sub
        CyviTia.ACalWinFormLib.Data.ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()

        Using frmSend = New frmSendData(frmSendData.Mode.ManageManyCalendars)
            'Use the frmSendData to get the dates to send
            'Check the dates are different.
            With CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.DateSettings(0)
                If .NewStart = .OldStart And
                    .NewEnd = .OldEnd Then
                    'No new dates set.  The dialogue will do nothing more unless the don't care check box is checked
                    'so will know whether the senddate dialogue was cancelled or whether it skipped because there
                    'was nothing to do so the result does not have to be tested.

                Else
                    ' Cancelling the date dialog abandons the whole send before any mail is made.
                    frmSend.ShowDialog()
                    If frmSend.DialogResult = Windows.Forms.DialogResult.Cancel Then
                        Exit Sub
                    End If
                End If
            End With
        End Using
        'frmSend has closed so we know the settings for the date range.

        'Show a form with information on it telling the user that it is collating the data.
        'On the next page it will send the data and the data will be held ready to send.
        Dim frm As frmSendingDataToMultipleCalendars = New frmSendingDataToMultipleCalendars(MessageBoxButtons.OKCancel)
        ' Always True at this point, given the early exit above. For example, 8 selected staff
        ' give "Send emails with data to 8 members of staff?".
        If intStaffToEmailCount > 0 Then
            frm.Label1.Text = String.Format("Send emails with data to {0} members of staff?", intStaffToEmailCount)
            frm.Label2.Text = ""

            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        ' The same form is reused as a progress window. Its buttons are hidden and it is shown
        ' modeless, so the loop below keeps running.
        frm.panOkCancel.Visible = False
        frm.btnOK.Visible = False
        frm.Show()

        'Loop through the MMC staff member in turn... if the user has selected that member of staff
        'to receive data

        Dim acTimetable As New CyviTia.ACalWinFormLib.Data.ACalTimetable
        ' The MMC timetable is read afresh for each staff member and filled from their imported rows.
        ' Counts the emails sent; the progress text shows the next one as "n of total".
        Dim loopCounter As Integer = 0  'Used for counting the number emailed so far
        ' Recomputed for each staff member whenever individual timetables are on; otherwise it
        ' stays False.
        Dim individualTimetablesIncluded As Boolean

        'ACalRef.CurrentMyTimetableTempFile will contain the path of the file currently being worked on

        For Each staff As CyviTia.ACalWinFormLib.Data.ACalMcmDataset.StaffRow In CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.Staff

            ' Selected staff with an invalid address are skipped silently and are not counted as
            ' sent.
            If staff.Selected AndAlso CyviTia.AddinUtils.OLUtils.IsValidEmailAddress(staff.Email) Then
                'This staff member has been selected
                frm.Label2.Text = staff.Email
                'Make the email
                Dim oMail As Outlook.MailItem = CyviTia.AddinUtils.Info.OutlookApplication.CreateItem(Outlook.OlItemType.olMailItem)
                oMail.To = staff.Email
                Dim oAttachments As Outlook.Attachments = oMail.Attachments
                'All staff get the school calendar data
                CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.ReadYearsFromXML()
                ' Attached at position 1 under the bare file name, so recipients receive it with
                ' the same name as the sender's year file.
                oAttachments.Add(String.Format("{0}\{1}", CyviTia.AddinUtils.Locations.AppDataFolderPath, CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.SelectedYearFileName()),
                                 , 1, CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.SelectedYearFileName())
                'Add specific data if appropriate
                If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).IndividualTimetables Then
                    'A Timetable will be created now and saved as an XML temp file so it can be imported by other staff members' data
                    acTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.MMC)
                    individualTimetablesIncluded = TimetableFileForCurrentStaffMemberSaved(acTimetable, staff, CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset)

                End If
                If individualTimetablesIncluded Then
                    frm.Label1.Text = "Collating and sending timetable data for " &
                    (loopCounter + 1).ToString & " of " & intStaffToEmailCount
                    Dim tempTT As String = CyviTia.ACalWinFormLib.Logic.ACalRef.CurrentMyTimetableTempFile
                    If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).IndividualTimetables And individualTimetablesIncluded Then
                        oAttachments.Add(tempTT, , 1, "MyTimetable")
                    End If
                Else
                    frm.Label1.Text = "Sending Academic Calendar data to " &
                    (loopCounter + 1).ToString & " of " & intStaffToEmailCount
                End If

                'Send the email
                If oAttachments.Count > 0 Then
                    ' Uses the same prefix as the colleague email, but followed by a space rather
                    ' than a colon.
                    oMail.Subject = CyviTia.ACalWinFormLib.Logic.ACalStrings.EmailSubjectForSendingData & " " & CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.SelectedItmesAsString()
                    oMail.Body = strSendingDataMessageDynamic
                    ' The attachment list is logged for the first mail only.
                    If loopCounter = 0 Then
                        CyviTia.AddinUtils.Log.Record("Sending data to " & intStaffToEmailCount & " staff")
                        CyviTia.AddinUtils.Log.Record("Attachments: " & CyviTia.AddinUtils.OLUtils.ListOfAttachments(oMail))
                    End If
                    oMail.Send()
                    loopCounter += 1
                    ' The staff member is identified by the identifier StaffIdentifierFromMIS
                    ' picks for the import source.
                    CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.MarkUpdateActionsAsCompleted(StaffIdentifierFromMIS(staff))

                End If
                ' Lets the modeless progress form repaint between mails.
                Application.DoEvents()
            End If
        Next

        CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.SaveACalManagerDataset()

        RecordSendDataToManyCalendarsInUsageLog(loopCounter)

        'End the results page:
        frm.Label1.Text = String.Empty
        ' For example, 8 selected and 6 sent gives "6 of 8 sent".
        If loopCounter = intStaffToEmailCount Then
            frm.Label2.Text = "All sent"
        ElseIf loopCounter = 0 Then
            frm.Label2.Text = "None sent"
        Else
            frm.Label2.Text = String.Format("{0} of {1} sent", loopCounter, intStaffToEmailCount)
        End If
        frm.CloseOnNextButton = True
        frm.panOK.Visible = True
        frm.btnOK.Visible = True

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Picks the full name, staff ID or staff code according to the import source string in
    ''' TaskSettings. Any source that is not recognised uses the staff code.
    ''' </summary>
    Private Function StaffIdentifierFromMIS(ByRef staff As CyviTia.ACalWinFormLib.Data.ACalMcmDataset.StaffRow) As String
        Dim sId As String
        Select Case CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).ImportFrom
            Case "SIMS"
                sId = staff.FullName
            Case "Engage"
                sId = staff.StaffID
            Case Else
                sId = staff.StaffCode
        End Select
        Return sId
    End Function

    Private Sub AddCategoriesToBasicDataFile(ByVal staff As String)
        'Empty basicdata categories adn ensure fresh lot added at beginning of each staff member's cycle
        'Use ReadACalDatasetFromXMLOrCreateDefaultValues in case appdata has got cleared out somehow
        CyviTia.ACalWinFormLib.Data.ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
        CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Categories.Clear()
        'Catergories are now handled in CreateAppointments which is now run in preparation for deployment

    End Sub

    ''' <summary>
    ''' Builds one usage text from the task's enabled parts and logs it as a single entry with count
    ''' 1. For example, term dates and events sent to 6 staff give "Sent Term dates,  Events,  to 6
    ''' staff".
    ''' </summary>
    Private Sub RecordSendDataToManyCalendarsInUsageLog(ByVal staffCounter As Integer)
        Dim sb As New System.Text.StringBuilder
        sb.Append("Sent ")
        If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).TermDates Then
            sb.Append("Term dates, ")
        End If
        If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).Days Then
            sb.Append(" Days, ")
        End If
        If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).Events Then
            sb.Append(" Events, ")
        End If
        If CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TaskSettings(0).IndividualTimetables Then
            sb.Append(" Timetables ")
        End If
        sb.Append(" to " & staffCounter & " staff")
        CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.EmailedDataForManyStaff, 1, sb.ToString)
    End Sub

    ''' <summary>
    ''' The Temp sub-folder of AppData is created on demand. A failure is handled, and the send
    ''' continues.
    ''' </summary>
    Private Sub CreateTempFolderIfNeeded()
        Try
            If System.IO.Directory.Exists(CyviTia.AddinUtils.Locations.AppDataFolderPath & "\Temp") = False Then
                System.IO.Directory.CreateDirectory(CyviTia.AddinUtils.Locations.AppDataFolderPath & "\Temp")
            End If
        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the MMC timetable's sessions from this staff member's imported rows. Rows are matched
    ''' by staff code or full name and by the session's imported key, and the match sets subject,
    ''' location, week type and status. Returns True when at least one subject is non-empty;
    ''' otherwise a message is shown. In either case, categories are updated and the timetable is
    ''' saved as an IndividualTimetables file. An empty identifier returns False before anything is
    ''' changed or saved.
    ''' </summary>
    Private Function TimetableFileForCurrentStaffMemberSaved(ByVal acTimetable As CyviTia.ACalWinFormLib.Data.ACalTimetable, ByVal staff As CyviTia.ACalWinFormLib.Data.ACalMcmDataset.StaffRow, ByVal aCalMMC As CyviTia.ACalWinFormLib.Data.ACalMcmDataset) As Boolean
        'Return True if there is a timetable for this staff member
        'Acts on ACal5 timetable
        Dim staffIdentifier As String = CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.StaffCodeOrFullName(staff)
        Dim ttEntriesPresent As Boolean
        If String.IsNullOrEmpty(staffIdentifier) Then Return False
        'Need to test for non entries despite the sessions not being null
        For Each sess As CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableSessionsRow In acTimetable.TimetableSessions
            Try
                'Keep track so can show user if there are no appointments
                Dim ttEntry As CyviTia.ACalWinFormLib.Data.ACalMcmDataset.TimetableRow = aCalMMC.ImportedTimetableRow(staffIdentifier, sess.ImportedTTSession)
                ' A session with no imported row keeps whatever the freshly read MMC timetable
                ' held.
                If ttEntry Is Nothing Then Continue For
                ' A row with an empty subject is still copied into the session, but it does not
                ' count as a timetable entry.
                If ttEntry.Subject <> "" Then ttEntriesPresent = True
                sess.Subject = ttEntry.Subject
                sess.Location = ttEntry.Location
                sess.WeekType = WeekType(sess, ttEntry.Session)

                ' The imported UpdateAction is stored in Status, the same field
                ' ExtractTimetableRowDetailsAndPassToOutlook passes on as the update status.
                sess.Status = ttEntry.UpdateAction
            Catch ex As Exception
                CyviTia.AddinUtils.ErrorHandler.Handle(ex)
            End Try
        Next

        If ttEntriesPresent = False Then
            ShowMessageNoTimetableDetailsFound(staff, aCalMMC, staffIdentifier)
        End If
        'This takes the timetable created and ensures the categories 
        'are updated for the shared categories method - so the user
        'merely has to ensure the shared categories are right for his
        'master timetable
        acTimetable.UpdateCategoriesFromTimetable(True)

        acTimetable.SaveTimetables(CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableType.IndividualTimetables, False)
        Return ttEntriesPresent
    End Function

    ''' <summary>
    ''' Explains why no match was found. For the full-name import source, it suggests checking the
    ''' name format; otherwise it names the staff member's email.
    ''' </summary>
    Private Sub ShowMessageNoTimetableDetailsFound(ByVal staff As CyviTia.ACalWinFormLib.Data.ACalMcmDataset.StaffRow, ByVal aCalMMC As CyviTia.ACalWinFormLib.Data.ACalMcmDataset, ByVal staffIdentifier As String)
        Dim sb As New System.Text.StringBuilder
        If aCalMMC.TaskSettings(0).ImportFrom = "SIMS" Then
            'If importing from SIMS, 
            sb.AppendLine("No timetable details have been found for " & staffIdentifier & ".")
            sb.AppendLine()
            sb.AppendLine("Please check that the full name on the Staff Data page of the wizard")
            sb.AppendLine("is in the same format as shown on the Timetable Data page of the wizard.")
            sb.AppendLine()
            sb.AppendLine("For example, is the first name given in full or is it given just as an initial?")
            sb.AppendLine()
            sb.AppendLine("If not, you can edit the Staff Data page or fix and re-import the staff data.")
        Else 'From Engage
            sb.AppendLine("No timetable details have been found for " & staff.Email & ".")
        End If
        MessageBox.Show(sb.ToString, "No matching timetable details found")
    End Sub

    ''' <summary>
    ''' When the first year row has a two-week timetable, maps an imported session key to the year's
    ''' week A or week B name; otherwise returns empty. It takes the text before the first colon. If
    ''' that text starts with "a", "A" or "1", its first character is used; otherwise its fourth
    ''' character is. For example, "1:Mon:3" gives "1", so WeekAname, and "Wk B:Mon" gives "B", so
    ''' WeekBname. Any character other than a or 1 maps to WeekBname, and errors return empty.
    ''' </summary>
    Private Function WeekType(ByVal acalSession As CyviTia.ACalWinFormLib.Data.ACalTimetable.TimetableSessionsRow,
                              ByVal importedSession As String) As String
        '18 Feb 2012: The days have been amended so that they align with the day of the colleagues calendar
        'Using an MID function within this code no longer works
        'Suggest now just going on what is in the timetable.

        Dim s As String = String.Empty

        Try

            If CyviTia.ACalWinFormLib.Data.ACalData.BasicData.Years(0).TwoWeekTimeTable Then
                Dim wk As String = importedSession.Split(CType(":", Char))(0)
                If wk.ToLower.StartsWith("a") Or wk.StartsWith("1") Then
                    s = wk.Substring(0, 1)
                Else
                    s = wk.Substring(3, 1)
                End If
                Dim YearRow As CyviTia.ACalWinFormLib.Data.ACalDataset.YearsRow = CyviTia.ACalWinFormLib.Data.ACalData.BasicData.LastSelectedYear
                If s.ToLower = "a" Or s = "1" Then
                    Return YearRow.WeekAname
                Else
                    Return YearRow.WeekBname
                End If
            Else
                Return String.Empty
            End If

        Catch ex As Exception
            CyviTia.AddinUtils.ErrorHandler.Handle(ex, , "Imported session: " & importedSession)
            Return String.Empty
        End Try
    End Function


#End Region


#Region "Settings Search, Calendar Folders, Templates"   'Options

    ''' <summary>
    ''' Shows the options dialog, then acts on what was chosen in it. It can start mail checking,
    ''' delete the licence after confirmation, email the users file, and rebuild or show the
    ''' calendar folder list.
    ''' </summary>
    Friend Sub ShowOptionsForm()
        Using fld As New frmOptions
            fld.ShowDialog()
            ' Monitoring turned on in the form starts now, not only at the next start-up.
            If My.Settings.MonitorAllIncomingEmail AndAlso oSyncItems Is Nothing Then MailChecking.StartMailChecking()
            If fld.DeleteLicence Then
                CyviTia.AddinUtils.Licence.DeleteLicenceIfUserConfirms()
            End If
            If fld.SendUserfile Then
                Using ACalUsers = New CyviTia.ACalWinFormLib.Data.ACalLicencedUsers
                    ACalUsers.ReadACalUsersFromXML()
                    ACalUsers.SendRegistrationRequestByEmail()
                End Using
            End If
            If fld.RebuildCalendarFolderList Then
                CalendarFolders.RebuildCalendarFolderList()
                If MessageBox.Show("Show list of calendar folders?", "Show list?", MessageBoxButtons.YesNo) = DialogResult.Yes Then CalendarFolders.ShowCalendarFolderList()
            End If

            If fld.ShowCalendarFolderList Then CalendarFolders.ShowCalendarFolderList()
        End Using
    End Sub

#End Region

#Region "Tests that link out with code in ACalWinFormLib/Logic"

    Friend Sub RunTests()
        Dim tests As New System.Text.StringBuilder
        tests.AppendLine(MakingAppoinmtnetsIsBlockedInEvaluation())

        MessageBox.Show(tests.ToString, "Test Results")
    End Sub

    ''' <summary>
    ''' Sets the in-memory EvalCounter to the allowance of 10. EvaluationLimitReached blocks only
    ''' above 10, so one more appointment is still allowed after this. A message box and error text
    ''' appear only when the assignment throws.
    ''' </summary>
    Friend Function MakingAppoinmtnetsIsBlockedInEvaluation() As String
        Try
            My.Settings.EvalCounter = intEvalNewAppointmentsAllowed
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return "Error in test: MakingAppoinmtnetsIsBlockedInEvaluation"
        End Try
    End Function

#End Region

End Module
