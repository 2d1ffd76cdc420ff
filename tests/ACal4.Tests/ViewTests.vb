Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "calendar views and the term view": the ribbon's view buttons of the running add-in (ACal5's
''' calendar tab), the explorer's folder and view they leave, and the term view over a year set up with
''' SetupJobTests' year (terms T1 and T2, Maths on Monday P1) through the Setup button.
''' </summary>
Public Class ViewTests
    Implements IDisposable
    ''' <summary>
    ''' Reaches private, public, shared and instance members alike, so the tests can read the
    ''' add-in's and the term view's internal fields and methods by reflection.
    ''' </summary>
    Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' The module is loaded by name from the add-in's assembly; its shared fields isACal5 and
    ''' frmTermList are read or set through this type.
    ''' </summary>
    Private ReadOnly module1 As Type = GetType(ACal4.AddinModule).Assembly.GetType("ACal4.Module1")
    Private ReadOnly setup As New SetupJobTests()
    Private ReadOnly app As Outlook.Application = CType(CyviTia.AddinUtils.Info.OutlookApplication, Outlook.Application)
    Private ReadOnly m As ACal4.AddinModule

    Public Sub New()
        ' The flag is set before the add-in starts and cleared only after Dispose stops it, so
        ' each test's whole run sees it on.
        module1.GetField("isACal5", Any).SetValue(Nothing, True)
        m = AddinOnStandIn.Start(app)
        ' Only Monday's P1 gets a lesson; any other day and session, such as Tuesday P1 or Monday
        ' P2, maps to Nothing.
        Dim lesson As Func(Of ACalTimetable.TimetableSessionsRow, String) = Function(r) If(r.DayOfWeekName = "Monday" AndAlso r.SessionName = "P1", "Maths", Nothing)
        ' The year is saved through SetupJobTests' own private SaveYear, with its shared Terms and
        ' the lesson map above, before Setup is clicked.
        GetType(SetupJobTests).GetMethod("SaveYear", Any).Invoke(setup, {GetType(SetupJobTests).GetField("Terms", Any).GetValue(Nothing), lesson, False, 0, False})
        ' Run is chosen as the single overload whose first parameter is an Action; Single throws
        ' if none or several match.
        GetType(SetupJobTests).GetMethods(Any).Single(Function(x) x.Name = "Run" AndAlso x.GetParameters()(0).ParameterType Is GetType(Action)).
            Invoke(setup, {CType(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonSetup"), Action), False})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the add-in before resetting the flag reverses the constructor's order.
        AddinOnStandIn.Stop(m, app)
        module1.GetField("isACal5", Any).SetValue(Nothing, False)
    End Sub

    ''' <summary>Clicks a ribbon button; message boxes are read and answered OK.</summary>
    Private Sub Click(button As String)
        ' Every message box raised during the click is answered OK, so no dialog can block the
        ' test.
        AddinOnStandIn.RunAnswering(Sub() ACalHost.AddinStart.Click(m, button), Function(s) DialogResult.OK)
    End Sub

    Private Function TermView() As Form
        ' The form is whatever the shared field holds after the latest click, so this is read only
        ' after the term view button has been clicked.
        Return CType(module1.GetField("frmTermList", Any).GetValue(Nothing), Form)
    End Function

    Private Function Field(Of T)(name As String) As T
        ' A field of the term view is read by name and cast to T; a wrong name or type makes the
        ' test fail here.
        Return CType(TermView().GetType().GetField(name, Any).GetValue(TermView()), T)
    End Function

    ''' <summary>The term view's grid rows as "term dd/MM HH:mm subject [main category]".</summary>
    Private Function Rows() As List(Of String)
        ' CDate fails on a row whose time is DBNull, so the last test finds such rows itself
        ' instead of calling this.
        Return Field(Of DataGridView)("appointmentsDataGridView").Rows.Cast(Of DataGridViewRow)().
            Select(Function(r) $"{r.Cells("termTextBoxColumn").Value} {CDate(r.Cells("dateAndTimeTextBoxColumn").Value):dd/MM HH:mm} {r.Cells("subjectTextBoxColumn").Value} [{r.Cells("mainCategoryTextBoxColumn").Value}]").ToList()
    End Function

    Private Function EntryIDs() As IEnumerable(Of String)
        ' Convert.ToString turns a DBNull entry ID into an empty string rather than failing.
        Return Field(Of DataGridView)("appointmentsDataGridView").Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells("entryIDTextBoxColumn").Value))
    End Function

    <Fact>
    Public Sub MonthCategoryAndTermViewButtonsShowTheCalendarAndTheYearsTerms()
        Dim explorer = app.ActiveExplorer()
        Dim calendar = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        ' Starting from the Inbox means the month button has to change the folder as well as the
        ' view.
        explorer.CurrentFolder = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)

        Click("AdxRibbonButtonMonthlyView")
        Assert.Same(calendar, explorer.CurrentFolder)
        Assert.Equal(Outlook.OlCalendarViewMode.olCalendarViewMonth, CType(explorer.CurrentView, Outlook.CalendarView).CalendarViewMode)
        Assert.True(m.FindRibbonControl("AdxRibbonButtonMonthlyView").Pressed)

        Click("AdxRibbonButtonByCategory2")
        Assert.Equal("CategoryListView", explorer.CurrentView.Name)
        Assert.Equal(Outlook.OlViewType.olTableView, explorer.CurrentView.ViewType)
        ' Pressing the category button releases the month button, so only one view button shows
        ' pressed.
        Assert.True(m.FindRibbonControl("AdxRibbonButtonByCategory2").Pressed And Not m.FindRibbonControl("AdxRibbonButtonMonthlyView").Pressed)

        Click("AdxRibbonButtonTimetable2")
        Assert.True(TermView().Visible)
        Assert.True(m.FindRibbonControl("AdxRibbonButtonTimetable2").Pressed)
        Dim tabs = Field(Of TabControl)("tabControlAdv1")
        Assert.Equal({"T1", "T2"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
        ' The tab of today's term (by the year's term dates, the last begun) is chosen, its rows shown: one per session of its days.
        Assert.Equal(1, tabs.SelectedIndex)
        Assert.All(Rows(), Sub(r) Assert.StartsWith("T2 ", r))
        ' Sessions without a lesson still get a row, with an empty subject after "P2:" and no
        ' category; the week header at 00:00 has no " P" and is skipped.
        Assert.Equal({"T2 28/09 09:00 P1: Maths [Maths 2026-2027]", "T2 28/09 11:00 P2:  []", "T2 29/09 09:00 P1:  []"}, Rows().Where(Function(r) r.Contains(" P")).Take(3))
        ' The last Maths row is 05/10, the Monday one week after 28/09, as the lesson map gives
        ' Maths only on Mondays.
        Assert.Equal("T2 05/10 09:00 P1: Maths [Maths 2026-2027]", Rows().Where(Function(r) r.Contains("Maths")).Last())
        Assert.Contains("T2 28/09 00:00 T2 Week 4 [Term dates 2026-2027]", Rows())

        ' Changing the selected tab alone refills the grid with that term's rows.
        tabs.SelectedIndex = 0
        Assert.Equal({"T1 07/09 09:00 P1: Maths [Maths 2026-2027]", "T1 14/09 09:00 P1: Maths [Maths 2026-2027]"}, Rows().Where(Function(r) r.Contains("Maths")))
        Assert.All(Rows(), Sub(r) Assert.StartsWith("T1 ", r))
        ' Before 20 September the calendar holds two Maths lessons, 07/09 and 14/09, and each must
        ' appear in the T1 grid by its entry ID.
        Dim lessons = calendar.Items.Cast(Of Outlook.AppointmentItem)().Where(Function(a) a.Subject.Contains("Maths") AndAlso a.Start < New Date(2026, 9, 20)).ToList()
        Assert.Equal(2, lessons.Count)
        Assert.All(lessons, Sub(a) Assert.Contains(a.EntryID, EntryIDs()))
    End Sub

    <Fact>
    Public Sub ByCategoryFromTheTemplateFolderShowsTheCalendarsCategoryView()
        Dim explorer = app.ActiveExplorer()
        ' Opening the template list asks a question, answered Yes here, and leaves the explorer on
        ' the templates folder.
        AddinOnStandIn.RunAnswering(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonTemplateList2"), Function(s) DialogResult.Yes)
        Assert.Equal("AcademicCalendarTemplates", explorer.CurrentFolder.Name)

        Click("AdxRibbonButtonByCategory2")
        Assert.Same(app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar), explorer.CurrentFolder)
        Assert.Equal("CategoryListView", explorer.CurrentView.Name)
    End Sub

    <Fact>
    Public Sub OpenedInTheFirstTermItShowsOnlyThatTermsRows()
        ' The second term now starts after today, so today is in the first term, whose tab is selected from the start.
        ACalData.BasicData.Terms(1).StartDate = Date.Today.AddDays(30) : ACalData.BasicData.Terms(1).EndDate = Date.Today.AddDays(60)
        ' The change is saved before the click, so the term view reads the moved dates when it
        ' opens.
        ACalData.BasicData.SaveACalDataset()

        Click("AdxRibbonButtonTimetable2")

        Assert.Equal(0, Field(Of TabControl)("tabControlAdv1").SelectedIndex)
        Assert.All(Rows(), Sub(r) Assert.StartsWith("T1 ", r))
    End Sub

    <Fact>
    Public Sub TickedCategoriesShowOnlyTheirRowsOfTheTerm()
        Click("AdxRibbonButtonTimetable2")
        Dim all = Rows()
        Dim boxes = Field(Of FlowLayoutPanel)("flowLayoutPanel1")

        ' Choosing the filter shows the category boxes but leaves the rows unchanged until a box
        ' is ticked.
        Field(Of RadioButton)("optFilter").Checked = True
        Assert.True(boxes.Visible)
        Assert.Equal(all, Rows())
        ' Single fails unless exactly one box carries the year's Maths category.
        boxes.Controls.Cast(Of CheckBox)().Single(Function(c) c.Text = "Maths 2026-2027").Checked = True
        Assert.Equal({"T2 28/09 09:00 P1: Maths [Maths 2026-2027]", "T2 05/10 09:00 P1: Maths [Maths 2026-2027]"}, Rows())
        Assert.Equal("Viewing appointments for Maths 2026-2027,  in the T2 Term", Field(Of Label)("lblFilterDescription").Text)

        Field(Of RadioButton)("optAll").Checked = True
        ' Going back to all appointments hides the boxes and restores every row of the term.
        Assert.False(boxes.Visible)
        Assert.Equal(all, Rows())
    End Sub

    <Fact>
    Public Sub DoubleClickingARowWithoutATimeDoesNothing()
        ' A row of the saved term view data that has no time, as a file cut short leaves it.
        ACalData.DummyData.ReadDummyDataFromXML()
        Dim r = ACalData.DummyData.Appointments.NewAppointmentsRow()
        ' Only term, subject and entry ID are set, so the row's date and time stays null.
        r.Term = "T2" : r.Subject = "P9: " : r.EntryID = ""
        ACalData.DummyData.Appointments.AddAppointmentsRow(r)
        ACalData.DummyData.SaveDummyDataToXML()
        Click("AdxRibbonButtonTimetable2")
        Dim grid = Field(Of DataGridView)("appointmentsDataGridView")
        ' The row is found by its null time; Single fails if the data holds no such row or more
        ' than one.
        Dim row = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(x) x.Cells("dateAndTimeTextBoxColumn").Value Is DBNull.Value).Index

        ' The grid's protected double-click handler is invoked on column 0 of that row;
        ' RunAnswering returns the text of every message box shown, each answered No.
        Dim said = AddinOnStandIn.RunAnswering(Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Any).Invoke(grid, {New DataGridViewCellEventArgs(0, row)}), Function(s) DialogResult.No)

        Assert.Empty(said) ' no "New appointment?" question and no error box
    End Sub
End Class
