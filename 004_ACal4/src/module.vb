' Runs calendar printing and keeps the user settings files usable. PrintLauncher asks for a time
' span, opens the matching preview, and treats two Crystal Reports load errors apart from other
' errors by offering an install. Settings either upgrades settings after a new Outlook version or
' opens both per-user configuration files, deleting any file reported as corrupt. Both paths set
' the shared RestartRequired flag rather than restarting anything themselves.
Imports CyviTia
Imports CyviTia.AddinUtils
Imports CyviTia.AddinUtils.Utils
Imports CyviTia.ACalWinFormLib.Data


'''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Controls the Printing
'''''''''''''''''''''''''''''''''''''''''''''''''''''''
Module PrintLauncher

    ''' <summary>
    ''' The dialog's result decides everything; when it is not OK, nothing is printed and the form
    ''' is only disposed.
    ''' </summary>
    Friend Sub SelectPrintMode()
        Dim frm As New frmSelectPrintTimeSpan
        frm.lblCurrentCalendars.Text = "Currently selacted calendars: " _
               & ACalData.CalenderFolders.CalendarNamesSelectedInNavigationPane()
        frm.ShowDialog()
        ' Only print if calendar selected.
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            Try 'catch Crystal Report exceptions
                Dim calendarPrinter As New ACalPrint.clsCalendarPrinter
                ' Select Case True runs the first branch whose option is checked, so with none
                ' checked no preview is shown but "Returned from ACalPrint" is still logged.
                Select Case True
                    Case frm.optDay.Checked
                        Log.Record("About to print day")
                        ' Writing the log before the preview keeps this entry on file even if the
                        ' preview throws.
                        Log.WriteToFile()
                        calendarPrinter.ShowPrintDayPreview()
                    Case frm.optWeek.Checked
                        Log.Record("About to print week")
                        Log.WriteToFile()
                        calendarPrinter.ShowPrintWeekPreview()
                    Case frm.optTerm.Checked
                        Log.Record("About to print term")
                        Log.WriteToFile()

                        calendarPrinter.ShowPrintTermPreview()
                End Select
                Log.Record("Returned from ACalPrint")
            Catch ex As Exception
                ' Only these two message prefixes count as Crystal Reports load failures; any
                ' other exception goes to ErrorHandler.Handle and no install is offered.
                If ex.Message.StartsWith("The type initializer for 'CrystalDecisions.CrystalReports.Engine.ReportDocument'") Or _
                   ex.Message.StartsWith("Could not load file or assembly 'CrystalDecisions.Windows.Forms") Then
                    Log.Error(ex, "CR error", "", False)
                    Log.WriteToFile()
                    GiveUserOptionOfInstallingCrystalReports()

                Else

                    ErrorHandler.Handle(ex, "Not CR", "")
                End If
            End Try
        End If
        ' A form shown with ShowDialog is not disposed when closed, so it is released here
        ' explicitly.
        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' RestartRequired is set only when the install form returns OK; cancelling leaves the flag as
    ''' it was.
    ''' </summary>
    Private Sub GiveUserOptionOfInstallingCrystalReports()
        Dim frmInstallCrystalReports As New ACalWinFormLib.Forms.frmInstallCrystalReports
        frmInstallCrystalReports.ShowDialog()
        If frmInstallCrystalReports.DialogResult = DialogResult.OK Then
            RestartRequired = True
        End If
    End Sub

    Friend Function CrystalReportsVersionInstalled() As String
        Dim reg As Microsoft.Win32.RegistryKey
        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software", False)
    End Function
End Module


'''''''''''''''''''''''''''''''''''''''''''''''''
    'Settings
'''''''''''''''''''''''''''''''''''''''''''''''''
Module Settings
    ' Problems with settings.  Pop-up messages or requre user action to restart
    ' Add-in.
    Friend RestartRequired As Boolean
    ''' <summary>
    ''' Filled by GetConfigFilePathsAndCheckForCorruption and left unchanged when opening that
    ''' configuration fails.
    ''' </summary>
    Friend LocalConfigPath As String
    Friend RoamingConfigPath As String

    ''' <summary>
    ''' After an Outlook upgrade, Upgrade copies the previous version's values, then both flags are
    ''' cleared and saved so the next run takes the Else path. A ConfigurationException causes one
    ''' more corruption check; if that fails too, ErrorHandler decides whether a restart is needed.
    ''' </summary>
    Friend Sub UpdateMySettingsIfNewVersionOfOutlook()
        Try

            If My.Settings.IsNewVersionOfOutlook Then
                ' Non-user specific setting that has to be checked here rather than on startup.
                Log.Record("New version of Outlook")
                My.Settings.Upgrade()
                My.Settings.IsNewVersionOfOutlook = False
                My.Settings.VersionDetailsHaveBeenRecordedOnWeb = False
                My.Settings.Save()
            Else
                GetConfigFilePathsAndCheckForCorruption()
            End If

        Catch ex As System.Configuration.ConfigurationException
            ' It is possible that one of the setting files has been corrupted / edited and thus failing its hash check
            ' If one is corrupt, it will be the first to be loaded so a Use Setting.Reload to load all settings 
            ' from file will solve this.
            Try
                GetConfigFilePathsAndCheckForCorruption()
            Catch ex1 As System.Configuration.ConfigurationException
                RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex1)
            End Try

        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' The three Try blocks are independent, so a corrupt local file does not stop the roaming file
    ''' or Reload from being checked. ConfigurationErrorsException.Filename names the bad file,
    ''' which is deleted, and RestartRequired is set. Example: a corrupt roaming file gives one
    ''' message, its deletion, and the flag, while LocalConfigPath is still set.
    ''' </summary>
    Public Sub GetConfigFilePathsAndCheckForCorruption()
        Try
            LocalConfigPath = System.Configuration.ConfigurationManager.OpenExeConfiguration _
                    (System.Configuration.ConfigurationUserLevel.PerUserRoamingAndLocal).FilePath
        Catch e As System.Configuration.ConfigurationErrorsException
            Dim offendingFile As String = e.Filename
            MessageBox.Show(Info.ProductName & " has found that one of the files used to store some of your settings has been corrupted." & vbCrLf _
              & "It will now be deleted.", Info.ProductName)
            System.IO.File.Delete(offendingFile)
            RestartRequired = True
        Catch ex As Exception
            ErrorHandler.Handle(ex, "CheckConfigFileForCorruption - getting local config file", "")
        End Try

        Try
            RoamingConfigPath = System.Configuration.ConfigurationManager.OpenExeConfiguration _
                    (System.Configuration.ConfigurationUserLevel.PerUserRoaming).FilePath
        Catch e As System.Configuration.ConfigurationErrorsException
            Dim offendingFile As String = e.Filename
            MessageBox.Show(Info.ProductName & " has found that one of the files used to store some of your settings has been corrupted." & vbCrLf _
              & "It will now be deleted.", Info.ProductName)
            System.IO.File.Delete(offendingFile)
            RestartRequired = True
        Catch ex As Exception
            ErrorHandler.Handle(ex, "CheckConfigFileForCorruption - getting roaming config file", "")
        End Try

        Try
            ' Reloading rereads every settings file; a file failing here is deleted silently, with
            ' no message box.
            My.Settings.Reload()
        Catch ex As System.Configuration.ConfigurationErrorsException
            System.IO.File.Delete(ex.Filename)
            RestartRequired = True
        Catch ex As Exception
            ErrorHandler.Handle(ex, "CheckConfigFileForCorruption - My.Settings.Reload", "")
        End Try
    End Sub

End Module
