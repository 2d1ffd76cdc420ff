' Routes the add-in's ribbon, command-bar and context-menu clicks to shared helpers, so several
' buttons in different ribbon layouts run the same code. A few helpers do the work themselves:
' opening a new appointment, printing the calendar view, cleaning and opening the data folder,
' composing feedback email, toggling a timetable category, and editing template options on the
' inspector's appointment. Settings are read fresh from the XML dataset by each handler that needs
' them rather than held in fields. Shared objects such as Log, Views, Ribbon,
' CurrentCalendarFolder and ErrorHandler carry state between calls. Some helpers depend on call
' order, for example copying settings before refreshing the ribbon, or writing the log before
' composing an email.
Imports System.Diagnostics
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms.Design
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports System.Drawing.Imaging
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.ACalWinFormLib.Logic.Extensions
Imports CyviTia.ACalWinFormLib.Logic.MMC
Imports Microsoft.Office.Core
Imports System.Windows.Forms

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Setup related code"

    ''' <summary>
    ''' Explains the email licence route in an OK/Cancel box and calls SendEmail with the licence
    ''' request purpose only on OK. Any exception raised while sending is caught here, so it never
    ''' reaches the caller.
    ''' </summary>
    Private Sub RequestLicenceByEmail()
        Dim str As String
        Dim dlgresult As DialogResult
        str =
        "
A positive response has not been received from the web service so an email licence request will be prepared.

When you click the OK button an email will be displayed ready to send the details needed for this computer, to Midero Software.

Once you have sent it you will be taken to the Order page of the Academic Calendar website where you can get an order form.

Once we have received payment or an official order you will be licenced either through the web service or through an email we will send you.

It is possible that a response will still be received from the web service while this is happening. 
"

        dlgresult = MessageBox.Show(str, "Requesting a licence",
                                    MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        ' Cancel, or closing the box, returns without preparing any email.
        If dlgresult = Windows.Forms.DialogResult.OK Then
            Try
                SendEmail(EmailPurpose.SendLicenceRequest, True, "")
                If blnMailSent Then
                End If
            Catch ex As System.Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The Handles clause lists two events, so both setup buttons share this handler. Every setup
    ''' entry point in this region ends in ShowSetupForm.
    ''' </summary>
    Private Sub AdxRibbonButtonSetup_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonSetup.OnClick, AdxRibbonButtonSetup2.OnClick
        ShowSetupForm()
    End Sub


    ''' <summary>
    ''' Has no Handles clause and takes only the sender, which matches the one-argument command-bar
    ''' click signature rather than the three-argument ribbon one.
    ''' </summary>
    Private Sub tbbSetup_Click(sender As Object)
        ShowSetupForm()
    End Sub

    Private Sub AdxRibbonButtonSetup5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonSetup5.OnClick
        ShowSetupForm()
    End Sub

#End Region

#Region "Send data to a colleague"

    ''' <summary>
    ''' All five send-data entry points call SendDataToAColleague, so any change in behaviour
    ''' belongs in that method, not in these handlers.
    ''' </summary>
    Private Sub AdxRibbonButtonSendDataToColleage_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonSendDataToColleage.OnClick
        SendDataToAColleague()
    End Sub

    Private Sub AdxCommandBarButtonSendDataToColleage_Click(sender As Object)
        SendDataToAColleague()
    End Sub

    Private Sub AdxRibbonButtonSendData5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonSendData5.OnClick
        SendDataToAColleague()
    End Sub

    Private Sub AdxRibbonButtonSendDataToColleage5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonSendDataToColleage5c.OnClick
        SendDataToAColleague()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so declaring it does not on its own subscribe it to any control
    ''' event. The same holds for the other handlers ending in 5cl.
    ''' </summary>
    Private Sub AdxRibbonButtonSendData5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        SendDataToAColleague()
    End Sub

#End Region

#Region "New Appointment"

    ''' <summary>
    ''' One handler serves both New Appointment ribbon buttons.
    ''' </summary>
    Private Sub AdxRibbonButtonNewAppointment_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonNewAppointment.OnClick, AdxRibbonButtonNewAppointment2.OnClick
        NewAppointment()
    End Sub

    Private Sub tbbNewAppointment_Click(sender As Object)
        NewAppointment()
    End Sub

    Private Sub AdxRibbonButtonNewApt5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        NewAppointment()
    End Sub

    ''' <summary>
    ''' Makes sure a calendar folder is current, then opens a new appointment item for editing.
    ''' </summary>
    Private Sub NewAppointment()
        ' When no calendar folder has been chosen yet, the current or default calendar is selected
        ' and shown before the item is created.
        If CurrentCalendarFolder.OutlookFolder Is Nothing Then
            CurrentCalendarFolder.SetToCurrentOrDefaultCalendarAndShow()
        End If

        Dim olAppt As AppointmentItem = Nothing
        Try
            ' The log is cleared first, so it holds only entries from this operation onwards.
            Log.Clear()
            Log.RecordAsSeparateParagraph("New Appointment")


            ' CreateItem returns Object, and the assignment to AppointmentItem compiles only
            ' because the conversion is implicit, which requires Option Strict Off.
            olAppt = OutlookApp.CreateItem(OlItemType.olAppointmentItem)
            ' Start is set to the exact current time, so a click at 10:17 gives an appointment
            ' starting at 10:17, not at a rounded slot.
            olAppt.Start = Now
            ' Display(False) opens the inspector non-modally, so this method reaches Finally while
            ' the user is still editing.
            olAppt.Display(False)


        Catch ex As System.Exception
            ErrorHandler.Handle(ex, "", "")
        Finally
            ' Releasing in Finally drops this method's COM reference whether or not creation or
            ' display threw. The Nothing check covers the case where CreateItem itself failed.
            If olAppt IsNot Nothing Then
                ComObjects.ReleaseComObject(olAppt)
            End If
        End Try

    End Sub

#End Region

#Region "Calendar Views"

    ''' <summary>
    ''' Each view button asks Views to switch and, for most buttons, then tells Ribbon which view
    ''' toggle to mark. Because the toggle call comes second, a view switch that throws leaves the
    ''' toggles unchanged.
    ''' </summary>
    Private Sub AdxRibbonButtonCalendarView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonCalendar.OnClick
        ' This button and the Calendar5 button switch views without updating the toggle buttons.
        Views.SwitchToCalendar()
    End Sub

    Private Sub AdxRibbonButtonCalendar5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonCalendar5.OnClick
        Views.SwitchToCalendar()
    End Sub


    Private Sub AdxRibbonButtonDailyView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonDailyView.OnClick
        Views.ShowCalendarDayView()
        Ribbon.SetCalendarModeToggleButtonsForCalendarView(Ribbon.CalendarViewModes.DayView)
    End Sub

    Private Sub AdxRibbonButtonWorkWeek_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonWorkWeek.OnClick
        Views.ShowCalendar5DayWeekView()
        Ribbon.SetCalendarModeToggleButtonsForCalendarView(Ribbon.CalendarViewModes.WorkWeekView)
    End Sub


    Private Sub AdxRibbonButtonWeeklyView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonWeeklyView.OnClick
        Views.ShowCalendarWeekView()
        Ribbon.SetCalendarModeToggleButtonsForCalendarView(Ribbon.CalendarViewModes.WeekView)
    End Sub

    Private Sub AdxRibbonButtonMonthlyView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonMonthlyView.OnClick
        Views.ShowCalendarMonthView()
        Ribbon.SetCalendarModeToggleButtonsForCalendarView(Ribbon.CalendarViewModes.MonthView)
    End Sub

    ''' <summary>
    ''' This is the only view switch wrapped in Try. A failure in ShowTermView goes to ErrorHandler,
    ''' and the term toggle is not set because that call is skipped.
    ''' </summary>
    Private Sub AdxRibbonButtonTimeTableView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonTimetable2.OnClick
        Try
            Views.ShowTermView()
            Ribbon.SetCalendarModeToggleButtonsForCalendarView(Ribbon.CalendarViewModes.TermView)
        Catch ex As System.Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
    End Sub

    Private Sub AdxRibbonButtonTemplateView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonTemplateList2.OnClick, AdxRibbonButtonTemplateList.OnClick
        Views.ShowTemplateTableView()
    End Sub

    ''' <summary>
    ''' Shows the category table without touching the toggles, whereas the ByCategory2 handler below
    ''' also marks the ByCategoryView toggle.
    ''' </summary>
    Private Sub AdxRibbonButtonCategoryView_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonByCategory.OnClick
        Views.ShowCategoryTableView()
    End Sub

    Private Sub AdxRibbonButtonCategoryView2_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonByCategory2.OnClick
        Views.ShowCategoryTableView()
        Ribbon.SetCalendarModeToggleButtonsForCalendarView(Ribbon.CalendarViewModes.ByCategoryView)
    End Sub

