Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Logic
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "options": the ribbon's Options buttons, frmOptions and what it leads to (frmYears, the
''' calendar folder list), on the started add-in with SetupJobTests' year 2026-2027 saved. A timer
''' plays the user: each form's steps run in turn while no message box waits.
''' </summary>
Public Class OptionsTests
    Implements IDisposable
    ''' <summary>
    ''' Any has the same role as in the other test classes: reflection that ignores member access.
    ''' </summary>
    Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' The type is found by name in the add-in's assembly, because the tests read and clear its
    ''' shared oSyncItems property by reflection.
    ''' </summary>
    Private ReadOnly module1 As Type = GetType(ACal4.AddinModule).Assembly.GetType("ACal4.Module1")
    Private ReadOnly app As Outlook.Application
    Private ReadOnly m As ACal4.AddinModule
    ' What the tests change and put back: monitoring, the many-calendars buttons, version checking.
    Private ReadOnly before As Boolean() = {AddinSettings().MonitorAllIncomingEmail, AddinSettings().ShowExchangeControls}
    Private ReadOnly versionChecking As String

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts its own add-in on a freshly
    ''' saved year.
    ''' </summary>
    Public Sub New()
        Dim setup As New SetupJobTests()
        app = Info.OutlookApplication
        ' A new Outlook session whose user has e-mail monitoring turned off.
        module1.GetProperty("oSyncItems", Any).SetValue(Nothing, Nothing)
        AddinSettings().MonitorAllIncomingEmail = False
        ' The setting is saved before Start because the add-in loads its settings when it starts.
        AddinSettings().Save()
        m = AddinOnStandIn.Start(app)
        versionChecking = RegManager.Read(RegManager.RegKeyDisableVersionChecking)
        ' SetupJobTests' private SaveYear is called with its shared Terms value and positional
        ' arguments, so they must keep matching that method's parameter list.
        GetType(SetupJobTests).GetMethod("SaveYear", Any).Invoke(setup, {GetType(SetupJobTests).GetField("Terms", Any).GetValue(Nothing),
            New Func(Of ACalTimetable.TimetableSessionsRow, String)(Function(r) Nothing), False, 0, False})
    End Sub

    ''' <summary>
    ''' The add-in is stopped first; then the settings and the registry value read at construction
    ''' are put back and saved.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        AddinOnStandIn.Stop(m, app)
        AddinSettings().MonitorAllIncomingEmail = before(0)
        AddinSettings().ShowExchangeControls = before(1)
        RegManager.Write(RegManager.RegKeyDisableVersionChecking, versionChecking)
        AddinSettings().Save()
    End Sub

    Private Shared Function Ctl(f As Form, name As String) As Control
        ' Searches nested containers too; if no control has the name, indexing the empty result
        ' throws.
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(f As Form, name As String)
        ' OnClick raises the Click event directly, skipping the visible-and-enabled check that
        ' PerformClick makes.
        GetType(Button).GetMethod("OnClick", Any).Invoke(Ctl(f, name), {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks the ribbon button; message boxes are answered Yes when asking to delete a year or show the list.</summary>
    Private Function Play(button As String, steps As Dictionary(Of String, Queue(Of Action(Of Form)))) As List(Of String)
        ' Names of form types whose step is queued but not yet finished, so a later tick cannot
        ' start a second step on the same form.
        Dim busy As New HashSet(Of String)
        Return RunAnswering(Sub() ACalHost.AddinStart.Click(m, button),
            Function(s) If(s.StartsWith("Delete 2025") OrElse s.StartsWith("Show list?"), DialogResult.Yes, DialogResult.OK),
            Sub(f)
                Dim name = f.GetType().Name, q As Queue(Of Action(Of Form)) = Nothing
                ' Nothing happens for a form already busy, for a form type with no queue, or for a
                ' queue that is used up.
                If busy.Contains(name) OrElse Not steps.TryGetValue(name, q) OrElse q.Count = 0 Then Return
                ' Steps wait while any message box is visible, so a step never acts on a form
                ' under a modal box.
                If Application.OpenForms.Cast(Of Form)().Any(Function(x) x.Visible AndAlso x.GetType().Name.Contains("MessageBox")) Then Return
                busy.Add(name)
                ' The step is dequeued before it is posted, so each step runs exactly once, in
                ' queue order, at most one per tick for each form type.
                Dim s = q.Dequeue()
                f.BeginInvoke(New Action(Sub()
                                             s(f)
                                             busy.Remove(name)
                                         End Sub))
            End Sub)
    End Function

    <Fact>
    Public Sub OptionsSaveTheWordForTermWithTheYearCopySettingsToACalRefAndStartMonitoring()
        ' The current setting is flipped so the test sees a change whichever state the machine
        ' started in.
        Dim showMmc = Not AddinSettings().ShowExchangeControls
        Play("AdxRibbonButtonOptions", New Dictionary(Of String, Queue(Of Action(Of Form))) From {
            {"frmOptions", New Queue(Of Action(Of Form))({Sub(f)
                                                              Ctl(f, "txtTerm").Text = "Semester"
                                                              CType(Ctl(f, "chkShowMultipleCalendarManager"), CheckBox).Checked = showMmc
                                                              CType(Ctl(f, "chkMonitorIncomingEmails"), CheckBox).Checked = True
                                                              CType(Ctl(f, "chkForNewerVersion"), CheckBox).Checked = False
                                                              Click(f, "btnOK")
                                                          End Sub})}})

        Dim saved As New ACalDataset()
        saved.ReadACalDatasetFromXMLOrCreateDefaultValues()
        Assert.Equal("Semester", saved.WordForTerm())
        ' Only the word for term was edited, so the words for day and week stay at their defaults.
        Assert.Equal({"Day", "Week"}, {saved.WordForDay(), saved.WordForWeek()})
        Assert.Equal(showMmc, ACalRef.ShowManagingManyCalendarControls)
        Assert.Equal(showMmc, m.FindRibbonControl("AdxRibbonGroupMMC5").Visible)
        ' A non-null oSyncItems shows that ticking monitoring in Options started it.
        Assert.NotNull(module1.GetProperty("oSyncItems", Any).GetValue(Nothing))
        Assert.False(RegManager.CheckingForNewVersionIsEnabled())
    End Sub

    <Fact>
    Public Sub DeletingTheYearInUseOfTwoTakesItsFileAndCategoriesOneYearMustStaySelectedAndTheWordsGoToTheYearLeft()
        ' A second year is added, and its data file is copied from the existing year so there is a
        ' file for the delete to remove.
        ACalData.YearsDataset.AddYear(New Date(2025, 9, 1), "2025-2026", True)
        ACalData.YearsDataset.SaveYears()
        File.Copy(Path.Combine(DataFolder, "ACalData2026-2027.xml"), Path.Combine(DataFolder, "ACalData2025-2026.xml"))
        ' Both years' categories are made sure to exist so the test can see that only the deleted
        ' year's category goes.
        For Each c In {"Term dates 2025-2026", "Term dates 2026-2027"}
            If app.Session.Categories(c) Is Nothing Then app.Session.Categories.Add(c)
        Next
        ' Marks exactly one year as selected by its display name and clears the selection on every
        ' other year.
        Dim tick = Sub(year As String)
                       For Each y As ACalYears.YearsRow In ACalData.YearsDataset.Years
                           y.Selected = y.DisplayName = year
                       Next
                   End Sub

        ' Order of play: Options sets the term word and opens the years form; that form selects
        ' the older year and deletes it (its delete prompt is answered Yes); then OK is pressed
        ' with no year selected, which the message assertion expects to be refused; then the
        ' remaining year is selected and OK is pressed; finally Options' OK.
        Dim said = Play("AdxRibbonButtonOptions5", New Dictionary(Of String, Queue(Of Action(Of Form))) From {
            {"frmOptions", New Queue(Of Action(Of Form))({Sub(f)
                                                              Ctl(f, "txtTerm").Text = "Block"
                                                              Click(f, "btnDeleteYears")
                                                          End Sub, Sub(f) Click(f, "btnOK")})},
            {"frmYears", New Queue(Of Action(Of Form))({Sub(f)
                                                            tick("2025-2026")
                                                            Click(f, "btnDelete")
                                                        End Sub,
                                                        Sub(f) Click(f, "btnOK"),
                                                        Sub(f)
                                                            tick("2026-2027")
                                                            Click(f, "btnOK")
                                                        End Sub})}})

        Assert.Contains(said, Function(s) s.StartsWith("Delete 2025-2026?"))
        Assert.Contains(said, Function(s) s.Contains("You cannot leave this form without a year left as selected."))
        Dim years As New ACalYears()
        years.ReadYearsFromXML()
        ' After the refused exit and the final OK, the years file holds only the remaining year,
        ' marked selected.
        Assert.Equal({"2026-2027 True"}, years.Years.Select(Function(y) y.DisplayName & " " & y.Selected))
        Assert.False(File.Exists(Path.Combine(DataFolder, "ACalData2025-2026.xml")))
        Dim saved As New ACalDataset()
        saved.ReadACalDatasetFromXMLOrCreateDefaultValues()
        ' The remaining year's data file now carries the last selected year name and the word
        ' "Block".
        Assert.Equal({"2026-2027", "Block"}, {saved.Settings(0).LastSelectedYearName, saved.WordForTerm()})
        ' Of the categories beginning "Term dates 202", only the remaining year's is left.
        Assert.Equal({"Term dates 2026-2027"}, app.Session.Categories.Cast(Of Outlook.Category)().Select(Function(c) c.Name).Where(Function(n) n.StartsWith("Term dates 202")))
    End Sub

    <Fact>
    Public Sub RebuiltCalendarFolderListHoldsTheStandInsCalendarsAndIsShown()
        Dim calendar = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        ' Makes sure a "Year 7" calendar subfolder exists, so the rebuilt list has a nested
        ' calendar in it.
        If calendar.Folders.Cast(Of Outlook.MAPIFolder)().All(Function(f) f.Name <> "Year 7") Then calendar.Folders.Add("Year 7", Outlook.OlDefaultFolders.olFolderCalendar)
        Dim calendars As New List(Of String)
        ' Walks every store depth-first and records the path of each appointment folder; the
        ' rebuilt list is expected in this same order.
        Dim walk As Action(Of Outlook.MAPIFolder) = Sub(folder)
                                                        If folder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then calendars.Add(folder.FolderPath)
                                                        For Each sf As Outlook.MAPIFolder In folder.Folders : walk(sf) : Next
                                                    End Sub
        For Each store As Outlook.MAPIFolder In app.Session.Folders : walk(store) : Next

        Dim said = Play("AdxRibbonButtonOptions5c", New Dictionary(Of String, Queue(Of Action(Of Form))) From {
            {"frmOptions", New Queue(Of Action(Of Form))({Sub(f) Click(f, "btnRebuildCalendarList")})}})

        Assert.Contains(said, Function(s) s.StartsWith("Show list?"))
        Assert.Contains(calendar.FolderPath & "\Year 7", calendars)
        Dim folders As New ACalFolders()
        folders.ReadFoldersFromXML()
        Assert.Equal(calendars, folders.Folders.Select(Function(f) f.FolderPath))
        Dim shown = Application.OpenForms.OfType(Of CyviTia.ACalWinFormLib.Forms.frmCalendarList)().Single()
        ' The grid's new-row placeholder is left out of the count.
        Assert.Equal(calendars.Count, CType(Ctl(shown, "foldersDataGridView"), DataGridView).Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        shown.Close()
    End Sub
End Class
