Imports CyviTia.AddinUtils

''' <summary>
''' The two version checks made at start-up: recording this computer's details with the licence
''' service once per add-in or Outlook version, and telling the user once about each newer version
''' on the web. Both web calls are asynchronous; their replies are dealt with in Licence.
''' </summary>
Friend Module VersionChecking

    ''' <summary>
    ''' The version last run is kept in the registry. Registry settings written by 4.1.4 or earlier
    ''' carry no version, so on the first run without one the exported settings are imported.
    ''' UpdateMySettingsIfNewVersionOfOutlook clears VersionDetailsHaveBeenRecordedOnWeb for a new
    ''' Outlook version, which sends the details again.
    ''' </summary>
    Friend Sub WhenVersionChangesRecordEnvironemtDetailsOnWebAndImportRegistrySettings()
        Try
            Dim versionInRegistry As String = RegManager.Read(RegManager.RegKeyVersion)
            Dim thisVersion As String = Info.ProductVersion.ToString()
            If versionInRegistry <> thisVersion Then
                Log.Record("Version changed from '" & versionInRegistry & "' to " & thisVersion)
                If String.IsNullOrEmpty(versionInRegistry) Then
                    RegManager.ImportUserSoftwareSettings()
                End If
                RegManager.Write(RegManager.RegKeyVersion, thisVersion)
                My.Settings.VersionDetailsHaveBeenRecordedOnWeb = False
            End If
            If Not My.Settings.VersionDetailsHaveBeenRecordedOnWeb Then
                ' The licence status call sends the add-in, Outlook and Windows versions with it.
                ' A licence in the reply is stored as a registry licence. Only an answer marks the
                ' details as recorded, so a refused call is tried again at the next start.
                AddHandler Licence.EnvironmentDetailsRecorded, AddressOf VersionDetailsRecordedOnWeb
                Licence.GetLicenceFromWeb(Licence.AppToLicence.ACal, Info.UsersSMTPAddress, Licence.LicenceDeliveryMethod.Registry)
            End If
        Catch ex As System.Configuration.ConfigurationErrorsException
            Settings.RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
        Catch ex As Exception
            ErrorHandler.Handle(ex, "VersionChecking.WhenVersionChanges", "")
        End Try
    End Sub

    Private Sub VersionDetailsRecordedOnWeb(ByVal sender As Object, ByVal e As EventArgs)
        My.Settings.VersionDetailsHaveBeenRecordedOnWeb = True
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Asks the web for the current version unless the user has turned checking off. When the
    ''' reply comes, CheckForNewVersion shows its message only for a version not seen before.
    ''' </summary>
    Friend Sub CheckForNewVersionAndShowMessageTheFirstTimeEachIsAvailble()
        Try
            If RegManager.CheckingForNewVersionIsEnabled() Then
                Licence.GetCurrentVersionNumberFromWeb(Licence.AppToLicence.ACal)
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "VersionChecking.CheckForNewVersion", "")
        End Try
    End Sub

End Module
