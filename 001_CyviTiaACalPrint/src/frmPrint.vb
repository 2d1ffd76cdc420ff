' Builds a printable academic calendar from calendar configuration and Outlook appointments, then
' shows it in a Crystal Reports viewer where the user can print it or export it to Word or PDF. On
' load, the form reads header texts and the calendar dataset, then loads the session names for the
' selected date. It then fills a print dataset for a day, a week or a run of terms, and binds that
' dataset to either the main calendar report or the week-to-row report. The fill loop advances
' shared form fields (dtDay, dtWeekStart, dtTermStart, strTerm, strWeekName, intWeek,
' blnTimetabled), and AddRowToPrintData stamps their current values into every row, so those
' fields must be set before each row is added. The caller must set PrintMode, DateRange,
' SelectedDate and, for term ranges, TermsStart and TermsEnd before the form loads. After load,
' each option change runs ShowReport, which takes the layout from the radio buttons and resizes
' the session sections before refreshing the viewer.
Imports System.ComponentModel
Imports CyviTia.ACalWinFormLib.Data
Imports Microsoft.Office.Interop
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic

Public Class frmPrint


#Region "declare"

#Region "Declare report documents"
    ''' <summary>
    ''' Calendar configuration read at load; it supplies years, terms, sessions, week names and each
    ''' year's week start day to every fill routine.
    ''' </summary>
    Private dsAcalDataInForm As ACalDataset
    ''' <summary>
    ''' Year row for m_SelectedDate. Its WeekStartDoW decides where a new week begins in term fills,
    ''' and its week A/B names label two-week timetables.
    ''' </summary>
    Private selectedYear As ACalDataset.YearsRow
    ''' <summary>
    ''' Dataset both reports bind to. It is filled once per form, because blnPrintDataFilled blocks
    ''' any refill.
    ''' </summary>
    Private dsCalendarPrintData As dsPrintData
    ''' <summary>
    ''' Most recent PrintData row; only AddRowToPrintData uses it, to fill the row it has just
    ''' added.
    ''' </summary>
    Private NewDay As dsPrintData.PrintDataRow
    Friend WithEvents crptAcademicCalendar1 As crptAcademicCalendar
#End Region
    ''' <summary>
    ''' Usage-log action chosen when PrintMode is set. LogPrintAction refines it into a detailed
    ''' code from the option buttons; WeekWithSessions, RowPerWeek and ListDay leave it unchanged.
    ''' </summary>
    Private selectedAction As ACalUsageLog.Action
    ''' <summary>
    ''' The six layouts. DayWithSessions and WeekWithSessions use the sixteen session footers,
    ''' RowPerWeek uses the week-to-row report, and the List types differ by the new-page option
    ''' ticked. AddModeToPrintData writes the value's name into each row's PrintMode column.
    ''' </summary>
    Enum PrintoutType
        DayWithSessions
        WeekWithSessions
        RowPerWeek
        ListDay
        ListWeek
        ListTerm
    End Enum
    ''' <summary>
    ''' Chooses which fill routine builds the data: the selected day alone, the week containing it,
    ''' or the terms from TermsStart to TermsEnd.
    ''' </summary>
    Enum DateRangeType
        Day
        Week
        Term
    End Enum
    ''' <summary>
    ''' Starts as the value given to PrintMode, but SetPageBreaks overwrites it from the option
    ''' buttons on every ShowReport, so after load the radio buttons decide the layout.
    ''' </summary>
    Public selectedPrintoutType As PrintoutType
    ''' <summary>
    ''' Must be set before the form loads, because SetFormDefaults reads selectedPrintoutType to
    ''' tick the matching option buttons.
    ''' </summary>
    Public WriteOnly Property PrintMode() As PrintoutType
        Set(ByVal value As PrintoutType)
            selectedPrintoutType = value
            ' Only three print types map to an action here; the other types keep whatever action
            ' was set before.
            Select Case selectedPrintoutType
                Case PrintoutType.DayWithSessions
                    selectedAction = ACalUsageLog.Action._9010
                Case PrintoutType.ListWeek
                    selectedAction = ACalUsageLog.Action._9020
                Case PrintoutType.ListTerm
                    selectedAction = ACalUsageLog.Action._9030
            End Select
        End Set
    End Property

#Region "Declare variables"

    Dim blnDifferentSessionsOnDifferentDays As Boolean
    Dim blnFormLoaded As Boolean
    ''' <summary>
    ''' Guard that makes FillPrintDataForSelectedTimeSpan a no-op after the first successful fill.
    ''' </summary>
    Dim blnPrintDataFilled As Boolean
    ''' <summary>
    ''' Guard that makes PrepareReportAndViewer run its setup only once.
    ''' </summary>
    Dim blnReportLoaded As Boolean
    Dim blnRowsSelected As Boolean
    Dim blnTermSelected As Boolean
    ''' <summary>
    ''' Timetabled state for the day or term being filled; each row added copies its current value.
    ''' </summary>
    Dim blnTimetabled As Boolean
    Dim blnTwoWeekTimetable As Boolean
    ''' <summary>
    ''' Set per term from the WeekNumbering column. It controls whether intWeek advances and which
    ''' form SetWeekName uses.
    ''' </summary>
    Dim blnNumberWeeks As Boolean
    ''' <summary>
    ''' Set per term from RestartNumbering; when true, FirstWeekNumberOfTerm restarts the count
    ''' instead of continuing from the previous term.
    ''' </summary>
    Dim blnRestartWeekNumbering As Boolean
    ''' <summary>
    ''' Start of the term being walked. Rows store it as sortable text in TermDate.
    ''' </summary>
    Dim dtTermStart As Date
    Dim dtTermEnd As Date
    ''' <summary>
    ''' Start of the current week. AddRowToPrintData stamps it into WeekDate and WeekStartDate, and
    ''' SetWeekName uses it in unnumbered week names.
    ''' </summary>
    Dim dtWeekStart As Date
    ''' <summary>
    ''' Day cursor shared by FillDataForWeek, AddDaysForTerm and StartNewWeekAndIncrementWeekNumber.
    ''' </summary>
    Dim dtDay As Date
    Dim dtLastSessionEndTime As Date
    ReadOnly dtLastDateAbove As Date
    ''' <summary>
    ''' Parsed from TermsStart. The term whose start date equals this value switches term selection
    ''' on in FillDataForSelectedTerm.
    ''' </summary>
    Dim dtSelectedTermsStart As Date
    Dim dtSelectedTermsEnd As Date
    ''' <summary>
    ''' Anchor date: the year, the session list and the week start are all derived from it.
    ''' </summary>
    Dim m_SelectedDate As Date
    Dim m_StartWeekMonday As Date
    Dim m_EndWeekSunday As Date
    Public Property DateRange() As DateRangeType
        Get
            Return m_DateRange
        End Get
        Set(ByVal value As DateRangeType)
            m_DateRange = value
        End Set
    End Property
    Private m_DateRange As DateRangeType
    Public WriteOnly Property SelectedDate As Date
        Set(ByVal value As Date)
            m_SelectedDate = value
        End Set
    End Property
    Public WriteOnly Property StartWeekMonday As Date
        Set(ByVal value As Date)
            m_StartWeekMonday = value
        End Set
    End Property
    Public WriteOnly Property EndWeekSunday As Date
        Set(ByVal value As Date)
            m_EndWeekSunday = value
        End Set
    End Property
    Public Declare Sub Sleep Lib "kernel32" _
    (ByVal dwMilliseconds As Long)
    ''' <summary>
    ''' Week A and B names, the current term name and the current week label. AddRowToDaysData later
    ''' splits strWeekName on commas.
    ''' </summary>
    Dim strWeekA, strWeekB, strTerm, strWeekName As String
    ''' <summary>
    ''' Extra height in report units allowed above the session height before
    ''' SetHeightForSingleSession stops shrinking a section.
    ''' </summary>
    Private Const intSectionHightSupplement As Integer = 20
    ''' <summary>
    ''' The term's starting week name. It is compared with strWeekA to set CurrentWeekType. When a
    ''' term's column is null, the previous term's value is kept.
    ''' </summary>
    Dim strStartWithWeek As String
    ''' <summary>
    ''' Session count for the selected date, stamped into each row's NumberOfSessions.
    ''' </summary>
    Dim intNumberOfSessions As Integer
    ''' <summary>
    ''' Has 21 slots (indexes 0 to 20), filled in session order, with unused slots set to "Not in
    ''' use". Only the first sixteen map to report sections. More than 21 sessions makes
    ''' GetSessionNames fail partway, and its handler catches the failure.
    ''' </summary>
    Dim strSessionNamesInUse(20) As String
    ''' <summary>
    ''' Labels of the form "start to end name". GetSessionNames resets only the first 21 entries,
    ''' and PassSessionNamesToReport reads the first sixteen.
    ''' </summary>
    Dim strSessionNamesAndTimes(30) As String
    Dim strSessionNames(20) As String
    ''' <summary>
    ''' Running week number across the terms being filled; it persists from one term to the next
    ''' unless restart numbering resets it.
    ''' </summary>
    Dim intWeek As Integer
#End Region

#Region "Objects for report objects and sections"

    ''' <summary>
    ''' Scratch reference reused while locating each footer's subreport.
    ''' </summary>
    Private crReportObjects As ReportObjects
#Region "page header sections and objects"

    ''' <summary>
    ''' Page header of the main report; the WtR fields below belong to the week-to-row report and
    ''' receive the same three header texts.
    ''' </summary>
    Private crSectPageHeader As Section
    Private crSectPageHeaderWtR As Section
    Private crTxtSchool As TextObject
    Private crTxtReportTitle As TextObject
    Private crTxtHeaderMemo As TextObject
    Private crTxtSchoolWtR As TextObject
    Private crTxtReportTitleWtR As TextObject
    Private crTxtHeaderMemoWtR As TextObject
    Private crSectTermHeader As Section
    Private crSectWeekHeader As Section
    Private crSectDayHeader As Section