#End Region

#Region "Print"

    ''' <summary>
    ''' The two main print buttons call QuitIfRestartNeeded after printing. The 5c and 5cl variants
    ''' only print.
    ''' </summary>
    Private Sub AdxRibbonButtonPrint_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonPrint.OnClick
        Print()
        QuitIfRestartNeeded()
    End Sub

    Private Sub AdxRibbonButtonPrint5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
   Handles AdxRibbonButtonPrint5.OnClick
        Print()
        QuitIfRestartNeeded()
    End Sub

    Private Sub AdxRibbonButtonPrint5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonPrint5c.OnClick
        Print()
    End Sub


    Private Sub AdxRibbonButtonPrint5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        Print()
    End Sub

    ''' <summary>
    ''' Printing is offered only when the active view type is a calendar view. Any other view type
    ''' gets a message telling the user to display the calendar first, and nothing is printed. The
    ''' method is Friend, so other code in the assembly can start printing too.
    ''' </summary>
    Friend Sub Print()
        Dim avt As OlViewType
        avt = Views.CurrentViewType()
        If avt = OlViewType.olCalendarView Then
            PrintLauncher.SelectPrintMode()
        Else
            MessageBox.Show("Display the calendar you want to print then click the Print button.", "ACal")
        End If
    End Sub
#End Region

#Region "Create appointments in Exchange"
    ''' <summary>
    ''' Every create button routes to the same method with ActionMode.Create. Only
    ''' the ActionMode value separates create, update and delete.
    ''' </summary>
    Private Sub AdxRibbonButtonCreateExchangeAppointments_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonMMCCreateAppointments.OnClick
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Create)
    End Sub
    ''' <summary>
    ''' Command-bar counterpart of the create button. It has no Handles clause, like every
    ''' command-bar handler in this file.
    ''' </summary>
    Private Sub AdxCommandBarButtonCreateAptsInExchange_Click(sender As Object)
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Create)
    End Sub

    Private Sub AdxRibbonButtonMMCCreate5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonMMCCreate5.OnClick
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Create)
    End Sub

    Private Sub AdxRibbonButtonMMCCreate5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonMMCCreate5c.OnClick
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Create)
    End Sub


    Private Sub AdxRibbonButtonMMCCreate5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Create)
    End Sub

    ''' <summary>
    ''' Passes UpdateTT to the same multi-calendar method.
    ''' </summary>
    Private Sub AdxRibbonButtonUpdateTimetable_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ' Has no Handles clause, so the UpdateTT mode runs only for a control connected to this
        ' method outside this file.
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.UpdateTT)
    End Sub

    ''' <summary>
    ''' Every delete button passes Delete to the same method used for
    ''' creating.
    ''' </summary>
    Private Sub AdxRibbonButtonExchangeDelete_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonExchangeDeleteAppointments.OnClick
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Delete)
    End Sub
    ''' <summary>
    ''' Command-bar counterpart of the delete button, passing the same Delete mode.
    ''' </summary>
    Private Sub AdxCommandBarButtonDeleteAptsInExchange_Click(sender As Object)
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Delete)
    End Sub
    Private Sub AdxRibbonButtonMMCDelete5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonMMCDelete5.OnClick
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Delete)
    End Sub


    Private Sub AdxRibbonButtonDelete5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonDelete5c.OnClick
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Delete)
    End Sub


    Private Sub AdxRibbonButtonMMCDelete5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        CreateOrDeleteAppointmentsInMultipleCalendarsIfAppropriate(ActionMode.Delete)
    End Sub
#End Region

#Region "Options"
    ''' <summary>
    ''' All five Options entry points go through ShowOptionsFormAndRespondToChanges, so every button
    ''' applies the same follow-up steps.
    ''' </summary>
    Private Sub AdxRibbonButtonOptions_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonOptions.OnClick
        ShowOptionsFormAndRespondToChanges()
    End Sub

    Private Sub AdxCommandBarButtonOptions_Click(sender As Object)
        ShowOptionsFormAndRespondToChanges()
    End Sub

    Private Sub AdxRibbonButtonOptions5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonOptions5.OnClick
        ShowOptionsFormAndRespondToChanges()
    End Sub

    Private Sub AdxRibbonButtonOptions5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonOptions5c.OnClick
        ShowOptionsFormAndRespondToChanges()
    End Sub

    Private Sub AdxRibbonButtonOptions5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ShowOptionsFormAndRespondToChanges()
    End Sub

    ''' <summary>
    ''' Shows the options form, then copies the settings to ACalRef, then recalculates which ribbon
    ''' buttons are visible. The steps run in that sequence so the ribbon refresh comes after the
    ''' settings copy.
    ''' </summary>
    Private Sub ShowOptionsFormAndRespondToChanges()
        ShowOptionsForm()
        CopyMySettingsToACalRef()
        Ribbon.ShowOrHideRibbonButtons()
    End Sub
