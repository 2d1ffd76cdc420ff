Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "set up the year's data and create its appointments in Outlook; update timetables":
''' the Setup ribbon button or Module1's routines, frmDataSetup, frmCreateAppointments /
''' frmTimetableUpdateDates, and the items written into the stand-in's calendar. A timer answers
''' the dialogs as the user would. The user is unlicensed, so at most 11 items are made per test.
''' </summary>
Public Class SetupJobTests
    ''' <summary>
    ''' These flags let reflection reach private and shared members alike: the Locations folder
    ''' fields, Module1's routines and field, the forms' button fields and the message box's text
    ''' field.
    ''' </summary>
    Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    Private ReadOnly addin As Assembly = GetType(ACal4.AddinModule).Assembly
    Private ReadOnly calendar As Outlook.MAPIFolder
    ''' <summary>
    ''' Holds the text of every message box the timer closed, in the order they appeared; the tests
    ''' read said.Last() as the routine's closing summary.
    ''' </summary>
    Private ReadOnly said As New List(Of String)
    ' What the user ticks on frmCreateAppointments, and the span given to frmTimetableUpdateDates.
    Private tickTermDates As Boolean = True, tickDays As Boolean = False, tickEvents As Boolean = True
    ''' <summary>
    ''' Only the update test changes this span; the other tests never reach frmTimetableUpdateDates.
    ''' </summary>
    Private updateSpan As Date() = {New Date(2026, 9, 1), New Date(2026, 10, 31)}

    Public Sub New()
        ' A new Guid per instance gives each test its own folder, so data saved by one test is
        ' never read by another.
        Dim folder = Path.Combine(Path.GetTempPath(), "acal-setupjob-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' The private shared path fields are overwritten so the add-in's data and log files land
        ' in this test's folder.
        GetType(Locations).GetField("_appDataFolderPath", Any).SetValue(Nothing, folder)
        GetType(Locations).GetField("_logFolderPath", Any).SetValue(Nothing, folder)
        ' The store path is set before the Outlook application is created two lines below.
        Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(folder, "store"))
        Info.ProductCode = "ACal"
        Info.OutlookApplication = New Outlook.Application()
        CyviTia.ACalWinFormLib.Logic.CurrentCalendarFolder.SetToDefaultCalendar()
        calendar = Info.OutlookApplication.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        ' Each test starts with no years listed, an evaluation counter of 0 and free periods off,
        ' so the expected calendars hold only the items the test asks for.
        ACalData.YearsDataset.Clear()
        Settings.EvalCounter = 0
        Settings.CreateFreePeriods = False
        Settings.Save()
    End Sub

    ''' <summary>
    ''' The settings come back late-bound as Object, so members such as EvalCounter are resolved at
    ''' run time.
    ''' </summary>
    Private ReadOnly Property Settings As Object
        Get
            Return AddinSettings()
        End Get
    End Property

    ''' <summary>
    ''' Saves year 2026-2027 (weeks start Monday, Mon-Fri or all week, sessions P1 9-10 and P2 11-12) with its
    ''' terms (name, start, end, week A/B or cycle day to start with), one all-day event on 24 Sep,
    ''' the years list and a timetable whose subjects come from lesson(session row).
    ''' </summary>
    Private Function SaveYear(terms As (String, Date, Date, Object)(), lesson As Func(Of ACalTimetable.TimetableSessionsRow, String),
                              Optional twoWeek As Boolean = False, Optional cycle As Integer = 0, Optional sevenDays As Boolean = False) As ACalTimetable
        Dim ds As New ACalDataset()
        Dim y = ds.Years.NewYearsRow()
        y.YearName = "2026-2027" : y.YearStartDate = New Date(2026, 9, 1) : y.WeekStartDoW = DayOfWeek.Monday
        ' A cycle of 0 means a plain weekly year: DayCountCycle is False and DaysInCycle stays 0.
        y.TwoWeekTimeTable = twoWeek : y.WeekAname = "A" : y.WeekBname = "B" : y.DayCountCycle = cycle > 0 : y.DaysInCycle = cycle
        y.SaturdaysTimeTabled = sevenDays : y.SundaysTimeTabled = sevenDays : y.MondaysTimeTabled = True : y.TuesdaysTimeTabled = True : y.WednesdaysTimeTabled = True : y.ThursdaysTimeTabled = True : y.FridaysTimeTabled = True
        ds.Years.AddYearsRow(y)
        Dim s = ds.Settings.NewSettingsRow()
        s.DayTerm = "Day" : s.WeekTerm = "Week" : s.TermTerm = "Term" : s.LastSelectedYearName = y.YearName
        ds.Settings.AddSettingsRow(s)
        For Each t In terms
            Dim r = ds.Terms.NewTermsRow()
            r.Name = t.Item1 : r.StartDate = t.Item2 : r.EndDate = t.Item3 : r.Timetabled = True : r.WeekNumbering = True : r.RestartNumbering = False
            ' Item4 must match the year's kind: an Integer start day when cycle > 0, otherwise a
            ' week name; CInt or CStr fails on the wrong kind.
            If cycle > 0 Then r.StartWithDay = CInt(t.Item4) Else r.StartWithWeek = CStr(t.Item4)
            ds.Terms.AddTermsRow(r)
        Next
        Dim ev = ds.Events.NewEventsRow()
        ' The all-day event has equal start and end, so Shown lists it as "24/09 00:00-24/09
        ' 00:00".
        ev.Subject = "Open evening" : ev.Start = New Date(2026, 9, 24) : ev.End = ev.Start : ev.AllDay = True : ev.Include = True : ev.ToBeDeleted = False
        ev.Category = "Parents"
        ds.Events.AddEventsRow(ev)
        ds.CreateDayTypeRowForNormalDay()
        For Each p In {("P1", 9), ("P2", 11)}
            Dim r = ds.Sessions.NewSessionsRow()
            ' Only the time of day shows in the calendar: P1 lands at 09:00-10:00 on each term
            ' day, whatever date these values carry.
            r.DayTypeID = ds.DayTypes(0).DayTypeID : r.Name = p.Item1 : r.StartTime = Date.Today.AddHours(p.Item2) : r.EndTime = Date.Today.AddHours(p.Item2 + 1)
            ds.Sessions.AddSessionsRow(r)
        Next
        ds.PopulateWeeksTableForAYear()
        ' The days table is filled only for a cycle year, after the weeks table.
        If cycle > 0 Then ds.PopulateDaysTableFromTerms()
        ACalData.BasicData = ds
        ds.SaveACalDataset()
        ACalData.YearsDataset.AddYear(y.YearStartDate, y.YearName, True)
        ACalData.YearsDataset.SaveYears()
        Dim tt As New ACalTimetable()
        ' Every session row the timetable holds is offered to lesson; a Nothing answer leaves that
        ' row's subject unset, so no lesson is made from it.
        tt.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables)
        For Each r In tt.TimetableSessions
            Dim subject = lesson(r)
            If subject IsNot Nothing Then r.Subject = subject
        Next
        tt.SaveTimetables(ACalTimetable.TimetableType.MyTimetables)
        Return tt
    End Function

    ''' <summary>
    ''' T1 starts on a Wednesday, so its week 1 has no Monday. T2 carries on the week count from T1
    ''' rather than restarting at 1.
    ''' </summary>
    Private Shared ReadOnly Terms As (String, Date, Date, Object)() = {
        ("T1", New Date(2026, 9, 2), New Date(2026, 9, 18), "A"), ("T2", New Date(2026, 9, 28), New Date(2026, 10, 9), "A")}

    Private Shared Sub Click(f As Form, button As String)
        ' The button is fetched from the form's field of that name, and its protected OnClick is
        ' raised directly.
        GetType(Button).GetMethod("OnClick", Any).Invoke(f.GetType().GetField(button, Any).GetValue(f), {EventArgs.Empty})
    End Sub

    Private Sub Run(routine As String, Optional updateTimetables As Boolean = False)
        Run(Sub() addin.GetType("ACal4.Module1").GetMethod(routine, Any).Invoke(Nothing, Nothing), updateTimetables)
    End Sub

    ''' <summary>Runs job while a timer answers each dialog once: message boxes are read and closed.</summary>
    Private Sub Run(job As Action, Optional updateTimetables As Boolean = False)
        ' HashSet.Add returns False for a form already seen, so each form is answered at most
        ' once.
        Dim answered As New HashSet(Of Form)
        ' A WinForms timer ticks on the UI thread, so it keeps firing while the job's modal
        ' dialogs pump messages.
        Using timer As New Timer With {.Interval = 150}
            AddHandler timer.Tick,
                Sub()
                    Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                    Dim boxes = open.Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                    For Each box In boxes
                        said.Add(CStr(box.GetType().GetField("msgbox_text", Any)?.GetValue(box)))
                        box.Close()
                    Next
                    ' While any message box is open, other forms wait for a later tick, so a form
                    ' behind a box is never answered first.
                    If boxes.Count > 0 Then Return
                    For Each f In open.Where(Function(x) answered.Add(x))
                        ' BeginInvoke posts Answer to run after this tick handler returns, so the
                        ' modal dialog it may open does not run inside the tick.
                        f.BeginInvoke(New Action(Sub() Answer(f, updateTimetables)))
                    Next
                End Sub
            timer.Start()
            job()
        End Using
    End Sub

    Private Sub Answer(f As Form, updateTimetables As Boolean)
        Select Case f.GetType().Name
            Case "frmDataSetup"
                ' Ticking this box before the create button is clicked sends the run on to
                ' frmTimetableUpdateDates, which the update test needs.
                If updateTimetables Then CType(f.GetType().GetField("chkShowUpdateActionColumn", Any).GetValue(f), CheckBox).Checked = True
                Click(f, "btnCreateOutlookApointments")
            Case "frmCreateAppointments"
                Dim c = CType(f, CyviTia.ACalWinFormLib.Forms.frmCreateAppointments)
                c.chkTermDates.Checked = tickTermDates : c.chkDays.Checked = tickDays : c.chkEvents.Checked = tickEvents
                Click(f, "OK_Button")
            Case "frmTimetableUpdateDates"
                Dim u = CType(f, CyviTia.ACalWinFormLib.frmTimetableUpdateDates)
                u.dateTimePickerStart.Value = updateSpan(0) : u.dateTimePickerEnd.Value = updateSpan(1)
                Click(f, "btnOK")
        End Select
    End Sub

    ''' <summary>The calendar's items in time order as "start-end subject [categories]".</summary>
    Private Function Shown() As List(Of String)
        ' The dates form fixed-width text: the subject starts at index 24, so Substring(24, 9)
        ' gives "T1 Week 1". Split(" ")(4) of "07/09 09:00-07/09 10:00 P1: Maths [..." gives
        ' "Maths".
        Return calendar.Items.Cast(Of Outlook.AppointmentItem)().OrderBy(Function(a) a.Start).ThenBy(Function(a) a.Subject).
            Select(Function(a) $"{a.Start:dd/MM HH:mm}-{a.End:dd/MM HH:mm} {a.Subject} [{a.Categories}]").ToList()
    End Function

    <Fact>
    Public Sub SetupThenCreateWritesTermWeeksEventAndTimetableIntoTheCalendar()
        Dim app = CType(Info.OutlookApplication, Outlook.Application)
        Dim addinModule = AddinOnStandIn.Start(app)
        ' Only Monday's P1 gets a subject, so the only lessons are on term Mondays.
        Dim tt = SaveYear(Terms, Function(r) If(r.DayOfWeekName = "Monday" AndAlso r.SessionName = "P1", "Maths", Nothing))

        Run(Sub() ACalHost.AddinStart.Click(addinModule, "AdxRibbonButtonSetup"))
        ' The add-in is stopped before the asserts, so a failed assert cannot leave it running.
        AddinOnStandIn.Stop(addinModule, app)

        ' The timetable current in setup (Module1.currentTtID) is the one whose lessons were made.
        Assert.Equal(tt.Timetables(0).TimetableID, addin.GetType("ACal4.Module1").GetField("currentTtID", Any).GetValue(Nothing))

        Dim maths = " P1: Maths [Maths 2026-2027, My Timetable 2026-2027]"
        ' There are five term weeks, one event and four Monday lessons (7 Sep, 14 Sep, 28 Sep, 5
        ' Oct). That makes 10 items, matching the summary and the counter below.
        Assert.Equal({"02/09 00:00-05/09 00:00 T1 Week 1 [Term dates 2026-2027]",
                      "07/09 00:00-12/09 00:00 T1 Week 2 [Term dates 2026-2027]", "07/09 09:00-07/09 10:00" & maths,
                      "14/09 00:00-19/09 00:00 T1 Week 3 [Term dates 2026-2027]", "14/09 09:00-14/09 10:00" & maths,
                      "24/09 00:00-24/09 00:00 Open evening [Parents 2026-2027,Events 2026-2027]",
                      "28/09 00:00-03/10 00:00 T2 Week 4 [Term dates 2026-2027]", "28/09 09:00-28/09 10:00" & maths,
                      "05/10 00:00-10/10 00:00 T2 Week 5 [Term dates 2026-2027]", "05/10 09:00-05/10 10:00" & maths}, Shown())
        Assert.Contains("10 new items were entered.", said.Last())
        Assert.DoesNotContain(said, Function(m) m.Contains("DBNull"))
        ' The counter goes up by one per item created: 0 + 10 = 10.
        Assert.Equal(10, Settings.EvalCounter)
    End Sub

    <Fact>
    Public Sub DayCountCycleRunsOnAcrossTheTermBoundaryFromTheDayTheTermStartsWith()
        ' With a 3-day cycle, T1 runs 7, 8, 9 Sep as days 1, 2, 3. T2 starts with day 2, so 14 and
        ' 15 Sep are days 2 and 3. Maths on day 2 therefore falls on 8 and 14 Sep.
        SaveYear({("T1", New Date(2026, 9, 7), New Date(2026, 9, 9), 1), ("T2", New Date(2026, 9, 14), New Date(2026, 9, 15), 2)},
                 Function(r) If(r.CycleDay = 2 AndAlso r.SessionName = "P1", "Maths", Nothing), cycle:=3)
        tickTermDates = False : tickEvents = False : tickDays = True

        Run("CreateOutlookAppointmentsWithDialog")

        Dim maths = " Maths [Maths, Timetable 2026-2027]"
        Assert.Equal({"07/09 00:00-07/09 00:00 Day 1 [Days 2026-2027]", "08/09 00:00-08/09 00:00 Day 2 [Days 2026-2027]",
                      "08/09 09:00-08/09 10:00" & maths, "09/09 00:00-09/09 00:00 Day 3 [Days 2026-2027]",
                      "14/09 00:00-14/09 00:00 Day 2 [Days 2026-2027]", "14/09 09:00-14/09 10:00" & maths,
                      "15/09 00:00-15/09 00:00 Day 3 [Days 2026-2027]"}, Shown())
    End Sub

    <Fact>
    Public Sub TwoWeekTimetableGivesWeekAAndWeekBLessonsInTurn()
        ' T2 starts again with week A. So 7 Sep (week B) is Art, 14 Sep (A) is Maths, 28 Sep (A)
        ' is Maths and 5 Oct (B) is Art.
        SaveYear(Terms, Function(r) If(r.DayOfWeekName = "Monday" AndAlso r.SessionName = "P1", If(r.WeekType = "A", "Maths", "Art"), Nothing), twoWeek:=True)
        tickTermDates = False : tickEvents = False

        Run("CreateOutlookAppointmentsWithDialog")

        Assert.Equal({"07/09 Art", "14/09 Maths", "28/09 Maths", "05/10 Art"},
                     Shown().Select(Function(a) a.Substring(0, 6) & a.Split(" "c)(4)))
    End Sub

    <Fact>
    Public Sub EventMarkedToBeDeletedIsRemovedFromTheCalendar()
        ' With no lessons and term dates unticked, the only item is the event, as Assert.Single
        ' expects.
        SaveYear(Terms, Function(r) Nothing)
        tickTermDates = False
        Run("CreateOutlookAppointmentsWithDialog")
        Assert.Single(Shown())
        ' The saved dataset is read back before the edit, so the flag is set on the data the
        ' second run reads.
        ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
        ACalData.BasicData.Events(0).ToBeDeleted = True
        ACalData.BasicData.SaveACalDataset()

        Run("CreateOutlookAppointmentsWithDialog")

        Assert.Empty(Shown())
        Assert.Contains("1 items were deleted", said.Last())
    End Sub

    <Fact>
    Public Sub UpdateChangesAndDeletesTheMarkedLessonsWithinTheSpan()
        ' Mondays get Maths and Tuesdays French, both at P1. Four term weeks each hold both days,
        ' giving 8 lessons.
        Dim tt = SaveYear(Terms, Function(r) If(r.SessionName <> "P1", Nothing, If(r.DayOfWeekName = "Monday", "Maths", If(r.DayOfWeekName = "Tuesday", "French", Nothing))))
        tickTermDates = False : tickEvents = False
        Run("CreateOutlookAppointmentsWithDialog")
        Assert.Equal(8, Shown().Count)
        tt.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables)
        For Each r In tt.TimetableSessions.Where(Function(x) Not x.IsSubjectNull())
            ' In a single-line If, both statements after Then apply only to Maths rows; every
            ' other row with a subject is marked Delete.
            If r.Subject = "Maths" Then r.Subject = "Physics" : r.Status = "Change" Else r.Status = "Delete"
        Next
        tt.SaveTimetables(ACalTimetable.TimetableType.MyTimetables)
        ' The span starts on 10 Sep, so 7 Sep Maths and 8 Sep French stay as they are. Three
        ' Mondays become Physics and three Tuesdays are deleted.
        updateSpan = {New Date(2026, 9, 10), New Date(2026, 10, 31)}

        Run("ShowSetupForm", updateTimetables:=True)

        Assert.Equal({"07/09 Maths", "08/09 French", "14/09 Physics", "28/09 Physics", "05/10 Physics"},
                     Shown().Select(Function(a) a.Substring(0, 6) & a.Split(" "c)(4)))
        Assert.Contains("[Physics 2026-2027, My Timetable 2026-2027]", Shown()(2))
        Assert.Contains("3 items were changed" & Environment.NewLine & "3 items were deleted", said.Last())
    End Sub

    <Fact>
    Public Sub UnlicensedUserCreatesNoMoreOnceTheEvaluationCounterPassesTen()
        SaveYear(Terms, Function(r) If(r.DayOfWeekName = "Monday" OrElse r.DayOfWeekName = "Tuesday", "Maths", Nothing))
        ' Starting at 8, the unlicensed limit allows three items (8 → 11). Only T1's first three
        ' week items are made.
        Settings.EvalCounter = 8

        Run("CreateOutlookAppointmentsWithDialog")

        Assert.Equal({"T1 Week 1", "T1 Week 2", "T1 Week 3"}, Shown().Select(Function(a) a.Substring(24, 9)))
        Assert.Equal(11, Settings.EvalCounter)
        Assert.Contains(said, Function(m) m.Contains("you can only make 10 appointments without a licence"))
    End Sub
    <Fact>
    Public Sub LessonsOfWeeksCutShortFollowTheYearsWeekStartAndTheTermEnd()
        ' The term runs from Wednesday 2 Sep to Wednesday 16 Sep. With Monday-start weeks, the
        ' lessons fall on 3, 6, 10 and 13 Sep; there is none on Thursday 17 Sep, which is past the
        ' term end.
        SaveYear({("T1", New Date(2026, 9, 2), New Date(2026, 9, 16), "")},
                 Function(r) If(r.SessionName = "P1" AndAlso (r.DayOfWeekName = "Sunday" OrElse r.DayOfWeekName = "Thursday"), r.DayOfWeekName, Nothing), sevenDays:=True)
        tickTermDates = False : tickEvents = False

        Run("CreateOutlookAppointmentsWithDialog")

        Assert.Equal({"03/09 Thursday", "06/09 Sunday", "10/09 Thursday", "13/09 Sunday"}, Shown().Select(Function(a) a.Substring(0, 6) & a.Split(" "c)(4)))
    End Sub
End Class