#End Region
#Region "body, details, and footer sections and objects"

    Private crSectAllDayAppointmentDetails As Section
    Private crSectTimedAppointmentDetails As Section
    Private crSectBody As Section
    ''' <summary>
    ''' One footer section per session slot. Each holds a label (txtSessionN) and a subreport
    ''' (crSubrptSessionN), and SetSessionHeights resizes all three together.
    ''' </summary>
    Private crSectDayFooterSession1 As Section
    Private crSectDayFooterSession2 As Section
    Private crSectDayFooterSession3 As Section
    Private crSectDayFooterSession4 As Section
    Private crSectDayFooterSession5 As Section
    Private crSectDayFooterSession6 As Section
    Private crSectDayFooterSession7 As Section
    Private crSectDayFooterSession8 As Section
    Private crSectDayFooterSession9 As Section
    Private crSectDayFooterSession10 As Section
    Private crSectDayFooterSession11 As Section
    Private crSectDayFooterSession12 As Section
    Private crSectDayFooterSession13 As Section
    Private crSectDayFooterSession14 As Section
    Private crSectDayFooterSession15 As Section
    Private crSectDayFooterSession16 As Section
    Private txtSession1 As TextObject
    Private txtSession2 As TextObject
    Private txtSession3 As TextObject
    Private txtSession4 As TextObject
    Private txtSession5 As TextObject
    Private txtSession6 As TextObject
    Private txtSession7 As TextObject
    Private txtSession8 As TextObject
    Private txtSession9 As TextObject
    Private txtSession10 As TextObject
    Private txtSession11 As TextObject
    Private txtSession12 As TextObject
    Private txtSession13 As TextObject
    Private txtSession14 As TextObject
    Private txtSession15 As TextObject
    Private txtSession16 As TextObject
    Private crSubrptSession1 As SubreportObject
    Private crSubrptSession2 As SubreportObject
    Private crSubrptSession3 As SubreportObject
    Private crSubrptSession4 As SubreportObject
    Private crSubrptSession5 As SubreportObject
    Private crSubrptSession6 As SubreportObject
    Private crSubrptSession7 As SubreportObject
    Private crSubrptSession8 As SubreportObject
    Private crSubrptSession9 As SubreportObject
    Private crSubrptSession10 As SubreportObject
    Private crSubrptSession11 As SubreportObject
    Private crSubrptSession12 As SubreportObject
    Private crSubrptSession13 As SubreportObject
    Private crSubrptSession14 As SubreportObject
    Private crSubrptSession15 As SubreportObject
    Private crSubrptSession16 As SubreportObject
    ''' <summary>
    ''' Last day footer plus the week and term footers, which carry the new-page-after flags.
    ''' </summary>
    Private crDayFooterLast As Section
    Private crWeekFooter As Section
    Private crTermFooter As Section

#End Region

#End Region

#End Region


    Friend Enum WeekType
        A
        B
    End Enum
    ''' <summary>
    ''' Set by SetInitialValuesforTerm from the term's StartWithWeek, and read by SetWeekName to
    ''' append the timetable week name.
    ''' </summary>
    Friend CurrentWeekType As WeekType

#Region "Form structure: new, load and unload"
    ''' <summary>
    ''' The order matters here. Header strings and option defaults come first, then the dataset,
    ''' session names and print data, then report objects, and the report is shown last.
    ''' </summary>
    Private Sub frmPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Loading fills data and builds the report synchronously on the UI thread, so a wait
        ' cursor is shown until the end.
        Me.Cursor = Cursors.WaitCursor
        Log.NewMethod("frmPrint_Load")


        Try

            ' Must run before CreateReportObjects, which copies these strings into both reports'
            ' page headers.
            LoadStrings()

            ' SetFormDefaults needs selectedPrintoutType from PrintMode, and SetPrintModeOptions
            ' needs DateRange, so both properties must already be set.
            SetFormDefaults()
            SetPrintModeOptions()
            dsAcalDataInForm = New ACalDataset

            dsAcalDataInForm.ReadACalDatasetFromXMLOrCreateDefaultValues()
            ' Picks the year containing the selected date. Term fills read its week start day and
            ' week names.
            selectedYear = dsAcalDataInForm.SpecifiedYear(m_SelectedDate)

            ' Must come before the fill, because appointment rows are routed to session tables by
            ' matching names in strSessionNamesInUse, and each row stores intNumberOfSessions.
            GetSessionNames()
            dsCalendarPrintData = New dsPrintData

            ' Runs once per form; errors inside it are handled there and do not reach the catch
            ' below.
            FillPrintDataForSelectedTimeSpan()
            ' After the fill, which parses the selected terms' dates that the title shows.
            ShowDatesInFormTitle()
            ' The report document must exist before PrepareReportAndViewer looks up its sections
            ' by name.
            crptAcademicCalendar1 = New crptAcademicCalendar
            PrepareReportAndViewer()
            ' Puts the progress panel's left edge at the viewer's horizontal midpoint; a viewer
            ' 800 wide puts it at X = 400, and Y is unchanged.
            Dim intXCenter As Integer = CInt(CrystalReportViewer2.Width / 2)
            panProgress.Location = New Point(intXCenter, panProgress.Location.Y)
            ' Set only now, so the option-change handlers fired while SetFormDefaults ticked
            ' buttons were ignored; ShowReport below does nothing until this flag is true.
            blnFormLoaded = True

            ShowReport()
        Catch ex As Exception
            ' The message includes the raw TermsStart text, which term fills parse with
            ' Date.Parse.
            Dim msg As String = "Term start: " & _termsStart
            ErrorHandler.Handle(ex, "", msg)
        End Try

        Log.EndMethod()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads the header texts from the registry. The name and title fall back to fixed defaults
    ''' when empty; the memo has no fallback.
    ''' </summary>
    Private Sub LoadStrings()
        schoolName = RegManager.Read("SchoolName")
        If String.IsNullOrEmpty(schoolName) Then
            schoolName = "Establishment Name"
        End If

        reportTitle = RegManager.Read("ReportTitle")
        If String.IsNullOrEmpty(reportTitle) Then
            reportTitle = "Calendar"
        End If
        reportMemo = RegManager.Read("ReportMemo")
    End Sub

    ''' <summary>
    ''' Ticks the layout and new-page buttons that match the requested print type. In the day
    ''' layout, the week and term page options are disabled because only one day is printed.
    ''' </summary>
    Private Sub SetFormDefaults()
        Select Case selectedPrintoutType
            Case PrintoutType.DayWithSessions
                optDay.Checked = True
                optNewPageEachDay.Checked = True
                optNewPageEachWeek.Enabled = False
                optNewPageEachTerm.Enabled = False
            Case PrintoutType.WeekWithSessions
                optWorkWeek.Checked = True
                optNewPageEachWeek.Checked = True
                optNewPageEachTerm.Enabled = False
            Case PrintoutType.RowPerWeek
                optRowPerWeek.Checked = True
                optNewPageEachWeek.Checked = True
            Case PrintoutType.ListDay
                optList.Checked = True
                optNewPageEachDay.Checked = True
            Case PrintoutType.ListWeek
                optList.Checked = True
                optNewPageEachWeek.Checked = True
            Case PrintoutType.ListTerm
                optList.Checked = True
                optNewPageEachTerm.Checked = True
        End Select
        ' Ticking whole page triggers optWholePage_CheckedChanged, which sets the viewer zoom to
        ' 2.
        optWholePage.Checked = True
        StatusMessage.Text = ""

    End Sub
    ''' <summary>
    ''' Enables only the layouts that make sense for the date range. A single day disables the week
    ''' layouts, and a weekend day also disables the Day view. A term range enables every layout.
    ''' </summary>
    Private Sub SetPrintModeOptions()


        Select Case DateRange
            Case = DateRangeType.Day
                optWorkWeek.Enabled = False
                optRowPerWeek.Enabled = False
                If m_SelectedDate.DayOfWeek = DayOfWeek.Saturday Or m_SelectedDate.DayOfWeek = DayOfWeek.Sunday Then
                    optDay.Enabled = False
                Else
                    optDay.Enabled = True
                End If
            Case = DateRangeType.Week
                optWorkWeek.Enabled = True
                optDay.Enabled = True
                optRowPerWeek.Enabled = False
            Case = DateRangeType.Term
                optWorkWeek.Enabled = True
                optDay.Enabled = True
                optRowPerWeek.Enabled = True
        End Select

    End Sub
    ''' <summary>
    ''' The title reflects the printout type, not the date range. RowPerWeek leaves the title
    ''' unchanged.
    ''' </summary>
    Private Sub ShowDatesInFormTitle()
        Select Case selectedPrintoutType
            Case PrintoutType.DayWithSessions
                Me.Text = "Academic Calendar: " &
                "Selected day - " & m_SelectedDate.ToLongDateString
            Case PrintoutType.WeekWithSessions
                ' Also overwrites the shared dtWeekStart field as a side effect.
                SetWeekStartDate(m_SelectedDate)
                Me.Text = "Academic Calendar: " &
                "Selected week begins on " & dtWeekStart.ToLongDateString
            Case PrintoutType.ListDay,
                 PrintoutType.ListWeek,
                 PrintoutType.ListTerm
                Me.Text = "Academic Calendar: " &
                    "Terms selected from " &
                    dtSelectedTermsStart.ToLongDateString &
                    " to " &
                     dtSelectedTermsEnd.ToLongDateString
            Case PrintoutType.RowPerWeek
        End Select
    End Sub

    Private Sub frmPrint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Log.Record("frmPrint_FormClosing")
    End Sub

#End Region

#Region "Fill data into print dataset"
    ''' <summary>
    ''' Raw term range and year texts. TermsStart and TermsEnd are parsed with Date.Parse in the
    ''' current culture, so they must be set before a Term-range load.
    ''' </summary>
    Dim _schoolYear, _termsEnd, _termsStart As String
    Public WriteOnly Property TermsStart As String
        Set(value As String)
            _termsStart = value
        End Set
    End Property
    Public WriteOnly Property TermsEnd As String
        Set(value As String)
            _termsEnd = value
        End Set
    End Property
    Public WriteOnly Property SchoolYear As String
        Set(value As String)
            _schoolYear = value
        End Set
    End Property
    ''' <summary>
    ''' Header texts shown in both reports; btnEditText_Click can change them and save them to the
    ''' registry.
    ''' </summary>
    Dim schoolName, reportTitle, reportMemo As String


    ''' <summary>
    ''' Clears the print dataset and fills it for the chosen range. The flag is set only after a
    ''' fill completes, so a failed fill leaves it false and a later call tries again.
    ''' </summary>
    Private Sub FillPrintDataForSelectedTimeSpan()

        If blnPrintDataFilled Then
        Else
            dsCalendarPrintData.Clear()
            ' Reset so a day with no timetable check does not inherit an earlier value.
            blnTimetabled = False
            Try
                Select Case m_DateRange
                    Case = DateRangeType.Day
                        FillDataForDay()
                    Case = DateRangeType.Week
                        FillDataForWeek()
                    Case = DateRangeType.Term
                        FillDataForSelectedTerms()
                End Select

                blnPrintDataFilled = True

            Catch ex As Exception
                ErrorHandler.Handle(ex, "", "")
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Adds one header row for the day, then one row per matching appointment. No Dates rows are
    ''' added; only the term fill adds those.
    ''' </summary>
    Private Sub FillDataForDay()

        _schoolYear = dsAcalDataInForm.YearNameFromDate(m_SelectedDate)

        WarnUserIfSelectedDayIsNotTimetabled(m_SelectedDate)
        AddDayHeaderRow(m_SelectedDate)
        AddPrintDataRowsForOutlookAppointmentsOnSelectedDateFromAllSelectedCalendars(m_SelectedDate)

    End Sub
    ''' <summary>
    ''' The parameter shadows the field of the same name and has no declared type, so it arrives as
    ''' Object and is cast to Date here.
    ''' </summary>
    Private Sub WarnUserIfSelectedDayIsNotTimetabled(m_SelectedDate)

        blnTimetabled = dsAcalDataInForm.IsDayTimetabled(CType(m_SelectedDate, Date))

        If blnTimetabled = False Then
            MsgBox("This day is not within a timetabled term block so the Day view will be just the same as the List View.", MsgBoxStyle.OkOnly, "Not timetabled")
        End If


    End Sub
    ''' <summary>
    ''' Walks the seven days of the week containing the selected date. For a Monday-start year and a
    ''' Wednesday selection, the walk starts on the Monday before and stops when dtDay reaches the
    ''' following Monday.
    ''' </summary>
    Private Sub FillDataForWeek()

        _schoolYear = dsAcalDataInForm.YearNameFromDate(m_SelectedDate)
        SetWeekStartDate(m_SelectedDate)

        ' The week start day itself is added first; the loop test runs after each day, so the walk
        ' does not stop at once on that day.
        dtDay = dtWeekStart
        Dim blnAnyDayTimetabled As Boolean
        Do
            blnTimetabled = dsAcalDataInForm.IsDayTimetabled(dtDay)
            If blnTimetabled Then blnAnyDayTimetabled = True
            AddDayHeaderRow(dtDay)

            AddPrintDataRowsForOutlookAppointmentsOnSelectedDateFromAllSelectedCalendars(dtDay)
            dtDay = dtDay.AddDays(1)
        Loop Until dtDay.DayOfWeek = dsAcalDataInForm.WeekStartDayForYearFormDate(m_SelectedDate)
        ' strWeekName is not set on this path, so every row's WeekName is overwritten with the one
        ' name computed for the selected date.
        AddSingleWeekNameToEachRowInPrintData(m_SelectedDate)

        If blnAnyDayTimetabled = False Then
            MsgBox("None of the days in this week are within a timetabled term block so the Day and Week views will be just the same as the List View." & vbCrLf & vbCrLf & "To make it timetabled edited the entries on the SELECT DATES tab.", MsgBoxStyle.OkOnly, "Not timetabled")
        End If

    End Sub
    ''' <summary>
    ''' Walks every term of the year containing TermsEnd. FillDataForSelectedTerm switches selection
    ''' on at the term that starts on TermsStart and off after the term that ends on TermsEnd, so
    ''' only that run of terms is added.
    ''' </summary>
    Private Sub FillDataForSelectedTerms()
        dsCalendarPrintData.Clear()
        ' Week numbering starts again from zero for each fill.
        intWeek = 0
        dtSelectedTermsStart = Date.Parse(_termsStart)
        dtSelectedTermsEnd = Date.Parse(_termsEnd)
        ' Covers a call made before Load has created the dataset.
        If dsAcalDataInForm Is Nothing Then
            dsAcalDataInForm = New ACalDataset
            dsAcalDataInForm.ReadACalDatasetFromXMLOrCreateDefaultValues()
        End If
        ' Terms come from the year of the end date, so both ends of the range must fall within
        ' that year's term list.
        Dim drvTermDates As DataView = dsAcalDataInForm.TermsForYear(dtSelectedTermsEnd)

        For Each drv As DataRowView In drvTermDates
            FillDataForSelectedTerm(drv)
        Next

    End Sub

    ''' <summary>
    ''' Maintains blnTermSelected across the term loop. For example, with three terms and TermsStart
    ''' equal to the second term's start and TermsEnd equal to the third term's end, the first term
    ''' is skipped and the second and third are added.
    ''' </summary>
    Private Sub FillDataForSelectedTerm(drv As DataRowView)

        dtTermStart = CType(drv("StartDate"), Date)
        ' A term with no end date is treated as a single day.
        If drv("EndDate") Is DBNull.Value Then
            dtTermEnd = CType(drv("StartDate"), Date)
        Else
            dtTermEnd = CType(drv("EndDate"), Date)
        End If

        ' Only the date part is compared, so a time of day in either value does not matter.
        If dtTermStart.Date = dtSelectedTermsStart.Date Then
            blnTermSelected = True
        End If
        strTerm = drv("Name").ToString

        ' A null or unreadable StartWithWeek leaves strStartWithWeek at the previous term's value.
        Try
            If Not IsDBNull(drv("StartWithWeek")) Then
                strStartWithWeek = drv("StartWithWeek")
            End If
        Catch ex As Exception

        End Try
        If blnTermSelected Then
            AddDaysForTerm(drv)
        End If

        ' This check runs after the term's days are added, so the term that ends on TermsEnd is
        ' still included.
        If dtTermEnd = dtSelectedTermsEnd Then
            blnTermSelected = False
        End If
    End Sub

    ''' <summary>
    ''' Adds every day from dtTermStart through dtTermEnd inclusive. It starts a new week, and
    ''' increments the week number when numbering is on, each time the day falls on the year's week
    ''' start day.
    ''' </summary>
    Private Sub AddDaysForTerm(ByRef TermDate As DataRowView)

        ' Writes False into null flag columns of the row view, so the direct casts in
        ' SetInitialValuesforTerm do not fail.
        CatchNullsInTermDatesDataRowView(TermDate)

        SetInitialValuesforTerm(TermDate)

        ' A term that begins mid-week uses its first day as the start of that partial week.
        dtWeekStart = dtTermStart
        dtDay = dtTermStart

        ' Numbered terms start from the value returned here; the loop adds one at each week start
        ' day.
        intWeek = FirstWeekNumberOfTerm(dtDay, blnNumberWeeks, blnRestartWeekNumbering)

        Do
            StatusText("Checking appointments for " & dtDay.ToShortDateString)

            Dim blnWeekIsA As Boolean
            blnWeekIsA = True


            ' With blnWeekIsA fixed at True, this is true only when the day is the year's week
            ' start day. For example, with a Monday start and restart numbering, a term starting
            ' Monday gets week 0 from FirstWeekNumberOfTerm and becomes week 1 here. A term
            ' starting Wednesday stays week 1 until its first Monday makes it 2.
            If blnWeekIsA = (dtDay.DayOfWeek = selectedYear.WeekStartDoW) Then
                StartNewWeekAndIncrementWeekNumber()
            End If
            ' The name is rebuilt every day from the current week number and week start, so all
            ' days of a week share one label.
            strWeekName = SetWeekName(dtWeekStart, TermDate("Name").ToString)

            If blnTermSelected Then
                ' After the name is built, dtWeekStart moves back to the calendar week start.
                ' Every row of a week then gets the same WeekDate, even in a term that began
                ' mid-week.
                SetWeekStartDate(dtDay)
                AddDayToPrintData(dtDay)
            End If

            dtDay = dtDay.AddDays(1)
        Loop Until dtDay > dtTermEnd
    End Sub

    ''' <summary>
    ''' Loads the term's flags. RestartNumbering is compared as text, while WeekNumbering and
    ''' Timetabled are cast directly, which relies on CatchNullsInTermDatesDataRowView having run
    ''' first. The week type changes only for timetabled terms in a two-week-timetable year;
    ''' otherwise it keeps the previous term's value.
    ''' </summary>
    Private Sub SetInitialValuesforTerm(ByRef TermDate As DataRowView)
        blnNumberWeeks = TermDate("WeekNumbering")
        If TermDate("RestartNumbering").ToString = "True" Then
            blnRestartWeekNumbering = True
        Else
            blnRestartWeekNumbering = False
        End If
        blnTimetabled = TermDate("Timetabled")
        If selectedYear.TwoWeekTimeTable Then
            strWeekA = selectedYear.WeekAname
            strWeekB = selectedYear.WeekBname

            If blnTimetabled Then
                If strStartWithWeek = strWeekA Then
                    CurrentWeekType = WeekType.A
                Else
                    CurrentWeekType = WeekType.B
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets intWeek as a side effect and returns it. With restart, the result is 0 if the term
    ''' starts on the week start day (the loop then makes it 1), otherwise 1. Without restart, the
    ''' count carries on, and one is added unless the term starts on a Monday. With numbering off,
    ''' it returns 0.
    ''' </summary>
    Private Function FirstWeekNumberOfTerm(dt As Date, NumberWeeks As Boolean, RestartNumbering As Boolean) As Integer
        Dim IntegerToReturn As Integer
        If NumberWeeks Then
            If RestartNumbering Then
                If dt.DayOfWeek = selectedYear.WeekStartDoW Then
                    intWeek = 0
                Else
                    intWeek = 1
                End If
            Else
                If dt.DayOfWeek = DayOfWeek.Monday Then
                    'do nothing
                Else
                    intWeek += 1
                End If
            End If
            IntegerToReturn = intWeek
        Else
            IntegerToReturn = 0
        End If

        Return IntegerToReturn
    End Function

    ''' <summary>
    ''' Public so other code can normalise a term row. Each null flag column becomes False.
    ''' </summary>
    Public Sub CatchNullsInTermDatesDataRowView(ByRef TermDate As DataRowView)
        If IsDBNull(TermDate("WeekNumbering")) Then TermDate("WeekNumbering") = False
        If IsDBNull(TermDate("RestartNumbering")) Then TermDate("RestartNumbering") = False
        If IsDBNull(TermDate("Timetabled")) Then TermDate("Timetabled") = False
    End Sub

    ''' <summary>
    ''' Uses the shared dtDay cursor as the new week's start. The week number changes only when
    ''' numbering is on.
    ''' </summary>
    Private Sub StartNewWeekAndIncrementWeekNumber()
        dtWeekStart = dtDay
        If blnNumberWeeks Then intWeek += 1
    End Sub
    ''' <summary>
    ''' Every PrintData row gets the same name, taken from the given date, which suits a fill that
    ''' covers a single week.
    ''' </summary>
    Private Sub AddSingleWeekNameToEachRowInPrintData(dt As Date)
        Dim strThisWeeksName As String
        strThisWeeksName = dsAcalDataInForm.WeekNameFromDate(dt, False)

        For Each row As dsPrintData.PrintDataRow In dsCalendarPrintData.PrintData.Rows
            row.WeekName = strThisWeeksName
        Next
    End Sub
    ''' <summary>
    ''' Moves dtDate back to the year's week start day. With a Monday start, a Wednesday moves back
    ''' 2 days (1 - 3), and a Sunday moves back 6 days (1 - 0 - 7) to the Monday before it.
    ''' </summary>
    Private Sub SetWeekStartDate(dtDate As Date)
        Dim days = dsAcalDataInForm.WeekStartDayForYearFormDate(dtDate) - dtDate.DayOfWeek
        ' A positive difference means the week start day comes later in the week than the date, so
        ' seven is subtracted and the date never moves forward. A difference of zero leaves the
        ' date as it is.
        If days > 0 Then days -= 7
        ' The result is stored in the dtWeekStart field rather than returned; callers read the
        ' field afterwards.
        dtWeekStart = dtDate.AddDays(days)

    End Sub
    ''' <summary>
    ''' Used by the term fill. It adds a day header row, the day's appointment rows, and one Dates
    ''' row that carries the parsed week and term names.
    ''' </summary>
    Private Sub AddDayToPrintData(dtDay As Date)
        AddDayHeaderRow(dtDay)
        AddPrintDataRowsForOutlookAppointmentsOnSelectedDateFromAllSelectedCalendars(dtDay)
        AddRowToDaysData(dtDay, dtWeekStart)

    End Sub
    ''' <summary>
    ''' With no appointment, the row marks the day itself: AllDayEvent takes the passed True and
    ''' UseForRowPerWeek is False.
    ''' </summary>
    Private Sub AddDayHeaderRow(dt As Date)
        AddRowToPrintData(dt, True, Nothing)
    End Sub
    ''' <summary>
    ''' Adds one PrintData row stamped with the current shared state: year, term, week, session
    ''' count and timetabled flag. An appointment row is also routed to a session table, or to the
    ''' after-sessions table, depending on whether it fits the day's session times.
    ''' </summary>
    Private Sub AddRowToPrintData(dt As Date, AllDay As Boolean, ByRef Apt As Outlook.AppointmentItem)

        Dim strCategories As String = ""

        StatusMessage.Text = "Collating information for " & dt.ToShortDateString
        ' Refreshing the status strip lets the message paint during the long synchronous fill.
        StatusStrip1.Refresh()

        ' Rows.Add with no values creates a row of column defaults, which the With block then
        ' fills.
        NewDay = CType(dsCalendarPrintData.PrintData.Rows.Add, dsPrintData.PrintDataRow)
        With NewDay
            .SchoolYear = _schoolYear
            ' yyyyMMdd text sorts in date order, so the report can group by term, week and day as
            ' strings.
            .TermDate = SortableDateString(dtTermStart)
            .TermName = strTerm
            .WeekDate = SortableDateString(dtWeekStart)
            .WeekStartDate = dtWeekStart
            .WeekName = strWeekName
            ._Date = SortableDateString(dt)
            .DateAsText = dt.ToLongDateString
            .DayOfWeek = dt.DayOfWeek.ToString
            ' Numeric day of week, where Sunday is 0 and Saturday is 6.
            .DoWNumber = dt.DayOfWeek
            .NumberOfSessions = intNumberOfSessions
            .Timetabled = blnTimetabled
            Dim strMethodName As String = ""

            If Apt Is Nothing Then
                .AllDayEvent = AllDay
                .UseForRowPerWeek = False
            Else
                .UseForRowPerWeek = True
                Try

                    ' Wraps the appointment with the sessions defined for its day, so it can
                    ' report a session name and whether it fits a session's times.
                    Dim apFromCollection As New clsApt(Apt, dsAcalDataInForm.SessionsForDay(dt))

                    If apFromCollection IsNot Nothing Then
                        strMethodName = "Getting session name"
                        Try
                            ' A failure while reading the session name is treated as no session.
                            strCategories = apFromCollection.SessionName
                        Catch
                            strCategories = ""
                        End Try
                        ' The session name is kept only when the appointment fits the session
                        ' times; otherwise the row has an empty session.
                        If apFromCollection.FitsSessionTimes Then .SessionName = strCategories Else .SessionName = ""
                        strMethodName = "Adding details to NewDay object"
                        .Body = apFromCollection.Body
                        ' Appointment rows take the all-day flag from the appointment itself, not
                        ' from the AllDay argument.
                        .AllDayEvent = Apt.AllDayEvent
                        If Apt.AllDayEvent Then
                            .AllDaySubject = apFromCollection.AllDaySubject
                        Else
                            .Start = Apt.Start
                            ._End = Apt.End
                            .Subject = apFromCollection.Subject
                            If apFromCollection.FitsSessionTimes Then
                                strMethodName = "AddTimetabledAptRowToSubreportPrintData"
                                ' Keyed by the row's yyyyMMdd date, so each session subreport can
                                ' link its entries to the right day.
                                AddTimetabledAptRowToSubreportPrintData(strCategories, apFromCollection.Subject, ._Date, Apt.Body, Apt.Start.DayOfWeek)
                            Else
                                strMethodName = "AddUntimetalbedAptRowToSubreportPrintData"
                                AddUntimetalbedAptRowToSubreportPrintData(apFromCollection.Subject, strCategories, ._Date, Apt)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ErrorHandler.Handle(ex, strMethodName, "")
                End Try
            End If
        End With
    End Sub
    ''' <summary>
    ''' Searches each calendar folder ticked in the active Outlook explorer's calendar navigation
    ''' pane and adds rows for appointments that overlap the date. Nothing is added if the current
    ''' module is not the calendar.
    ''' </summary>
    Private Sub AddPrintDataRowsForOutlookAppointmentsOnSelectedDateFromAllSelectedCalendars(m_SelectedDate As Date)

        Dim AllSelectedCalendars As Outlook.Explorer = Nothing
        Dim NavigationPane As Outlook.NavigationPane = Nothing
        Dim CurrentModule As Outlook.CalendarModule = Nothing
        Dim NavigationGroups As Outlook.NavigationGroups = Nothing
        Dim NavigationGroup As Outlook.NavigationGroup = Nothing

        Dim NavigationFolders As Outlook.NavigationFolders = Nothing
        Dim NavigationFolder As Outlook.NavigationFolder = Nothing
        Dim OutlookAppointments As Outlook.Items = Nothing

        'obtain a reference to the active explorer window
        AllSelectedCalendars = CyviTia.AddinUtils.Info.OutlookApplication.ActiveExplorer
        NavigationPane = AllSelectedCalendars.NavigationPane
        If NavigationPane.CurrentModule.NavigationModuleType = Outlook.OlNavigationModuleType.olModuleCalendar Then
            CurrentModule = CType(NavigationPane.CurrentModule, Outlook.CalendarModule)
            NavigationGroups = CType(CurrentModule.NavigationGroups, Outlook.NavigationGroups)

            ' Navigation groups and folders are COM collections indexed from 1.
            For NavigationGroupIndex As Integer = 1 To NavigationGroups.Count 'navigation groups
                NavigationGroup = NavigationGroups.Item(NavigationGroupIndex)
                NavigationFolders = CType(NavigationGroup.NavigationFolders, Outlook.NavigationFolders)

                For NavigationFolderIndex As Integer = 1 To NavigationFolders.Count 'folders
                    NavigationFolder = NavigationFolders.Item(NavigationFolderIndex)
                    If NavigationFolder.IsSelected Then
                        OutlookAppointments = NavigationFolder.Folder.Items

                        AddPrintDataRowsForEachOutloolAppointmentOnSelectedDateFromSingleCalendar(m_SelectedDate, OutlookAppointments)

                    End If
                Next
            Next
        End If

        ' Only the references still held after the loops are released; those taken in earlier
        ' iterations are reassigned without release.
        If OutlookAppointments IsNot Nothing Then ComObjects.ReleaseComObject(OutlookAppointments)
        If NavigationFolder IsNot Nothing Then ComObjects.ReleaseComObject(NavigationFolder)
        If NavigationFolder IsNot Nothing Then ComObjects.ReleaseComObject(NavigationFolder)
        If NavigationGroup IsNot Nothing Then ComObjects.ReleaseComObject(NavigationGroup)
        If NavigationGroups IsNot Nothing Then ComObjects.ReleaseComObject(NavigationGroups)
        If CurrentModule IsNot Nothing Then ComObjects.ReleaseComObject(CurrentModule)
        If NavigationPane IsNot Nothing Then ComObjects.ReleaseComObject(NavigationPane)
        If AllSelectedCalendars IsNot Nothing Then ComObjects.ReleaseComObject(AllSelectedCalendars)


    End Sub


    ''' <summary>
    ''' Adds one row for each appointment in the folder that overlaps the date, skipping those whose
    ''' categories contain "Term dates".
    ''' </summary>
    Public Sub AddPrintDataRowsForEachOutloolAppointmentOnSelectedDateFromSingleCalendar(dt As Date, olAppointments As Outlook.Items)
        Dim StartDate As Date = CDate(dt.ToShortDateString)
        Dim EndDate As Date = CDate(dt.AddDays(1).ToShortDateString)

        ' Sorting by Start before setting IncludeRecurrences is the order the Outlook object model
        ' needs for recurring appointments to be expanded into occurrences.
        olAppointments.Sort("[Start]")

        olAppointments.IncludeRecurrences = True
        Dim AppointmentCategories As String
        Dim ThisAppointment As Outlook.AppointmentItem
        ' The format string here is the date text itself, which contains no placeholders, so
        ' String.Format returns the short date unchanged. The filter selects items that start by
        ' the end of the day and end after its start, which also catches multi-day items.
        Dim filter2 As String = "[Start]<='" & String.Format(dt.ToShortDateString, "ddddd") & " " & "11:59 PM" & "'" &
                            " AND [End] > " &
                        "'" & String.Format(dt.ToShortDateString, "ddddd") & " " & "12:00 AM'"

        ThisAppointment = CType(olAppointments.Find(filter2), Outlook.AppointmentItem)

        ' The loop ends when FindNext returns no item.
        While TypeName(ThisAppointment) <> "Nothing"
            If ThisAppointment.Categories Is Nothing Then
                AppointmentCategories = ""
            Else
                AppointmentCategories = ThisAppointment.Categories
            End If
            ' The check is a case-sensitive substring match on the categories text.
            If Not AppointmentCategories.Contains("Term dates") Then
                AddRowToPrintData(dt, True, ThisAppointment)
            End If

            ThisAppointment = CType(olAppointments.FindNext(), Outlook.AppointmentItem)
        End While
        If ThisAppointment IsNot Nothing Then ComObjects.ReleaseComObject(ThisAppointment)
    End Sub

    ''' <summary>
    ''' Adds a Dates row and splits strWeekName on commas. "Week 3, Spring" gives WeekName "Week 3"
    ''' and TermName " Spring" with its leading space kept. "Spring (week beginning …)" gives
    ''' TermName "Spring ". A third part becomes the timetable text.
    ''' </summary>
    Private Sub AddRowToDaysData(dtDay As Date, dtWeekStart As Date)
        Dim NewDay As dsPrintData.DatesRow = CType(dsCalendarPrintData.Dates.Rows.Add, dsPrintData.DatesRow)
        NewDay._Date = dtDay
        'chec that weekstartdate has been set
        If dtWeekStart = Nothing Then dtWeekStart = dtDay
        NewDay.WeekStartDate = dtWeekStart
        NewDay.SchoolYear = _schoolYear
        Dim strNamesAsSingleString() As String
        ' Reads the form field explicitly, because a local of the same name is declared below.
        strNamesAsSingleString = Me.strWeekName.Split(","c)
        Dim strTermName As String = String.Empty
        Dim strTimetabledText As String = String.Empty
        Dim strWeekName As String = String.Empty
        Select Case strNamesAsSingleString.Length
            Case 1
                'Expecting that the input is just "Term xx (week x)
                If strNamesAsSingleString(0).Contains("(") Then
                    strTermName = strNamesAsSingleString(0).Substring(0, strNamesAsSingleString(0).IndexOf("("))
                Else
                    'no action
                End If
            Case 2
                'expecting that the input is "Term xx (week x), Timetable A"
                'expecting that the input is "My Week, Term xx (Week x)"
                If strNamesAsSingleString(0).Contains("(") Then
                    strTermName = strNamesAsSingleString(0).Substring(0, strNamesAsSingleString(0).IndexOf("("))
                    strTimetabledText = strNamesAsSingleString(1)
                Else
                    strWeekName = strNamesAsSingleString(0)
                    strTermName = strNamesAsSingleString(1)
                End If
            Case 3
                'expecting that the input is "My Week, Term xx (Week x), Timetable A"
                strWeekName = strNamesAsSingleString(0)
                strTermName = strNamesAsSingleString(1)
                strTimetabledText = strNamesAsSingleString(2)
        End Select

        NewDay.TermName = strTermName
        NewDay.Timetable = strTimetabledText
        NewDay.WeekName = strWeekName
    End Sub

    Private Sub RemoveRecurringAppointmentIfNotRelevant(ByRef recurringApt As Outlook.AppointmentItem, dt As Date)
        Dim blnAddApt As Boolean = False
        Dim rp As Outlook.RecurrencePattern = recurringApt.GetRecurrencePattern
        Try
            Dim dtRecurrenceEnds As Date
            If rp.PatternEndDate = Nothing Then
                dtRecurrenceEnds = Date.MaxValue
            Else
                dtRecurrenceEnds = rp.PatternEndDate
            End If
            If dt >= rp.PatternStartDate AndAlso dt <= dtRecurrenceEnds Then
                Select Case rp.RecurrenceType
                    Case Outlook.OlRecurrenceType.olRecursDaily
                        If (CInt(dt.DayOfWeek) And CInt(rp.DayOfWeekMask)) = 0 Then
                        Else
                            blnAddApt = True
                        End If
                    Case Outlook.OlRecurrenceType.olRecursMonthly
                        If rp.DayOfMonth = dt.Day Then
                            blnAddApt = True
                        Else
                        End If

                    Case Outlook.OlRecurrenceType.olRecursWeekly
                        If (CInt(dt.DayOfWeek) And CInt(rp.DayOfWeekMask)) = 0 Then
                        Else
                            blnAddApt = True
                        End If
                    Case Outlook.OlRecurrenceType.olRecursYearly
                        If dt.Month = rp.MonthOfYear And dt.Day = rp.DayOfMonth Then
                            blnAddApt = True
                        End If
                    Case Outlook.OlRecurrenceType.olRecursYearNth

                End Select
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try

        If blnAddApt = False Then
            recurringApt = Nothing
        End If

    End Sub

#End Region

#Region "Add data to reportfile"

#Region "Add session-related data"

    ' This sub populates each row in the subreports as can be found in each of the Section footer objects for the main report
    '
    ' It is passed the session name, subject and the day of the week
    '
    ' These are written to the print dataset



    Private Sub AddTimetabledAptRowToSubreportPrintData(ByVal SessionName As String, strSubject As String, ByVal DateString As String, Body As String, DoW As DayOfWeek)

        ' The session name is matched against the loaded names by position, and the first match
        ' picks one of sixteen per-session tables. A name with no match among the first sixteen
        ' adds nothing to any session table.
        Select Case SessionName

            Case strSessionNamesInUse(0)
                dsCalendarPrintData.Session1.AddSession1Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(1)
                dsCalendarPrintData.Session2.AddSession2Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(2)
                dsCalendarPrintData.Session3.AddSession3Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(3)
                dsCalendarPrintData.Session4.AddSession4Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(4)
                dsCalendarPrintData.Session5.AddSession5Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(5)
                dsCalendarPrintData.Session6.AddSession6Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(6)
                dsCalendarPrintData.Session7.AddSession7Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(7)
                dsCalendarPrintData.Session8.AddSession8Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(8)
                dsCalendarPrintData.Session9.AddSession9Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(9)
                dsCalendarPrintData.Session10.AddSession10Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(10)
                dsCalendarPrintData.Session11.AddSession11Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(11)
                dsCalendarPrintData.Session12.AddSession12Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(12)
                dsCalendarPrintData.Session13.AddSession13Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(13)
                dsCalendarPrintData.Session14.AddSession14Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(14)
                dsCalendarPrintData.Session15.AddSession15Row(DateString, strSubject, Body)
            Case strSessionNamesInUse(15)
                dsCalendarPrintData.Session16.AddSession16Row(DateString, strSubject, Body)
        End Select

    End Sub

    ''' <summary>
    ''' Prefixes the subject with its time range, for example "09:00 - 10:30     Assembly". A
    ''' matching session name files it under that session; an empty or unmatched name files it in
    ''' the after-sessions table.
    ''' </summary>
    Private Sub AddUntimetalbedAptRowToSubreportPrintData(ByVal Subject As String, ByVal SessionName As String, ByVal DateString As String, ByRef apt As Outlook.AppointmentItem)
        Subject = apt.Start.ToShortTimeString & " - " & apt.End.ToShortTimeString & "     " & Subject
        Dim blnSessionNotFound As Boolean
        If Not String.IsNullOrEmpty(SessionName) Then

            Select Case SessionName

                Case strSessionNamesInUse(0)
                    dsCalendarPrintData.Session1.AddSession1Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(1)
                    dsCalendarPrintData.Session2.AddSession2Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(2)
                    dsCalendarPrintData.Session3.AddSession3Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(3)
                    dsCalendarPrintData.Session4.AddSession4Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(4)
                    dsCalendarPrintData.Session5.AddSession5Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(5)
                    dsCalendarPrintData.Session6.AddSession6Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(6)
                    dsCalendarPrintData.Session7.AddSession7Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(7)
                    dsCalendarPrintData.Session8.AddSession8Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(8)
                    dsCalendarPrintData.Session9.AddSession9Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(9)
                    dsCalendarPrintData.Session10.AddSession10Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(10)
                    dsCalendarPrintData.Session11.AddSession11Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(11)
                    dsCalendarPrintData.Session12.AddSession12Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(12)
                    dsCalendarPrintData.Session13.AddSession13Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(13)
                    dsCalendarPrintData.Session14.AddSession14Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(14)
                    dsCalendarPrintData.Session15.AddSession15Row(DateString, Subject, apt.Body)
                Case strSessionNamesInUse(15)
                    dsCalendarPrintData.Session16.AddSession16Row(DateString, Subject, apt.Body)
                Case Else
                    blnSessionNotFound = True
            End Select
        Else
            blnSessionNotFound = True
        End If
        If blnSessionNotFound Then
            'add to the subreports that show messages from after or before sessions
            dsCalendarPrintData.SessionAfterSessions.AddSessionAfterSessionsRow(DateString, Subject, apt.Body)

        End If

    End Sub

    ''' <summary>
    ''' Builds yyyyMMdd text with zero-padded month and day. Month 3 and day 5 become "03" and "05",
    ''' so text order matches date order for four-digit years.
    ''' </summary>
    Private Function SortableDateString(ByVal dt As Date) As String
        Dim strYear, strMonth, strDay As String
        strYear = dt.Year.ToString
        If dt.Month < 10 Then
            strMonth = "0" & dt.Month.ToString
        Else
            strMonth = dt.Month.ToString
        End If
        If dt.Day < 10 Then
            strDay = "0" & dt.Day.ToString
        Else
            strDay = dt.Day.ToString
        End If
        Return strYear & strMonth & strDay
    End Function

