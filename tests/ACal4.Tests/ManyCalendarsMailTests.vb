Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Job "manage many calendars", deploy by e-mail: the ribbon's create button, the wizard (staff CSV,
''' SIMS timetable, "Deploy via email"), then Module1.SendDataToManyCalendars. A timer answers the
''' dialogs as the user would.
''' </summary>
Public Class ManyCalendarsMailTests
    ''' <summary>
    ''' Any reaches private and public members, both instance and shared, so the reflection lookups
    ''' below find the wizard's private fields and methods whatever their declared access.
    ''' </summary>
    Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    ''' <summary>
    ''' These paths are filled in by the test before the ribbon click, because Drive reads them
    ''' while the wizard runs.
    ''' </summary>
    Private staffCsv, simsXml As String

    ''' <summary>
    ''' Builds a one-year dataset: one term, a normal day type with two one-hour sessions, and the
    ''' weeks table, then stores it as the shared BasicData, saves it and adds the year to the saved
    ''' years list.
    ''' </summary>
    Private Shared Sub SaveYear()
        Dim ds As New ACalDataset()
        Dim y = ds.Years.NewYearsRow()
        y.YearName = "2026-2027" : y.YearStartDate = New Date(2026, 9, 1) : y.WeekAname = "A" : y.WeekBname = "B" : y.MondaysTimeTabled = True
        ds.Years.AddYearsRow(y)
        Dim s = ds.Settings.NewSettingsRow()
        s.DayTerm = "Day" : s.WeekTerm = "Week" : s.TermTerm = "Term" : s.LastSelectedYearName = y.YearName
        ds.Settings.AddSettingsRow(s)
        Dim t = ds.Terms.NewTermsRow()
        t.Name = "T1" : t.StartDate = New Date(2026, 9, 7) : t.EndDate = New Date(2026, 9, 18) : t.StartWithWeek = "" : t.Timetabled = True : t.WeekNumbering = True
        ds.Terms.AddTermsRow(t)
        ds.CreateDayTypeRowForNormalDay()
        ' For h = 9 the session is named P1 and runs from 9:00 to 10:00 today; h = 10 gives P2
        ' from 10:00 to 11:00.
        For h = 9 To 10
            Dim p = ds.Sessions.NewSessionsRow()
            p.DayTypeID = ds.DayTypes(0).DayTypeID : p.Name = "P" & (h - 8) : p.StartTime = Date.Today.AddHours(h) : p.EndTime = Date.Today.AddHours(h + 1)
            ds.Sessions.AddSessionsRow(p)
        Next
        ' Runs only after the year, term and session rows are in the dataset.
        ds.PopulateWeeksTableForAYear()
        ACalData.BasicData = ds
        ds.SaveACalDataset()
        ACalData.YearsDataset.AddYear(y.YearStartDate, y.YearName, True)
        ACalData.YearsDataset.SaveYears()
    End Sub

    ''' <summary>
    ''' Clicks the wizard's private Next button the given number of times, pumping messages after
    ''' each click so the form finishes that step before the next one; Go(f, 4) moves four pages on.
    ''' </summary>
    Private Shared Sub Go(f As Form, Optional times As Integer = 1)
        For i = 1 To times
            CType(f.GetType().GetField("btnNext", Any).GetValue(f), Button).PerformClick()
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' The field value is typed Object, so Checked is resolved late at run time and works for any
    ''' control that has a Checked property.
    ''' </summary>
    Private Shared Sub Tick(f As Form, box As String)
        f.GetType().GetField(box, Any).GetValue(f).Checked = True
    End Sub

    ''' <summary>What a Locate step does once its file dialog gives OK (the dialog itself is modal).</summary>
    Private Shared Sub Located(f As Form, file As String, stepName As String, flag As String, remember As String)
        ' Stands in for the modal file dialog returning OK: it sets the dialog's FileName, moves
        ' currentStep to the named step, raises the located flag, and only then invokes the form's
        ' own remember method, so that method sees all three already set.
        CType(f.GetType().GetField("openFileDialog1", Any).GetValue(f), OpenFileDialog).FileName = file
        Dim stepField = f.GetType().GetField("currentStep", Any)
        ' Enum.Parse uses the field's own enum type, so the step name must match one of its
        ' members exactly or Parse throws.
        stepField.SetValue(f, [Enum].Parse(stepField.FieldType, stepName))
        f.GetType().GetField(flag, Any).SetValue(f, True)
        f.GetType().GetMethod(remember, Any).Invoke(f, Nothing)
    End Sub

    ''' <summary>The user's way through the wizard: timetables from SIMS, both staff, e-mail.</summary>
    Private Sub Drive(f As Form)
        ' The Next counts (2, 4, 2, 4, 2) follow the wizard's page order, so adding or removing a
        ' page means changing them.
        Try
            Tick(f, "individualTimetablesCheckBox") : Tick(f, "optSIMS")
            Go(f, 2)
            Located(f, staffCsv, "Staff_LocateStaffDataFile", "staffFileHasBeenLocated", "RememberDetailsOfStaffFileBeingImported")
            Go(f, 4)
            Located(f, simsXml, "LocateTimetableDataFile", "timetableFileHasBeenLocated", "CopyTimetableDataFileToDataFolderAndRememberDetails")
            Go(f, 2)
            ' Every staff row in the shared many-calendars dataset is marked selected directly,
            ' rather than through the wizard's grid.
            For Each st In ACalData.MMCDataset.Staff : st.Selected = True : Next
            Go(f, 4)
            Tick(f, "optDeployByEmail")
            Go(f, 2)
        Finally
            ' Never left waiting: the wizard closes itself at "Prepare emails".
            If f.Visible Then f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DeployByEmailSendsEachSelectedMemberTheYearAndTheirOwnTimetable()
        AddinOnStandIn.PrepareMachine()
        Dim app As New Outlook.Application()
        Dim m = AddinOnStandIn.Start(app)
        ' The answering callback fires repeatedly; this set makes sure each form is acted on only
        ' once.
        Dim handled As New HashSet(Of Form)
        ' Holds the message-box texts RunAnswering collects, which are checked after the add-in
        ' stops.
        Dim said As List(Of String)
        Try
            SaveYear()
            ACalData.MMCDataset = New ACalMcmDataset()
            staffCsv = Path.Combine(DataFolder, "staff.csv") : simsXml = Path.Combine(DataFolder, "sims.xml")
            ' The CSV has an Email and Full Name header and two staff rows, and the full names
            ' match the row headers in the timetable XML below.
            File.WriteAllText(staffCsv, "Email,Full Name" & vbLf & "ann@school.example,Mrs Ann Lee" & vbLf & "bob@school.example,Mr Bob Hart" & vbLf)
            ' The timetable has two Monday columns; the second staff row's second cell holds a
            ' single space, and the final assertion checks that this cell comes through as a blank
            ' lesson.
            File.WriteAllText(simsXml, "<SpreadsheetTimetable><TableHeader><ColumnHeader><ColName>Mon:1</ColName><ColName>Mon:2</ColName></ColumnHeader></TableHeader>" &
                "<DataRow><CellData IsRowHeader=""True"">Mrs Ann Lee</CellData><CellData><CellRow>10A/Ma M1</CellRow></CellData><CellData><CellRow>11B/Ma M2</CellRow></CellData></DataRow>" &
                "<DataRow><CellData IsRowHeader=""True"">Mr Bob Hart</CellData><CellData><CellRow>9C/En E1</CellRow></CellData><CellData><CellRow> </CellRow></CellData></DataRow></SpreadsheetTimetable>")
            ' Any message containing "email will" is answered No and every other message Yes.
            said = RunAnswering(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonMMCCreateAppointments"),
                                Function(s) If(s.Contains("email will"), DialogResult.No, DialogResult.Yes),
                                Sub(f)
                                    If TypeOf f Is ACal4.frmSendingDataToMultipleCalendars Then
                                        ' The progress window is given OK only after its Label1
                                        ' shows "Send emails" and only on the first such tick, so
                                        ' earlier ticks leave it open.
                                        If ControlText(f, "Label1").StartsWith("Send emails") AndAlso handled.Add(f) Then f.DialogResult = DialogResult.OK
                                    ElseIf handled.Add(f) Then
                                        ' The wizard is driven through BeginInvoke, so Drive runs
                                        ' on the form's own message loop after this callback
                                        ' returns; every other new form is closed.
                                        If TypeOf f Is CyviTia.ACalWinFormLib.Forms.frmManageMultipleCalendars Then f.BeginInvoke(New Action(Sub() Drive(f))) Else f.Close()
                                    End If
                                End Sub)
            ' The progress window stays open with the result until the user closes it.
            Dim progress = Application.OpenForms.OfType(Of ACal4.frmSendingDataToMultipleCalendars)().Single()
            Assert.Equal("All sent", ControlText(progress, "Label2"))
            progress.Close()
        Finally
            ' Stopping in Finally shuts the add-in down even when an assertion above fails.
            AddinOnStandIn.Stop(m, app)
        End Try

        ' Ordering by recipient gives a fixed mail order for the assertions.
        Dim sent = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items.Cast(Of Outlook.MailItem)().OrderBy(Function(x) x.To).ToList()
        Assert.Equal({"ann@school.example", "bob@school.example"}, sent.Select(Function(x) x.To))
        ' Only the refused version check (no web service here) may report a problem.
        Assert.DoesNotContain(said, Function(s) (s.Contains("email will") AndAlso Not s.Contains("Connection refused")) OrElse s.Contains("No timetable details"))
        ' Holds one string per sent mail, built from that mail's timetable attachment.
        Dim lessons As New List(Of String)
        For Each mail In sent
            Assert.StartsWith("Data for Academic Calendar", mail.Subject)
            Assert.Equal({"ACalData2026-2027.xml", "MyTimetable"}, mail.Attachments.Cast(Of Outlook.Attachment)().Select(Function(a) a.DisplayName).OrderBy(Function(n) n))
            ' The same copy file is overwritten for each mail before it is read back.
            Dim copy = Path.Combine(DataFolder, "got.xml")
            mail.Attachments.Cast(Of Outlook.Attachment)().Single(Function(a) a.DisplayName = "MyTimetable").SaveAsFile(copy)
            Dim tt As New ACalTimetable()
            tt.ReadXml(copy)
            ' Rows with a null subject are dropped. The space-only cell yields an empty subject
            ' and an empty location that are not null, so it becomes "P2" followed by two spaces.
            lessons.Add(String.Join(",", tt.TimetableSessions.Where(Function(r) Not r.IsSubjectNull()).Select(Function(r) r.SessionName & " " & r.Subject & " " & r.Location)))
        Next
        ' Each timetable is read afresh: Ann's second lesson is not left in Bob's.
        Assert.Equal({"P1 10A/Ma M1,P2 11B/Ma M2", "P1 9C/En E1,P2  "}, lessons)
    End Sub
End Class