#End Region

#Region "Data Folder"

    Private Sub AdxRibbonButtonShowDataFolder_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonShowDataFolder.OnClick
        OpenDataFolder()
    End Sub

    Private Sub AdxCommandBarButtonOpenDataFolder_Click(sender As Object)
        OpenDataFolder()
    End Sub

    Private Sub AdxRibbonButtonDataFolder5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonDataFolder5.OnClick
        OpenDataFolder()
    End Sub

    Private Sub AdxRibbonButtonDataFolder5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonDataFolder5c.OnClick
        OpenDataFolder()
    End Sub

    Private Sub AdxRibbonButtonDataFolder5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        OpenDataFolder()
    End Sub
    ''' <summary>
    ''' Shows a wait cursor while old import files are deleted, then opens Explorer on the add-in's
    ''' data folder.
    ''' </summary>
    Private Sub OpenDataFolder()
        Cursor.Current = Cursors.WaitCursor
        ' Cleanup runs before Explorer starts, so the folder the user sees no longer holds the
        ' deleted import files.
        DeleteOldImportedFiles()

        Try
            ' Process.Start does not wait for Explorer to exit, so the cursor is reset straight
            ' after the launch.
            System.Diagnostics.Process.Start("explorer.exe", Locations.AppDataFolderPath)
        Catch ex As System.Exception
            ErrorHandler.Handle(ex, "", "")
        End Try
        ' The reset sits outside the Try, so it also runs after ErrorHandler has dealt with a
        ' launch failure. DeleteOldImportedFiles catches its own errors and cannot skip this line.
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Deletes files in the data folder whose names begin with "TimetableFileToImport". The check
    ''' is a case-sensitive StartsWith, so "TimetableFileToImport_2.csv" is deleted but
    ''' "timetablefiletoimport.csv" is kept. SendFeedback also calls this before building an email
    ''' with data.
    ''' </summary>
    Private Sub DeleteOldImportedFiles()
        'Make sure users don't have too many data files around
        '   Everything starting with "TimetableFileToImport" should be deleted

        Try
            ' GetFiles without a search option lists only the folder's top level, so files in
            ' subfolders are never examined.
            For Each f As String In My.Computer.FileSystem.GetFiles(Locations.AppDataFolderPath)
                If IO.Path.GetFileName(f).StartsWith("TimetableFileToImport") Then
                    My.Computer.FileSystem.DeleteFile(f)
                End If
            Next
        Catch ex As System.Exception
            ' An exception such as a locked file ends the loop, so files later in the listing stay
            ' until the next call. The error is logged rather than shown.
            Log.Error(ex, "", "", False)
        End Try
    End Sub