#End Region


#End Region

    Private Sub TermDatesDataGridView_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)

    End Sub

#Region "Setup report viewer controld and edit print data"
#Region "Set up reports"

    ''' <summary>
    ''' Runs once. It sets viewer options, fetches both page headers, looks up all named sections
    ''' and objects, then binds data. The left panel is enabled only after this succeeds.
    ''' </summary>
    Private Sub PrepareReportAndViewer()

        If blnReportLoaded Then
        Else

            panProgress.Visible = True
            SetReportViewerProperties()
            FirstCallToReportDocument()
            CreateReportObjects()
            SetDataSources()
            panProgress.Visible = False

            panLeft.Enabled = True
            blnReportLoaded = True
        End If
    End Sub

    ''' <summary>
    ''' Hides most viewer buttons, so printing and exporting go through the form's own
    ''' licence-checked buttons. Zoom 1 is page width and zoom 2 is whole page.
    ''' </summary>
    Private Sub SetReportViewerProperties()
        StatusText("Setting report viewer properties")
        With CrystalReportViewer2
            .DisplayBackgroundEdge = False
            .DisplayStatusBar = False
            .DisplayToolbar = True
            .EnableDrillDown = False
            .ShowCloseButton = False
            .ShowExportButton = False
            .ShowGotoPageButton = False
            .ShowGroupTreeButton = False
            .ShowPageNavigateButtons = True
            .ShowPrintButton = False
            .ShowRefreshButton = False
            .ShowTextSearchButton = False
            .ShowZoomButton = False
            .Zoom(1)
            .Visible = True
        End With
    End Sub

