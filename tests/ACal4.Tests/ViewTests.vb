Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "calendar views and the term view": the ribbon's view buttons on the running add-in (ACal5's
''' calendar tab), the explorer's folder and view they leave, and the term view over a year set up as
''' SetupJobTests does (terms T1, T2; Maths on Monday P1; an event).
''' </summary>
Public Class ViewTests
    Implements IDisposable
    Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    Private ReadOnly module1 As Type = GetType(ACal4.AddinModule).Assembly.GetType("ACal4.Module1")
    Private ReadOnly setup As New SetupJobTests()
    Private ReadOnly app As Outlook.Application = CType(CyviTia.AddinUtils.Info.OutlookApplication, Outlook.Application)
    Private ReadOnly m As ACal4.AddinModule

    Public Sub New()
        module1.GetField("isACal5", Any).SetValue(Nothing, True)
        m = AddinOnStandIn.Start(app)
        Dim lesson As Func(Of ACalTimetable.TimetableSessionsRow, String) = Function(r) If(r.DayOfWeekName = "Monday" AndAlso r.SessionName = "P1", "Maths", Nothing)
        GetType(SetupJobTests).GetMethod("SaveYear", Any).Invoke(setup, {GetType(SetupJobTests).GetField("Terms", Any).GetValue(Nothing), lesson, False, 0, False})
        GetType(SetupJobTests).GetMethods(Any).Single(Function(x) x.Name = "Run" AndAlso x.GetParameters()(0).ParameterType Is GetType(Action)).
            Invoke(setup, {CType(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonSetup"), Action), False})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddinOnStandIn.Stop(m, app)
        module1.GetField("isACal5", Any).SetValue(Nothing, False)
    End Sub

    Private Function TermView() As Form
        Return CType(module1.GetField("frmTermList", Any).GetValue(Nothing), Form)
    End Function

    Private Function Field(Of T)(f As Form, name As String) As T
        Return CType(f.GetType().GetField(name, Any).GetValue(f), T)
    End Function

    ''' <summary>The term view's grid rows as "dd/MM HH:mm subject [main category]".</summary>
    Private Function Rows() As List(Of String)
        Return Field(Of DataGridView)(TermView(), "appointmentsDataGridView").Rows.Cast(Of DataGridViewRow)().
            Select(Function(r) $"{CDate(r.Cells("dateAndTimeTextBoxColumn").Value):dd/MM HH:mm} {r.Cells("subjectTextBoxColumn").Value} [{r.Cells("mainCategoryTextBoxColumn").Value}]").ToList()
    End Function

    <Fact>
    Public Sub MonthCategoryAndTermViewButtonsShowTheCalendarAndTheYearsTerms()
        Dim explorer = app.ActiveExplorer()
        Dim calendar = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        explorer.CurrentFolder = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)

        ACalHost.AddinStart.Click(m, "AdxRibbonButtonMonthlyView")
        Assert.Same(calendar, explorer.CurrentFolder)
        Assert.Equal(Outlook.OlCalendarViewMode.olCalendarViewMonth, CType(explorer.CurrentView, Outlook.CalendarView).CalendarViewMode)
        Assert.True(m.FindRibbonControl("AdxRibbonButtonMonthlyView").Pressed)

        ACalHost.AddinStart.Click(m, "AdxRibbonButtonByCategory2")
        Assert.Equal("CategoryListView", explorer.CurrentView.Name)
        Assert.Equal(Outlook.OlViewType.olTableView, explorer.CurrentView.ViewType)
        Assert.True(m.FindRibbonControl("AdxRibbonButtonByCategory2").Pressed And Not m.FindRibbonControl("AdxRibbonButtonMonthlyView").Pressed)

        ACalHost.AddinStart.Click(m, "AdxRibbonButtonTimetable2")
        Dim f = TermView()
        Assert.True(f.Visible)
        Assert.True(m.FindRibbonControl("AdxRibbonButtonTimetable2").Pressed)
        Dim tabs = Field(Of TabControl)(f, "tabControlAdv1")
        Assert.Equal({"T1", "T2"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
        tabs.SelectedIndex = 1
        Assert.Equal({"28/09 00:00 T2 Week 4 [Term dates 2026-2027]", "28/09 09:00 P1: Maths [Maths 2026-2027]",
                      "05/10 00:00 T2 Week 5 [Term dates 2026-2027]", "05/10 09:00 P1: Maths [Maths 2026-2027]"}, Rows())
    End Sub
End Class
