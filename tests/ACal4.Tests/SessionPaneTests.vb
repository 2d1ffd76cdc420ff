Imports System.Windows.Forms
Imports AddinExpress.OL
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "a new appointment with the session-times pane": the New appointment ribbon button opens an
''' appointment inspector, the host puts ADXOlForm1 beside it with one radio button per session of the
''' day, and choosing one sets the subject prefix and the times. The user is unlicensed: the pane's
''' evaluation message is answered as the user would.
''' </summary>
Public Class SessionPaneTests
    Implements IDisposable

    Private ReadOnly app As New Outlook.Application()
    Private ReadOnly addin As ACal4.AddinModule
    Private ReadOnly said As New List(Of String)

    Public Sub New()
        addin = AddinOnStandIn.Start(app)
        ADXOlFormsManager.Host = New ACalHost.InspectorPanes()
        AddinSettings().EvalCounterNewAppointments = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each i As Outlook.Inspector In app.Inspectors
            i.Close(1) ' olDiscard
        Next
        ADXOlFormsManager.Host = Nothing
        AddinOnStandIn.Stop(addin, app)
    End Sub

    ''' <summary>
    ''' Saves a year from start (weeks start Monday, Mon-Fri or all week) with one timetabled term and the
    ''' sessions P1 9-10 and P2 11-12, typed in on a day before the year starts, as the setup job does.
    ''' </summary>
    Private Shared Sub SetUpYear(start As Date, termStart As Date, termEnd As Date, Optional allWeek As Boolean = False)
        Dim ds As New ACalDataset()
        Dim y = ds.Years.NewYearsRow()
        y.YearName = $"{start.Year}-{start.Year + 1}" : y.YearStartDate = start : y.WeekStartDoW = DayOfWeek.Monday
        y.TwoWeekTimeTable = False : y.WeekAname = "A" : y.WeekBname = "B" : y.DayCountCycle = False : y.DaysInCycle = 0
        y.SaturdaysTimeTabled = allWeek : y.SundaysTimeTabled = allWeek : y.MondaysTimeTabled = True : y.TuesdaysTimeTabled = True : y.WednesdaysTimeTabled = True : y.ThursdaysTimeTabled = True : y.FridaysTimeTabled = True
        ds.Years.AddYearsRow(y)
        Dim s = ds.Settings.NewSettingsRow()
        s.DayTerm = "Day" : s.WeekTerm = "Week" : s.TermTerm = "Term" : s.LastSelectedYearName = y.YearName
        ds.Settings.AddSettingsRow(s)
        Dim t = ds.Terms.NewTermsRow()
        t.Name = "T1" : t.StartDate = termStart : t.EndDate = termEnd : t.Timetabled = True : t.WeekNumbering = True : t.RestartNumbering = False : t.StartWithWeek = "A"
        ds.Terms.AddTermsRow(t)
        ds.CreateDayTypeRowForNormalDay()
        For Each p In {("P1", 9), ("P2", 11)}
            Dim r = ds.Sessions.NewSessionsRow()
            r.DayTypeID = ds.DayTypes(0).DayTypeID : r.Name = p.Item1 : r.StartTime = start.AddDays(-10).AddHours(p.Item2) : r.EndTime = r.StartTime.AddHours(1)
            ds.Sessions.AddSessionsRow(r)
        Next
        ds.PopulateWeeksTableForAYear()
        ACalData.BasicData = ds
        ds.SaveACalDataset()
        ACalData.YearsDataset.AddYear(start, y.YearName, True)
        ACalData.YearsDataset.SaveYears()
    End Sub

    ''' <summary>Opens an inspector by act, reading the pane's evaluation message (a problem report is declined); returns the pane placed in it.</summary>
    Private Function OpenPane(act As Action) As ACal4.ADXOlForm1
        said.AddRange(RunAnswering(act, Function(s) If(s.StartsWith("Evaluation:"), DialogResult.OK, DialogResult.No)))
        Return CType(app.ActiveInspector().Window, Form).Controls.OfType(Of ACal4.ADXOlForm1)().Single()
    End Function

    Private Shared Function Sessions(pane As Form) As List(Of RadioButton)
        Return pane.Controls.Find("FlowLayoutPanel1", True)(0).Controls.OfType(Of RadioButton)().ToList()
    End Function

    <Fact>
    Public Sub NewAppointmentButtonShowsTodaysSessionsAndChoosingOneSetsTimesAndSubject()
        SetUpYear(Date.Today.AddMonths(-2), Date.Today.AddDays(-7), Date.Today.AddDays(7), allWeek:=True)

        Dim pane = OpenPane(Sub() ACalHost.AddinStart.Click(addin, "AdxRibbonButtonNewAppointment"))
        Dim choices = Sessions(pane)
        choices(1).PerformClick()

        Assert.Equal({"P1", "P2"}, choices.Select(Function(r) r.Text))
        Assert.True(choices(1).Checked)
        Dim apt As Outlook.AppointmentItem = app.ActiveInspector().CurrentItem
        Assert.Equal(Date.Today.AddHours(11), apt.Start)
        Assert.Equal(Date.Today.AddHours(12), apt.End)
        Assert.Equal("P2:", apt.Subject)
        Assert.Contains(said, Function(m) m.StartsWith("Evaluation: You can make 10 appointments using this form without a licence."))
    End Sub

    <Fact>
    Public Sub AppointmentAtSessionTimesIsRecognisedAndAnUntimetabledDayShowsNoSessions()
        SetUpYear(New Date(2026, 9, 1), New Date(2026, 9, 7), New Date(2026, 9, 18))
        Dim lesson As Outlook.AppointmentItem = app.CreateItem(Outlook.OlItemType.olAppointmentItem)
        lesson.Subject = "Maths" : lesson.Start = New Date(2026, 9, 8, 11, 0, 0) : lesson.End = New Date(2026, 9, 8, 12, 0, 0)

        Dim pane = OpenPane(Sub() lesson.Display())

        Assert.Equal({"P2"}, Sessions(pane).Where(Function(r) r.Checked).Select(Function(r) r.Text))
        Assert.Equal("P2: Maths", lesson.Subject)
        Assert.Equal(New Date(2026, 9, 8, 12, 0, 0), lesson.End)

        Dim moved As Outlook.AppointmentItem = app.CreateItem(Outlook.OlItemType.olAppointmentItem)
        moved.Subject = "P2: Maths at 10:30" : moved.Start = New Date(2026, 9, 8, 9, 0, 0) : moved.End = New Date(2026, 9, 8, 10, 0, 0)

        OpenPane(Sub() moved.Display())

        Assert.Equal("P1: Maths at 10:30", moved.Subject)

        Dim saturday As Outlook.AppointmentItem = app.CreateItem(Outlook.OlItemType.olAppointmentItem)
        saturday.Subject = "Open morning" : saturday.Start = New Date(2026, 9, 12, 9, 0, 0) : saturday.End = New Date(2026, 9, 12, 10, 0, 0)

        pane = OpenPane(Sub() saturday.Display())

        Assert.Empty(Sessions(pane))
        Assert.True(pane.Controls.Find("lblSessionsNotAvailable", True)(0).Visible)
        Assert.Equal("Open morning", saturday.Subject)
    End Sub
End Class