#Region "Setup report controls"


    ''' <summary>
    ''' Fetches the page header sections of the main and week-to-row reports; CreateReportObjects
    ''' reads the header text objects from them.
    ''' </summary>
    Private Sub FirstCallToReportDocument()
        StatusText("The printout details will take a few moments to load.  Once the printout has loaded you can use the buttons on the left.")
        crSectPageHeader = crptAcademicCalendar1.ReportDefinition.Sections("sectPageHeader")
        crSectPageHeaderWtR = crptWeekToRow1.ReportDefinition.Sections("sectPageHeaderWtR")

    End Sub

    ''' <summary>
    ''' Looks up every section and object by its name in the report design, so renaming one in the
    ''' report breaks the lookup here. The three header texts are copied into both reports.
    ''' </summary>
    Private Sub CreateReportObjects()

        StatusText("Creating page header")

        StatusText("Creating text  objects")

        crTxtSchool = CType(crSectPageHeader.ReportObjects("txtSchoolName"), TextObject)
        crTxtReportTitle = CType(crSectPageHeader.ReportObjects("txtReportTitle"), TextObject)
        crTxtHeaderMemo = CType(crSectPageHeader.ReportObjects("txtMemo"), TextObject)

        crTxtSchoolWtR = CType(crSectPageHeaderWtR.ReportObjects("txtSchoolName"), TextObject)
        crTxtReportTitleWtR = CType(crSectPageHeaderWtR.ReportObjects("txtReportTitle"), TextObject)
        crTxtHeaderMemoWtR = CType(crSectPageHeaderWtR.ReportObjects("txtMemo"), TextObject)

        crTxtSchool.Text = schoolName
        crTxtReportTitle.Text = reportTitle
        crTxtHeaderMemo.Text = reportMemo

        crTxtSchoolWtR.Text = schoolName
        crTxtReportTitleWtR.Text = reportTitle
        crTxtHeaderMemoWtR.Text = reportMemo

        StatusText("Creating section headers")

        crSectTermHeader = crptAcademicCalendar1.ReportDefinition.Sections("sectTermHeader")
        crSectWeekHeader = crptAcademicCalendar1.ReportDefinition.Sections("sectWeekHeader")
        crSectDayHeader = crptAcademicCalendar1.ReportDefinition.Sections("sectDayHeader")

        StatusText("Creating details sections")

        crSectAllDayAppointmentDetails = crptAcademicCalendar1.ReportDefinition.Sections("sectAllDayAppointmentDetails")
        crSectTimedAppointmentDetails = crptAcademicCalendar1.ReportDefinition.Sections("sectTimedAppointmentDetails")
        crSectBody = crptAcademicCalendar1.ReportDefinition.Sections("sectBody")


        StatusText("Creating footer sections")
        crSectDayFooterSession1 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession1")
        crSectDayFooterSession2 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession2")
        crSectDayFooterSession3 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession3")
        crSectDayFooterSession4 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession4")
        crSectDayFooterSession5 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession5")
        crSectDayFooterSession6 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession6")
        crSectDayFooterSession7 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession7")
        crSectDayFooterSession8 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession8")
        crSectDayFooterSession9 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession9")
        crSectDayFooterSession10 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession10")
        crSectDayFooterSession11 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession11")
        crSectDayFooterSession12 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession12")
        crSectDayFooterSession13 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession13")
        crSectDayFooterSession14 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession14")
        crSectDayFooterSession15 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession15")
        crSectDayFooterSession16 = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterSession16")
        txtSession1 = CType(crSectDayFooterSession1.ReportObjects("txtSession1"), TextObject)
        txtSession2 = CType(crSectDayFooterSession2.ReportObjects("txtSession2"), TextObject)
        txtSession3 = CType(crSectDayFooterSession3.ReportObjects("txtSession3"), TextObject)
        txtSession4 = CType(crSectDayFooterSession4.ReportObjects("txtSession4"), TextObject)
        txtSession5 = CType(crSectDayFooterSession5.ReportObjects("txtSession5"), TextObject)
        txtSession6 = CType(crSectDayFooterSession6.ReportObjects("txtSession6"), TextObject)
        txtSession7 = CType(crSectDayFooterSession7.ReportObjects("txtSession7"), TextObject)
        txtSession8 = CType(crSectDayFooterSession8.ReportObjects("txtSession8"), TextObject)
        txtSession9 = CType(crSectDayFooterSession9.ReportObjects("txtSession9"), TextObject)
        txtSession10 = CType(crSectDayFooterSession10.ReportObjects("txtSession10"), TextObject)
        txtSession11 = CType(crSectDayFooterSession11.ReportObjects("txtSession11"), TextObject)
        txtSession12 = CType(crSectDayFooterSession12.ReportObjects("txtSession12"), TextObject)
        txtSession13 = CType(crSectDayFooterSession13.ReportObjects("txtSession13"), TextObject)
        txtSession14 = CType(crSectDayFooterSession14.ReportObjects("txtSession14"), TextObject)
        txtSession15 = CType(crSectDayFooterSession15.ReportObjects("txtSession15"), TextObject)
        txtSession16 = CType(crSectDayFooterSession16.ReportObjects("txtSession16"), TextObject)


        crDayFooterLast = crptAcademicCalendar1.ReportDefinition.Sections("sectDayFooterLast")

        crWeekFooter = crptAcademicCalendar1.ReportDefinition.Sections("sectWeekFooter")
        crTermFooter = crptAcademicCalendar1.ReportDefinition.Sections("sectTermFooter")

        StatusText("Creating sub-reports")
        ' The subreport's position in each footer's object list differs (0, 1 or 2), so these
        ' indexes are tied to the report layout.
        crReportObjects = Me.crSectDayFooterSession1.ReportObjects
        crSubrptSession1 = CType(crReportObjects.Item(0), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession2.ReportObjects
        crSubrptSession2 = CType(crReportObjects.Item(0), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession3.ReportObjects
        crSubrptSession3 = CType(crReportObjects.Item(1), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession4.ReportObjects
        crSubrptSession4 = CType(crReportObjects.Item(1), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession5.ReportObjects
        crSubrptSession5 = CType(crReportObjects.Item(1), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession6.ReportObjects
        crSubrptSession6 = CType(crReportObjects.Item(1), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession7.ReportObjects
        crSubrptSession7 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession8.ReportObjects
        crSubrptSession8 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession9.ReportObjects
        crSubrptSession9 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession10.ReportObjects
        crSubrptSession10 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession11.ReportObjects
        crSubrptSession11 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession12.ReportObjects
        crSubrptSession12 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession13.ReportObjects
        crSubrptSession13 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession14.ReportObjects
        crSubrptSession14 = CType(crReportObjects.Item(2), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession15.ReportObjects
        crSubrptSession15 = CType(crReportObjects.Item(1), SubreportObject)

        crReportObjects = Me.crSectDayFooterSession16.ReportObjects
        crSubrptSession16 = CType(crReportObjects.Item(1), SubreportObject)

    End Sub
#End Region

    ''' <summary>
    ''' Binds the print dataset to whichever report the current print type uses.
    ''' </summary>
    Private Sub SetDataSources()
        Try
            Select Case selectedPrintoutType
                Case = PrintoutType.RowPerWeek
                    crptWeekToRow1.SetDataSource(dsCalendarPrintData)

                Case Else
                    crptAcademicCalendar1.SetDataSource(dsCalendarPrintData)
            End Select

        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the session names for the selected date and writes all sixteen labels; slots without
    ''' a session show "Not in use". Comparing the count with Nothing compares it with 0.
    ''' </summary>
    Private Sub PassSessionNamesToReport()
        If dsAcalDataInForm.Sessions.Count = Nothing Then
            Exit Sub
        End If
        GetSessionNames()

        Try
            txtSession1.Text = strSessionNamesAndTimes(0)
            txtSession2.Text = strSessionNamesAndTimes(1)
            txtSession3.Text = strSessionNamesAndTimes(2)
            txtSession4.Text = strSessionNamesAndTimes(3)
            txtSession5.Text = strSessionNamesAndTimes(4)
            txtSession6.Text = strSessionNamesAndTimes(5)
            txtSession7.Text = strSessionNamesAndTimes(6)
            txtSession8.Text = strSessionNamesAndTimes(7)
            txtSession9.Text = strSessionNamesAndTimes(8)
            txtSession10.Text = strSessionNamesAndTimes(9)
            txtSession11.Text = strSessionNamesAndTimes(10)
            txtSession12.Text = strSessionNamesAndTimes(11)
            txtSession13.Text = strSessionNamesAndTimes(12)
            txtSession14.Text = strSessionNamesAndTimes(13)
            txtSession15.Text = strSessionNamesAndTimes(14)
            txtSession16.Text = strSessionNamesAndTimes(15)
        Catch ex As Exception

        End Try

    End Sub
    Private Sub ClearReportViewerTabText()
        Try

            For Each c As Control In CrystalReportViewer2.Controls
                If TypeOf (c) Is PageView Then
                    CType(c.Controls(0), TabControl).TabPages(0).Text = "   Select pages        "
                    CType(c.Controls(0), TabControl).TabPages(0).Height = 0
                End If
            Next

        Catch ex As Exception
            ErrorHandler.Handle(ex, "ClearReportViewerTabText", "")
        End Try
    End Sub
#End Region

#Region "Show report"

    ''' <summary>
    ''' Redraws the report for the current options. SetPageBreaks sets the print type that the later
    ''' steps read: AddModeToPrintData, ShowAppointmentBody and SetSessionHeights. The viewer stays
    ''' hidden until it is refreshed.
    ''' </summary>
    Private Sub ShowReport()
        If blnFormLoaded Then
            Me.Cursor = Cursors.WaitCursor
            CrystalReportViewer2.Visible = False
            SetReportAndDataSource()
            panLeft.Enabled = True
            SetPageBreaks()
            AddModeToPrintData()
            ShowAppointmentBody()
            SetSessionHeights()
            PassSessionNamesToReport()
            HideMainReportTab()

            Try
                CrystalReportViewer2.Zoom(2)
                CrystalReportViewer2.RefreshReport()
                CrystalReportViewer2.Visible = True
                panLeft.Enabled = True
            Catch ex As Exception
                ErrorHandler.Handle(ex, "", "")
            End Try

            Me.Cursor = Cursors.Default
            StatusText("")
        End If
    End Sub
    Private Sub SetReportAndDataSource()

        Select Case selectedPrintoutType
            Case = PrintoutType.RowPerWeek
                CrystalReportViewer2.ReportSource = crptWeekToRow1
                crptWeekToRow1.SetDataSource(dsCalendarPrintData)
            Case Else
                CrystalReportViewer2.ReportSource = crptAcademicCalendar1
                crptAcademicCalendar1.SetDataSource(dsCalendarPrintData)
        End Select

    End Sub

    ''' <summary>
    ''' Copies the layout name into each row and forces weekend rows to untimetabled, since 1 = 0 is
    ''' False. The dataset, with its schema, is then written as XML to the application data folder.
    ''' </summary>
    Private Sub AddModeToPrintData()

        For Each DayRow As dsPrintData.PrintDataRow In dsCalendarPrintData.PrintData.Rows
            With DayRow
                .PrintMode = selectedPrintoutType.ToString
                If .DayOfWeek = "Saturday" Or .DayOfWeek = "Sunday" Then
                    .Timetabled = (1 = 0)
                End If

            End With
        Next
        dsCalendarPrintData.WriteXml(Locations.AppDataFolderPath & "\ACalPrintdata.xml", XmlWriteMode.WriteSchema)

    End Sub

    ''' <summary>
    ''' The appointment body section is visible only in list layouts with Show body ticked; every
    ''' other layout suppresses it.
    ''' </summary>
    Private Sub ShowAppointmentBody()
        Select Case selectedPrintoutType
            Case = PrintoutType.ListDay, PrintoutType.ListWeek, PrintoutType.ListTerm
                Try
                    Select Case chkShowBody.Checked
                        Case True
                            crSectBody.SectionFormat.EnableSuppress = False
                        Case False
                            crSectBody.SectionFormat.EnableSuppress = True
                    End Select
                Catch ex As Exception
                End Try
            Case Else
                Try
                    crSectBody.SectionFormat.EnableSuppress = True
                Catch ex As Exception

                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Session heights apply only to the two layouts that use session footers; the other layouts
    ''' keep the report's design heights.
    ''' </summary>
    Private Sub SetSessionHeights()

        If selectedPrintoutType = PrintoutType.WeekWithSessions _
            OrElse selectedPrintoutType = PrintoutType.DayWithSessions _
            Then
            Dim intHeight As Integer = SessionHeight()
            SetHeightForSingleSession(intHeight, crSectDayFooterSession1, txtSession1, crSubrptSession1)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession2, txtSession2, crSubrptSession2)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession3, txtSession3, crSubrptSession3)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession4, txtSession4, crSubrptSession4)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession5, txtSession5, crSubrptSession5)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession6, txtSession6, crSubrptSession6)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession7, txtSession7, crSubrptSession7)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession8, txtSession8, crSubrptSession8)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession9, txtSession9, crSubrptSession9)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession10, txtSession10, crSubrptSession10)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession11, txtSession11, crSubrptSession11)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession12, txtSession12, crSubrptSession12)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession13, txtSession13, crSubrptSession13)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession14, txtSession14, crSubrptSession14)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession15, txtSession15, crSubrptSession15)
            SetHeightForSingleSession(intHeight, crSectDayFooterSession16, txtSession16, crSubrptSession16)

        End If
    End Sub
    ''' <summary>
    ''' The children are zeroed first so the section can shrink below its contents. The section then
    ''' shrinks in steps of 5 until it is below h + 20, and the children are set to h. With h = 500,
    ''' a 700-high section ends at 515; one at 520 or less is left alone.
    ''' </summary>
    Private Sub SetHeightForSingleSession(ByVal h As Integer, ByRef sect As Section, ByRef txt As TextObject, ByRef subrpt As SubreportObject)
        With sect
            Try
                subrpt.Height = 0
                txt.Height = 0
                If .Height > h + intSectionHightSupplement Then
                    Do
                        Try
                            .Height -= 5
                        Catch
                            Exit Do
                        End Try
                    Loop Until .Height < h + intSectionHightSupplement
                End If
                subrpt.Height = h
                txt.Height = h
            Catch ex As Exception
                ErrorHandler.Handle(ex, "GS.ACal.frmPrint.SetHeightForSingleSession", "")
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Shares 9000 report units among the sessions. The day layout with 6 sessions gives 1500 each.
    ''' The week layout divides by sessions × 6: 6 sessions give 250, and 8 sessions give 187.5,
    ''' which CInt makes 188 and the minimum raises to 200. Zero sessions shows a message and
    ''' returns 10.
    ''' </summary>
    Private Function SessionHeight() As Integer

        Dim intHeightCurrentSession As Integer
        Dim intHeightArea As Integer = 9000
        Try
            intNumberOfSessions = GetSessionCountFor(m_SelectedDate)
            ' Nothing compared with an Integer means 0.
            If intNumberOfSessions = Nothing Then
                MsgBox("No session times have been defined", MsgBoxStyle.OkOnly, "No sessions defined")
                intHeightCurrentSession = 10
                Exit Try
            End If
            Select Case selectedPrintoutType
                Case = PrintoutType.DayWithSessions
                    intHeightCurrentSession = CInt(intHeightArea / intNumberOfSessions)
                Case = PrintoutType.WeekWithSessions
                    Dim intH As Integer = CInt(intHeightArea / (intNumberOfSessions * 6))
                    If intH < 200 Then intH = 200
                    intHeightCurrentSession = intH
            End Select
        Catch ex As Exception
            ErrorHandler.Handle(ex, "GS.ACal.frmPrint.SessionHeight", "")
        End Try
        Return intHeightCurrentSession

    End Function
    ''' <summary>
    ''' Sets the print type from the checked layout and new-page buttons; a list layout with neither
    ''' day nor week ticked falls to ListTerm. The customise group is enabled only for lists. If no
    ''' layout button is checked, the type is left as it was.
    ''' </summary>
    Private Sub SetPageBreaks()
        Select Case True
            Case optDay.Checked
                selectedPrintoutType = PrintoutType.DayWithSessions
                grpCustomiseListView.Enabled = False
            Case optList.Checked
                grpCustomiseListView.Enabled = True
                Select Case True
                    Case optNewPageEachDay.Checked
                        selectedPrintoutType = PrintoutType.ListDay
                    Case optNewPageEachWeek.Checked
                        selectedPrintoutType = PrintoutType.ListWeek
                    Case Else
                        selectedPrintoutType = PrintoutType.ListTerm
                End Select
            Case optWorkWeek.Checked
                selectedPrintoutType = PrintoutType.WeekWithSessions
                grpCustomiseListView.Enabled = False
            Case optRowPerWeek.Checked
                selectedPrintoutType = PrintoutType.RowPerWeek
                grpCustomiseListView.Enabled = False
        End Select
    End Sub

    Private Sub SetPageBreakEachDay()
        crDayFooterLast.SectionFormat.EnableNewPageAfter = True
        crWeekFooter.SectionFormat.EnableNewPageAfter = False
        crTermFooter.SectionFormat.EnableNewPageAfter = False
    End Sub
    Private Sub SetPageBreakEachWeek()
        Try
            crDayFooterLast.SectionFormat.EnableNewPageAfter = False
            crWeekFooter.SectionFormat.EnableNewPageAfter = True
            crTermFooter.SectionFormat.EnableNewPageAfter = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetPageBreakTerm()
        crDayFooterLast.SectionFormat.EnableNewPageAfter = False
        crWeekFooter.SectionFormat.EnableNewPageAfter = False
        crTermFooter.SectionFormat.EnableNewPageAfter = True
    End Sub

    Private Sub SetPageBreakEachYear()
        Try
            crDayFooterLast.SectionFormat.EnableNewPageAfter = False
        Catch
        End Try
        Try
            crWeekFooter.SectionFormat.EnableNewPageAfter = False
        Catch
        End Try

        Try
            crTermFooter.SectionFormat.EnableNewPageAfter = False
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Show and Refresh repaint the form while long work runs on the UI thread. During Load, Show
    ''' also makes the form visible before loading finishes.
    ''' </summary>
    Private Sub StatusText(strMessage As String)
        StatusMessage.Text = strMessage
        StatusStrip1.Refresh()
        Show()

        Refresh()
    End Sub


    ''' <summary>
    ''' Collapses the viewer's tab strip to a fixed 0 × 1 item size, which hides the main report tab
    ''' headers.
    ''' </summary>
    Private Sub HideMainReportTab()
        'Hide 'main report tab'
        'work through CrystalReportViewer controls collection
        'find the PageView object which is the parent to the tabcontrol
        'and the tab control
        'hide header of main report
        For Each c As Control In CrystalReportViewer2.Controls
            If c.GetType Is GetType(PageView) Then
                Dim p As PageView = CType(c, PageView)
                For Each t As Control In p.Controls
                    If t.GetType Is GetType(TabControl) Then
                        Dim tc As TabControl = CType(t, TabControl)
                        tc.ItemSize = New Size(0, 1)
                        tc.SizeMode = TabSizeMode.Fixed
                    End If
                Next
            End If
        Next

    End Sub

