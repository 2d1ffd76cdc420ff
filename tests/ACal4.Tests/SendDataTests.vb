Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "send the year's data to a colleague, and receive a data e-mail", from the running add-in:
''' the Send data ribbon button, frmSendData, the displayed mail the user addresses and sends, and the
''' mail coming back to the Inbox (NewMailEx) where MailChecking takes it in through frmReceivingData.
''' A timer answers the dialogs and the mail window as the user would.
''' </summary>
Public Class SendDataTests
    Implements IDisposable
    Const Any As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
    Private ReadOnly app As Outlook.Application
    ''' <summary>
    ''' Assigned in the constructor and handed to Stop in Dispose.
    ''' </summary>
    Private [module] As ACal4.AddinModule
    ''' <summary>
    ''' Collects every message-box text and every "Received:" text across all sends in one test.
    ''' </summary>
    Private ReadOnly said As New List(Of String)
    ''' <summary>
    ''' The button the receiving form is answered with; a test sets it before the send it should
    ''' apply to.
    ''' </summary>
    Private reply As DialogResult = DialogResult.Yes
    ''' <summary>
    ''' Nothing keeps the mail body as the add-in wrote it.
    ''' </summary>
    Private mailBody As String
    Private termDatesTicked As Boolean = True
    ''' <summary>
    ''' One "TermDates Events" entry per opening of frmSendData, taken before the ticks are changed,
    ''' for example "True True".
    ''' </summary>
    Private ReadOnly tickedOnOpening As New List(Of String)

    Public Sub New()
        ' A store of this test's own, so the Inbox and calendar start empty.
        Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(Path.GetTempPath(), "acal-senddata-" & Guid.NewGuid().ToString("N")))
        app = New Outlook.Application()
        ' Saved, as from an earlier session: the add-in reloads its settings from disk when it starts.
        AddinSettings().MonitorAllIncomingEmail = True
        AddinSettings().EvalCounter = 0
        AddinSettings().Save()
        [module] = AddinOnStandIn.Start(app)
        SaveYear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AddinOnStandIn.Stop([module], app)
        AddinSettings().MonitorAllIncomingEmail = False
        AddinSettings().Save()
    End Sub

    ''' <summary>Year 2026-2027 with one term of two weeks and one all-day event, saved as the selected year.</summary>
    Private Sub SaveYear()
        Dim ds As New ACalDataset()
        Dim y = ds.Years.NewYearsRow()
        y.YearName = "2026-2027" : y.YearStartDate = New Date(2026, 9, 1) : y.WeekStartDoW = DayOfWeek.Monday
        y.WeekAname = "A" : y.WeekBname = "B" : y.MondaysTimeTabled = True : y.FridaysTimeTabled = True
        ds.Years.AddYearsRow(y)
        Dim s = ds.Settings.NewSettingsRow()
        s.DayTerm = "Day" : s.WeekTerm = "Week" : s.TermTerm = "Term" : s.LastSelectedYearName = y.YearName
        ds.Settings.AddSettingsRow(s)
        Dim t = ds.Terms.NewTermsRow()
        t.Name = "T1" : t.StartDate = New Date(2026, 9, 7) : t.EndDate = New Date(2026, 9, 18) : t.Timetabled = True
        t.WeekNumbering = True : t.RestartNumbering = False : t.StartWithWeek = "A"
        ds.Terms.AddTermsRow(t)
        Dim ev = ds.Events.NewEventsRow()
        ev.Subject = "Open evening" : ev.Start = New Date(2026, 9, 24) : ev.End = ev.Start : ev.AllDay = True : ev.Include = True : ev.ToBeDeleted = False
        ds.Events.AddEventsRow(ev)
        ds.CreateDayTypeRowForNormalDay()
        ds.PopulateWeeksTableForAYear()
        ACalData.BasicData = ds
        ds.SaveACalDataset()
        ACalData.YearsDataset.AddYear(y.YearStartDate, y.YearName, True)
        ACalData.YearsDataset.SaveYears()
    End Sub

    ''' <summary>
    ''' Answers frmSendData (message, Events and, unless termDatesTicked is False, Term Dates ticked; the
    ''' ticks it opened with are kept), the mail window (addressed to the user, the body replaced by mailBody
    ''' when given, sent) and frmReceivingData (reply).
    ''' </summary>
    Private Sub Answer(f As Form)
        ' Forms are told apart by type name only.
        Select Case f.GetType().Name
            Case "frmSendData"
                f.Controls.Find("txtSenderMessage", True)(0).Text = "Our dates for next year"
                ' The ticks are recorded before they are changed, so the entry shows what the form
                ' opened with.
                tickedOnOpening.Add($"{CType(f.Controls.Find("chkTermDates", True)(0), CheckBox).Checked} {CType(f.Controls.Find("chkEvents", True)(0), CheckBox).Checked}")
                CType(f.Controls.Find("chkTermDates", True)(0), CheckBox).Checked = termDatesTicked
                CType(f.Controls.Find("chkEvents", True)(0), CheckBox).Checked = True
                Press(f, "btnOK")
            Case "InspectorForm"
                ' The mail window's private to and body fields are reached by reflection;
                ' addressing the mail to the user's own SMTP address makes it arrive back in the
                ' Inbox.
                CType(f.GetType().GetField("to", Any).GetValue(f), TextBox).Text = Info.UsersSMTPAddress
                If mailBody IsNot Nothing Then CType(f.GetType().GetField("body", Any).GetValue(f), TextBox).Text = mailBody
                Dim send As Action(Of Control) = Nothing
                ' Searches nested containers depth-first and clicks any button whose caption is
                ' "Send".
                send = Sub(c As Control)
                           For Each x As Control In c.Controls
                               If TypeOf x Is Button AndAlso x.Text = "Send" Then CType(x, Button).PerformClick() Else send(x)
                           Next
                       End Sub
                send(f)
            Case "frmReceivingData"
                said.Add("Received: " & f.Controls.Find("Label1", True)(0).Text)
                ' Yes presses btnYes; any other reply presses btnNo.
                Press(f, If(reply = DialogResult.Yes, "btnYes", "btnNo"))
        End Select
    End Sub

    Private Shared Sub Press(f As Form, name As String)
        ' Throws if no control has the name or if the control found is not a Button.
        CType(f.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    Private Function Folder(f As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
        Return app.Session.GetDefaultFolder(f)
    End Function

    Private ReadOnly Property DataFile As String
        Get
            Return Path.Combine(Locations.AppDataFolderPath, "ACalData2026-2027.xml")
        End Get
    End Property

    ''' <summary>
    ''' Runs act while the dialogs are answered, then, as on a colleague's machine without the year's files,
    ''' lets new mail arrive until the Inbox is empty or 10 s have passed; the year's file comes back.
    ''' </summary>
    Private Sub SendThenReceive(act As Action)
        ' The file's text before sending; after it is deleted it must come back from the mail with
        ' exactly this content.
        Dim sent = File.ReadAllText(DataFile)
        said.AddRange(RunAnswering(Sub()
                                       act()
                                       ' The data and years files are removed to copy a machine
                                       ' that has neither.
                                       File.Delete(DataFile)
                                       File.Delete(Path.Combine(Locations.AppDataFolderPath, "ACalYears.xml"))
                                       Dim until = Date.Now.AddSeconds(10)
                                       ' Polls until the Inbox is empty, taken as the mail having
                                       ' been handled, or the 10 s deadline passes; DoEvents lets
                                       ' the new-mail handling and the answering timer run.
                                       While Folder(Outlook.OlDefaultFolders.olFolderInbox).Items.Count > 0 AndAlso Date.Now < until
                                           Application.DoEvents()
                                       End While
                                   End Sub, Function(s) DialogResult.No, AddressOf Answer))
        Assert.Equal(sent, File.ReadAllText(DataFile))
        ACalData.YearsDataset.ReadYearsFromXML()
        Assert.Equal("2026-2027", ACalData.YearsDataset.SelectedYearDisplayName())
        Assert.Equal(New Date(2026, 9, 1), ACalData.YearsDataset.SelectedYearStartDate())
    End Sub

    Private Function Calendar() As IEnumerable(Of String)
        ' Each appointment becomes "dd/MM Subject [Categories]", ordered by start time.
        Return Folder(Outlook.OlDefaultFolders.olFolderCalendar).Items.Cast(Of Outlook.AppointmentItem)().
            OrderBy(Function(a) a.Start).Select(Function(a) $"{a.Start:dd/MM} {a.Subject} [{a.Categories}]")
    End Function

    <Fact>
    Public Sub DataSentToOwnAddressComesBackAndYesEntersTermWeeksAndEvent()
        SendThenReceive(Sub() ACalHost.AddinStart.Click([module], "AdxRibbonButtonSendDataToColleage"))

        Dim mail As Outlook.MailItem = Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(1)
        Assert.Equal("Data for Academic Calendar: Term Dates and  Events", mail.Subject)
        Assert.Equal("ACalData2026-2027.xml", mail.Attachments(1).FileName)
        Assert.Contains("SentDataToAColleague", File.ReadAllText(Path.Combine(Locations.AppDataFolderPath, "ACalUsageLog.xml")))
        ' Carriage returns are stripped so the expected text needs only line feeds.
        Assert.Contains("Received: Teacher has sent you calendar details of  Term Dates and  Events, with the following message:" &
                        vbLf & vbLf & "Our dates for next year" & vbLf & vbLf & "Do you want", said.First().Replace(vbCr, ""))
        ' Both term weeks carry the term-dates category and the event carries the events category.
        Assert.Equal({"07/09 T1 Week 1 [Term dates 2026-2027]", "14/09 T1 Week 2 [Term dates 2026-2027]",
                      "24/09 Open evening [Events 2026-2027]"}, Calendar())
        Assert.Contains(said, Function(s) s.StartsWith("Academic Calendar: 3 new items were entered."))
        ' An empty Inbox shows the received mail was taken out.
        Assert.Equal(0, Folder(Outlook.OlDefaultFolders.olFolderInbox).Items.Count)
    End Sub

    <Fact>
    Public Sub ASecondSendShowsTheLastTicksAndWithOnlyEventsTickedSaysAndSendsEventsOnly()
        ' The first send uses both ticks and Yes; the second unticks term dates and answers No.
        SendThenReceive(Sub() ACalHost.AddinStart.Click([module], "AdxRibbonButtonSendDataToColleage"))
        termDatesTicked = False
        reply = DialogResult.No
        SendThenReceive(Sub() ACalHost.AddinStart.Click([module], "AdxRibbonButtonSendDataToColleage"))

        ' The entry for the second opening shows the ticks chosen on the first send.
        Assert.Equal("True True", tickedOnOpening.Last())
        ' Items is 1-based, so Items(2) is the second sent mail.
        Assert.Equal("Data for Academic Calendar:  Events", Folder(Outlook.OlDefaultFolders.olFolderSentMail).Items(2).Subject)
        Assert.StartsWith("Received: Teacher has sent you calendar details of   Events, with", said.Last(Function(s) s.StartsWith("Received")))
    End Sub

    <Fact>
    Public Sub NoToAMailWhoseMessageTheUserRewroteSavesTheYearButEntersNothing()
        ' With No, SendThenReceive still expects the year's file and selected year restored, while
        ' the calendar stays empty.
        reply = DialogResult.No
        mailBody = "Here are our dates."
        ' The user's rewritten body is what the receiving form shows.
        SendThenReceive(Sub() ACalHost.AddinStart.Click([module], "AdxRibbonButtonSendData5"))

        Assert.Contains("Received: Here are our dates.", said)
        Assert.Empty(Calendar())
        Assert.Equal(0, Folder(Outlook.OlDefaultFolders.olFolderInbox).Items.Count)
    End Sub

    <Fact>
    Public Sub MailWithAnotherSubjectIsLeftInTheInbox()
        ' The subject does not match the data mail's subject, even though the year's file is
        ' attached.
        Dim mail As Outlook.MailItem = app.CreateItem(Outlook.OlItemType.olMailItem)
        mail.To = Info.UsersSMTPAddress : mail.Subject = "Term dates" : mail.Attachments.Add(DataFile)
        RunAnswering(Sub()
                         mail.Send()
                         ' Messages are pumped for 2 s so the add-in can see the new mail.
                         Dim until = Date.Now.AddSeconds(2)
                         While Date.Now < until : Application.DoEvents() : End While
                     End Sub, Function(s) DialogResult.No, AddressOf Answer)

        ' The sync list records the mail's subject even though the mail is not taken in.
        Assert.Contains("<SenderSubject>Term dates</SenderSubject>", File.ReadAllText(Path.Combine(Locations.AppDataFolderPath, "SyncItems.xml")))
        Assert.DoesNotContain(said, Function(s) s.StartsWith("Received"))
        Assert.Equal("Term dates", Folder(Outlook.OlDefaultFolders.olFolderInbox).Items(1).Subject)
        Assert.Empty(Calendar())
    End Sub
End Class