#End Region

#Region "Delete licence"
    ''' <summary>
    ''' Both licence handlers leave the confirmation prompt and the deletion to
    ''' Licence.DeleteLicenceIfUserConfirms.
    ''' </summary>
    Private Sub AdxRibbonButtonDeleteLicence_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        Licence.DeleteLicenceIfUserConfirms()
    End Sub

    Private Sub AdxCommandBarButtonDeleteLicence_Click(sender As Object)
        Licence.DeleteLicenceIfUserConfirms()
    End Sub

#End Region

#Region "Help"
    ''' <summary>
    ''' All five help entry points open the same HelpHome page.
    ''' </summary>
    Private Sub AdxRibbonButtonHelp_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonHelp.OnClick
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HelpHome)
    End Sub

    Private Sub AdxCommandBarButtonHelp_Click(sender As Object)
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HelpHome)
    End Sub

    Private Sub AdxRibbonButtonHelp5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonHelp5.OnClick
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HelpHome)
    End Sub

    Private Sub AdxRibbonButtonHelp5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonHelp5c.OnClick
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HelpHome)
    End Sub

    Private Sub AdxRibbonButtonHelp5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HelpHome)
    End Sub
#End Region

#Region "Send feedback"

    Private Sub AdxRibbonButtonSendFeedback_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonSendFeedback.OnClick
        SendFeedback()
    End Sub
    Private Sub tbbFeedback_Click(sender As Object)
        SendFeedback()
    End Sub
    Private Sub AdxRibbonButtonFeedback5_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonFeedback5.OnClick
        SendFeedback()
    End Sub

    Private Sub AdxRibbonButtonFeedback5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonFeedback5c.OnClick
        SendFeedback()
    End Sub

    Private Sub AdxRibbonButtonFeedback5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        SendFeedback()
    End Sub

    ''' <summary>
    ''' Asks whether data files should go with the feedback. Yes writes the log, cleans old imports
    ''' and composes a FeedbackWithData email. No writes the log and composes a plain Feedback
    ''' email. Cancel does nothing.
    ''' </summary>
    Private Sub SendFeedback()
        Dim pf As New StringBuilder
        pf.AppendLine("Would you like to send your data files as attachments?")
        pf.AppendLine()
        pf.AppendLine("This may help Midero Software work on errors you have reported.")
        Dim pfr As DialogResult = MessageBox.Show(pf.ToString, "Send data?", MessageBoxButtons.YesNoCancel)

        Select Case pfr
            Case Windows.Forms.DialogResult.Yes
                ' The log is written to file before the email is prepared, so the file reflects
                ' this session up to this point.
                Log.WriteToFile()
                ' Old import files are removed before the FeedbackWithData email is built, so they
                ' are gone from the data folder by then.
                DeleteOldImportedFiles()
                DisplayEmailReadyToSend(Module1.EmailPurpose.FeedbackWithData, "")
            Case Windows.Forms.DialogResult.No
                Log.WriteToFile()
                DisplayEmailReadyToSend(Module1.EmailPurpose.Feedback, "")
            ' With YesNoCancel buttons, closing the box also returns Cancel, so dismissing it
            ' sends nothing and writes no log.
            Case Windows.Forms.DialogResult.Cancel
        End Select
    End Sub


    Private Sub AdxCommandBarButtonFeatureRequest_Click(sender As Object)
        ShowFeatureRequestWebPage()
    End Sub

    Private Sub AdxRibbonButtonFeatureRequest_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ShowFeatureRequestWebPage()
    End Sub


    ''' <summary>
    ''' Explains the feature request site and opens it only on OK. It is Friend so other code in the
    ''' assembly can offer the same prompt.
    ''' </summary>
    Friend Sub ShowFeatureRequestWebPage()
        Dim sb As New StringBuilder
        sb.AppendLine("Academic Calendar is in continuous development in response to requests from users.")
        sb.AppendLine()
        sb.AppendLine("Clicking OK will take you to a web site where you can enter requests for improvements or new features that you would like to see in Academic Calendar. ")
        sb.AppendLine()
        sb.AppendLine("You can see what others have suggested and vote for what you think is the most important.")
        sb.AppendLine()
        sb.AppendLine("The developers will user this decide what features to work on next.")

        Dim res As DialogResult = MessageBox.Show(sb.ToString, "Feature request", MessageBoxButtons.OKCancel)
        If res = Windows.Forms.DialogResult.OK Then
            ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.FeatureRequest)
        End If
    End Sub

