Imports System.IO
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalPrint
Imports Microsoft.Office.Interop
Imports Xunit

''' <summary>
''' Print previews opened as the ribbon's Print button opens them, for a year 2026-2027 whose Autumn term runs
''' from Wednesday 2 to Friday 18 September 2026 with sessions P1 (9-10) and P2 (10-11). Each test has its own
''' data folder and Outlook store; the preview's data is read back from the ACalPrintdata.xml it writes.
''' </summary>
Public Class PrintTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "acal-print-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly olApp As Outlook.Application

    Public Sub New()
        ' What the add-in's start sets up, for a new user whose application data folder (on this machine
        ' $XDG_CONFIG_HOME) is the test's own, so the add-in makes its default data folder there.
        Info.ProductCode = "ACal" : Info.ProductName = "ACal" : Info.CompanyName = "CyviTiaPrintTests"
        Info.ProductVersion = New Version(4, 0) : Info.UsersSMTPAddress = "teacher@school.example"
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software").Close()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(folder, "AppData"))
        Locations.Init()
        Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(folder, "store"))
        olApp = New Outlook.Application
        Info.OutlookApplication = olApp
        ACalData.YearsDataset.Clear()

        Dim ds As New ACalDataset
        Dim y = ds.Years.NewYearsRow
        y.YearName = "2026-2027" : y.YearStartDate = New Date(2026, 9, 1) : y.WeekStartDoW = DayOfWeek.Monday
        ' Two-week, so the term fill also works out each term's A/B week.
        y.TwoWeekTimeTable = True : y.WeekAname = "A" : y.WeekBname = "B"
        y.MondaysTimeTabled = True : y.TuesdaysTimeTabled = True : y.WednesdaysTimeTabled = True
        y.ThursdaysTimeTabled = True : y.FridaysTimeTabled = True
        y.SaturdaysTimeTabled = False : y.SundaysTimeTabled = False
        ds.Years.AddYearsRow(y)
        Dim s = ds.Settings.NewSettingsRow
        s.DayTerm = "Day" : s.WeekTerm = "Week" : s.TermTerm = "Term" : s.LastSelectedYearName = "2026-2027"
        ds.Settings.AddSettingsRow(s)
        Dim t = ds.Terms.NewTermsRow
        t.Name = "Autumn" : t.StartDate = New Date(2026, 9, 2) : t.EndDate = New Date(2026, 9, 18)
        t.Timetabled = True : t.WeekNumbering = True : t.RestartNumbering = True
        ds.Terms.AddTermsRow(t)
        ds.CreateDayTypeRowForNormalDay()
        For Each p In {("P1", 9), ("P2", 10)}
            Dim r = ds.Sessions.NewSessionsRow
            r.DayTypeID = ds.DayTypes(0).DayTypeID : r.Name = p.Item1
            r.StartTime = Date.Today.AddHours(p.Item2) : r.EndTime = Date.Today.AddHours(p.Item2 + 1)
            ds.Sessions.AddSessionsRow(r)
        Next
        ds.SaveACalDataset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In System.Windows.Forms.Application.OpenForms.OfType(Of frmPrint).ToList
            f.Close()
        Next
    End Sub

    Private Sub AddAppointment(subject As String, start As Date, finish As Date, Optional allDay As Boolean = False)
        Dim apt As Outlook.AppointmentItem = olApp.CreateItem(Outlook.OlItemType.olAppointmentItem)
        apt.Subject = subject : apt.Start = start : apt.End = finish : apt.AllDayEvent = allDay
        apt.Save()
    End Sub

    ''' <summary>Selects the date in the calendar, opens the preview the way the print launcher does and reads its data.</summary>
    Private Function Preview(selected As Date, show As Action(Of clsCalendarPrinter)) As dsPrintData
        Dim explorer = olApp.ActiveExplorer
        explorer.CurrentFolder = olApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        CType(explorer.CurrentView, Outlook.CalendarView).SelectedStartTime = selected.AddHours(9)
        show(New clsCalendarPrinter)
        Dim ds As New dsPrintData
        ds.ReadXml(Path.Combine(Locations.AppDataFolderPath, "ACalPrintdata.xml"))
        Return ds
    End Function

    Private Shared Function Subjects(rows As IEnumerable(Of DataRow)) As String()
        Return rows.Select(Function(r) r("Subject").ToString).ToArray
    End Function

    <Fact>
    Public Sub DayPreviewPutsTheDaysAppointmentsInPrintDataAndTheirSessions()
        Dim day As New Date(2026, 9, 10)
        AddAppointment("P1: Maths", day.AddHours(9), day.AddHours(10))
        AddAppointment("P2: English", day.AddHours(10), day.AddHours(11))
        AddAppointment("Open evening", day, day.AddDays(1), True)
        AddAppointment("P1: Maths", day.AddDays(1).AddHours(9), day.AddDays(1).AddHours(10))

        Dim ds = Preview(day, Sub(p) p.ShowPrintDayPreview())

        Assert.Equal(4, ds.PrintData.Count) ' the day's header row and its three appointments
        Assert.All(ds.PrintData, Sub(r) Assert.Equal("20260910", r._Date))
        Assert.Equal("P1", ds.PrintData.Single(Function(r) Not r.IsSubjectNull AndAlso r.Subject = "Maths").SessionName)
        Assert.Equal("Open evening", ds.PrintData.Single(Function(r) Not r.IsAllDaySubjectNull).AllDaySubject)
        Assert.Equal({"Maths"}, Subjects(ds.Session1))
        Assert.Equal({"English"}, Subjects(ds.Session2))
        Assert.Empty(ds.SessionAfterSessions)
    End Sub

    <Fact>
    Public Sub AppointmentsOffTheSessionTimesGoToTheSessionTheyStartInOrAfterTheSessions()
        Dim day As New Date(2026, 9, 10)
        AddAppointment("Trip", day.AddHours(9.5), day.AddHours(10.5))
        AddAppointment("Staff meeting", day.AddHours(16), day.AddHours(17))

        Dim ds = Preview(day, Sub(p) p.ShowPrintDayPreview())

        Assert.Equal({day.AddHours(9.5).ToShortTimeString & " - " & day.AddHours(10.5).ToShortTimeString & "     Trip"}, Subjects(ds.Session1))
        Assert.Equal({day.AddHours(16).ToShortTimeString & " - " & day.AddHours(17).ToShortTimeString & "     Staff meeting"}, Subjects(ds.SessionAfterSessions))
        Assert.Empty(ds.Session2)
        Assert.All(ds.PrintData.Where(Function(r) Not r.IsSubjectNull), Sub(r) Assert.Equal("", r.SessionName))
    End Sub

    <Fact>
    Public Sub WeekPreviewRunsFromTheYearsWeekStartDay()
        ' A Wednesday, and the Sunday ending the same Monday-to-Sunday week.
        For Each selected In {New Date(2026, 9, 9), New Date(2026, 9, 13)}
            Dim ds = Preview(selected, Sub(p) p.ShowPrintWeekPreview())

            Assert.Equal({"20260907", "20260908", "20260909", "20260910", "20260911", "20260912", "20260913"},
                         ds.PrintData.Select(Function(r) r._Date).ToArray)
            Assert.All(ds.PrintData, Sub(r) Assert.Equal(New Date(2026, 9, 7), r.WeekStartDate))
        Next
    End Sub

    <Fact>
    Public Sub WeekPreviewIsTitledWithTheWeeksStart()
        Preview(New Date(2026, 9, 9), Sub(p) p.ShowPrintWeekPreview())

        Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of frmPrint).Single
        Assert.Equal("Academic Calendar: Selected week begins on " & New Date(2026, 9, 7).ToLongDateString, frm.Text)
    End Sub

    <Fact>
    Public Sub TermPreviewNumbersTheWeeksOfTheTermHoldingTheSelectedDate()
        Dim ds = Preview(New Date(2026, 9, 10), Sub(p) p.ShowPrintTermPreview())

        ' A term opening on a Wednesday makes that part-week week 1; each Monday starts the next week.
        Dim weeks = ds.PrintData.GroupBy(Function(r) r.WeekName).Select(Function(g) g.Key & ":" & g.Count).ToArray
        Assert.Equal({"Week 1, Autumn:5", "Week 2, Autumn:7", "Week 3, Autumn:5"}, weeks)
        Assert.Equal(17, ds.Dates.Count)
        Assert.Equal("Week 2", ds.Dates.Single(Function(r) r._Date = New Date(2026, 9, 7)).WeekName)
    End Sub

End Class
