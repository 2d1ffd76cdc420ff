Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word

Friend Module Templates
    Friend olPublicFolder, olUserTemplateFolder, olPublicTemplateFolder As Outlook.MAPIFolder
    Friend WithEvents olTemplate As Outlook.AppointmentItem


    ''' <summary>
    ''' Setup runs once per session and only while the active explorer shows an appointment folder.
    ''' The public folder is looked up first because the user folder is fetched here only when it
    ''' exists. Samples come next, then the update from the public folder, then the cached items and
    ''' count.
    ''' </summary>
    Friend Sub CheckTemplateFoldersAndExamplesInPlace()

        ' Outside appointment folders the flag stays False, so the next calendar visit retries.
        If Info.OutlookApplication.ActiveExplorer.CurrentFolder.DefaultMessageClass = "IPM.Appointment" Then
            If blnTemplateSetUpCheckscompleted = False Then
                'Get the public templates folder
                olPublicTemplateFolder = GetPublicCalendarTemplatesFolder()
                ' Without a public template folder, the sample check below uses whatever
                ' olUserTemplateFolder already holds. CreateSampleTemplates skips a Nothing
                ' folder.
                If blnPublicTemplateFolderAvailable Then
                    'Get the user's templates folder
                    GetUsersCalendarTemplatesFolder(False)
                End If
                'Create samples in user's template folder if they have not yet been created
                CheckWhetherSampleTemplatesHaveBeenCreated()
                'Make copies of templates in new public folder with this user as TemplateAuthor
                If blnPublicTemplateFolderAvailable Then UpdateUserTemplates()
                If Not olUserTemplateFolder Is Nothing Then
                    'Used when checking categories
                    olUserTemplates = olUserTemplateFolder.Items
                    intTemplatesAvailable = olUserTemplates.Count
                End If
                ' This is set even when no folder was found, so the setup is not retried this
                ' session.
                blnTemplateSetUpCheckscompleted = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' This returns Nothing for non-Exchange users, when public folders cannot be reached, when no
    ''' direct subfolder has the template folder name, or after an exception. As a side effect it
    ''' sets blnPublicFoldersAvailable. It sets blnPublicTemplateFolderAvailable only to True and
    ''' never back to False.
    ''' </summary>
    Friend Function GetPublicCalendarTemplatesFolder() As Outlook.MAPIFolder
        'Called when creating a new template, when using the Conotext Menu option to copy a user template to a public template folder
        'and in CheckTemplateFolders when moving between views
        'Returns Nothing if no Puplic templates folder can be found or created

        If My.Settings.IsExchangeUser = False Then
            Return Nothing
        Else
            Try
                olPublicFolder = Info.OutlookApplication.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olPublicFoldersAllPublicFolders)
                blnPublicFoldersAvailable = True
                ' Folders being Nothing counts as no public folders.
                If olPublicFolder.Folders Is Nothing Then
                    blnPublicFoldersAvailable = False
                End If
            Catch ex As Exception
                blnPublicFoldersAvailable = False
            End Try

            Try
                If blnPublicFoldersAvailable Then
                    'Get list of public folders' names and paths and search for the
                    'Academic Calendar Templates folder
                    'If you have permissions, and read and create.
                    'Return nothing if not available or not permitted
                    For Each fld As Outlook.MAPIFolder In olPublicFolder.Folders
                        ' Only direct children of All Public Folders are searched, and the first
                        ' name match wins.
                        If fld.Name = ACalStrings.TemplateFolderName Then
                            blnPublicTemplateFolderAvailable = True
                            'Return that folder
                            If fld.Items.Count = 0 Then
                                'Make sure that folder has the required properties
                                Dim objUDP As Outlook.UserDefinedProperties = fld.UserDefinedProperties
                                objUDP.Add("IfSubjectIncludes", Outlook.OlUserPropertyType.olText)
                                objUDP.Add("Days", Outlook.OlUserPropertyType.olText)
                                objUDP.Add("TemplateAuthor", Outlook.OlUserPropertyType.olText)
                            End If
                            Return fld
                        End If
                    Next
                    Return Nothing
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                ' Errors are sorted by message text. The permission notice is shown once per user
                ' because the flag is kept in settings, and any other error goes to ErrorHandler.
                ' The function then ends without a value, so it returns Nothing.
                If ex.Message.Contains("permission") Or ex.Message.Contains("Cannot create the folder") Then
                    If Not My.Settings.CannotCreatePublicFolderMessageShown Then
                        MessageBox.Show("You do not have permission to create the public template folder in Public Folders.", "Academic Calendar")
                        My.Settings.CannotCreatePublicFolderMessageShown = True
                        My.Settings.Save()
                    End If
                Else
                    ErrorHandler.Handle(ex, "", "")
                End If
            End Try
        End If
    End Function

    ''' <summary>
    ''' The Description marks this folder as the user template folder;
    ''' AppyTemplateViewToAppropriateFolders relies on it.
    ''' </summary>
    Friend Sub CreateUserTemplateFolder(ByVal olUserCalendarFolder As Outlook.MAPIFolder)
        olUserTemplateFolder = olUserCalendarFolder.Folders.Add(ACalStrings.TemplateFolderName, Outlook.OlDefaultFolders.olFolderCalendar)
        With olUserTemplateFolder
            .Description = ACalStrings.UserTemplateFolder
            Dim objUDP As Outlook.UserDefinedProperties = .UserDefinedProperties
            objUDP.Add("IfSubjectIncludes", Outlook.OlUserPropertyType.olText)
            objUDP.Add("Days", Outlook.OlUserPropertyType.olText)
            objUDP.Add("TemplateAuthor", Outlook.OlUserPropertyType.olText)
        End With
    End Sub

    ''' <summary>
    ''' blnCreatingPublicTemplates is cleared in Finally even when creating the public samples
    ''' throws.
    ''' </summary>
    Friend Sub CheckWhetherSampleTemplatesHaveBeenCreated()
        Try
            If Not My.Settings.SampleTemplatesHaveBeenCopied Then
                CreateSampleTemplates(olUserTemplateFolder)
                If blnPublicTemplateFolderAvailable Then
                    blnCreatingPublicTemplates = True
                    CreateSampleTemplates(olPublicTemplateFolder)
                End If
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            blnCreatingPublicTemplates = False
        End Try
    End Sub

    ' Templates are created by cut/paste from Word into the body of a message, 
    ' apart from 'Simple meeting agenda', which is easy enough to start from scratch.

    Private Sub CreateSampleTemplates(ByVal p_TemplateFolder As Outlook.MAPIFolder)
        If p_TemplateFolder Is Nothing Then Exit Sub
        ' Samples go only into an empty folder, so existing templates are never duplicated.
        If p_TemplateFolder.Items.Count = 0 Then
            CreateSampleTemplate("General Lesson Plan", p_TemplateFolder)
            CreateSampleTemplate("Meeting Agenda", p_TemplateFolder)
            CreateSampleTemplate("Simple Meeting Agenda", p_TemplateFolder)
        End If
        My.Settings.SampleTemplatesHaveBeenCopied = True
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' The sample body travels through the clipboard: RTF from resources is placed there and then
    ''' pasted into the item's Word editor. This replaces whatever the user had on the clipboard.
    ''' blnGettingWordTextFromInspector stays set until the Finally.
    ''' </summary>
    Private Sub CreateSampleTemplate(ByVal subject As String, ByVal destinationFolder As Outlook.MAPIFolder)

        blnGettingWordTextFromInspector = True
        Dim newTemplate As Outlook.AppointmentItem = Nothing
        Dim wordDoc As Microsoft.Office.Interop.Word.Document = Nothing
        Dim ErrorSource As String

        Try
            ErrorSource = "Getting RTF body onto clipboard"

            Select Case subject
                Case "General Lesson Plan"
                    Clipboard.SetText(My.Resources.General_Lesson_Plan, TextDataFormat.Rtf)
                Case "Meeting Agenda"
                    Clipboard.SetText(My.Resources.Meeting_Agenda, TextDataFormat.Rtf)
                Case "Simple Meeting Agenda"
                    Clipboard.SetText(My.Resources.Simple_Meeting_Agenda, TextDataFormat.Rtf)
                Case "Booking form"
            End Select

            ErrorSource = "Creating new template"
            newTemplate = destinationFolder.Items.Add("IPM.Appointment.Template")

            If Not IsNothing(newTemplate) Then
                ErrorSource = "adding properties"
                newTemplate.Subject = subject
                newTemplate.ReminderSet = False
                newTemplate.MessageClass = "IPM.Appointment.Template"
                newTemplate.AllDayEvent = True
                With newTemplate
                    ErrorSource = "Adding UserProperties"
                    .UserProperties.Add("Days", Outlook.OlUserPropertyType.olText)
                    .UserProperties.Add("IfSubjectIncludes", Outlook.OlUserPropertyType.olText)
                    .UserProperties.Add("TemplateAuthor", Outlook.OlUserPropertyType.olText)
                    ErrorSource = "Adding UserProperty value"
                    ' The sample author is a fixed string, not Environment.UserName, so samples
                    ' count as foreign: DeleteForeignTemplatesInUserTemplateFolder removes them
                    ' from the user folder, CopyTemplatesByOthersFromPublicFolder copies the
                    ' public ones back in, and CheckTheUserCanEditThisTemplate warns when one is
                    ' opened.
                    .UserProperties.Item("TemplateAuthor").Value = "Midero Software"
                    ErrorSource = "Getting template editor"
                    ' WordEditor comes from the item's inspector, which GetInspector creates for
                    ' the unsaved item.
                    Dim edtr As Object = .GetInspector.WordEditor
                    ErrorSource = "Getting template doc"
                    wordDoc = CType(edtr, Microsoft.Office.Interop.Word.Document)
                    ErrorSource = "Selecting range"
                    wordDoc.Range.Select() 'message body is empty
                    ErrorSource = "Pasting"
                    ' Original formatting keeps the RTF layout. The body starts empty, so the
                    ' paste fills the whole body.
                    wordDoc.Range.PasteAndFormat(Word.WdRecoveryType.wdFormatOriginalFormatting)
                    ErrorSource = "Saving"
                    .Save()
                End With
            End If
        Catch ex As Exception
            ' ErrorSource holds the last step reached, so the log shows where creation stopped.
            ErrorHandler.Handle(ex, ErrorSource, String.Format("Subject: {0}   Folder: {1}", subject, destinationFolder.Name))
        Finally
            If wordDoc IsNot Nothing Then ComObjects.ReleaseComObject(wordDoc)
            If newTemplate IsNot Nothing Then ComObjects.ReleaseComObject(newTemplate)
            blnGettingWordTextFromInspector = False
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. Foreign templates are removed first, then this user's published versions
    ''' are refreshed, then every foreign template is copied in again. As a result each run rebuilds
    ''' the foreign templates from the public folder. blnCopyingTemplatesComplated is set only when
    ''' none of the three steps throws out here, and it gates the edit warning in
    ''' CheckTheUserCanEditThisTemplate.
    ''' </summary>
    Friend Sub UpdateUserTemplates()
        ' Called from CheckTemplateFolderForUpdates and from ApplicationStartup
        'At start up the folder has to be defined in ApplicationStartup before calling this

        ' This updates the user templates examining two situations:  
        '  1.  the user has modified a custom template that they published earlier.
        '      A more recent copy is in the Public folder so should be copied to the user templates folder.
        '  2.  someone else has published a template that we do not yet have
        '      In this case a copy should be added to the user templates folder

        Try
            If Not blnPublicTemplateFolderAvailable Then Exit Sub
            DeleteForeignTemplatesInUserTemplateFolder()
            CopyUsersTemplatesFromPublicFolderIfMoreRecent()
            CopyTemplatesByOthersFromPublicFolder()
            blnCopyingTemplatesComplated = True

        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try

    End Sub

    Private Sub DeleteForeignTemplatesInUserTemplateFolder()
        ' Called by UpdateUserTemplate
        ' Since copying over done when a user creates/edits a template, there should be no templates in the
        ' user's default template folder created by another user.
        ' This is to correct those (created by users with older add-ins before this feature was introduced)

        Dim olForeignTemplates As Outlook.Items = Nothing
        Try
            ' Apostrophes are doubled for the filter string: a user name ab'c becomes 'ab''c'.
            olForeignTemplates = olUserTemplateFolder.Items.Restrict(String.Format("[TemplateAuthor]<> '{0}'", Environment.UserName.Replace("'", "''")))
            ' The loop counts down so that deleting an item does not shift the indexes still to be
            ' visited.
            For i As Integer = olForeignTemplates.Count To 1 Step -1
                CType(olForeignTemplates(i), Outlook.AppointmentItem).Delete()
            Next
            ' Counted after the deletions, so it holds only this user's templates.
            My.Settings.TotalUserTemplates = olUserTemplateFolder.Items.Count
            My.Settings.Save()
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If olForeignTemplates IsNot Nothing Then ComObjects.ReleaseComObject(olForeignTemplates)
        End Try
    End Sub

    ''' <summary>
    ''' This only handles public templates authored by this user, matched to the user copy by exact
    ''' subject. With no copy, nothing happens. With one copy, a newer public version replaces it.
    ''' With several, the user is asked to resolve them and nothing is copied.
    ''' </summary>
    Private Sub CopyUsersTemplatesFromPublicFolderIfMoreRecent()
        'When user copies changed template to Public folder it is copied. This checks whether that is more recent than the copy
        ' We don't want to copy back foreign templates here.  They will be recopied if there have been any
        ' changes when reviewed by the publisher.  

        Dim olUserItem As Outlook.AppointmentItem = Nothing
        Dim olPublicTemplates As Outlook.Items = Nothing
        Dim olUserTemplates As Outlook.Items = Nothing
        Try
            ' check in case the user's template folder has not been centrally loaded before
            GetUsersCalendarTemplatesFolder(False)
            olPublicTemplateFolder = GetPublicCalendarTemplatesFolder()
            If olPublicTemplateFolder Is Nothing Then Exit Sub

            'A new version copy of each user's published template should replace the version in their templates folder.
            'We need to be doing:  get version in user's template folder.  Compare last modified date time to 
            'the version in the public folder last modified date time.  If published version is more recent, 
            'copy it to the user's template folder.
            'If there had been no change a copy of the published version would have been made when the change was published
            olPublicTemplates = olPublicTemplateFolder.Items.Restrict(String.Format("[TemplateAuthor]= '{0}'", Environment.UserName.Replace("'", "''")))
            My.Settings.TotalUserPublicTemplates = olPublicTemplates.Count
            My.Settings.Save()

            For i As Integer = olPublicTemplates.Count To 1 Step -1
                olUserItem = TryCast(olPublicTemplates(i), Outlook.AppointmentItem)
                Dim sSubjectFilter As String = olUserItem.Subject.Replace("'", "''")
                sSubjectFilter = String.Format("[Subject]='{0}'", sSubjectFilter)
                olUserTemplates = olUserTemplateFolder.Items.Restrict(sSubjectFilter)
                Select Case olUserTemplates.Count
                    Case 0
                        'Shouldn't happen!
                    Case 1
                        ' if the public template is more recent than the one in user's template forder, copy the public one
                        Dim olUserVersion As Outlook.AppointmentItem = CType(olUserTemplates(1), Outlook.AppointmentItem)
                        ' Only a strictly newer public version wins; an equal time keeps the
                        ' user's copy.
                        If olUserItem.LastModificationTime > olUserVersion.LastModificationTime Then
                            ' Copy creates the duplicate in the public folder itself before Move
                            ' takes it to the user folder. The counter is raised once per copy so
                            ' the check for items added to the public template folder can pass
                            ' over it.
                            Dim olNewTemplate As Outlook.AppointmentItem = CType(olUserItem.Copy, Outlook.AppointmentItem)
                            intItemsToIgnoreWhenCheckingItemsAddedToPublicTemplateFolder += 1
                            ' The new copy is moved in before the old one is deleted, so a failure
                            ' in between leaves both rather than neither.
                            olNewTemplate.Move(olUserTemplateFolder)
                            olUserVersion.Delete()
                        End If
                    Case Else
                        Dim msgbox As New System.Text.StringBuilder
                        msgbox.AppendLine("While copying templates from the Public Templates folder to your Templates Folder")
                        msgbox.AppendLine(String.Format("Academic Calendar has found {0} templates with the name {1}.", olUserTemplates.Count, olUserItem.Subject))
                        msgbox.AppendLine("Please go to template view and fix this by either deleting one or changing the name of one.")
                        MessageBox.Show(msgbox.ToString)
                End Select
            Next
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If olUserTemplates IsNot Nothing Then ComObjects.ReleaseComObject(olUserTemplates)
            If olPublicTemplates IsNot Nothing Then ComObjects.ReleaseComObject(olPublicTemplates)
            If olUserItem IsNot Nothing Then ComObjects.ReleaseComObject(olUserItem)
        End Try

    End Sub

    ''' <summary>
    ''' This copies every public template not authored by this user, without checking the user
    ''' folder for an existing copy. It relies on DeleteForeignTemplatesInUserTemplateFolder having
    ''' run first; called on its own, each call adds another copy of every foreign template.
    ''' </summary>
    Private Sub CopyTemplatesByOthersFromPublicFolder()
        ' so this is concerned only with copying templates published by someone else.  These are identified by
        ' checking whether the user's templates folder contains a template of the same subject and with
        ' this user as the publisher.

        Dim olTemplates As Outlook.Items = Nothing
        Dim olTemplate As Outlook.AppointmentItem = Nothing
        Try
            If olPublicTemplateFolder Is Nothing Then Exit Sub
            'Restrict list to items with other author names
            olTemplates = olPublicTemplateFolder.Items.Restrict(String.Format("[TemplateAuthor]<> '{0}'", Environment.UserName.Replace("'", "''")))
            My.Settings.TotalPublicTemplates = olTemplates.Count
            'Copy items with other publishers to user templates folder
            For i As Integer = olTemplates.Count To 1 Step -1
                ' Items that are not appointments are skipped.
                olTemplate = TryCast(olTemplates(i), Outlook.AppointmentItem)
                If olTemplate IsNot Nothing Then
                    Dim olNewTemplate As Outlook.AppointmentItem = CType(olTemplate.Copy, Outlook.AppointmentItem)
                    ' As above, Copy first places the duplicate in the public folder, so the
                    ' ignore counter must be raised once for each copy before it is moved.
                    intItemsToIgnoreWhenCheckingItemsAddedToPublicTemplateFolder += 1
                    olNewTemplate.Move(olUserTemplateFolder)
                End If
            Next
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If olTemplate IsNot Nothing Then ComObjects.ReleaseComObject(olTemplate)
            If olTemplates IsNot Nothing Then ComObjects.ReleaseComObject(olTemplates)
        End Try
    End Sub

    ''' <summary>
    ''' The copy-to-public buttons show only in a template folder whose path lacks "Public", and
    ''' only when a public template folder exists. The command bar button shows only for
    ''' OutlookMajorVersion 12. Any folder path containing "Public" counts as public.
    ''' </summary>
    Friend Sub ShowContextMenuItemSaveAsPublicTemplate(ByRef folder As Outlook.MAPIFolder)

        If folder Is Nothing Then
            Log.Record("Leaving Module1.ShowcontextMenuItemSaveAsPublicTemplate because folder is nothing")
            Exit Sub
        End If

        If adxModule IsNot Nothing Then
            Try
                If folder.Name = ACalStrings.TemplateFolderName Then
                    If blnPublicTemplateFolderAvailable Then
                        If folder.FolderPath.Contains("Public") Then
                            adxModule.AdxCommandBarButtonCopyTemplatetoPublicFolder.Visible = False
                            adxModule.AdxRibbonButtonCopyTemplateToPublicfolder.Visible = False
                        Else
                            adxModule.AdxRibbonButtonCopyTemplateToPublicfolder.Visible = True
                            If Info.OutlookMajorVersion = 12 Then
                                adxModule.AdxCommandBarButtonCopyTemplatetoPublicFolder.Visible = True
                            Else
                                adxModule.AdxCommandBarButtonCopyTemplatetoPublicFolder.Visible = False
                            End If
                        End If
                    Else
                        adxModule.AdxCommandBarButtonCopyTemplatetoPublicFolder.Visible = False
                        adxModule.AdxRibbonButtonCopyTemplateToPublicfolder.Visible = False
                    End If
                Else
                    ' These Nothing checks guard only this branch.
                    If Not adxModule.AdxCommandBarButtonCopyTemplatetoPublicFolder Is Nothing Then
                        adxModule.AdxCommandBarButtonCopyTemplatetoPublicFolder.Visible = False
                    End If
                    If Not adxModule.AdxRibbonButtonCopyTemplateToPublicfolder Is Nothing Then
                        adxModule.AdxRibbonButtonCopyTemplateToPublicfolder.Visible = False
                    End If
                End If
            Catch ex As Exception
                Log.Error(ex, "", "", False)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The template view is applied by folder name alone. The user and public folders are told
    ''' apart by their Description, which CreateUserTemplateFolder sets.
    ''' </summary>
    Friend Sub AppyTemplateViewToAppropriateFolders()
        Dim daExpl As Outlook.Explorer = Nothing
        Dim currentFldr As Outlook.MAPIFolder = Nothing

        Try
            'Check whether view is being shown in Calendar or in Templates folder
            daExpl = Info.OutlookApplication.ActiveExplorer
            currentFldr = daExpl.CurrentFolder
            If currentFldr.Name = ACalStrings.TemplateFolderName Then
                Info.OutlookApplication.ActiveExplorer.CurrentView = ACalStrings.TemplateListViewName
                If Info.OutlookApplication.ActiveExplorer.CurrentFolder.Items.Count = 0 Then
                    Select Case Info.OutlookApplication.ActiveExplorer.CurrentFolder.Description
                        Case ACalStrings.UserTemplateFolder
                            MessageBox.Show("There are not yet any templates.")
                        Case ACalStrings.PublicTemplateFolder
                            MessageBox.Show("There are not yet any public templates.")
                    End Select
                End If

                If Info.OutlookApplication.ActiveExplorer.CurrentFolder.Description = ACalStrings.UserTemplateFolder Then
                    FillUserTemplateList()
                End If
            End If

        Catch ex As Exception
            Log.Error(ex, "", "", False)
        Finally
            If daExpl IsNot Nothing Then ComObjects.ReleaseComObject(daExpl)
            If currentFldr IsNot Nothing Then ComObjects.ReleaseComObject(currentFldr)
        End Try

    End Sub

    ''' <summary>
    ''' For Each casts every item to AppointmentItem, so the current folder must hold only
    ''' appointment items.
    ''' </summary>
    Friend Sub FillUserTemplateList()
        Dim THISFOLDER As Outlook.Items = Info.OutlookApplication.ActiveExplorer.CurrentFolder.Items

        If ACalTemplates.TemplateList IsNot Nothing Then
            ACalTemplates.TemplateList.Clear()
        End If

        For Each template As Outlook.AppointmentItem In THISFOLDER
            ACalTemplates.TemplateList.Add(template.Subject)
        Next
    End Sub

    ''' <summary>
    ''' The new template is added to the folder currently open in the explorer, so that folder must
    ''' be the template folder. TemplateAuthor is the user name, which makes it the user's own
    ''' template. Display(True) is modal, so the COM release waits until the inspector closes.
    ''' </summary>
    Friend Sub CreateNewTemplate()
        If Not Licence.IsLicenced Then
            Exit Sub
        End If

        Dim olUserFldr As Outlook.MAPIFolder = Nothing
        Dim NewTemplate As Outlook.AppointmentItem = Nothing

        Try
            Log.Record("CreateNewTemplate: Get user's template folder")
            olUserFldr = Info.OutlookApplication.ActiveExplorer.CurrentFolder
            Log.Record("CreateNewTemplate: Create new template item")
            NewTemplate = olUserFldr.Items.Add("IPM.Appointment.Template")
            If Not IsNothing(NewTemplate) Then
                Log.Record("CreateNewTemplate: Setting template properties")
                With NewTemplate
                    .ReminderSet = False
                    .MessageClass = "IPM.Appointment.Template"
                    .AllDayEvent = True
                    .UserProperties.Add("Days", Outlook.OlUserPropertyType.olText)
                    .UserProperties.Add("IfSubjectIncludes", Outlook.OlUserPropertyType.olText)
                    .UserProperties.Add("TemplateAuthor", Outlook.OlUserPropertyType.olText)
                    .Subject = ""
                    .UserProperties.Item("TemplateAuthor").Value = Environment.UserName
                End With
                Log.Record("CreateNewTemplate: Display template")
                NewTemplate.Display(True)
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If NewTemplate IsNot Nothing Then ComObjects.ReleaseComObject(NewTemplate)
            If olUserFldr IsNot Nothing Then ComObjects.ReleaseComObject(olUserFldr)
        End Try
    End Sub

    ''' <summary>
    ''' olTemplate is WithEvents, so this assignment decides which item raises olTemplate_Write.
    ''' Other routines reassign it too.
    ''' </summary>
    Friend Sub AppointmentTemplateActivated(ByVal inspector As Outlook.Inspector)

        Log.Record("AppointmentTemplateActivated")
        olTemplate = TryCast(inspector.CurrentItem, Outlook.AppointmentItem)

        If olTemplate IsNot Nothing Then
            Log.Record("AppointmentTemplateActivated: olTemplate created")
            ' set the menu item to say "Do not insert into Calendar entries"
            ' note that the supplied tags should depend on the category of the current calendar entry
            If AddinModule.CurrentInstance.OutlookApp.ActiveExplorer.CurrentFolder.Name = ACalStrings.TemplateFolderName Then
                CheckTheUserCanEditThisTemplate(olTemplate)
                SetTheMyTimetableCheckBox()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The warning is suppressed until UpdateUserTemplates has completed once. A template with no
    ''' TemplateAuthor property ends in the Catch.
    ''' </summary>
    Private Sub CheckTheUserCanEditThisTemplate(ByVal oTemplate As Outlook.AppointmentItem)

        Log.Record("CheckTheUserCanEditThisTemplate")
        'don't want this message to pop up during startup processing when rewriting any older style custom templates
        'or when moving older style templates (written by others) to the user's templates folder
        If blnCopyingTemplatesComplated Then
            Try
                If oTemplate IsNot Nothing Then
                    Dim daTemplateAuthor As String = oTemplate.UserProperties("TemplateAuthor").Value.ToString
                    Application.DoEvents()
                    Log.Record(String.Format("CheckTheUserCanEditThisTemplate: Templater author={0}, User={1}", daTemplateAuthor, Environment.UserName))
                    If daTemplateAuthor <> Environment.UserName Then
                        Dim msgtext As New System.Text.StringBuilder
                        msgtext.AppendLine("This template was created by " & oTemplate.UserProperties("TemplateAuthor").Value.ToString)
                        msgtext.AppendLine()
                        msgtext.AppendLine("You should not make any changes to a template created by someone else as they will be over-written the next time you start Outlook.")
                        msgtext.AppendLine()
                        msgtext.AppendLine("Instead, you could start a new template and then use the Insert Template button to insert the text of the template you want to alter.  When you save it is will be recognised as your template and not be overwritten. ")
                        MessageBox.Show(msgtext.ToString, "Academic Calendar")
                    End If
                End If
            Catch ex As Exception
                ErrorHandler.Handle(ex, "", "")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Contains is a substring test on the category string, so any category containing the
    ''' MyTimetable text also ticks the box.
    ''' </summary>
    Private Sub SetTheMyTimetableCheckBox()
        If olTemplate.Categories Is Nothing Then
            adxModule.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.Pressed = False
        Else
            ' check whether template contains category MyTimtable and if so, set the checkbox
            If olTemplate.Categories.Contains(ACalStrings.MyTimetable) Then
                adxModule.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.Pressed = True
            Else
                adxModule.AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.Pressed = False
            End If
        End If
    End Sub

    Private Sub MakeCopyOfPublicTemplateAndMoveItToUser(ByVal p_olUserTemplateFolder As Outlook.MAPIFolder,
                                                        ByVal p_olPublicTemplate As Outlook.AppointmentItem,
                                                        ByVal MoreRecentItemsOnly As Boolean)
        Dim olUserCopyOfTemplate As Outlook.AppointmentItem

        Try
            olUserCopyOfTemplate = CType(p_olPublicTemplate.Copy, Outlook.AppointmentItem)
            olUserCopyOfTemplate.Save()
            olUserCopyOfTemplate.Move(p_olUserTemplateFolder)
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            ComObjects.ReleaseComObject(olUserCopyOfTemplate)
        End Try
    End Sub


    Private Function PublicTemplatesfolderExists() As Boolean
        Dim olTmplts As Outlook.MAPIFolder = GetPublicCalendarTemplatesFolder()
        If olTmplts Is Nothing Then
            Return False
        Else
            My.Settings.TotalPublicTemplates = olTmplts.Items.Count
            Return True
        End If
    End Function

    ''' <summary>
    ''' olSelectedTemplate changes only for a selected template item; otherwise the earlier value
    ''' stays.
    ''' </summary>
    Private Sub GetCurrentTemplateInExplorer()
        Try
            If AddinModule.CurrentInstance.OutlookApp.ActiveExplorer.Selection.Count > 0 Then
                Dim selectedItem As Object = AddinModule.CurrentInstance.OutlookApp.ActiveExplorer.Selection(1)
                If TypeOf selectedItem Is Outlook.AppointmentItem Then
                    Dim currentAppt As Outlook.AppointmentItem = TryCast(selectedItem, Outlook.AppointmentItem)
                    'Cast as AppointmentItem succeeded - so is appt
                    'Is it a template though?
                    If currentAppt.MessageClass = "IPM.Appointment.Template" Then olSelectedTemplate = currentAppt
                End If
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub

    Private Sub MakeCopyOfPrivateTemplateAndMoveItToPublicFolder(ByVal olTemplate As Outlook.AppointmentItem)
        Dim olPublicTemplatesFolder As Outlook.MAPIFolder = Nothing
        Dim oCopyOfData As Outlook.AppointmentItem = Nothing
        Dim olPublicTemplates As Outlook.Items = Nothing

        Try
            olPublicTemplatesFolder = GetPublicCalendarTemplatesFolder()
            olPublicTemplates = olPublicTemplatesFolder.Items.Restrict("[Subject]='" & olTemplate.Subject.Replace("'", "''") & "'")
            If olPublicTemplates.Count > 0 Then
                ' If a public template already has this name:  tell the user and ask for a new name
                Dim NewTemplateName As String = InputBox("There is already a public template with that name." _
                                                         & vbCrLf & vbCrLf & "Please give your template another name.",
                                                         "Duplicate " & olTemplate.Subject,
                                                         olTemplate.Subject)
                If String.IsNullOrEmpty(NewTemplateName) Then
                    Exit Sub
                Else
                    olTemplate.Subject = NewTemplateName
                End If
            End If
            ' make copy of current template in new public folder
            oCopyOfData = CType(olTemplate.Copy, Outlook.AppointmentItem)
            oCopyOfData.Save()
            oCopyOfData.Move(olPublicTemplatesFolder)
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If olPublicTemplates IsNot Nothing Then ComObjects.ReleaseComObject(olPublicTemplates)
            If oCopyOfData IsNot Nothing Then ComObjects.ReleaseComObject(oCopyOfData)
            If olPublicTemplatesFolder IsNot Nothing Then ComObjects.ReleaseComObject(olPublicTemplatesFolder)
        End Try
    End Sub

    ''' <summary>
    ''' This runs only when the appointment body is empty, so an appointment that already has text
    ''' never gets a template. Categories are tried in order and the first one that copies a
    ''' template ends the routine. MyTimetable categories are held back and applied only when no
    ''' other category copied one.
    ''' </summary>
    Friend Sub AppointmentActivated()
        ' Makes copy of any currently labelled (in the Categories) templates for that day
        If String.IsNullOrEmpty(olAppointment.Body) Then
            Try
                If UserTemplatesAreAvailble() Then
                    Dim i, iMyTimetable As Integer
                    Dim blnMyTimetableFound As Boolean

                    If Not String.IsNullOrEmpty(olAppointment.Categories) Then
                        blnTemplateHasBeenCopied = False
                        ' A value like "Maths 10, Form" splits into "Maths 10" and " Form"; the
                        ' Trim below removes the leading space.
                        Dim arrCategories() As String = olAppointment.Categories.Split(","c)
                        Dim sCategory As String
                        For i = 0 To arrCategories.Length - 1
                            sCategory = RemoveAcademicYearSuffix(arrCategories(i)).Trim
                            If sCategory.StartsWith(ACalStrings.MyTimetable) Or sCategory.StartsWith(ACalStrings.MyTimetable) Then
                                ' myTimetable does not add a template
                                iMyTimetable = i
                                blnMyTimetableFound = True
                                Log.Record(ACalStrings.MyTimetable & "found.  Leaving it till last.")
                            Else
                                ' is not MyTimetable so try to apply a template
                                GetTemplatesMatchingCategoryAndApplyOne(sCategory)
                                ' CopyTemplateToAppointment sets this flag, and so does a choice
                                ' made in the selection form when two or more templates fit.
                                If blnTemplateHasBeenCopied Then
                                    ' This tests whether the first template found and copied
                                    ' only one template can be copied into the body
                                    Exit Sub
                                    ' if templates are disallowed from same category, code will stop at this point,
                                    ' with the body filled in.  
                                    ' otherwise the templates loop must fill in MyTimetable - if any - at the end.
                                    ' Note that if there is no custom template loop will continue to the next category
                                End If
                            End If
                        Next
                        ' MyTimetable last
                        If blnMyTimetableFound Then
                            ' remove year suffix (if any) from category
                            sCategory = RemoveAcademicYearSuffix(arrCategories(iMyTimetable)).Trim
                            ' insert template defined by MyTimetable
                            GetTemplatesMatchingCategoryAndApplyOne(sCategory)
                        End If
                    End If
                End If
            Catch ex As Exception
                ErrorHandler.Handle(ex, "", "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' As a side effect this refreshes olUserTemplateFolder and olUserTemplates, and the last
    ''' matching subfolder wins. An exception returns False.
    ''' </summary>
    Private Function UserTemplatesAreAvailble() As Boolean

        Dim olTemplatesFolder As Outlook.MAPIFolder
        Dim blnTemplatesFound As Boolean

        Try
            Log.NewMethod("UserTemplatesAreAvalable")
            olTemplatesFolder = CyviTia.AddinUtils.Info.OutlookApplication.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
            For i As Integer = 1 To olTemplatesFolder.Folders.Count
                If olTemplatesFolder.Folders.Item(i).Name = ACalStrings.TemplateFolderName Then
                    olUserTemplateFolder = olTemplatesFolder.Folders.Item(i)
                    olUserTemplates = olUserTemplateFolder.Items
                    Log.Record("Returning True")
                    blnTemplatesFound = True
                End If
            Next
            Log.EndMethod()
            Return blnTemplatesFound
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try

    End Function

    ''' <summary>
    ''' A template fits when its category string contains the appointment category as a substring,
    ''' so "Math" also fits a template tagged "Maths". Only the index of the last fitting template
    ''' is kept; it is used when exactly one fits. Two or more fits open the selection form, and
    ''' none does nothing.
    ''' </summary>
    Private Sub GetTemplatesMatchingCategoryAndApplyOne(ByVal p_AppointmentCategory As String)
        ' Called by AptActivated, AptActiveEditorActivated and ScanTemplates
        ' Applies first fitting template
        ' if there are two fitting templates, calls FillSelectTemplatesList to choose

        Log.Record("In GetTemplatesMatchingCategoryAndApplyOne - " & p_AppointmentCategory)

        Dim TemplatesThatFit As New ArrayList
        Dim intTemplateNo As Integer
        Try
            If olUserTemplates IsNot Nothing Then
                Log.Record(String.Format("There are {0} templates in the user's template folder", olUserTemplates.Count))
                ' Loop through ALL templates matching sCategory
                For i As Integer = 1 To olUserTemplates.Count
                    ' The filter functions read the module-level olTemplate and olAppointment.
                    ' This assignment must therefore come before TemplateFiltersMatchAppointment.
                    ' It also moves the WithEvents Write handler to this item.
                    olTemplate = olUserTemplates.Item(i)
                    Log.Record("Consider template: " & olTemplate.Subject)
                    Dim daCategory As String = olTemplate.Categories
                    If Not String.IsNullOrEmpty(daCategory) Then
                        Log.Record("Template categories: " & daCategory)
                        If daCategory.Contains(p_AppointmentCategory) Then
                            Log.Record("Templates category list contains appointment category.")
                            If TemplateFiltersMatchAppointment() Then
                                ' Template fits zero or more categories and these filters match selected appointment
                                intTemplateNo = i
                                TemplatesThatFit.Add(olTemplate.Subject)
                                Log.Record("Templates that fit: " & TemplatesThatFit.Count.ToString)
                            End If
                        End If
                    Else
                        Log.Record("There are no categories attached to that template")
                    End If
                Next
                Select Case TemplatesThatFit.Count
                    Case 0
                    Case 1
                        'Cast to AppointmentItem required with late binding
                        CopyTemplateToAppointment(CType(olUserTemplates.Item(intTemplateNo), Outlook.AppointmentItem), olAppointment)
                    Case Else
                        'Show form with templates in TemplatesFit ArrayList
                        ShowSelectTemplateFormAndInsertChosenTemplate(TemplatesThatFit)

                End Select
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' A space and two digits at the end of the text are the two-digit year and are removed.
    ''' Example: "Maths 10" becomes "Maths".
    ''' </summary>
    Private Function RemoveAcademicYearSuffix(cat) As String

        'Sanitises the category name before it is compared with the template filter (cf)
        'Categories are sometimes stored in calendar items as Maths 10, with a leading space.
        'This is to show the year of the term dates that should apply.

        Dim r As New System.Text.RegularExpressions.Regex(" [0-9][0-9]$")
        If r.Matches(cat).Count > 0 Then
            'leaves off last 3 chars (year)
            cat = cat.Substring(0, cat.Length - 3)
        End If

        Return cat

    End Function

    ''' <summary>
    ''' An empty filter value counts as no filter. When a subject filter is set it must match, and
    ''' when a Days filter is set it must match too. With neither set, a category match alone is
    ''' enough.
    ''' </summary>
    Private Function TemplateFiltersMatchAppointment() As Boolean
        ' Allows for four templating cases:
        ' 1. Insert if category and SubjectIncludes are present and both filters get a match
        ' 2. Insert if category and Days are present and Day matches current item
        ' 3. Insert if ALL of Category + SubjectIncludes + Days match current item
        ' 4. Insert if only category is tagged on current item
        Log.Record("Entering TemplateFiltersMatchAppointment")
        If ThereIsASubjectFilter() Then
            If TheSubjectFilterMatches() Then
                If ThereIsADaysFilter() Then
                    ' has to match both SubjectFilter and DaysFilter
                    If TheDaysFilterMatches() Then
                        Log.Record("TemplateFiltersMatchAppointment returning True (there is a Days filter)")
                        Return True
                    Else
                        Log.Record("TemplateFiltersMatchAppointment returning False (no Days filter)")
                        Return False
                    End If
                Else
                    Log.Record("TemplateFiltersMatchAppointment returning True (There is a Subject filter that matches but no Days filter)")
                    Return True
                End If
            Else
                Log.Record("TemplateFiltersMatchAppointment return False (There is a Subject filter but it does not matche)")
                ' No point looking at Days filter
                Return False
            End If
        ElseIf ThereIsADaysFilter() Then
            If TheDaysFilterMatches() Then
                Log.Record("TemplateFiltersMatchAppointment returning True (Days filter matches item)")
                Return True
            Else
                Log.Record("TemplateFiltersMatchAppointment returning False (Days filter does not match item)")
                Return False
            End If
        Else
            Log.Record("TemplateFiltersMatchAppointment returning True (there is no Days filter)")
            Return True
        End If
    End Function

    Private Function ThereIsASubjectFilter() As Boolean
        Log.Record("Entering ThereIsASubjectFilter")
        If olTemplate.UserProperties("IfSubjectIncludes") IsNot Nothing Then
            'IsNullOrEmpty does not work for olTemplate.UserProperties? So this extra test is necessary
            If String.IsNullOrEmpty(olTemplate.UserProperties("IfSubjectIncludes").Value) Then
                Log.Record("ThereIsASubjectFilter returning False (IfSubjectIncludes is empty")
                Return False
            Else
                Log.Record("ThereIsASubjectFilter returning True")
                Return True
            End If
        Else
            Log.Record("The template does not have IfSubjectIncludes property")
            Log.Record("ThereIsASubjectFilter returning False")
            Return False
        End If
    End Function

    ''' <summary>
    ''' The match is a case-insensitive substring test: a filter of "lab" matches "Science Lab". A
    ''' missing property or an exception returns False, the function's default.
    ''' </summary>
    Private Function TheSubjectFilterMatches() As Boolean
        ' Called by AptActiveEditorActivated and GetTemplatesMathcingCategoryAndApplyOne only
        ' when either of those appointments has just been opened and so you can compare the appointment text
        ' with a text filter.

        ' The routine checks this user's templates in order, 
        ' Only the first fitting one will be copied into the new appointment so place more important templates first.
        Log.Record("Entering TheSubjectFilterMatches")
        Try
            If olTemplate.UserProperties("IfSubjectIncludes") IsNot Nothing Then
                If String.IsNullOrEmpty(olTemplate.UserProperties("IfSubjectIncludes").Value.ToString) Then
                    Log.Record("TheSubjectFilterMatches returning False (IfSubjectIncludes is empty)")
                    Return False
                Else
                    Dim sFTIncludes As String
                    sFTIncludes = olTemplate.UserProperties("IfSubjectIncludes").Value.ToString.ToLower
                    If olAppointment.Subject.ToLower.Contains(sFTIncludes) Then
                        Log.Record("TheSubjectFilterMatches returning True (appointment matches subject filter)")
                        Return True
                    Else
                        Log.Record("TheSubjectFilterMatches returning False (appointment does not match SubjectFilter)")
                        Return False
                    End If
                End If
            Else
                Log.Record("TheSubjectFilterMatches returning False (olTemplate does not have IfSubjectIncludes property)")
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Function

    Private Function ThereIsADaysFilter() As Boolean
        Log.Record("Entering ThereIsADaysFilter")
        If olTemplate.UserProperties("Days") IsNot Nothing Then
            'IsNullOrEmpty does not work for olTemplate.UserProperties? So this extra test is necessary
            If String.IsNullOrEmpty(olTemplate.UserProperties("Days").Value) Then
                Log.Record("ThereIsADaysFilter returning False (Days is empty)")
                Return False
            Else
                Log.Record("ThereIsADaysFilter returning True")
                Return True
            End If
        Else
            Log.Record("ThereIsADaysFilter returning False (There is no Days property)")
            Return False
        End If
    End Function

    ''' <summary>
    ''' In a two-week timetable, the week name of the appointment start picks the letter case. A
    ''' week that matches neither WeekAname nor WeekBname returns False. The dataset is read from
    ''' XML on every call.
    ''' </summary>
    Private Function TheDaysFilterMatches() As Boolean

        Dim daTemplateDays As String
        Log.Record("Entering TheDaysFilterMatches")
        If olTemplate.UserProperties("Days") IsNot Nothing Then
            daTemplateDays = olTemplate.UserProperties("Days").Value
            If Not String.IsNullOrEmpty(daTemplateDays) Then
                Dim cal As New CyviTia.ACalWinFormLib.Data.ACalDataset
                cal.ReadACalDatasetFromXMLOrCreateDefaultValues()
                Dim yr As CyviTia.ACalWinFormLib.Data.ACalDataset.YearsRow = cal.LastSelectedYear()
                If yr.TwoWeekTimeTable Then
                    Dim wk As String = cal.CurrentTimetableWeek(olAppointment.Start)
                    If wk = yr.WeekAname Then
                        Log.Record("TheDaysFilterMatches passing to DayFilterMatchesInWeek1")
                        Return DayFilterMatchInWeek1()
                    ElseIf wk = yr.WeekBname Then
                        Log.Record("TheDaysFilterMatches passing to DayFilterMatchesInWeek2")
                        Return DayFilterMatchInWeek2()
                    End If
                Else
                    Log.Record("TheDaysFilterMatches passing to DayFilterMatchesInWeek1")
                    Return DayFilterMatchInWeek1()
                End If
            Else

                Log.Record("TheDaysFilterMatches returning False (There is no filter")
                Return False
            End If
        Else
            Log.Record("TheDaysFilterMatches returning False (There is no Days property)")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Day letters run Sunday to Saturday as U M T W H F A. Upper case means week A, or any week in
    ''' a one-week timetable. Lower case in DayFilterMatchInWeek2 means week B. Contains is
    ''' case-sensitive, so Days "MWf" matches Monday and Wednesday of week A and Friday of week B.
    ''' </summary>
    Private Function DayFilterMatchInWeek1() As Boolean
        Log.Record("Entering DayfilterMatchInWeek1")
        Dim CurrentDayAbbreviation As String
        Select Case olAppointment.Start.DayOfWeek()
            Case 0
                CurrentDayAbbreviation = "U"
            Case 1
                CurrentDayAbbreviation = "M"
            Case 2
                CurrentDayAbbreviation = "T"
            Case 3
                CurrentDayAbbreviation = "W"
            Case 4
                CurrentDayAbbreviation = "H"
            Case 5
                CurrentDayAbbreviation = "F"
            Case 6
                CurrentDayAbbreviation = "A"
        End Select
        If olTemplate.UserProperties("Days").Value.ToString.Contains(CurrentDayAbbreviation) Then
            Log.Record("DayfilterMatchInWeek1 returning True")
            Return True
        Else
            Log.Record("Entering DayfilterMatchInWeek1 returning False")
            Return False
        End If
    End Function

    Private Function DayFilterMatchInWeek2() As Boolean
        Log.Record("Entering DayfilterMatchInWeek2")
        'As above but lower case
        Dim CurrentDayAbbreviation As String
        Select Case olAppointment.Start.DayOfWeek()
            Case 0
                CurrentDayAbbreviation = "u"
            Case 1
                CurrentDayAbbreviation = "m"
            Case 2
                CurrentDayAbbreviation = "t"
            Case 3
                CurrentDayAbbreviation = "w"
            Case 4
                CurrentDayAbbreviation = "h"
            Case 5
                CurrentDayAbbreviation = "f"
            Case 6
                CurrentDayAbbreviation = "a"
        End Select
        If olTemplate.UserProperties("Days").Value.ToString.Contains(CurrentDayAbbreviation) Then
            Log.Record("DayfilterMatchInWeek2 returning True")
            Return True
        Else
            Log.Record("DayfilterMatchInWeek2 returning False")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Versions above 11 get formatted text through the Template class. The flag is set even when
    ''' GetFormattedTextOfTemplateAndCopyItToAppointment exits early on an empty template body.
    ''' </summary>
    Private Sub CopyTemplateToAppointment(ByVal olTemplate As Outlook.AppointmentItem, ByVal olReceivingItem As Outlook.AppointmentItem)
        ' Appends or replaces body of appointment with body of chosen template
        Log.Record("Entering CopyTemplateToAppointment")
        If CyviTia.AddinUtils.Info.OutlookMajorVersion > 11 Then
            GetFormattedTextOfTemplateAndCopyItToAppointment(olTemplate, olReceivingItem)
        Else
            ' Need to insert Word text for < v12
            Log.Record("OL < 12: copying template body to appointment body")
            olReceivingItem.Body = olTemplate.Body
        End If
        blnTemplateHasBeenCopied = True
    End Sub

    ''' <summary>
    ''' An empty template body copies nothing. If the formatted copy fails, the plain text body is
    ''' used instead.
    ''' </summary>
    Private Sub GetFormattedTextOfTemplateAndCopyItToAppointment(ByVal olTemplate As Outlook.AppointmentItem, ByVal olApt As Outlook.AppointmentItem)

        'olApt is the appointment we will insert the template (as formatted text) into
        If String.IsNullOrEmpty(olTemplate.Body) Then Exit Sub     'sanity check that the template body is not empty
        Try
            blnGettingWordTextFromInspector = True
            ' Use Template class to get template and inline handler template)
            Template.SetCurrentTemplate(olTemplate)
            'Apply the template to the open item: the calendar form is won't be able to capture the posibly modified classic design
            ' if this is being used by the user as the application startup code closes the Calendar Form
            ' Therefore use the inline handler
            Template.ApplyTemplateToAppointment(olApt)
            CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.CopyTempate, 1, olTemplate.Subject)
        Catch ex As Exception
            Log.Record("Copying formatted text failed: copying body instead")
            ' formatting failed. Copy the body of the template into the body of the new item.
            olApt.Body = olTemplate.Body
        Finally
            blnGettingWordTextFromInspector = False
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing list means a manual request: setup runs first, and the request is refused when the
    ''' user folder is empty.
    ''' </summary>
    Friend Sub ShowSelectTemplateFormAndInsertChosenTemplate(ByVal p_SelectedTemplatesArray As ArrayList)
        ' There should be at least two templates in the user's template folder

        'Called by 
        '1.  Ribbon, ribbon options or SelectTemplate context menu item in current view
        '         - in this case p_SelectedTemplatesArray will be nothing
        '2.  In GetTemplatesMatchingCategoryAndApplyOne 
        '         - in this case p_SelectedTemplatesArray will have more than one template 
        '           but not more than the total templates

        ' User is asked to choose template from a form listing available templates below the Description and CATEGORLE
        ' The user chosen template is passed as olSelectedTemplate to CopyTemplateToAppointment
        ' which inserts its text into the body of the current appointment
        ' Called by Ribbon, ribbon options or SelectTemplate context menu item in current view

        Log.Record("Entering ShowSelecttemplateFormandInsertChosenTemplate")

        'If called from ribbon, context menu item, user wants to choose one to apply but there may not be any yet
        ' but if p_SelectedTemplatesList is not nothing, should not need to check the first time in as
        ' GetTemplatesMatchingCategoryAndApplyOne will not call if no categories
        If p_SelectedTemplatesArray Is Nothing Then
            'Ribbon, ribbon options or context menu item called  SelectTemplate when not in template view
            Try
                CheckTemplateFoldersAndExamplesInPlace()
                If olUserTemplateFolder.Items.Count = 0 Then
                    MessageBox.Show("No templates have yet been defined.", "No templates found", MessageBoxButtons.OK)
                    Exit Sub
                End If
            Catch ex As Exception
                Log.Error(ex, "", "", False)
                Exit Sub
            End Try
        End If

        If GetSelectedTemplateFromForm(p_SelectedTemplatesArray) Then
            ' The flag is raised again around the copy and cleared afterwards.
            blnGettingWordTextFromInspector = True
            GetFormattedTextOfTemplateAndCopyItToAppointment(olSelectedTemplate, CurrentAppointmentInInspector)
            blnGettingWordTextFromInspector = False
            blnTemplateHasBeenCopied = True
        End If
    End Sub

    Private Function GetSelectedTemplateFromForm(ByVal p_TemplatesArray As ArrayList) As Boolean
        ' Called by ApptActiveEditorActivated immediately it is opened

        ' Purpose is to set public instance olSelectedTemplate
        ' to the chosen template unless the user presses cancel, in which case returns False

        ' This is
        '  A  if the user presses Select Template item in the context menu (only available in new items; or
        '  B.  called by GetTemplatesMatchingCategoryAndApplyOne if more than one template matches current item

        'Choose a template and return nothing if user cancels
        'When choosing a template, user is informed whether the item already has a body formatted with a template
        ' The body will be appended to at the cursor position 
        'The user is not given the option to chage template even if the current item is not member of the templates folder.
        Log.Record("Entering GetSelectedTemplateFromForm")
        If olAppointment Is Nothing Then
            olAppointment = CurrentAppointmentInInspector()
        End If
        Using fm As New frmChooseTemplate
            With fm
                ' The form uses this to tell the user whether the appointment already has a body.
                If String.IsNullOrEmpty(CurrentAppointmentInInspector.Body) Then
                    .BodyAlreadyExists = False
                Else
                    .BodyAlreadyExists = True
                End If
                If p_TemplatesArray Is Nothing Then
                    'user requested selection of tmeplate
                    .Templates = olUserTemplateFolder.Items
                Else
                    .TemplatesArray = p_TemplatesArray
                End If
                .ShowDialog()
                If .DialogResult = DialogResult.OK Then
                    ' The chosen subject is looked up again in the folder, so with duplicate
                    ' subjects the first item in the folder is used.
                    olSelectedTemplate = GetTemplateBySubject(.ListBox1.SelectedItem.ToString)
                    GetSelectedTemplateFromForm = True
                Else
                    'user pressed cancel so will not be inserting a template
                    GetSelectedTemplateFromForm = False
                End If
            End With
        End Using
    End Function

    ''' <summary>
    ''' This also leaves olTemplate on the last item visited, which moves the Write handler. It
    ''' returns Nothing when the subject is not found or on error.
    ''' </summary>
    Friend Function GetTemplateBySubject(ByVal subject As String) As Outlook.AppointmentItem
        Try
            For i As Integer = 1 To olUserTemplateFolder.Items.Count
                olTemplate = olUserTemplateFolder.Items.Item(i)
                If olUserTemplateFolder.Items.Item(i).Subject = subject Then
                    Return olUserTemplateFolder.Items.Item(i)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The folder is searched only when none is cached, and the first subfolder named
    ''' TemplateFolderName under the default calendar is taken. Without confirmation the folder is
    ''' created silently. Finding the folder leaves through Exit Sub, so the sample check at the end
    ''' runs only when the folder was already cached, was just created, or creation was declined.
    ''' </summary>
    Friend Sub GetUsersCalendarTemplatesFolder(ByVal AskUserToConfirm As Boolean)

        If olUserTemplateFolder Is Nothing Then
            Dim olns As Microsoft.Office.Interop.Outlook.NameSpace = Info.OutlookApplication.GetNamespace("MAPI")
            Dim CalendarFldr As Outlook.MAPIFolder = olns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
            Try
                For i As Integer = 1 To CalendarFldr.Folders.Count
                    If CalendarFldr.Folders.Item(i).Name = ACalStrings.TemplateFolderName Then
                        olUserTemplateFolder = CalendarFldr.Folders.Item(i)
                        Exit Sub
                    End If
                Next
                If AskUserToConfirm Then
                    Dim msgbox As New System.Text.StringBuilder
                    msgbox.AppendLine("There are not yet any templates to view.")
                    msgbox.AppendLine()
                    msgbox.AppendLine("Do you want to create the Templates folder and sample templates?")
                    'The folder does not exist yet - create it and the sample templates.
                    If MessageBox.Show(msgbox.ToString, "Academic Calendar: Create template folder?", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        CreateUserTemplateFolder(CalendarFldr)
                        My.Settings.UseUserTemplates = True
                        My.Settings.Save()
                    End If
                Else
                    CreateUserTemplateFolder(CalendarFldr)
                End If

            Catch ex As Exception
                ErrorHandler.Handle(ex, "", "")
            Finally
                If CalendarFldr IsNot Nothing Then ComObjects.ReleaseComObject(CalendarFldr)
                If olns IsNot Nothing Then ComObjects.ReleaseComObject(olns)
            End Try
        End If
        CheckWhetherSampleTemplatesHaveBeenCreated()
    End Sub

    ''' <summary>
    ''' One public template with the same subject is allowed, and two or more open the rename form.
    ''' The list shows each subject once. OK renames and saves TemplateAdded, Cancel deletes it, and
    ''' any other result leaves it as it is.
    ''' </summary>
    Friend Sub CheckPublicTemplateFolderforDuplicatesAndAddItem(ByVal TemplateAdded As Outlook.AppointmentItem)
        'Called by NewCategory and AmendCategory only
        ' Not before sending

        ' Purpose is to allow a user to add any appointment with the Templaye category to the 
        '     Public Templates folder
        ' If a public template with the same name already exists in the public Templates folder,
        '     ask user whether he/she wants to rename the current one or cancel

        'Get the appointments from the Public Templates Folder
        'Note that the calling code also ensures it is called from an appointment 

        'Get the public templates folder items. 
        Dim olPblcTmpltFldr As Outlook.MAPIFolder = Nothing
        Dim olPblcTmpltItms As Outlook.Items = Nothing
        Dim frm As frmListPublicTemplates
        Dim iTemplatesWithNewAptSubjectCount As Integer
        Try
            olPblcTmpltFldr = GetPublicCalendarTemplatesFolder()
            olPblcTmpltItms = olPblcTmpltFldr.Items
            frm = New frmListPublicTemplates
            ' Every public item is cast to AppointmentItem, so a non-appointment item ends in the
            ' Catch.
            For Each PubTemplate As Outlook.AppointmentItem In olPblcTmpltItms
                If PubTemplate.Subject = TemplateAdded.Subject Then
                    Dim newTemplateName As String = TemplateAdded.Subject
                    iTemplatesWithNewAptSubjectCount += 1
                    If iTemplatesWithNewAptSubjectCount = 1 Then
                        frm.TemplateListBox.Items.Add(PubTemplate.Subject)
                    End If
                Else
                    frm.TemplateListBox.Items.Add(PubTemplate.Subject)
                End If
            Next
            ' if > 1 of the public templates has the same name as the new one, ask user to rename
            If iTemplatesWithNewAptSubjectCount > 1 Then
                With frm
                    .TemplateName = TemplateAdded.Subject
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            TemplateAdded.Subject = .TemplateName
                            TemplateAdded.Save()
                        Case Windows.Forms.DialogResult.Cancel
                            TemplateAdded.Delete()
                            MessageBox.Show("Your template has not been added to the public templates folder.", "Canceled")
                    End Select
                End With
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If olPblcTmpltItms IsNot Nothing Then ComObjects.ReleaseComObject(olPblcTmpltItms)
            If olPblcTmpltFldr IsNot Nothing Then ComObjects.ReleaseComObject(olPblcTmpltFldr)
        End Try
    End Sub

    ''' <summary>
    ''' This returns Nothing after ErrorHandler when there is no inspector or its item is not an
    ''' appointment.
    ''' </summary>
    Friend Function CurrentAppointmentInInspector() As Outlook.AppointmentItem

        Dim inspector As Outlook.Inspector = Nothing

        Try
            inspector = CyviTia.AddinUtils.Info.OutlookApplication.ActiveInspector
            Return CType(inspector.CurrentItem, Outlook.AppointmentItem)
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            If inspector IsNot Nothing Then ComObjects.ReleaseComObject(inspector)
        End Try

    End Function

    ''' <summary>
    ''' Creation is logged only for subjects not yet in TemplateList, so renaming a template to a
    ''' new subject logs it again.
    ''' </summary>
    Private Sub olTemplate_Write(ByRef Cancel As Boolean) Handles olTemplate.Write
        If Not ACalTemplates.TemplateList.Contains(olTemplate.Subject) Then
            CyviTia.ACalWinFormLib.Data.ACalData.UsageLog.AddLogEntry(CyviTia.ACalWinFormLib.Data.ACalUsageLog.Action.CreateTemplate, 1, olTemplate.Subject)
            ACalTemplates.TemplateList.Add(olTemplate.Subject)
        End If

    End Sub
End Module