#End Region

#Region "Imports of old data"
    ''' <summary>
    ''' Each click creates a new OldDataUpdater and runs one conversion, so no updater state
    ''' survives between clicks.
    ''' </summary>
    Private Sub AdxRibbonButtonImportOldData_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonImportOldData.OnClick
        Dim u As New OldDataUpdater
        u.CreateNewDatasetFilesBasedOnOldOne()
    End Sub
#End Region

#Region "Testing"

    ''' <summary>
    ''' Despite the button's name, this handler only shows the calendar header.
    ''' </summary>
    Private Sub AdxRibbonButtonRunTests_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonRunTests.OnClick
        Views.ShowCalendarHeader()
    End Sub

    Private Sub AdxRibbonButtonDoStuff_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonDoStuff.OnClick
        ' Despite the button's name, this handler only hides the calendar header.
        Views.HideCalendarHeader()
    End Sub

    Private Sub AdxRibbonButtonClearLog_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonClearLog.OnClick
        ' The log is cleared first, then Locations deletes files in the app data folder, so log
        ' files and other data files there go in the same click.
        Log.Clear()
        Locations.DeleteFilesInAppDataFolder()
    End Sub


    Private Sub AdxRibbonButtonShowLog_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonShowLog.OnClick
        Log.ShowLog()
    End Sub

    ''' <summary>
    ''' Adds or removes a timetable category on the appointment open in the inspector, following the
    ''' checkbox state in pressed. The category name is rebuilt on each click from a freshly loaded
    ''' dataset.
    ''' </summary>
    Private Sub AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable.OnClick
        Dim appt As AppointmentItem = Nothing
        Dim categoryName As String = String.Empty
        Try
            appt = Templates.CurrentAppointmentInInspector()
            Dim ds As New ACalDataset
            ds.ReadACalDatasetFromXMLOrCreateDefaultValues()

            'Category = MyTimetable followed by the last selected year name
            categoryName = ACalStrings.MyTimetable & ds.Settings(0).LastSelectedYearName

            If pressed Then
                ' An empty Categories value is replaced outright. Otherwise the name is put in
                ' front with ", ", so "Red" becomes "<name>, Red". If the text is already present
                ' it is left alone, so repeated ticks add no duplicate.
                If String.IsNullOrEmpty(appt.Categories) Then
                    appt.Categories = categoryName
                ElseIf appt.Categories.Contains(categoryName) = False Then
                    appt.Categories = String.Format("{0}, {1}", categoryName, appt.Categories)
                End If
            Else
                If appt IsNot Nothing Then
                    ' Replace removes every occurrence of the category text from the Categories
                    ' string.
                    appt.Categories = appt.Categories.Replace(categoryName, "")
                End If
            End If

        Catch ex As System.Exception
            ' categoryName is passed as error context, and it is still empty if the failure
            ' happened before the name was built.
            ErrorHandler.Handle(ex, "", categoryName)
        Finally
            ' Releases the inspector's appointment reference on both the success and the failure
            ' path.
            If appt IsNot Nothing Then ComObjects.ReleaseComObject(appt)
        End Try
    End Sub

