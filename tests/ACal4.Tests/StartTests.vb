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
    Friend ReadOnly DataFolder As String = Path.Combine(Root, "Data")

    ''' <summary>Unlicensed user, no licence in the registry, data folder of the tests' own.</summary>
    Friend Sub PrepareMachine()
        Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(Root, "Store"))
        Directory.CreateDirectory(DataFolder)
        Using k = Registry.LocalMachine.CreateSubKey("Hardware\Description\System\CentralProcessor\0")
            k.SetValue("Identifier", "Intel64 Family 6 Model 158")
        End Using
        Using k = Registry.CurrentUser.CreateSubKey("Software\CyviTia\acal")
            k.SetValue("DataFilePath", DataFolder)
            k.SetValue("Permission", "")
        End Using
        Licence.IsLicenced = False
        Licence.IsSiteLicenced = False
    End Sub

    ''' <summary>The add-in's own settings (My.Settings), reached as Outlook's add-in would keep them.</summary>
    Friend Function AddinSettings() As Object
        Return GetType(ACal4.AddinModule).Assembly.GetType("ACal4.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    Friend Function Start(app As Outlook.Application) As ACal4.AddinModule
        PrepareMachine()
        Dim m As ACal4.AddinModule = Nothing
        RunAnswering(Sub() m = ACalHost.AddinStart.Start(app), Function(f) DialogResult.No)
        Return m
    End Function

    ''' <summary>
    ''' Runs act while a timer answers each message box (answer gets its caption and text) and hands
    ''' any other new window to other. Returns what the message boxes said, caption and text.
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
                                           seen.Add(f)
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

    ''' <summary>Clicks the named button of a form (as the user would) once the form has shown.</summary>
    Friend Sub ClickButton(f As Form, name As String)
        CType(f.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub
End Module

Public Class StartTests
    <Fact>
    Public Sub StartedUnlicensedShowsRegisterButtonsAndAboutSaysSo()
        Dim app As New Outlook.Application()
        Dim m = AddinOnStandIn.Start(app)
        Try
            Assert.True(CyviTia.AddinUtils.Info.StartupComplete)
            Assert.True(m.FindRibbonControl("AdxRibbonButtonRegisterUser").Visible)
            Assert.True(m.FindRibbonControl("AdxRibbonButtonRegister5").Visible)
            Dim said = RunAnswering(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonAbout5"), Function(s) DialogResult.OK)
            Dim about = said.Single(Function(s) s.StartsWith("About "))
            Assert.Contains("teacher@school.example", about)
            Assert.Contains("No licence message found", about)
        Finally
            RunAnswering(Sub() ACalHost.AddinStart.Stop(m, app), Function(s) DialogResult.No)
        End Try
    End Sub
End Class
