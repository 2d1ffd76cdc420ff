' Sets which ribbon tabs, groups and buttons on adxModule are visible or pressed. The choice
' follows the isACal5 flag, whether the current folder is a calendar, My.Settings values, the
' licence state, and the calendar view mode the caller passes in. These subs only set properties,
' so each caller chooses when to refresh.
Imports Microsoft.Office.Interop
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Data.ACalData
Imports CyviTia.ACalWinFormLib.Forms
Imports CyviTia.AddinUtils.Utils

Imports CyviTia.AddinUtils.OLUtils




Module Ribbon

    Friend Enum CalendarViewModes
        DayView
        WorkWeekView
        WeekView
        MonthView
        TermView
        ByCategoryView
        TemplateList
    End Enum

    ''' <summary>
    ''' With isACal5, calendar folders show only the Calendar tab and other folders only Explorer5;
    ''' otherwise those two are hidden and AdxRibbonTabExplorer is left unchanged.
    ''' </summary>
    Friend Sub ShowRelevantRibbonTab()
        If isACal5 Then
            ' ACAl5 long ribbon manipulation
            If CurrentFolderIsForCalendar() Then
                adxModule.AdxRibbonTabExplorer.Visible = False
                adxModule.AdxRibbonTabExplorer5.Visible = False
                Dim currentView As Outlook.View = Info.OutlookApplication.ActiveExplorer.CurrentView

                adxModule.AdxRibbonTabCalendar.Visible = True

            Else    ' not a calendar folder : explorer ribbon
                adxModule.AdxRibbonTabCalendar.Visible = False
                adxModule.AdxRibbonTabExplorer.Visible = False
                adxModule.AdxRibbonTabExplorer5.Visible = True
            End If
        Else
            ' ACal4 short ribbon.
            adxModule.AdxRibbonTabExplorer5.Visible = False
            adxModule.AdxRibbonTabCalendar.Visible = False
        End If
    End Sub

'''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Controls the look of the ribbon
'''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub ShowOrHideRibbonButtons()
        ' ShowLicenceButtons is skipped if ShowManagingManyCalendars throws. Settings errors go to
        ' the config handler, which decides on RestartRequired.
        Try
            ShowManagingManyCalendars()
            ShowLicenceButtons()
        Catch ex As System.Configuration.ConfigurationErrorsException
            RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
        Catch ex As Exception
            ErrorHandler.Handle(ex, "", "")
        End Try

    End Sub

    Friend Sub ShowManagingManyCalendars()
        ' All three groups follow the single ShowExchangeControls setting.
        adxModule.AdxRibbonGroupExchange.Visible = My.Settings.ShowExchangeControls
        adxModule.AdxRibbonGroupMMC5.Visible = My.Settings.ShowExchangeControls
        adxModule.AdxRibbonGroupMMC5c.Visible = My.Settings.ShowExchangeControls
        ' The data is reread from XML on each call. The caption changes only when Timetable has at
        ' least one row, and nothing here sets it back.
        ACalData.MMCDataset.ReadACalManagerDatatFromXML()
        If ACalData.MMCDataset.Timetable.Count > 0 Then
            adxModule.AdxRibbonButtonMMCCreateAppointments.Caption = "Create or Update appointments"
        End If
    End Sub

    Friend Sub ShowLicenceButtons()

        ' RegisterUser is used without a check, but Register5 and Register2 are tested for Nothing
        ' before use; the Else branch mirrors the first with True.
        If Licence.IsLicenced() Then
            ' Don't show register button
            adxModule.AdxRibbonButtonRegisterUser.Visible = False
            If adxModule.AdxRibbonButtonRegister5 IsNot Nothing Then
                adxModule.AdxRibbonButtonRegister5.Visible = False
            End If
            If adxModule.AdxRibbonButtonRegister2 IsNot Nothing Then
                adxModule.AdxRibbonButtonRegister2.Visible = False
            End If


        Else
            adxModule.AdxRibbonButtonRegisterUser.Visible = True
            If adxModule.AdxRibbonButtonRegister5 IsNot Nothing Then
                adxModule.AdxRibbonButtonRegister5.Visible = True
            End If
            If adxModule.AdxRibbonButtonRegister2 IsNot Nothing Then
                adxModule.AdxRibbonButtonRegister2.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' All seven buttons are cleared first, so exactly one ends up pressed for any defined mode.
    ''' For example, WorkWeekView presses only AdxRibbonButtonWorkWeek and TermView presses
    ''' AdxRibbonButtonTimetable2. A value outside the enum leaves all seven unpressed.
    ''' </summary>
    Friend Sub SetCalendarModeToggleButtonsForCalendarView(ByVal mode As CalendarViewModes)
        adxModule.AdxRibbonButtonDailyView.Pressed = False
        adxModule.AdxRibbonButtonMonthlyView.Pressed = False
        adxModule.AdxRibbonButtonWeeklyView.Pressed = False
        adxModule.AdxRibbonButtonWorkWeek.Pressed = False
        adxModule.AdxRibbonButtonTimetable2.Pressed = False
        adxModule.AdxRibbonButtonByCategory2.Pressed = False
        adxModule.AdxRibbonButtonTemplateList2.Pressed = False

        Select Case mode
            Case CalendarViewModes.DayView
                adxModule.AdxRibbonButtonDailyView.Pressed = True
            Case CalendarViewModes.WorkWeekView
                adxModule.AdxRibbonButtonWorkWeek.Pressed = True
            Case CalendarViewModes.WeekView
                adxModule.AdxRibbonButtonWeeklyView.Pressed = True
            Case CalendarViewModes.MonthView
                adxModule.AdxRibbonButtonMonthlyView.Pressed = True
            Case CalendarViewModes.TermView
                adxModule.AdxRibbonButtonTimetable2.Pressed = True
            Case CalendarViewModes.ByCategoryView
                adxModule.AdxRibbonButtonByCategory2.Pressed = True
            Case CalendarViewModes.TemplateList
                adxModule.AdxRibbonButtonTemplateList2.Pressed = True

        End Select
    End Sub
End Module