#End Region

#Region "Template Options"
    ''' <summary>
    ''' Opens template options for the appointment in the current inspector. A missing "Days" or
    ''' "IfSubjectIncludes" user property is added, because both are read through .Value.ToString
    ''' before the form is shown. Changes are written back and saved only
    ''' when the form returns OK.
    ''' </summary>
    Private Sub AdxRibbonButtonTemplateOptions_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) _
Handles AdxRibbonButtonTemplateOptions.OnClick
        Dim olAppointment As AppointmentItem = Templates.CurrentAppointmentInInspector()
        Dim ds As New ACalDataset
        ds.ReadACalDatasetFromXMLOrCreateDefaultValues()
        Dim YearRow As ACalDataset.YearsRow = ds.LastSelectedYear()
        Dim setts As ACalDataset.SettingsRow = ds.Settings(0)

        Dim frm As New frmTemplateOptions
        Dim ser As String
        Dim sbd As StringBuilder
        Dim str As String


        ' The week-2 panel is visible only for two-week timetables. The week-2 checkboxes are
        ' likewise read only in that case, so values on a hidden panel are never saved.
        frm.panWeek2.Visible = YearRow.TwoWeekTimeTable

        ' Each property is added with type olText only when missing, so existing values are kept
        ' and passed to the form.
        If olAppointment.UserProperties("Days") Is Nothing Then olAppointment.UserProperties.Add("Days", OlUserPropertyType.olText)
        If olAppointment.UserProperties("IfSubjectIncludes") Is Nothing Then olAppointment.UserProperties.Add("IfSubjectIncludes", OlUserPropertyType.olText)
        frm.Days = olAppointment.UserProperties("Days").Value.ToString
        frm.SubjectFilter = olAppointment.UserProperties("IfSubjectIncludes").Value.ToString

        ' ShowDialog is modal, so the DialogResult check runs only after the user closes the form.
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            str = frm.txtIncludeIf.Text

            'Record days
            sbd = New StringBuilder

            ' Days are stored as one letter per ticked day in the fixed order M, T, W, H, F, A, U
            ' for Monday to Sunday of week one. H, A and U keep Thursday, Saturday and Sunday
            ' distinct from Tuesday and Friday. Ticking Monday and Thursday gives "MH".
            If frm.chkMonday.Checked Then
                sbd.Append("M")
            End If
            If frm.chkTues.Checked Then
                sbd.Append("T")
            End If
            If frm.chkWed.Checked Then
                sbd.Append("W")
            End If
            If frm.chkThurs.Checked Then
                sbd.Append("H")
            End If
            If frm.chkFriday.Checked Then
                sbd.Append("F")
            End If

            If frm.chkSat.Checked Then
                sbd.Append("A")
            End If

            If frm.chkSun.Checked Then
                sbd.Append("U")
            End If
            ' Week two uses the lowercase forms of the same letters, appended after week one.
            ' Ticking week-one Monday and week-two Friday gives "Mf", and ticking no days stores
            ' an empty string.
            If YearRow.TwoWeekTimeTable Then
                If frm.chkMon2.Checked Then
                    sbd.Append("m")
                End If
                If frm.chkTue2.Checked Then
                    sbd.Append("t")
                End If
                If frm.chkWed2.Checked Then
                    sbd.Append("w")
                End If
                If frm.chkThurs2.Checked Then
                    sbd.Append("h")
                End If
                If frm.chkFriday2.Checked Then
                    sbd.Append("f")
                End If

                If frm.chkSat2.Checked Then
                    sbd.Append("a")
                End If

                If frm.chkSun2.Checked Then
                    sbd.Append("u")
                End If
            End If

            ser = sbd.ToString

            ' The inspector's current appointment is fetched again here, and the new values are
            ' written to this reference.
            Dim olAppt As AppointmentItem = Templates.CurrentAppointmentInInspector()
            olAppt.UserProperties("Days").Value = ser
            olAppt.UserProperties("IfSubjectIncludes").Value = str

            ' Saving happens only on OK. On any other result nothing is saved, although any
            ' properties added before the dialog remain on the open item.
            olAppt.Save()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Use templates for timetables"

    Private Sub AdxRibbonButtonUseExistingTemplate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonUseExistingTemplate.OnClick
        ' Nothing is passed to the template form for this button and for the two template buttons
        ' below.
        Templates.ShowSelectTemplateFormAndInsertChosenTemplate(Nothing)
    End Sub

    Private Sub AdxRibbonButtonUseTemplate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        Templates.ShowSelectTemplateFormAndInsertChosenTemplate(Nothing)
    End Sub
    Private Sub AdxRibbonButtonChooseTemplate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonChooseTemplate.OnClick
        ' GetUsersCalendarTemplatesFolder is called with True before the selection form opens,
        ' which is the only difference from the two template buttons above.
        Templates.GetUsersCalendarTemplatesFolder(True)
        Templates.ShowSelectTemplateFormAndInsertChosenTemplate(Nothing)
    End Sub

    Private Sub AdxRibbonButtonShowMeNewTemplate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonShowMeNewTemplate.OnClick
        Dim frm As New frmChooseTemplateHelp
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Select Case True runs the first case whose option is checked, in the order listed.
            ' If none is checked, OK opens no page.
            Select Case True
                Case frm.optHowToCreate.Checked
                    ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HowToCreateTemplate)
                Case frm.optHowToPrepare.Checked
                    ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.HowToSetUpResourceCalendar)
                Case frm.optShowMeWhatIs.Checked
                    ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.WhatIsATemplate)
                Case frm.optTemplateWebPage.Checked
                    ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.Templates)

            End Select
        End If
        frm = Nothing

    End Sub