#End Region
#End Region


    ''' <summary>
    ''' Builds "Week 3, Spring" when numbering is on, or "Spring (week beginning &lt;short
    ''' date&gt;)" when it is off, and appends ", Timetable &lt;name&gt;" when the two-week flag is
    ''' set. AddRowToDaysData later splits this text on its commas.
    ''' </summary>
    Public Function SetWeekName(ByVal dt As Date, strTerm As String) As String
        Dim strReturn As String
        If blnNumberWeeks Then
            strReturn = String.Format("Week {0}, {1}", intWeek, strTerm)
        Else
            strReturn = String.Format("{0} (week beginning {1})", strTerm, dt.ToShortDateString)
        End If
        If blnTwoWeekTimetable Then
            If CurrentWeekType = WeekType.A Then
                strReturn = strReturn & ", Timetable " & selectedYear.WeekAname
            Else
                strReturn = strReturn & ", Timetable " & selectedYear.WeekBname
            End If
        End If
        Return strReturn
    End Function

#Region "Fill session time variables and find counters for number of sessions"
    ''' <summary>
    ''' Resets all 21 name and label slots to "Not in use", then fills them in view order from the
    ''' sessions of the selected date. The same date drives GetSessionCountFor, so
    ''' intNumberOfSessions matches the view's count.
    ''' </summary>
    Private Sub GetSessionNames()

        Dim i As Integer = 0
        Try
            For SessionArrayCounter As Integer = 0 To strSessionNamesInUse.Length - 1
                strSessionNamesInUse(SessionArrayCounter) = "Not in use"
                strSessionNamesAndTimes(SessionArrayCounter) = "Not in use"
            Next

            Dim drvSessionsForDate As DataView = dsAcalDataInForm.SessionsForDay(m_SelectedDate)
            intNumberOfSessions = GetSessionCountFor(m_SelectedDate)

            ReDim strSessionNames(intNumberOfSessions + 1)

            If drvSessionsForDate IsNot Nothing Then
                For Each drv As DataRowView In drvSessionsForDate
                    strSessionNamesInUse(i) = drv("Name").ToString
                    ' Late-bound calls on the column values, which must hold dates for
                    ' ToShortTimeString to work.
                    strSessionNamesAndTimes(i) = drv("StartTime").ToShortTimeString & " to " & drv("EndTime").ToShortTimeString & " " & drv("Name").ToString
                    i += 1
                Next
            End If

        Catch ex As Exception
            ErrorHandler.Handle(ex, "frmPrint", "GetSessionNames")
        End Try

    End Sub

    ''' <summary>
    ''' Counts the sessions defined for the selected date. A null view gives 0, and after a handled
    ''' error the function falls through to 0, the Integer default.
    ''' </summary>
    Private Function GetSessionCountFor(ByVal dt As Date) As Integer
        Try
            Dim drv As DataView = dsAcalDataInForm.SessionsForDay(m_SelectedDate)
            If drv IsNot Nothing Then
                Return drv.Count
            Else
                Return 0
            End If

        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Function


