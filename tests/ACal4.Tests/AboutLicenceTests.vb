Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Import of old data, feedback, the licence request and the daily usage upload, each from the
''' add-in running on the Outlook stand-in (the web services refuse here).
''' </summary>
Public Class AboutLicenceTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of this class for each Fact, so every test gets its own
    ''' Outlook.Application and its own started add-in, and Dispose stops them afterwards.
    ''' </summary>
    Private ReadOnly app As New Outlook.Application()
    ''' <summary>
    ''' Field initialisers run in the order written, so app already exists when AddinOnStandIn.Start
    ''' receives it.
    ''' </summary>
    Private ReadOnly addin As ACal4.AddinModule = AddinOnStandIn.Start(app)
    ''' <summary>
    ''' Set by a test that stops the add-in itself, so that Dispose does not stop it a second time.
    ''' </summary>
    Private stopped As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not stopped Then AddinOnStandIn.Stop(addin, app)
    End Sub

    ''' <summary>
    ''' Clicks the named ribbon button through RunAnswering. answer is given each message's text and
    ''' returns the DialogResult to reply with, and other, when passed, is handed each form that is
    ''' shown. The tests search the returned list for the messages that were shown.
    ''' </summary>
    Private Function Click(button As String, answer As Func(Of String, DialogResult), Optional other As Action(Of Form) = Nothing) As List(Of String)
        Return RunAnswering(Sub() ACalHost.AddinStart.Click(addin, button), answer, other)
    End Function

    ''' <summary>
    ''' The mail the add-in opened is read as the current item of the active inspector once the
    ''' click has returned.
    ''' </summary>
    Private Function MailShown() As Outlook.MailItem
        Return app.ActiveInspector().CurrentItem
    End Function

    ''' <summary>
    ''' Sorting the attachment names makes the comparisons independent of the order in which the
    ''' add-in attached the files.
    ''' </summary>
    Private Shared Function Names(mail As Outlook.MailItem) As String()
        Return mail.Attachments.Cast(Of Outlook.Attachment)().Select(Function(a) a.FileName).OrderBy(Function(n) n).ToArray()
    End Function

    <Fact>
    Public Sub OldDataBecomesTheYearsListAndAFileForEachRecentYear()
        ' The school year starts in September: from September on, y is the current year, and
        ' before that it is the previous one. For example, in month 3 of year N, y is N-1.
        Dim y = If(Date.Today.Month >= 9, Date.Today.Year, Date.Today.Year - 1)
        ' Writes dates as text in the same sortable form as every date in the old file.
        Dim d = Function(dt As Date) dt.ToString("yyyy-MM-ddTHH:mm:ss")
        ' The file holds three school years (y-6, y-1 and y), terms and events in the last two of
        ' those years, and three slots. Because & ranks below Mod, (y-1) & "/" & y Mod 100 gives a
        ' four-digit year, a slash and two digits.
        Dim oldData = <SchoolCalendar>
                          <SchoolYears><SchoolYear><%= (y - 6) & "/" & (y - 5) Mod 100 %></SchoolYear><StartDate><%= d(New Date(y - 6, 9, 1)) %></StartDate></SchoolYears>
                          <SchoolYears><SchoolYear><%= (y - 1) & "/" & y Mod 100 %></SchoolYear><StartDate><%= d(New Date(y - 1, 9, 1)) %></StartDate></SchoolYears>
                          <SchoolYears><SchoolYear><%= y & "/" & (y + 1) Mod 100 %></SchoolYear><StartDate><%= d(New Date(y, 9, 1)) %></StartDate></SchoolYears>
                          <TermDates><Firstday><%= d(New Date(y - 1, 9, 2)) %></Firstday><Lastday><%= d(New Date(y - 1, 12, 18)) %></Lastday><Timetabled>true</Timetabled><Numbering>true</Numbering><RestartNumbering>false</RestartNumbering><Name>Old Autumn</Name><StartWithWeek>A</StartWithWeek></TermDates>
                          <TermDates><Firstday><%= d(New Date(y, 9, 1)) %></Firstday><Lastday><%= d(New Date(y, 12, 19)) %></Lastday><Timetabled>true</Timetabled><Numbering>true</Numbering><RestartNumbering>false</RestartNumbering><Name>Autumn</Name><StartWithWeek>A</StartWithWeek></TermDates>
                          <TermDates><Firstday><%= d(New Date(y + 1, 1, 6)) %></Firstday><Lastday><%= d(New Date(y + 1, 3, 27)) %></Lastday><Timetabled>true</Timetabled><Numbering>true</Numbering><RestartNumbering>true</RestartNumbering><Name>Spring</Name><StartWithWeek>B</StartWithWeek></TermDates>
                          <Events><StartDate><%= d(New Date(y, 10, 8)) %></StartDate><EndDate><%= d(New Date(y, 10, 8)) %></EndDate><Name>Open evening</Name><Category>Parents</Category><AllDay>false</AllDay><StartTime><%= d(New Date(y, 10, 8, 18, 0, 0)) %></StartTime><EndTime><%= d(New Date(y, 10, 8, 20, 0, 0)) %></EndTime></Events>
                          <Events><StartDate><%= d(New Date(y - 1, 11, 3)) %></StartDate><EndDate><%= d(New Date(y - 1, 11, 3)) %></EndDate><Name>Old INSET</Name><Category>Staff</Category><AllDay>true</AllDay></Events>
                          <SchoolDaySlots><Name>[Mon-Fri] Period 2</Name><StartTime>2000-01-01T10:00:00</StartTime><EndTime>2000-01-01T11:00:00</EndTime></SchoolDaySlots>
                          <SchoolDaySlots><Name>Period 1</Name><StartTime>2000-01-01T09:00:00</StartTime><EndTime>2000-01-01T10:00:00</EndTime></SchoolDaySlots>
                          <SchoolDaySlots><Name>[Mo] Club</Name><StartTime>2000-01-01T15:30:00</StartTime><EndTime>2000-01-01T16:30:00</EndTime></SchoolDaySlots>
                      </SchoolCalendar>
        ' The old file sits in the application data folder (on this machine $XDG_CONFIG_HOME).
        Dim appData = Path.Combine(AddinOnStandIn.Root, "AppData")
        ' The folder is created before the save because XDocument.Save does not create missing
        ' folders.
        Directory.CreateDirectory(appData)
        oldData.Save(Path.Combine(appData, "AcademicCalendar.xml"))
        ' The variable is saved and restored in Finally so that the other tests see the
        ' environment unchanged, even when the click throws.
        Dim saved = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData)
        Dim said As List(Of String)
        Try
            ' Replies Yes to the import question and OK to every other message, including the
            ' completion message.
            said = Click("AdxRibbonButtonImportOldData", Function(s) If(s.StartsWith("Import old data?"), DialogResult.Yes, DialogResult.OK))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", saved)
        End Try

        ' Only two of the three years are counted, because the year starting at y-6 is left out.
        ' The three terms and two events are the ones in years y-1 and y.
        Assert.Contains(said, Function(s) s.StartsWith("Import Complete") AndAlso s.Contains("2 years") AndAlso s.Contains("3 terms") AndAlso s.Contains("2 events"))
        ' Each Years element pairs the display name, written with a dash instead of the slash,
        ' with the file that holds that year; last year comes first.
        Dim years = XDocument.Load(Path.Combine(DataFolder, ACalStrings.YearsDataFileName)).Root.Elements("Years").ToList()
        Assert.Equal({(y - 1) & "-" & y Mod 100, y & "-" & (y + 1) Mod 100}, years.Select(Function(e) e.Element("DisplayName").Value))
        Dim thisYear = XDocument.Load(Path.Combine(DataFolder, years(1).Element("FileName").Value)).Root
        Assert.Equal({"Autumn", "Spring"}, thisYear.Elements("Terms").Select(Function(e) e.Element("Name").Value))
        Assert.Equal({"Open evening"}, thisYear.Elements("Events").Select(Function(e) e.Element("Subject").Value))
        ' Period 1 comes before Period 2, the bracketed prefix is gone, and the Club slot is not
        ' there.
        Assert.Equal({"Period 1", "Period 2"}, thisYear.Elements("Sessions").Select(Function(e) e.Element("Name").Value))
        Dim lastYear = XDocument.Load(Path.Combine(DataFolder, years(0).Element("FileName").Value)).Root
        Assert.Equal({"Old Autumn"}, lastYear.Elements("Terms").Select(Function(e) e.Element("Name").Value))
        Assert.Equal({"Old INSET"}, lastYear.Elements("Events").Select(Function(e) e.Element("Subject").Value))
    End Sub

    <Fact>
    Public Sub FeedbackMailCarriesTheLogAndWithDataTheDataFilesButNotOldImports()
        ' A file named like an old timetable import is put in the data folder before the click.
        File.WriteAllText(Path.Combine(DataFolder, "TimetableFileToImport1.xml"), "<Timetable />")
        Click("AdxRibbonButtonFeedback5", Function(s) If(s.StartsWith("Send data?"), DialogResult.Yes, DialogResult.OK))
        Dim withData = MailShown()
        Assert.Equal(ACalStrings.SupportEmailAddress, withData.To)
        Assert.Equal(ACalStrings.EmailSubjectForFeedback, withData.Subject)
        ' The folder is listed after the click: the import file is gone from it, and the
        ' attachments are exactly the remaining data files plus today's log.
        Dim dataFiles = Directory.GetFiles(DataFolder).Select(Function(f) Path.GetFileName(f))
        Assert.DoesNotContain("TimetableFileToImport1.xml", dataFiles)
        Assert.Equal(dataFiles.Concat({Log.TodaysLogName()}).OrderBy(Function(n) n), Names(withData))

        ' The second feedback button, answered No to sending data, attaches only the log.
        Click("AdxRibbonButtonSendFeedback", Function(s) If(s.StartsWith("Send data?"), DialogResult.No, DialogResult.OK))
        Assert.Equal({Log.TodaysLogName()}, Names(MailShown()))
    End Sub

    <Fact>
    Public Sub LicenceRequestRefusedByTheServiceEndsInTheEmailRequest()
        ' Holds the wait button's caption; it also makes sure the button is clicked only once,
        ' however often other is called.
        Dim waiting As String = Nothing
        ' Yes goes to the licensing question, OK to the requesting notice, and No to everything
        ' else.
        Dim said = Click("AdxRibbonButtonRegister5",
                         Function(s) If(s.StartsWith("Academic Calendar licencing"), DialogResult.Yes, If(s.StartsWith("Requesting a licence"), DialogResult.OK, DialogResult.No)),
                         Sub(f)
                             ' The user gives up after a few seconds without a reply.
                             If TypeOf f Is ACal4.frmWebService AndAlso waiting Is Nothing AndAlso ControlText(f, "lblTime") = "3 seconds" Then
                                 waiting = ControlText(f, "Button1")
                                 CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
                             End If
                         End Sub)

        ' The button reads Cancel while the call is waiting.
        Assert.Equal("Cancel", waiting)
        ' No reply came, so the add-in remains unlicensed and falls back to a licence request by
        ' email.
        Assert.False(Licence.WebCallReturned)
        Assert.False(Licence.IsLicenced)
        Assert.Contains(said, Function(s) s.StartsWith("Academic Calendar licencing"))
        Dim request = MailShown()
        Assert.Equal(ACalStrings.SupportEmailAddress, request.To)
        Assert.Equal(ACalStrings.EmailSubjectForLicenceForAcademicCalendar, request.Subject)
        Assert.Contains("teacher@school.example", request.Body)
        ' The register button stays visible because no licence was stored.
        Assert.True(addin.FindRibbonControl("AdxRibbonButtonRegister5").Visible)
    End Sub

    <Fact>
    Public Sub UsageEntriesAreKeptWhenTheDailyUploadIsRefused()
        ' Setting Today to yesterday makes the stop see a new day; the first assertion checks that
        ' it was moved to today.
        Dim settings = AddinSettings()
        settings.EvalNotificationSent = False
        settings.Today = Date.Today.AddDays(-1)

        ' Stopping the add-in here runs the daily upload, and stopped keeps Dispose from stopping
        ' it again. WriteToFile writes the log out so that the file can be read.
        AddinOnStandIn.Stop(addin, app)
        stopped = True
        Log.WriteToFile()

        Assert.Equal(Date.Today, settings.Today)
        Assert.Contains("Usage log not sent", File.ReadAllText(Log.TodaysLogPath()))
        ' After the upload is refused, every entry, including the unlicensed install, remains
        ' marked as not submitted.
        Dim entries = XDocument.Load(Path.Combine(DataFolder, ACalStrings.UsageLogEntiresName)).Root.Elements("LogEntries").ToList()
        Assert.Contains(entries, Function(e) e.Element("ActionName").Value = "InstalledUnlicenced")
        Assert.All(entries, Sub(e) Assert.Equal("false", e.Element("Submitted").Value))
    End Sub
End Class