#End Region

#Region "Form Region Events"

    Private Sub adxOutlookEvents_OnBeforeFormRegionShow(sender As Object, formRegion As Object) _
        Handles adxOutlookEvents.OnBeforeFormRegionShow
        Try
            ' Only logs the event. A logging failure is shown to the user in a message box instead
            ' of being passed on.
            Log.Record("OnBeforeRegionShow ")
        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub adxOutlookEvents_OnGetFormRegionStorage(sender As Object, e As AddinExpress.MSO.ADXOlGetFormRegionStorageEventArgs) _
        Handles adxOutlookEvents.OnGetFormRegionStorage
        ' Returns the embedded AppointmentTemplate resource for every storage request, whatever
        ' FormRegionName is asked for. The name and mode are logged after the assignment.
        e.Region = My.Resources.AppointmentTemplate
        Log.Record("OnGetFormRegionStorage: Form = " & e.FormRegionName & " Mode = " & e.FormRegionMode.ToString)
    End Sub
    Private Sub adxOutlookEvents_OnGetFormRegionManifest(sender As Object, e As AddinExpress.MSO.ADXOlGetFormRegionManifestEventArgs) _
        Handles adxOutlookEvents.OnGetFormRegionManifest
        ' The manifest also comes from embedded resources and is supplied unchanged on every
        ' request.
        e.Manifest = My.Resources.Manifest
        Log.Record("OnGetFormRegionManifest")
    End Sub
    Private Sub adxOutlookEvents_OnGetFormRegionIcon(sender As Object, e As AddinExpress.MSO.ADXOlGetFormRegionIconEventArgs) _
        Handles adxOutlookEvents.OnGetFormRegionIcon
        ' Only logs, leaving the event arguments unchanged.
        Log.Record("OnGetFormRegionIcon")
    End Sub

