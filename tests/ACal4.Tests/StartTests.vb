Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports CyviTia.AddinUtils
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Sets this machine up as Windows has it for the add-in (the registry keys it reads, a data folder
''' and an Outlook store of the tests' own), starts the add-in on the Outlook stand-in, and answers
''' its dialogs from a WinForms timer as a user would.
''' </summary>
Friend Module AddinOnStandIn
    Friend ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ACal4Tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>The data folder of the add-in last started: each start has a new one.</summary>
    Friend DataFolder As String

    ''' <summary>
    ''' Unlicensed user, no licence in the registry, and a new user's empty application data folder
    ''' (on this machine $XDG_CONFIG_HOME), where the add-in makes its default data folder.
    ''' </summary>
    Friend Sub PrepareMachine()
        AddinSettings()
        Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(Root, "Store"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "AppData" & Guid.NewGuid().ToString("N").Substring(0, 6)))
        Using k = Registry.CurrentUser.CreateSubKey("Software\CyviTia\acal")
            k.SetValue("Permission", "")
        End Using
        Licence.IsLicenced = False
        Licence.IsSiteLicenced = False
        Info.StartupComplete = False
        ' A restart asked for in an earlier session (a settings file found broken) has been done.
        GetType(ACal4.AddinModule).Assembly.GetType("ACal4.Settings").GetField("RestartRequired", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
    End Sub

    Private settingsFileChecked As Boolean

    ''' <summary>
    ''' The add-in's own settings (My.Settings). A settings file left unreadable by an earlier run (stopped
    ''' while saving) is deleted before they are first read, as the add-in does at start-up.
    ''' </summary>
    Friend Function AddinSettings() As Object
        Dim settings = GetType(ACal4.AddinModule).Assembly.GetType("ACal4.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        If Not settingsFileChecked Then
            settingsFileChecked = True
            Try
                Dim read = settings.IsNewVersionOfOutlook
            Catch ex As System.Configuration.ConfigurationErrorsException
                If File.Exists(ex.Filename) Then File.Delete(ex.Filename)
                settings.Reload()
            End Try
        End If
        Return settings
    End Function

    ''' <summary>Starts the add-in; a problem report it offers is declined.</summary>
    Friend Function Start(app As Outlook.Application) As ACal4.AddinModule
        PrepareMachine()
        ' Outlook runs add-ins on its UI thread, where replies to web calls come back through the message loop.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' A new Outlook session has no many-calendars task choices from an earlier one (they name what a data mail holds).
        CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset = New CyviTia.ACalWinFormLib.Data.ACalMcmDataset()
        Dim m As ACal4.AddinModule = Nothing
        RunAnswering(Sub() m = ACalHost.AddinStart.Start(app), Function(s) DialogResult.No)
        DataFolder = Locations.AppDataFolderPath
        ' As in a new Outlook session, the shared data in memory is this data folder's only.
        CyviTia.ACalWinFormLib.Data.ACalData.YearsDataset.ReadYearsFromXML()
        CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.ReadLogFromXML()
        Return m
    End Function

    Friend Sub [Stop](m As ACal4.AddinModule, app As Outlook.Application)
        RunAnswering(Sub() ACalHost.AddinStart.Stop(m, app), Function(s) DialogResult.No)
    End Sub

    ''' <summary>
    ''' Runs act while a timer answers each message box (answer gets its caption and text) and hands
    ''' every other window shown to other at each tick. Returns what the message boxes said.
    ''' </summary>
    Friend Function RunAnswering(act As Action, answer As Func(Of String, DialogResult), Optional other As Action(Of Form) = Nothing) As List(Of String)
        Dim said As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not f.Visible OrElse seen.Contains(f) Then Continue For
                                       If f.GetType().Name.Contains("MessageBox") Then
                                           Dim text = f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                           said.Add(text)
                                           seen.Add(f)
                                           f.DialogResult = answer(text)
                                       ElseIf other IsNot Nothing Then
                                           other(f)
                                       End If
                                   Next
                               End Sub
            t.Start()
            act()
            t.Stop()
        End Using
        Return said
    End Function

    Friend Function ControlText(f As Form, name As String) As String
        Return f.Controls.Find(name, True)(0).Text
    End Function
End Module

Public Class StartTests
    <Fact>
    Public Sub StartedUnlicensedShowsRegisterButtonsAndAboutSaysSo()
        Dim app As New Outlook.Application()
        Dim m = AddinOnStandIn.Start(app)
        Try
            Assert.True(Info.StartupComplete)
            Assert.True(m.FindRibbonControl("AdxRibbonButtonRegisterUser").Visible)
            Assert.True(m.FindRibbonControl("AdxRibbonButtonRegister5").Visible)
            Dim said = RunAnswering(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonAbout5"), Function(s) DialogResult.OK)
            Dim about = said.Single(Function(s) s.StartsWith("About "))
            Assert.Contains("teacher@school.example", about)
            Assert.Contains("No licence message found", about)
        Finally
            AddinOnStandIn.Stop(m, app)
        End Try
    End Sub

    <Fact>
    Public Sub AVersionRecordTheServiceRefusedIsLeftToBeTriedAtTheNextStart()
        AddinSettings().VersionDetailsHaveBeenRecordedOnWeb = False
        AddinSettings().Save()
        Dim app As New Outlook.Application()
        Dim m = AddinOnStandIn.Start(app)
        Try
            Assert.False(AddinSettings().VersionDetailsHaveBeenRecordedOnWeb)
        Finally
            AddinOnStandIn.Stop(m, app)
        End Try
    End Sub
End Class
