Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports CyviTia
Imports CyviTia.AddinUtils.Log
Imports CyviTia.AddinUtils
Imports AddinUtils = CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.ACalWinFormLib.Forms
Imports CyviTia.ACalWinFormLib.Data

Module MailChecking

    ''' <summary>
    ''' Runs the registry check first, so a prohibition can switch MonitorAllIncomingEmail off
    ''' before it is tested. It then creates oSyncItems, routes its NewMailReceived event to
    ''' NewMailAddedToSyncedList, seeds or loads the list, and only then starts mailCheckTimer. Any
    ''' exception is logged and leaves the timer stopped.
    ''' </summary>
    Friend Sub StartMailChecking()
        ' Must come before the If below, because it is the step that can set
        ' MonitorAllIncomingEmail to False.
        ProhibitEmailMonitoringIfRegistryKeySet()
        If My.Settings.MonitorAllIncomingEmail = True Then
            Try
                oSyncItems = New SyncItems()
                ' Each SyncItem raised by the list is reopened by EntryID and passed to
                ' ProcessIncomingEmail through this handler.
                AddHandler oSyncItems.NewMailReceived, AddressOf NewMailAddedToSyncedList
                ' With no saved file, the inbox sync times are seeded from the current time and
                ' saved at once, so the file exists on later starts. Otherwise the saved times and
                ' items are loaded.
                If Not System.IO.File.Exists(oSyncItems.FileName) Then
                    oSyncItems.InitializeInboxSyncTimes(Now, AddinUtils.Info.OutlookApplication)
                    oSyncItems.Save()
                Else
                    oSyncItems.Load()
                End If
                ' Reached only if the list was created and loaded or saved without an exception; a
                ' failure above leaves the timer stopped.
                adxModule.mailCheckTimer.Start()
            Catch ex As Exception
                CyviTia.AddinUtils.Log.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The registry value is compared case-insensitively with "true". A match sets
    ''' ProhibitEmailMonitoring and turns MonitorAllIncomingEmail off. Any other value clears
    ''' ProhibitEmailMonitoring but leaves MonitorAllIncomingEmail as it was. The settings are saved
    ''' in both cases.
    ''' </summary>
    Private Sub ProhibitEmailMonitoringIfRegistryKeySet()
        Dim regValue As String = String.Empty
        Try
            regValue = RegManager.Read(RegManager.RegKeyProhibitEmailMonitoring)
            If regValue.ToLower() = "true" Then
                My.Settings.ProhibitEmailMonitoring = True
                My.Settings.MonitorAllIncomingEmail = False
                AddinUtils.Log.Record("Prohibit email Monitoring is true")
            Else
                My.Settings.ProhibitEmailMonitoring = False
                AddinUtils.Log.Record("Prohibit email Monitoring is false")
            End If
            My.Settings.Save()

        Catch ex As System.Configuration.ConfigurationErrorsException
            ' A settings-store configuration error does not end here. ErrorHandler decides whether
            ' a restart is needed, and the answer is kept in Settings.RestartRequired.
            Settings.RestartRequired = CyviTia.AddinUtils.ErrorHandler.HandlingConfigErrorRequiresRestart(ex)

        Catch ex As System.Exception
            ' regValue is added to the report so it shows what was read; it is still empty if Read
            ' itself threw.
            AddinUtils.ErrorHandler.Handle(ex, "Registry value: " & regValue)

        End Try
    End Sub

    ''' <summary>
    ''' entryIDCollection is a comma-separated list of entry IDs, for example "A,B". Each ID is
    ''' resolved through the MAPI namespace. Only MailItems become SyncItems, with their account
    ''' taken from GetItemAccount, and the list is saved after each add.
    ''' </summary>
    Friend Sub SaveNewMailAsSyncItem(ByVal entryIDCollection As String)
        Dim oNS As Outlook.NameSpace = Nothing
        Dim oItem As Object = Nothing

        Try
            oNS = Info.OutlookApplication.GetNamespace("MAPI")
            Dim arEntryID() As String = entryIDCollection.Split(","c)
            For count As Integer = 0 To arEntryID.Length - 1
                ' An empty segment ends the whole loop rather than skipping one entry. "A,,B"
                ' records only A, and a trailing comma in "A,B," simply ends the loop after B.
                If String.IsNullOrEmpty(arEntryID(count)) Then Exit For
                oItem = oNS.GetItemFromID(arEntryID(count))
                If oItem IsNot Nothing Then
                    Dim oMail As Outlook.MailItem = TryCast(oItem, Outlook.MailItem)
                    If oMail IsNot Nothing Then
                        Dim synItem As SyncItem = New SyncItem()
                        Try
                            synItem.EntryID = oMail.EntryID
                            synItem.SenderSubject = oMail.Subject
                            synItem.ReceivedTime = oMail.ReceivedTime
                            synItem.AccountID = GetItemAccount(oItem)
                            oSyncItems.AddIfNotAlreadyPresent(synItem)
                            ' Saving after every item means items already added stay persisted if
                            ' a later ID fails to resolve.
                            oSyncItems.Save()
                        Catch ex As System.Exception
                            ' Exceptions whose message matches one of these texts are only logged.
                            ' Any other exception goes to ErrorHandler.Handle.
                            If ex.Message = "The message you specified cannot be found." Or ex.Message = "The operation failed." Or
                                    ex.Message.StartsWith("Exception from HRESULT") Or
                                    ex.Message.StartsWith("Operation aborted ") Or
                                   ex.Message.Contains("Object reference not set to an instance of an object.") Or
                                   ex.Message.Contains("No such interface supported") Or
                                   ex.Message.Contains("There is not enough space") Or
                                   ex.Message.Contains("Not enough quota is available to process this command.") Or
                                   ex.Message.Contains("Access to the path") Or
                                   ex.Message.Contains("Array index out of bounds.") Or
                                   ex.Message.StartsWith("The process cannot access the file") Then
                                AddinUtils.Log.Error(ex)
                            Else
                                AddinUtils.ErrorHandler.Handle(ex)
                            End If
                        Finally
                            ' oMail is released here whether or not the SyncItem was saved. oItem
                            ' is released once per loop pass below, whatever its type.
                            ComObjects.ReleaseComObject(oMail)
                        End Try

                    End If
                End If
                ComObjects.ReleaseComObject(oItem)
            Next

        Catch ex As System.Exception
            AddinUtils.Log.Error(ex)
        Finally
            ' The namespace is fetched once for the whole list and released after the loop, or
            ' after an exception ends it.
            If oNS IsNot Nothing Then ComObjects.ReleaseComObject(oNS)
        End Try

    End Sub

    ''' <summary>
    ''' Uses AddinModule.CurrentInstance.OutlookApp rather than Info.OutlookApplication to reopen
    ''' the item by the EntryID stored in the SyncItem. Non-mail items are ignored, and any failure
    ''' is only logged.
    ''' </summary>
    Friend Sub NewMailAddedToSyncedList(ByVal sender As Object, ByVal e As CyviTia.AddinUtils.SyncItem)
        Dim oNS As Outlook.NameSpace = Nothing
        Dim oItem As Object = Nothing
        Dim oMail As Outlook.MailItem = Nothing
        Try
            oNS = AddinModule.CurrentInstance.OutlookApp.GetNamespace("MAPI")
            oItem = oNS.GetItemFromID(e.EntryID)
            If oItem IsNot Nothing Then
                oMail = TryCast(oItem, Outlook.MailItem)
                If oMail IsNot Nothing Then
                    ' ProcessIncomingEmail may delete the mail, so oMail is released only
                    ' afterwards, in Finally.
                    ProcessIncomingEmail(oMail)
                End If
            End If
        Catch ex As System.Exception
            AddinUtils.Log.Error(ex)
        Finally
            If oMail IsNot Nothing Then ComObjects.ReleaseComObject(oMail)
            If oNS IsNot Nothing Then ComObjects.ReleaseComObject(oNS)
        End Try

    End Sub

    ''' <summary>
    ''' A mail reaches a handler only if the mail, its Subject and its SenderEmailAddress are all
    ''' non-null, and the sender is not the user's own SMTP address.
    ''' </summary>
    Friend Sub ProcessIncomingEmail(ByVal oMail As Outlook.MailItem)

        If oMail IsNot Nothing Then

            If oMail.Subject IsNot Nothing Then

                If oMail.SenderEmailAddress IsNot Nothing Then

                    CyviTia.AddinUtils.Log.NewMethod("ProcessIncomingEmail")
                    ' The log labels the user's own address as "From" and the sender's address as
                    ' "to".
                    CyviTia.AddinUtils.Log.Record("From " & CyviTia.AddinUtils.Info.UsersSMTPAddress & " to " & oMail.SenderEmailAddress)

                    If oMail.SenderEmailAddress = CyviTia.AddinUtils.Info.UsersSMTPAddress Then
                        'do nothing
                    Else
                        ' Surrounding spaces are trimmed, so a subject such as "  X  " is matched
                        ' as "X".
                        Dim subject As String = oMail.Subject.Trim

                        ' Select Case True runs only the first Case that is True, so order
                        ' matters. The data subject is matched by prefix, so any suffix is
                        ' allowed. The other subjects must equal the trimmed subject exactly. A
                        ' subject matching none of them is ignored.
                        Select Case True
                            Case subject.StartsWith(ACalStrings.EmailSubjectForSendingData)
                                GetDataFromEmail(oMail)

                            Case subject = ACalStrings.EmailSubjectForLicenceForAcademicCalendar
                                GetLicenceFromEmail(oMail)

                            Case subject = "RE: " & ACalStrings.RequestForSharedCalendarRegistrationDetails
                                SaveACalUsers(oMail)

                            Case subject = ACalStrings.EmailSubjectTest
                                ProcessTestEmail(oMail)

                            Case subject = ACalStrings.EmailSubjectGSMessage
                                ProcessGSMessage(oMail)

                        End Select

                        CyviTia.AddinUtils.Log.EndMethod()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Does nothing while sendingDataToAColleague is set or the mail has no attachments. Every
    ''' attachment is saved to AppData before the user's choice is used, so both Yes and No keep the
    ''' received data. Yes also creates appointments according to keywords in the subject. The mail
    ''' is deleted after the dialog whichever button was chosen.
    ''' </summary>
    Private Sub GetDataFromEmail(ByVal oM As Outlook.MailItem)
        If Not sendingDataToAColleague Then

            If oM.Attachments.Count > 0 Then
                Log.BlankLine()
                Log.Record("*** Processing data received via email ***")
                Using frm As frmReceivingData = New frmReceivingData()
                    ' With IsPreview False, MessageInReceivingDataDialogue returns the body
                    ' unchanged.
                    Dim message As String = MessageInReceivingDataDialogue(oM.Body, oM.SenderName, False)
                    ' The text is cut at the first "***", the marker that
                    ' MessageInReceivingDataDialogue writes before its trailing notes. For
                    ' example, "Hi" followed by a line "***" and a footer shows only "Hi" and its
                    ' line break.
                    If message.Contains("***") Then message = message.Substring(0, message.IndexOf("***"))
                    frm.Label1.Text = message
                    ' The dialog is modal. Its DialogResult is read only after the attachments are
                    ' saved and the dataset is reloaded.
                    frm.ShowDialog()
                    Cursor.Current = Cursors.WaitCursor
                    Dim aCalDataFileName As String = String.Empty
                    Dim lngCnt As Integer = oM.Attachments.Count
                    ' Outlook attachment collections are 1-based, so the loop runs from 1 to
                    ' Count.
                    For i As Integer = 1 To lngCnt

                        Log.Record("Attachment received: " & oM.Attachments(i).FileName & " from " & oM.SenderEmailAddress)
                        ' The check uses DisplayName while the save uses FileName. If several
                        ' attachments start with the stub, the last one wins.
                        If oM.Attachments(i).DisplayName.StartsWith(ACalStrings.DataFileNameStub) Then
                            aCalDataFileName = oM.Attachments(i).DisplayName
                        End If

                        ' GetFileName drops any directory part, for example "sub\x.xml" becomes
                        ' "x.xml", so the file lands directly in AppDataFolderPath. Empty names,
                        ' "." and ".." are not saved.
                        Dim attachmentFileName As String = System.IO.Path.GetFileName(oM.Attachments(i).FileName)
                        If Not String.IsNullOrEmpty(attachmentFileName) AndAlso attachmentFileName <> "." AndAlso attachmentFileName <> ".." Then
                            Dim attachmentFullPathName = AddinUtils.Locations.AppDataFolderPath & "\" & attachmentFileName
                            oM.Attachments(i).SaveAsFile(attachmentFullPathName)
                            If System.IO.File.Exists(attachmentFullPathName) Then
                                Log.Record(attachmentFullPathName & " saved")
                            End If
                        End If
                    Next

                    If Not String.IsNullOrEmpty(aCalDataFileName) Then
                        ' Only a mail that carried a data file records its year entry.
                        SaveYearsData(aCalDataFileName)
                    End If
                    ' Reloaded after the files are written, so the dataset reflects what was just
                    ' received.
                    ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()


                    If frm.DialogResult = DialogResult.Yes Then
                        Try
                            ' Counters are zeroed so that only appointments from this mail are
                            ' counted.
                            intAptsMade = 0
                            intAptsSkipped = 0
                            intAptsChanged = 0
                            intAptsDeleted = 0


                            ' Subject keywords are matched case-insensitively and can combine. For
                            ' example, "... term dates and events" creates both kinds of
                            ' appointment. The shared timetable is read before calendar entries
                            ' are made from it below.
                            If oM.Subject.ToLower.Contains("timetable") Then
                                ACalData.Timetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.sharedWithDefaultEmail, False, False)
                            End If

                            UpdateOutlookCategoryList()

                            ' New entries go to the default calendar, whatever folder was selected
                            ' before.
                            CurrentCalendarFolder.SetToDefaultCalendar()


                            If oM.Subject.ToLower.Contains("term dates") Then CreateTermDateAppointmentsForEachWeek(ACalData.BasicData)
                            If oM.Subject.ToLower.Contains("events") Then CreateEventAppointments(ACalData.BasicData)
                            If oM.Subject.ToLower.Contains("timetable") Then
                                CreateTimetableAppointments(0, "all")
                                ' Marks initial entries as made and saves the shared timetable,
                                ' only after the timetable appointments have been created.
                                ACalData.Timetable.Settings(ACalTimetable.TimetableType.sharedWithDefaultEmail).InitialEntiresMade = True
                                ACalData.Timetable.SaveTimetables(ACalTimetable.TimetableType.sharedWithDefaultEmail, True)
                            End If

                        Catch ex As Exception
                            AddinUtils.ErrorHandler.Handle(ex)
                        End Try
                        ' The Catch sits inside the Yes branch, so the cursor is restored and the
                        ' summary shown even when creation fails.
                        Cursor.Current = Cursors.Default
                        ShowSummaryOfEventsCreated()
                    End If

                End Using

                ' Runs after the Using block has disposed the form, for either answer.
                oM.Delete()
            End If

        End If

    End Sub

    ''' <summary>
    ''' With IsPreview False, returns SenderMessage unchanged, which may be Nothing. With IsPreview
    ''' True, the sender name is replaced by the Outlook user name. The text is built as
    ''' "&lt;name&gt; has sent you calendar details of &lt;items&gt;", followed by the optional
    ''' message and the instructions, with notes after a "***" line that the receiving side cuts
    ''' off.
    ''' </summary>
    Friend Function MessageInReceivingDataDialogue(ByVal SenderMessage As String, ByVal SenderName As String, ByVal IsPreview As Boolean) As String
        Dim returnString As String = Nothing

        If IsPreview = False Then
            returnString = SenderMessage
        Else
            Dim sb As New StringBuilder()
            If IsPreview Then
                SenderName = AddinUtils.Info.OutlookUserName
            End If
            If Not String.IsNullOrEmpty(SenderName) Then
                sb.Append(SenderName & " has sent you calendar details of ")
            Else
                sb.Append("You have been sent ")
            End If

            ' Without a sender message, the sentence ends after the item list with no punctuation
            ' before the blank line.
            sb.Append(ACalData.MMCDataset.SelectedItmesAsString())
            If Not String.IsNullOrEmpty(SenderMessage) Then
                sb.AppendLine(", with the following message:")
                sb.AppendLine()
                sb.AppendLine(SenderMessage)
            End If

            sb.AppendLine()
            sb.AppendLine("Do you want to enter these in your calendar?")
            sb.AppendLine()
            sb.AppendLine("If so click YES.  The entries will be created and the details will be saved.")
            sb.AppendLine()
            sb.AppendLine("If you click NO the details will be saved and you can see them and create appointments form the Academic Calendar Setup form at a later time if you want to.")
            sb.AppendLine()
            sb.AppendLine("***")
            sb.AppendLine()
            sb.AppendLine("If you have turned off Academic Calendar's monitoring of incoming mail then this message will not have been processed.")
            sb.AppendLine()
            sb.AppendLine("If you open it now Academic Calendar will process it.")
            sb.AppendLine()
            sb.AppendLine("Then you can delete this email now the attachment has been dealt with.")
            returnString = sb.ToString()
        End If
        Return returnString
    End Function

    ''' <summary>
    ''' The year label is the text between DataFileNameStub and the first ".xml". For example, the
    ''' stub followed by "Y1.xml" gives "Y1". A name without ".xml" gives IndexOf -1, and Substring
    ''' then throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub SaveYearsData(ByVal acalDataFileName As String)
        Dim years As String = acalDataFileName.Substring(ACalStrings.DataFileNameStub.Length)
        Dim endPosition As Integer = years.IndexOf(".xml")
        years = years.Substring(0, endPosition)
        ' When the years file exists, it is read first and a year is added only if it has no
        ' record yet. With no file, the year is added directly.
        If System.IO.File.Exists(String.Format("{0}\{1}", Locations.AppDataFolderPath, ACalStrings.YearsDataFileName)) Then
            ACalData.YearsDataset.ReadYearsFromXML()
            If Not ACalData.YearsDataset.AlreadyHasRecordFor(years) Then
                Call SaveYearsAndAddStartDateFromAcalData(years)
            End If

        Else
            Call SaveYearsAndAddStartDateFromAcalData(years)
        End If
        ACalData.YearsDataset.SaveYears()
    End Sub

    ''' <summary>
    ''' Adds the year, saves, and reloads BasicData. Its first year's start date is then stored for
    ''' the selected year; Years(0) requires at least one year in BasicData.
    ''' </summary>
    Private Sub SaveYearsAndAddStartDateFromAcalData(ByVal displayName As String)
        ACalData.YearsDataset.AddYear(Nothing, displayName, True)
        ACalData.YearsDataset.SaveYears()
        ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
        Dim yearStart As Date = ACalData.BasicData.Years(0).YearStartDate
        ACalData.YearsDataset.SaveStartDateforSelectedYear(yearStart)
    End Sub

#Region "Licence Details"

    ''' <summary>
    ''' Looks for an attachment named OAC.LIC, in any letter case. A match is saved to AppData as
    ''' "OAC.lic", the user is told, the mail is deleted, and the licence details are read from that
    ''' file. CurrentState records the current step so an error report names it.
    ''' </summary>
    Private Sub GetLicenceFromEmail(ByVal oMail As Outlook.MailItem)

        Dim oAtt As Outlook.Attachment = Nothing
        Dim strFileToSave As String = String.Empty
        Dim CurrentState As String = String.Empty

        Try
            If oMail.Attachments IsNot Nothing Then
                If oMail.Attachments.Count > 0 Then

                    ' The loop index is 0-based, so intCount + 1 addresses the 1-based Attachments
                    ' collection.
                    For intCount As Integer = 0 To oMail.Attachments.Count - 1

                        CurrentState = "About to create attachment object " & (intCount + 1).ToString
                        oAtt = oMail.Attachments(intCount + 1)

                        If oAtt.FileName.ToUpper() = "OAC.LIC" Then
                            strFileToSave = AddinUtils.Locations.AppDataFolderPath & "\OAC.lic"
                            CurrentState = "About to save licence file to AppData"
                            oAtt.SaveAsFile(strFileToSave)
                            MessageBox.Show(String.Format("Your licence for Academic Calendar has been received and saved as {0}{0}{1}", vbCr, strFileToSave), "Licence received", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            CurrentState = "About to delete email"
                            ' A failed delete is only logged, so the licence file is still read
                            ' afterwards.
                            Try
                                oMail.Delete()
                            Catch ex As System.Exception
                                AddinUtils.Log.Error(ex, CurrentState)
                            End Try

                            CurrentState = "About to get licence details from file"

                            AddinUtils.Licence.GetLicenceDetailsFromFile()
                        End If
                    Next
                Else
                    ' Both branches give the same warning, whether the collection is Nothing or
                    ' empty.
                    MessageBox.Show("The email which should have your Academic Calendar licence does not appear to have any attachments", "No attachments", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                MessageBox.Show("The email which should have your Academic Calendar licence does not appear to have any attachments", "No attachments", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Catch ex As System.Exception
            AddinUtils.ErrorHandler.Handle(ex, CurrentState)
        Finally
            If oAtt IsNot Nothing Then ComObjects.ReleaseComObject(oAtt)
            If olMail IsNot Nothing Then ComObjects.ReleaseComObject(olMail)
        End Try

    End Sub

#End Region

#Region "Save Users"

    ''' <summary>
    ''' Every attachment is written to the same ACalUsers.xml path, so with several attachments only
    ''' the last one remains. The user is then asked whether to open the registered-users form.
    ''' </summary>
    Private Sub SaveACalUsers(ByVal oMail As Outlook.MailItem)
        Dim oAtt As Outlook.Attachment = Nothing
        Try
            If oMail.Attachments.Count > 0 Then
                For intCount As Integer = 0 To oMail.Attachments.Count - 1
                    oAtt = oMail.Attachments(intCount + 1)
                    oAtt.SaveAsFile(String.Format("{0}\ACalUsers.xml", AddinUtils.Locations.AppDataFolderPath))
                Next
            End If

            Dim sb As New StringBuilder()
            sb.AppendLine("A response has been received to your request for registration details for shared Calendar owners.")
            sb.AppendLine()
            sb.AppendLine("Click Yes to see the details.")

            If MessageBox.Show(sb.ToString(), "Shared Calendar Owners", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Using frm As New frmShowRegisteredUsers2
                    frm.ShowDialog()
                End Using
            End If


        Catch ex As System.Exception
            AddinUtils.ErrorHandler.Handle(ex)

        Finally
            If oAtt IsNot Nothing Then ComObjects.ReleaseComObject(oAtt)
            ' The mail is deleted in Finally, so it is removed even when saving or showing the
            ' form fails.
            oMail.Delete()

        End Try

    End Sub

#End Region

    Private Sub ProcessTestEmail(ByVal oMail As Outlook.MailItem)
        MessageBox.Show("ACal received Test email")
        ' The test mail is deleted once the message box is closed.
        oMail.Delete()
    End Sub

    Private Sub ProcessGSMessage(ByVal oMail As Outlook.MailItem)
        ' Unlike the test mail, this mail is shown but not deleted.
        MessageBox.Show(oMail.Body, "A message about Academic Calendar", MessageBoxButtons.OK)
    End Sub

#Region "Scan Folders"

    ''' <summary>
    ''' Scans the inbox and its subfolders from the stored inbox sync time. The sync time is
    ''' advanced to the newest received time found and saved, which also persists the items
    ''' ScanFolder added. Nothing is scanned when no sync time is stored for the inbox.
    ''' </summary>
    Friend Sub ScanInbox()
        Dim oFolder As Outlook.MAPIFolder = AddinUtils.Info.OutlookApplication.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        Try

            Dim SyncTime As SyncTime = oSyncItems.SyncTimeForFolder(oFolder.EntryID)
            If SyncTime IsNot Nothing Then
                LastReceivedDate = DateTime.MinValue
                ' The inbox EntryID is passed as the account ID, so every item found by this scan
                ' gets it as AccountID. SaveNewMailAsSyncItem uses GetItemAccount instead.
                ScanFolder(oFolder, SyncTime.LatestTime, oFolder.EntryID)
            End If

            ' DateTime.MinValue means no mail was found, so the stored sync time is left
            ' unchanged.
            If LastReceivedDate > DateTime.MinValue Then
                oSyncItems.SetSyncTime(LastReceivedDate, oFolder.EntryID)
                oSyncItems.Save()
            End If

        Catch ex As System.Exception
            Log.Error(ex)
        Finally
            If oFolder IsNot Nothing Then ComObjects.ReleaseComObject(oFolder)
        End Try

    End Sub


    ''' <summary>
    ''' Recursively collects mail received since receivedTime from folder and its subfolders into
    ''' oSyncItems. Along the way it raises the module-level LastReceivedDate to the newest time
    ''' seen.
    ''' </summary>
    Private Sub ScanFolder(ByVal folder As Outlook.MAPIFolder, ByVal receivedTime As Date, ByVal accountID As String)
        Dim subFolders As Outlook.Folders = Nothing
        Try
            ' Returning here also skips this folder's subfolders.
            If CInt(folder.DefaultItemType) <> Outlook.OlItemType.olMailItem Then
                Exit Sub
            End If
            ' Matching is by folder name or a substring of FolderPath. An excluded folder's
            ' subfolders are never visited, because the return comes before the recursion.
            If folder.Name = "Outbox" Or
                            folder.FolderPath.Contains("SentItems") Or
                            folder.FolderPath.Contains("Public Folders") Or
                            folder.FolderPath.Contains("Deleted Items") Or
                            folder.FolderPath.Contains("Junk E-mail") Or
                            folder.FolderPath.Contains("News Feed") Or
                            folder.FolderPath.Contains("Local Failures") Or
                            folder.FolderPath.Contains("Conflicts") Or
                            folder.FolderPath.Contains("Sync Issues") Then
                Exit Sub
            End If

            If CInt(folder.DefaultItemType) = Outlook.OlItemType.olMailItem Then
                Dim Items As Outlook.Items = folder.Items
                ' The "g" format drops seconds, so the filter is moved back one minute. For
                ' example, a sync time of 10:15:40 becomes 10:14:40, written as 10:14. Items
                ' matched again rely on AddIfNotAlreadyPresent.
                Dim filterString As String = String.Format("[ReceivedTime] >= '{0}'", receivedTime.AddMinutes(-1).ToString("g"))
                Dim filteredItems As Outlook.Items = Items.Restrict(filterString)
                ' Restrict returns its own collection, so the unfiltered Items can be released
                ' straight away.
                ComObjects.ReleaseComObject(Items)
                Dim lngCount As Integer = filteredItems.Count

                For i As Integer = 1 To lngCount
                    Dim item As Object = filteredItems(i)
                    ' Items for which IsSentItem returns True are skipped.
                    If IsSentItem(item) = False Then
                        If TypeOf item Is Outlook.MailItem Then
                            Dim newItem As Outlook.MailItem = DirectCast(item, Outlook.MailItem)
                            Dim synItem As SyncItem = New SyncItem()
                            synItem.EntryID = newItem.EntryID
                            synItem.SenderSubject = newItem.Subject
                            synItem.ReceivedTime = newItem.ReceivedTime
                            synItem.AccountID = accountID
                            oSyncItems.AddIfNotAlreadyPresent(synItem)

                            ' Tracks the newest received time across every folder in this scan.
                            If synItem.ReceivedTime > LastReceivedDate Then
                                LastReceivedDate = synItem.ReceivedTime
                            End If
                        End If
                    End If
                    ComObjects.ReleaseComObject(item)
                Next
            End If

            subFolders = folder.Folders
            If subFolders IsNot Nothing Then
                ' Each subfolder gets its own Try, so one that cannot be opened is logged and its
                ' siblings are still scanned.
                For i As Integer = 1 To folder.Folders.Count
                    Dim subFolder As Object = Nothing
                    Try
                        subFolder = subFolders(i)
                        If subFolder IsNot Nothing Then
                            ScanFolder(DirectCast(subFolder, Outlook.MAPIFolder), receivedTime, accountID)
                        End If
                    Catch ex As System.Exception
                        Log.Error(ex, "Getting sub-folder")
                    Finally
                        If subFolder IsNot Nothing Then
                            ComObjects.ReleaseComObject(subFolder)
                        End If
                    End Try
                Next
            End If

        Catch ex As System.Exception
            ' These messages, and any exception whose stack trace contains the listed method name,
            ' are only logged. The "Public member 'Path'" message is ignored entirely. Everything
            ' else goes to ErrorHandler.Handle.
            If ex.Message.StartsWith("Could not open item") Or
                        ex.Message.StartsWith("The operation failed") Or
                        ex.Message.StartsWith("The attempted operation failed") Or
                        ex.Message.StartsWith("Your server administrator has limited the number of items you can open simultaneously.") Or
                        ex.Message.Contains("The attempt to log on to Microsoft Exchange has failed.") Or
                        ex.Message.StartsWith("Outlook is using an old copy of your Outlook data file") Or
                        ex.Message.StartsWith("External component has thrown an exception.") Or
                        ex.StackTrace.Contains("ACal4.Module1.ScanFolder") Or
                        ex.Message.StartsWith("Network problems are preventing connection to Microsoft Exchange.") Or
                        ex.Message.StartsWith("Out of memory or system resources.") Then
                Log.Error(ex)
            Else
                If ex.Message <> "Public member 'Path' on type 'MAPIFolder' not found." Then
                    ErrorHandler.Handle(ex)
                End If
            End If
        Finally
            If subFolders IsNot Nothing Then ComObjects.ReleaseComObject(subFolders)
        End Try

    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so the test is: Sent False, or Sent True with ReceivedByName
    ''' empty or Nothing. Any non-MailItem keeps sent False and returns True. For example, a
    ''' MailItem with Sent True and ReceivedByName "X" returns False.
    ''' </summary>
    Private Function IsSentItem(ByVal item As Object) As Boolean
        Dim sent As Boolean = False
        Dim recBy As String = String.Empty
        Try
            If TypeOf item Is Outlook.MailItem Then
                Dim mailItem As Outlook.MailItem = DirectCast(item, Outlook.MailItem)
                sent = mailItem.Sent
                recBy = mailItem.ReceivedByName
            End If
        Catch ex As System.Exception
            ' If reading the properties fails, sent and recBy keep whatever was read so far before
            ' the test below.
            Log.Error(ex, "", "item type:" & item.GetType.ToString)
        End Try
        If sent = False Or sent = True And (recBy IsNot Nothing And recBy = String.Empty Or recBy Is Nothing) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Walks up the Parent chain through late-bound property reads until the parent is the
    ''' NameSpace. It then returns the EntryID of the object just below it. For example, mail →
    ''' Inbox → store root → NameSpace returns the store root's EntryID. On error, the account read
    ''' so far is returned, usually empty.
    ''' </summary>
    Private Function GetItemAccount(ByVal item As Object) As String
        Dim account As String = String.Empty
        Dim folder As Object = Nothing

        Try
            folder = item.GetType().InvokeMember("Parent", BindingFlags.GetProperty, Nothing, item, Nothing)
            If IsNamesSpace(folder) Then
                Dim accountID As Object = item.GetType().InvokeMember("EntryID", BindingFlags.GetProperty, Nothing, item, Nothing)
                If accountID <> Nothing Then
                    account = accountID.ToString
                End If
            Else
                ' Each recursion level releases its own parent in Finally once the deeper call
                ' returns. The item passed in is left to the caller.
                account = GetItemAccount(folder)
            End If
            Return account

        Catch ex As System.Exception
            AddinUtils.ErrorHandler.Handle(ex)
            Return account
        Finally
            If folder IsNot Nothing Then ComObjects.ReleaseComObject(folder)
        End Try

    End Function

    ''' <summary>
    ''' Stops the GetItemAccount walk by testing whether the object is an Outlook NameSpace.
    ''' </summary>
    Private Function IsNamesSpace(ByVal Folder As Object) As Boolean
        If TypeOf Folder Is Outlook.NameSpace Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Module