#End Region

#Region "Reschedule"

    ''' <summary>
    ''' Only this reschedule button checks the state first. The context, 5c and 5cl variants call
    ''' PrepareAndShowform directly.
    ''' </summary>
    Private Sub AdxRibbonButtonReSchedule_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonReSchedule.OnClick
        ' The folder is checked before the selection, so the user learns which condition failed. A
        ' click while a mail folder is open gives the calendar-folder message even if an item is
        ' selected.
        If OLUtils.CurrentFolderIsForCalendar() Then
            If OLUtils.ThereIsAnItemSelected Then
                Reschedule.PrepareAndShowform()
            Else
                MessageBox.Show("There is no appointment selected.", "ACal Reschedule")
            End If
        Else
            MessageBox.Show("Reschedule is only relevant when you have selected an appointment in a calendar folder.", "ACal Reschedule")
        End If
    End Sub

    Private Sub AdxRibbonButtonReschedule5cl_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        Reschedule.PrepareAndShowform()
    End Sub

    Private Sub AdxRibbonButtonContextReschedule_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
    Handles AdxRibbonButtonContextReschedule.OnClick
        Reschedule.PrepareAndShowform()
    End Sub


    Private Sub AdxRibbonButtonReschedule5c_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) _
Handles AdxRibbonButtonReschedule5c.OnClick
        Reschedule.PrepareAndShowform()
    End Sub

#End Region

End Class
