Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The views the ribbon switches between: the current calendar in day, work-week, week or month
''' mode, the category and template tables, and the term view window. A view that needs a calendar
''' first shows the current calendar, or the default one when the explorer is elsewhere.
''' </summary>
Friend Module Views

    Friend Sub SwitchToCalendar()
        Try
            ShowCurrentCalendar()
        Catch ex As Exception
            ErrorHandler.Handle(ex, "Views.SwitchToCalendar", "")
        End Try
    End Sub

    Friend Sub ShowCalendarDayView()
        ShowCalendarInMode(Outlook.OlCalendarViewMode.olCalendarViewDay)
    End Sub

    Friend Sub ShowCalendar5DayWeekView()
        ShowCalendarInMode(Outlook.OlCalendarViewMode.olCalendarView5DayWeek)
    End Sub

    Friend Sub ShowCalendarWeekView()
        ShowCalendarInMode(Outlook.OlCalendarViewMode.olCalendarViewWeek)
    End Sub

    Friend Sub ShowCalendarMonthView()
        ShowCalendarInMode(Outlook.OlCalendarViewMode.olCalendarViewMonth)
    End Sub

    ''' <summary>
    ''' A table view (categories or templates) and a folder that is not a calendar have no calendar
    ''' mode, so the calendar view is brought back first.
    ''' </summary>
    Private Sub ShowCalendarInMode(ByVal mode As Outlook.OlCalendarViewMode)
        Try
            If Not OLUtils.CurrentFolderIsForCalendar() OrElse CurrentViewType() <> Outlook.OlViewType.olCalendarView Then
                ShowCurrentCalendar()
            End If
            CurrentCalendarFolder.ApplyViewToCurrentCalendarFolder(mode)
        Catch ex As Exception
            ErrorHandler.Handle(ex, "Views.ShowCalendarInMode", "mode: " & mode.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the calendar ACal is working with in its default view. Before the first calendar
    ''' folder switch ACal has none, and the default calendar is taken.
    ''' </summary>
    Private Sub ShowCurrentCalendar()
        If CurrentCalendarFolder.OutlookFolder Is Nothing Then
            CurrentCalendarFolder.SetToDefaultCalendar()
        End If
        CurrentCalendarFolder.SetToCurrentOrDefaultCalendarAndShow()
    End Sub

    ''' <summary>
    ''' The term view is one window: a second click brings the open one to the front.
    ''' </summary>
    Friend Sub ShowTermView()
        If frmTermList Is Nothing OrElse frmTermList.IsDisposed Then
            frmTermList = New CyviTia.ACalWinFormLib.Forms.frmTimetableView
        End If
        frmTermList.Show()
        frmTermList.Activate()
    End Sub

    Friend Sub CloseTermViewFormIfNecessary()
        Try
            If frmTermList IsNot Nothing AndAlso Not frmTermList.IsDisposed Then
                frmTermList.Close()
            End If
            frmTermList = Nothing
        Catch ex As Exception
            Log.Error(ex, "Views.CloseTermViewFormIfNecessary", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the user's template folder (offering to create it and the samples when missing) as a
    ''' table. The folder switch itself also applies the view, with the folder's messages.
    ''' </summary>
    Friend Sub ShowTemplateTableView()
        Dim explorer As Outlook.Explorer = Nothing
        Try
            Templates.GetUsersCalendarTemplatesFolder(True)
            If Templates.olUserTemplateFolder Is Nothing Then Exit Sub
            CreateTemplateListViewIfMissing(Templates.olUserTemplateFolder)
            explorer = Info.OutlookApplication.ActiveExplorer
            explorer.CurrentFolder = Templates.olUserTemplateFolder
            explorer.CurrentView = ACalStrings.TemplateListViewName
        Catch ex As Exception
            ErrorHandler.Handle(ex, "Views.ShowTemplateTableView", "")
        Finally
            If explorer IsNot Nothing Then ComObjects.ReleaseComObject(explorer)
        End Try
    End Sub

    ''' <summary>
    ''' The template list is a plain table view, made on first use like the category view and saved
    ''' for all calendar folders, so the user and public template folders both have it.
    ''' </summary>
    Private Sub CreateTemplateListViewIfMissing(ByVal folder As Outlook.MAPIFolder)
        Dim folderViews As Outlook.Views = folder.Views
        Try
            If folderViews(ACalStrings.TemplateListViewName) Is Nothing Then
                Dim tableView As Outlook.TableView = folderViews.Add(ACalStrings.TemplateListViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionAllFoldersOfType)
                tableView.Save()
            End If
        Finally
            ComObjects.ReleaseComObject(folderViews)
        End Try
    End Sub

    Friend Sub ShowCategoryTableView()
        Try
            If Not OLUtils.CurrentFolderIsForCalendar() OrElse OLUtils.CurrentFolderName() = ACalStrings.TemplateFolderName OrElse CurrentCalendarFolder.OutlookFolder Is Nothing Then
                ShowCurrentCalendar()
            End If
            CurrentCalendarFolder.ApplyCategoryTableview()
        Catch ex As Exception
            ErrorHandler.Handle(ex, "Views.ShowCategoryTableView", "")
        End Try
    End Sub

    ''' <summary>
    ''' The type of the view shown in the active explorer; a table view when it cannot be read.
    ''' </summary>
    Friend Function CurrentViewType() As Outlook.OlViewType
        Dim explorer As Outlook.Explorer = Nothing
        Dim view As Outlook.View = Nothing
        Try
            explorer = Info.OutlookApplication.ActiveExplorer
            view = explorer.CurrentView
            Return view.ViewType
        Catch ex As Exception
            Log.Error(ex, "Views.CurrentViewType", "", False)
            Return Outlook.OlViewType.olTableView
        Finally
            If view IsNot Nothing Then ComObjects.ReleaseComObject(view)
            If explorer IsNot Nothing Then ComObjects.ReleaseComObject(explorer)
        End Try
    End Function

    ''' <summary>
    ''' The header pane is an Add-in Express form item that starts disabled; enabling it shows the
    ''' pane above the calendar.
    ''' </summary>
    Friend Sub ShowCalendarHeader()
        adxModule.AdxOlFormsCollectionItemCalendarHeader.Enabled = True
    End Sub

    Friend Sub HideCalendarHeader()
        adxModule.AdxOlFormsCollectionItemCalendarHeader.Enabled = False
    End Sub

End Module