#End Region


#Region "ButtonClick and checked event for view options"
    ''' <summary>
    ''' Zoom 2 fits the whole page in the viewer.
    ''' </summary>
    Private Sub optWholePage_CheckedChanged(sender As Object, e As EventArgs) Handles optWholePage.CheckedChanged

        If optWholePage.Checked = True Then
            CrystalReportViewer2.Zoom(2)
        End If

    End Sub
    ''' <summary>
    ''' Zoom 1 fits the page width.
    ''' </summary>
    Private Sub optPageWidth_CheckedChanged(sender As Object, e As EventArgs) Handles optPageWidth.CheckedChanged

        If optPageWidth.Checked = True Then

            CrystalReportViewer2.Zoom(1)
        End If

    End Sub
    ''' <summary>
    ''' Fires for both the button being unchecked and the one being checked, so one switch can run
    ''' ShowReport twice. The flag ignores events raised while Load sets the defaults.
    ''' </summary>
    Private Sub ChangePrintFormat() Handles optWorkWeek.CheckedChanged, optRowPerWeek.CheckedChanged, optList.CheckedChanged, optDay.CheckedChanged
        If blnFormLoaded Then

            ShowReport()
        End If
    End Sub
#End Region

#Region "Program flow"

    ''' <summary>
    ''' On OK, the edited texts go to both reports' headers, the registry and the saved settings.
    ''' The report is redrawn whether or not OK was chosen.
    ''' </summary>
    Private Sub btnEditText_Click(sender As Object, e As EventArgs) Handles btnEditText.Click
        Dim text As New frmPrintPreviewText
        With text
            .SchoolName = schoolName
            .ReportTitle = reportTitle
            .ReportMemo = reportMemo
            .txtEstablishmentName.Focus()
            .ShowDialog()
            If .DialogResult = System.Windows.Forms.DialogResult.OK Then

                schoolName = .SchoolName
                reportTitle = .ReportTitle
                reportMemo = .ReportMemo

                crTxtSchool.Text = .SchoolName
                crTxtReportTitle.Text = .ReportTitle
                crTxtHeaderMemo.Text = .ReportMemo
                crTxtSchoolWtR.Text = .SchoolName
                crTxtReportTitleWtR.Text = .ReportTitle
                crTxtHeaderMemoWtR.Text = .ReportMemo
                RegManager.Write("SchoolName", .SchoolName)
                RegManager.Write("ReportTitle", .ReportTitle)
                RegManager.Write("ReportMemo", .ReportMemo)
                My.Settings.Save()
            End If
        End With
        text = Nothing
        ShowReport()
    End Sub
    ''' <summary>
    ''' ShowReport itself checks blnFormLoaded, so events raised during Load do nothing.
    ''' </summary>
    Private Sub UserChangesListFormat(sender As Object, e As EventArgs) Handles chkShowBody.CheckedChanged _
        , optNewPageEachDay.CheckedChanged, optNewPageEachWeek.CheckedChanged, optNewPageEachTerm.CheckedChanged
        ShowReport()
    End Sub
    ''' <summary>
    ''' Printing uses the viewer's print dialog, and only a licensed copy can print; each print is
    ''' recorded with LogPrintAction.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        If Licence.IsLicenced Then
            CrystalReportViewer2.PrintReport()
            LogPrintAction()
        Else
            UnlicencedAttemptToPrintOrExport()
        End If
    End Sub

    Private Sub btnExportToWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToWord.Click

        If Licence.IsLicenced Then
            Try
                ' The file name is the report title in the Documents folder. A title that is not a
                ' valid file name makes the export fail, and the catch below handles it.
                Dim strxFileLocation As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & reportTitle & ".doc"
                StatusText("Saving report as " & strxFileLocation)
                Select Case selectedPrintoutType
                    Case = PrintoutType.RowPerWeek
                        crptWeekToRow1.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.WordForWindows, strxFileLocation)
                    Case Else
                        crptAcademicCalendar1.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.WordForWindows, strxFileLocation)
                End Select

                StatusText("Opening Word to show " & strxFileLocation)
                ' Opens the exported file with the application associated with its extension.
                Process.Start(strxFileLocation)
                LogPrintAction()
            Catch ex As Exception
                ErrorHandler.Handle(ex, "btnExportToWord", "Click")
            End Try
            StatusText("")
        Else
            UnlicencedAttemptToPrintOrExport()
        End If
    End Sub

    Private Sub btnExportToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportToPDF.Click
        'Use an OS way of being able to open multiple file types
        'opening a pdf file on Vista/7 etc will automatically open best application.

        If Licence.IsLicenced Then
            ' Same export path as Word, but in PDF format; the file is then opened with the
            ' default PDF application.
            Try
                Dim strxFileLocation As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & reportTitle & ".pdf"
                StatusText("Saving report as " & strxFileLocation)
                Select Case selectedPrintoutType
                    Case = PrintoutType.RowPerWeek
                        crptWeekToRow1.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, strxFileLocation)
                    Case Else
                        crptAcademicCalendar1.ExportToDisk(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, strxFileLocation)
                End Select
                StatusText("Opening Adobe Reader to show " & strxFileLocation)
                Process.Start(strxFileLocation)
                LogPrintAction()
            Catch ex As Exception
                ErrorHandler.Handle(ex, "btnExportToPDF", "Click")
            End Try

            StatusText("")

        Else
            UnlicencedAttemptToPrintOrExport()
        End If
    End Sub
    ''' <summary>
    ''' Turns the base action into a detailed code based on the chosen layout and whether bodies are
    ''' shown, then saves settings. Combinations with no code listed log nothing.
    ''' </summary>
    Friend Sub LogPrintAction()

        Select Case selectedAction
            Case ACalUsageLog.Action._9010
                If optList.Checked And chkShowBody.Checked = False Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9011, 1, "")
                ElseIf optList.Checked And chkShowBody.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9012, 1, "")
                ElseIf optDay.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9013, 1, "")
                End If

            Case ACalUsageLog.Action._9020
                If optList.Checked And chkShowBody.Checked = False Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9021, 1, "")
                ElseIf optList.Checked And chkShowBody.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9022, 1, "")
                ElseIf optDay.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9023, 1, "")
                ElseIf optWorkWeek.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9024, 1, "")

                End If
            Case ACalUsageLog.Action._9030
                If optList.Checked And chkShowBody.Checked = False Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9031, 1, "")
                ElseIf optList.Checked And chkShowBody.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9032, 1, "")
                ElseIf optDay.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9033, 1, "")
                ElseIf optWorkWeek.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9035, 1, "")
                ElseIf optRowPerWeek.Checked Then
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action._9034, 1, "")
                End If

        End Select

        My.Settings.Save()
    End Sub
    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.Print)

    End Sub
    ''' <summary>
    ''' Shown instead of printing or exporting when the copy is not licensed.
    ''' </summary>
    Private Sub UnlicencedAttemptToPrintOrExport()
        Dim SB As New Text.StringBuilder

        SB.AppendLine("You are running in evaluation mode")
        SB.AppendLine()
        SB.AppendLine("Without a licence you cannot print or export.")


        MessageBox.Show(SB.ToString, "Academic Calandar", MessageBoxButtons.OK)

    End Sub

#End Region

End Class
