' Wires the Outlook add-in's host events to the rest of the solution: COM registration, startup,
' mail monitoring, explorer and inspector tracking, error interception, and ribbon buttons for
' About and licence requests. AddinStartupComplete runs the startup phases in order (logging,
' settings, licence, shared variables, version checks, ribbon, mail checking) and sets
' blnStartupComplete last, and the new-mail, timer, view-switch and inspector-activation handlers
' do nothing until it is set. Settings.RestartRequired is shared state: a configuration error in
' several handlers can set it, and the Startup and ExplorerActivate handlers then quit Outlook
' instead of continuing. The mail timer does not scan itself but posts WM_CHECKMAIL to the module,
' so the inbox scan runs in OnSendMessage. The inspector handlers share strCurrentItemMessageClass
' and blnFirstInspectorActivationAlreadyCompleted to tell a first activation from later ones.
Imports System.Configuration
Imports AddinExpress.MSO
Imports System.Runtime.InteropServices
Imports MSOutlook = Microsoft.Office.Interop.Outlook
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.AddinUtils
Imports CyviTia.AddinUtils.Licence
Imports System.Web.Services
Imports System.Windows.Forms

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Required by Add-in Express - do not modify"
    ' the class should be public
    ' it should have a default constructor
    ' do not forget to add the GuidAttribute to set the GUID
    ' and the ProgIdAttribute to set the ProgId
    ' (the GUID and the ProgId should be unique)

    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Creates the container lazily on first request, so every later call returns that same
        ' instance.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        Return components
    End Function

    ''' <summary>
    ''' Runs during COM registration and hands the work to Add-in Express, which writes the registry
    ''' entries that let Office find and load the module.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' Counterpart of AddinRegister, run when the assembly is unregistered from COM.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

#Region "Add-in Express automatic code"
    ' Required by Add-in Express - do not modify
    ' the methods within this region


    Public Shadows Shared ReadOnly Property CurrentInstance() As AddinModule
        Get
            ' The base class exposes the running instance typed as ADXAddinModule; the cast gives
            ' callers direct access to the members of this partial class.
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property
#End Region
#End Region

    ' Add your own methods here


    ' For access to current Outlook application
    Public ReadOnly Property OutlookApp() As MSOutlook._Application
        Get
            ' HostApplication is the host object Add-in Express hands to the module; returning it
            ' as the Outlook interop type lets callers use Outlook members without casting.
            Return HostApplication
        End Get
    End Property

#Region "setup"
    ''' <summary>
    ''' Each phase sits in its own Try so a failure is reported and the next phase still runs,
    ''' except that a pending restart ends startup early.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
        Try
            ' Logging relies on this initialisation, so it comes before the first Log call; if it
            ' fails a plain message box is shown rather than going through ErrorHandler.
            CyviTia.AddinUtils.AddinUtils.Init(Me.OutlookApp, My.Application.Info)
            Log.NewMethod("AddinModule.StatupComplete")
            Log.WriteToFile()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ACal had a problem creating AddinUtils")
        End Try
        Try
            ' delete and reinstate settings if this is a new version of outlook
            Settings.UpdateMySettingsIfNewVersionOfOutlook()
            ' Leaving here skips the rest of startup, so blnStartupComplete stays False and the
            ' handlers that test it stay inactive; the Startup event handler then quits Outlook.
            If Settings.RestartRequired Then
                Exit Sub
            End If
        Catch ex As ConfigurationErrorsException
            ' The error handler's answer becomes the restart flag, but execution still carries on
            ' to the licence phase; the flag is only acted on later by the Startup and
            ' ExplorerActivate handlers.
            Settings.RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try
        Try
            ' Any exception from here down skips every remaining step of this block, including
            ' setting both startup flags, and is passed to ErrorHandler.
            Licence.CheckforLocalRecordOfLicence()
            Log.WriteToFile()

            ' make vars avaiblable
            MakeSelectedVariablesAvailbleToWholesolution()

            'In earlier versions registry entries were written by 1stds.dll
            'Calendar entries were written by mailcheckform
            ' In ACal 4.1.5 both these are replaced by ACal4 writing registry
            ' So we start fresh with code updated in 4.1.5 or later
            ' but we have to import the 4.1.4 or earlier registry settings
            VersionChecking.WhenVersionChangesRecordEnvironemtDetailsOnWebAndImportRegistrySettings()
            RegManager.ExportUsersSoftwareSettings()

            ' Runs after the shared variables and settings have been copied and the registry
            ' settings exported, so button visibility is decided with those values in place.
            Ribbon.ShowOrHideRibbonButtons()

            MailChecking.StartMailChecking()
            ' Item watching is set up only when isACal5 is True; otherwise appointmentsEvents and
            ' outlookItemEvents stay unset, and ConnectToSelectedItem and InspectorActivate check
            ' isACal5 too before touching them.
            If isACal5 Then
                ' COMMAND20 Watch for new items
                appointmentsEvents = New OutlookItemsAppointmentEvents(Me)
                ' Connects to the default Calendar folder so items added there raise events in
                ' OutlookItemsAppointmentEvents.
                appointmentsEvents.ConnectTo(ADXOlDefaultFolders.olFolderCalendar, True)

                'COMMAND24 Watch for edits to appointments
                outlookItemEvents = New OutlookItemEventsClass1(Me)
                ' outlookItemEvents is only created here; it is attached to a specific item later
                ' by ConnectToSelectedItem or InspectorActivate and detached again in
                ' InspectorClose.
                Ribbon.ShowRelevantRibbonTab()

            End If
            Log.EndMethod()
            Log.BlankLine()
            Log.WriteToFile()
            ' Both flags are set only when the whole block succeeds; blnStartupComplete gates the
            ' NewMailEx, timer tick, view switch and inspector activation handlers.
            blnStartupComplete = True
            Info.StartupComplete = True
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try
        Try
            ' Kept in a separate Try so a failure here cannot affect the startup flags already
            ' set; it also runs when earlier phases failed, but not after the restart exit above.
            Utils.RemoveSecurityProtocols()
            Utils.AddSecurityProtocols()
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try
    End Sub

    Private Sub adxOutlookEvents_Startup(ByVal sender As Object, ByVal e As EventArgs) Handles adxOutlookEvents.Startup
        ' if restart is required we have already done all we can and rather than hoping to catch this
        ' in the main event handles, we simply quit altogether with no event handling at all
        QuitIfRestartNeeded()
        If Settings.RestartRequired Then
            Exit Sub
        End If
        ' to make sure trial showing is not delayed
        Licence.ShowExpiryWarningIfAppropriate()
        VersionChecking.CheckForNewVersionAndShowMessageTheFirstTimeEachIsAvailble()
        ProcessDailyStatsIfThisIsANewDay()
    End Sub

    Private Sub adxOutlookEvents_ExplorerActivate(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerActivate
        ' if restart is required we have already done all we can and rather than hoping to catch this
        ' in the main event handles, we simply quit altogether with no event handling at all
        If Settings.RestartRequired Then
            ' Repeats the quit on every explorer activation while a restart is pending, since a
            ' failed Quit call at Startup is only reported, not retried.
            Try
                OutlookApp.Quit()
            Catch ex As Exception
                ErrorHandler.Handle(ex, "Restarting")
            End Try
        Else
            ' Without a pending restart, activation is used to hook into the currently selected
            ' item.
            ConnectToSelectedItem(explorer)
        End If
    End Sub


    'This is to be applied when its possible to choose a template to use for an appointment
    ' Allows choice of template on selecting New Appointment or New Recurring Appointment COMMAND21
    Private Sub ConnectToSelectedItem(ByVal explorer As Object)
        If isACal5 Then
            Dim oSelection As MSOutlook.Selection = Nothing


            Try
                Dim oExplorer As MSOutlook.Explorer = explorer
                ' Only a folder whose default item type is appointment is considered, and only
                ' when exactly one item is selected; with none or several selected, nothing is
                ' connected.
                If oExplorer.CurrentFolder.DefaultItemType = MSOutlook.OlItemType.olAppointmentItem Then
                    oSelection = oExplorer.Selection
                    If oSelection.Count = 1 Then
                        Dim oitem As Object = oSelection(1)
                        ' Attaching to the single selected appointment lets outlookItemEvents
                        ' react to changes made to it.
                        outlookItemEvents.ConnectTo(oitem, True)
                        ComObjects.ReleaseComObject(oSelection)
                    End If
                End If
            Catch ex As Exception
                ' Errors are otherwise ignored; the Selection COM reference is still released so
                ' the runtime wrapper does not hold it until garbage collection.
                If Not (oSelection Is Nothing) Then
                    ComObjects.ReleaseComObject(oSelection)
                End If
            End Try

        End If
    End Sub

    Private Sub MakeSelectedVariablesAvailbleToWholesolution()
        Try
            ' adxModule and CurrentCalendarFolder.OutlookApplication are set here so code in the
            ' other libraries can reach this module and Outlook; this happens before version
            ' checking, ribbon setup and mail checking in the startup block.
            adxModule = Me
            CurrentCalendarFolder.OutlookApplication = OutlookApp
            CopyMySettingsToACalRef()
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try
    End Sub

    ' Update: it causes an error in some users outlook settings
    ' so i have changed so that failure to update does not interfere with other processing.

    Friend Sub CopyMySettingsToACalRef()
        ' Values are copied one by one from My.Settings; an exception only logs, leaves the
        ' remaining properties uncopied and lets the caller continue.
        Try
            ' if we don;t do this some controls will not load numbers correctlt
            acalref.ShowManagingManyCalendarControls = My.Settings.ShowExchangeControls
            acalref.ShowManagingManyCalendarWizardAsDialog = My.Settings.ShowMmcWizardAsDialog
            acalref.ShowEventsBodyColumn = My.Settings.ShowEventsBodyColumn
            acalref.ShowEventsDeleteColumn = My.Settings.ShowEventsDeleteColumn
            acalref.ShowEventsIncludeColumn = My.Settings.ShowEventsIncludeColumn
            acalref.ShowEventsLocationColumn = My.Settings.ShowEventsLocationColumn
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

    Private Sub QuitIfRestartNeeded()
        ' Does nothing unless a restart is pending; a failing Quit call is reported under the
        ' label "Restarting".
        If Settings.RestartRequired Then
            Try
                OutlookApp.Quit()
            Catch ex As Exception
                ErrorHandler.Handle(ex, "Restarting")
            End Try
        End If
    End Sub
#End Region

#Region "Mail checking"
    Private Sub adxOutlookEvents_NewMailEx(ByVal sender As Object, ByVal entryIDCollection As String) Handles adxOutlookEvents.NewMailEx
        ' Ignored until startup has completed, so mail arriving while Outlook loads is not handled
        ' here; entryIDCollection is the comma-separated list of entry IDs Outlook passes for the
        ' new items.
        If blnStartupComplete Then
            Try
                If My.Settings.MonitorAllIncomingEmail Then
                    MailChecking.SaveNewMailAsSyncItem(entryIDCollection)
                End If
            Catch ex As ConfigurationErrorsException
                Settings.RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
            Catch ex As Exception
                ErrorHandler.Handle(ex)
            End Try
            ' Runs whatever happened while saving the mail, so licence buttons and daily
            ' statistics are refreshed on every new-mail event after startup.
            Ribbon.ShowLicenceButtons()
            ProcessDailyStatsIfThisIsANewDay()
        End If
    End Sub

    Private Sub mailCheckTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mailCheckTimer.Tick
        If blnStartupComplete Then
            Try
                If My.Settings.MonitorAllIncomingEmail Then
                    ' The tick only posts WM_CHECKMAIL through Add-in Express; the inbox scan
                    ' itself is deferred to the OnSendMessage handler.
                    Me.SendMessage(WM_CHECKMAIL)
                End If
            Catch ex As Exception
                Log.Error(ex)
            End Try
        End If
    End Sub

    Private Sub AddinModule_OnSendMessage(ByVal sender As Object, ByVal e As ADXSendMessageEventArgs) Handles Me.OnSendMessage
        Try
            ' Other messages sent to the module pass through untouched. The timer is stopped
            ' before scanning, so sync end, tick, message and stop give one scan per completed
            ' send/receive, until SyncEnd starts the timer again.
            If My.Settings.MonitorAllIncomingEmail AndAlso e.Message = WM_CHECKMAIL Then
                mailCheckTimer.Stop()
                MailChecking.ScanInbox()
            End If
        Catch ex As ConfigurationErrorsException
            Settings.RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Left empty; SyncEnd alone restarts the mail timer.
    ''' </summary>
    Private Sub adxOutlookEvents_SyncStart(ByVal sender As Object, ByVal syncObject As Object) Handles adxOutlookEvents.SyncStart
    End Sub

    Private Sub adxOutlookEvents_SyncEnd(ByVal sender As Object, ByVal syncObject As Object) Handles adxOutlookEvents.SyncEnd
        Try
            If My.Settings.MonitorAllIncomingEmail Then
                ' Starting the timer after a send/receive schedules one inbox scan for mail that
                ' arrived during the sync.
                mailCheckTimer.Start()
            End If
        Catch ex As ConfigurationErrorsException
            Settings.RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try
    End Sub
#End Region

#Region "Explorer"
    Private Sub adxOutlookEvents_CommandBarsUpdate(ByVal sender As Object, ByVal e As EventArgs) Handles adxOutlookEvents.CommandBarsUpdate
        ' Used only as a sign that Outlook's command UI is up; startupProcessComplete gates
        ' ExplorerFolderSwitch independently of blnStartupComplete.
        startupProcessComplete = True
    End Sub

    Private Sub adxOutlookEvents_ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerFolderSwitch
        If startupProcessComplete Then
            Try
                ' explorer is late-bound, so CurrentFolder is resolved at run time; its own Try
                ' lets template views and ribbon updates below still run if this fails.
                Templates.ShowContextMenuItemSaveAsPublicTemplate(explorer.CurrentFolder)
            Catch ex As Exception
                Log.Error(ex, "ShowcontextMenu failed")
            End Try
            Templates.AppyTemplateViewToAppropriateFolders()
            Try
                ' Calendar-specific work runs only when the folder switched to is a calendar,
                ' while the ribbon tab is refreshed for every folder switch.
                If OLUtils.CurrentFolderIsForCalendar() Then
                    DealWithSwitchingCalendar()
                End If
                Ribbon.ShowRelevantRibbonTab()
            Catch ex As Exception
                Log.Error(ex, "Get current folder 2 failed")
            End Try
        End If
    End Sub

    Private Sub DealWithSwitchingCalendar()
        Log.NewMethod("AddinModule.DealWithSwitchingCalendar")
        Try
            ' Stores how many calendars are selected in the navigation pane and saves at once, so
            ' the count persists even if reading the current calendar then fails.
            My.Settings.CalendarsInNavigationPane = CurrentCalendarFolder.CalendarsSelectedCount()
            My.Settings.Save()
        Catch ex As Exception
            Log.Error(ex)
        End Try
        ' Runs even when storing the count failed, since that failure is only logged.
        GetCurrentCalendarOnChangingFolder()
        Log.EndMethod()
        Log.BlankLine()
    End Sub

    Private Sub adxOutlookEvents_ExplorerViewSwitch(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerViewSwitch
        If blnStartupComplete Then
            ' Refreshes the ribbon tab on view changes once startup has completed.
            Ribbon.ShowRelevantRibbonTab()
        End If
    End Sub

    Private Sub adxOutlookEvents_ExplorerClose(ByVal sender As Object, ByVal explorer As Object) Handles adxOutlookEvents.ExplorerClose
        ' Starting at 0 means that if the explorer count cannot be read, the Finally block treats
        ' it as no explorers left.
        Dim explorerCount As Integer = 0
        Dim olExplorers As MSOutlook.Explorers = Nothing
        Try
            olExplorers = OutlookApp.Explorers
            explorerCount = olExplorers.Count
        Catch ex As Exception
        Finally
            If olExplorers IsNot Nothing Then
                ComObjects.ReleaseComObject(olExplorers)
            End If
            ' With no explorers open, item event connections are turned off so InspectorActivate
            ' stops attaching outlookItemEvents to items.
            If explorerCount = 0 Then
                canConnectToItemEvents = False
            End If
        End Try
    End Sub
#End Region

#Region "Errors"
    Private Sub AddinModule_OnError(ByVal e As ADXErrorEventArgs) Handles Me.OnError
        ' Add-in Express raises OnError for exceptions escaping the module's handlers; errors
        ' whose message or inner message equals this text are only logged, all others go to the
        ' full error handler.
        Dim rcwMessage As String = "COM object that has been separated from its underlying RCW cannot be used."
        ' Or evaluates both sides, but the left side checks InnerException for Nothing with
        ' AndAlso before reading its message.
        If (e.ADXError.InnerException IsNot Nothing AndAlso e.ADXError.InnerException.Message = rcwMessage) Or e.ADXError.Message = rcwMessage Then
            Log.Error(e.ADXError)
        Else
            ErrorHandler.Handle(e.ADXError, "Default error handler")
        End If
        ' Set in every branch, marking each error as dealt with by this handler.
        e.Handled = True
    End Sub
#End Region

#Region "Inspectors"
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
        ' Skipped while blnGettingWordTextFromInspector is set. The exact message class is kept
        ' for InspectorActivate; a class such as "IPM.Note.SMIME" matches no case below and is
        ' left alone.
        If Not blnGettingWordTextFromInspector AndAlso inspector IsNot Nothing AndAlso inspector.CurrentItem IsNot Nothing Then
            strCurrentItemMessageClass = CStr(inspector.Currentitem.MessageClass)
            Try
                Select Case strCurrentItemMessageClass
                    Case "IPM.Appointment"
                        ShowInspectorAsAppointment(inspector)
                    Case "IPM.Appointment.Template"
                        ShowInspectorAsTemplate(inspector)
                    Case "IPM.Note"
                        Dim mail As MSOutlook.MailItem = Nothing
                        ' TryCast gives Nothing for an item that is not a MailItem, so such items
                        ' are skipped; a processed mail's COM reference is released afterwards.
                        mail = TryCast(inspector.CurrentItem, MSOutlook.MailItem)
                        If mail IsNot Nothing Then
                            MailChecking.ProcessIncomingEmail(mail)
                            blnDataHasBeenReceived = True
                        End If
                        If mail IsNot Nothing Then
                            ComObjects.ReleaseComObject(mail)
                        End If
                End Select
            Catch ex As Exception
                ErrorHandler.Handle(ex, "", "strCurrentItemMessageClass: " & strCurrentItemMessageClass)
            End Try
        End If
    End Sub

    Private Sub ShowInspectorAsAppointment(ByVal inspector As Object)
        ' Reset so the next InspectorActivate for this appointment counts as the first one and is
        ' only logged.
        blnFirstInspectorActivationAlreadyCompleted = False
        olAppointment = inspector.CurrentItem
        AdxRibbonTabEditTemplate.Visible = False
        AdxRibbonTabAppointmentInspector.Visible = True
        ' Invalidation is done only on Outlook major versions above 12 and once the ribbon UI
        ' exists, making Office query the ribbon callbacks again.
        If Info.OutlookMajorVersion > 12 AndAlso adxRibbonUI IsNot Nothing Then
            adxRibbonUI.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Opposite tab visibility to ShowInspectorAsAppointment, but
    ''' blnFirstInspectorActivationAlreadyCompleted is not reset here.
    ''' </summary>
    Private Sub ShowInspectorAsTemplate(ByVal inspector As Object)
        InvalidateRibbonControl("adxRibbonTab_b463a2e331164915a0ab260f729e915e")
        AdxRibbonTabEditTemplate.Visible = True
        AdxRibbonTabAppointmentInspector.Visible = False
    End Sub

    Private Sub InvalidateRibbonControl(ByVal ctrlID As String)
        ' adxRibbonUI is Nothing until the ribbon has loaded; then the request is ignored.
        If adxRibbonUI IsNot Nothing Then
            adxRibbonUI.InvalidateControl(ctrlID)
        End If
    End Sub

    Private Sub adxOutlookEvents_InspectorActivate(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorActivate
        If blnStartupComplete AndAlso Not blnGettingWordTextFromInspector Then
            If canConnectToItemEvents And isACal5 Then
                Dim currentItem As Object = CType(inspector, MSOutlook._Inspector).CurrentItem
                Try
                    ' Assigning a non-appointment item to an AppointmentItem throws and the empty
                    ' Catch ignores it, so only appointments get connected.
                    Dim appointment As MSOutlook.AppointmentItem = currentItem
                    outlookItemEvents.ConnectTo(appointment, True)
                Catch ex As Exception
                End Try
            End If
            ' The first activation after NewInspector only logs and sets the flag; template
            ' handling runs on later ones, e.g. open an appointment, switch to another window and
            ' back, and AppointmentActivated runs.
            If blnFirstInspectorActivationAlreadyCompleted Then
                Try
                    Log.Record("Inspector Activated")
                    Select Case strCurrentItemMessageClass
                        Case "IPM.Appointment"
                            Templates.AppointmentActivated()
                        Case "IPM.Appointment.Template"
                            If Not blnCreatingTemplate Then
                                Templates.AppointmentTemplateActivated(inspector)
                            End If
                    End Select
                Catch ex As Exception
                    ' Errors whose message starts with the moved-or-deleted text are dropped; all
                    ' others go to ErrorHandler.
                    If Not ex.Message.StartsWith("The item has been moved or deleted") Then
                        ErrorHandler.Handle(ex)
                    End If
                End Try
            Else
                Select Case strCurrentItemMessageClass
                    Case "IPM.Appointment"
                        Log.Record("Inspector activated first time - Appointment")
                    Case "IPM.Appointment.Template"
                        Log.Record("Inspector activated first time - Appointment Template")
                    Case Else
                        Log.Record("Inspector activated first time - not appointment or template")
                End Select
                blnFirstInspectorActivationAlreadyCompleted = True
            End If
        End If
    End Sub

    Private Sub adxOutlookEvents_InspectorClose(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorClose
        ' Reset so the next inspector's first activation is treated as first again.
        blnFirstInspectorActivationAlreadyCompleted = False
        If blnNewAppointmentPeriodButtonUsed Then
            ' Logs one usage entry for the new-appointment-period button and clears the flag, so
            ' each use is counted once per closed inspector.
            ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.NewAppointmentPeriod, 1, "")
            blnNewAppointmentPeriodButtonUsed = False
        End If
        If outlookItemEvents IsNot Nothing Then
            ' Detaches item events from the item that was being watched; outlookItemEvents is
            ' Nothing when isACal5 was False at startup.
            outlookItemEvents.RemoveConnection()
        End If
        Log.WriteToFile()
    End Sub
#End Region

#Region "Ribbon"
    Private Sub AddinModule_OnRibbonBeforeLoad(ByVal sender As Object, ByVal e As ADXRibbonBeforeLoadEventArgs) Handles Me.OnRibbonBeforeLoad
    End Sub

    Private Sub AddinModule_OnRibbonLoaded(ByVal sender As Object, ByVal ribbon As IRibbonUI) Handles Me.OnRibbonLoaded
    End Sub
#End Region

#Region "About"
    ''' <summary>
    ''' Both ribbon buttons and the other About entry points share ShowAbout.
    ''' </summary>
    Private Sub AdxRibbonButtonAbout_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonAbout.OnClick, AdxRibbonButtonAbout2.OnClick
        ShowAbout()
    End Sub

    Private Sub tbbAbout_Click(ByVal sender As Object)
        ShowAbout()
    End Sub

    Private Sub AdxRibbonButtonAbout5_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonAbout5.OnClick
        ShowAbout()
    End Sub

    Private Sub ShowAbout()
        acalref.ShowAboutForm()
    End Sub
#End Region
 
#Region "Checking and recording Licences"

    Private Sub AdxRibbonButtonRegisterLicence_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRegisterUser.OnClick, AdxRibbonButtonRegister2.OnClick
        Register()
    End Sub

    Private Sub tbbRequestLicence_Click(ByVal sender As Object)
        Register()
    End Sub

    Private Sub AdxRibbonButtonRegister5_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonRegister5.OnClick
        Register()
    End Sub


    ''' <summary>
    ''' A licence is requested only when Info.UsersSMTPAddress is known; otherwise nothing happens.
    ''' The Finally block restores the cursor and closes the log method on every path.
    ''' </summary>
    Private Sub Register()
        Try
            Cursor.Current = Cursors.WaitCursor
            Log.NewMethod("AddinModule.RequestLicence")
            If Not String.IsNullOrEmpty(Info.UsersSMTPAddress) Then
                RequestLicenceFromWebService()
                Ribbon.ShowLicenceButtons()
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        Finally
            Log.EndMethod()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows frmWebService modally, then reads its Tag: "OK" sends an email request only if still
    ''' unlicensed and no web reply was recorded, "Cancel" records a failed delivery and offers
    ''' email, and any other Tag does nothing.
    ''' </summary>
    Public Sub RequestLicenceFromWebService()
        Try
            Log.NewMethod("RequestLicencefromWebService")
            Log.Record("About to instantiate form")
            Using webCaller As New frmWebService
                Log.Record("About to show form")
                webCaller.ShowDialog()
                Log.Record("About to check licence")
                If Not webCaller.Tag Is Nothing Then
                    Select Case webCaller.Tag
                        Case "OK"
                            Log.Record("OK")
                            If Not Licence.IsLicenced AndAlso Not Licence.WebCallReturned Then
                                ' web servie no longer used for return so this should not happen
                                RequestLicenceByEmail()
                            End If
                        Case "Cancel"
                            Log.Record("Cancel")
                            ' Records the attempt as a FAIL delivery for the user's address before
                            ' offering the email alternative.
                            Licence.GetLicenceFromWeb(Licence.AppToLicence.ACAL, Info.UsersSMTPAddress, Licence.LicenceDeliveryMethod.FAIL)
                            If MessageBox.Show("Do you want to send a request for a licence by email?", "Academic Calendar licencing", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                RequestLicenceByEmail()
                            End If
                    End Select

                Else
                    Log.Record("No form tag")
                End If
            End Using
        Catch ex As Exception
            ErrorHandler.Handle(ex, "RequestLicence")
        Finally
            Log.EndMethod()
        End Try
    End Sub
#End Region

End Class
