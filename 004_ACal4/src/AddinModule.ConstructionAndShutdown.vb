Option Strict On
Option Explicit On

Imports AddinExpress.MSO
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data.ACalData.CalendarTools
Imports CyviTia.ACalWinFormLib.Data.ACalData.ItemTypes
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Data.ACalData
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices


Partial Public Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

  'variable to mark whether startup process has completed
  'This stops some ACal processing when invoked from within Outlook startup
  Private startupProcessComplete As Boolean = False

  'I am trying to connect to calendar item events here
  Private canConnectToItemEvents As Boolean = True

  'Required by the Component Designer

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponent()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The Finally block ensures the base class is disposed even if disposing the components
    ' throws.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

#Region "Overrides"

  ''' <summary>
  ''' This fires for every finished Outlook search. Only searches whose tag starts with "ACal" are
  ''' processed; all others are ignored.
  ''' </summary>
  Private Sub adxOutlookEvents_AdvancedSearchComplete(ByVal sender As Object, ByVal hostObj As Object) Handles adxOutlookEvents.AdvancedSearchComplete 'Only handled when receiving outlook events


    Dim s As Outlook.Search = CType(hostObj, Outlook.Search)
    Dim currentResult As Outlook.Results = Nothing


    currentResult = s.Results

    'Handle Acals searches
    If s.Tag.StartsWith("ACal") Then

      ' Tags containing "DummyData" fill sample rows. Every other ACal search is treated as an
      ' e-mail reschedule.
      If s.Tag.Contains("DummyData") Then
        'Dummy data search
        DummyData.AddRowsForExistingAppointments(currentResult)
        ' This flag is cleared only after the existing appointments have been added, so item
        ' events resume dummy data creation afterwards.
        DummyData.SuspendDummyDataCreationInOutlookAppointmentItemEvents = False


      Else

        'search is for email reschedule
        Reschedule.ProcessAdvancedSearchResults(hostObj)

      End If


    End If


  End Sub

  Private Sub adxOutlookEvents_Quit(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit

    NotifyEvaluationIfNecessary()

    Call Log.WriteToFile()

    'This ensures that the TermView form is closed before trying to upgrade the
    'user's settings. Otherwise, upgrading settings can get confused.
    Views.CloseTermViewFormIfNecessary()

    'Get the daily stats after the app has closed and after the TermView form has been
    'closed
    ProcessDailyStatsIfThisIsANewDay()

    'Save column settings to user round tripping settings
    Try
      ' The column flags are copied into settings before Save so they carry over to the next
      ' session.
      My.Settings.ShowEventsBodyColumn = ACalRef.ShowEventsBodyColumn
      My.Settings.ShowEventsDeleteColumn = ACalRef.ShowEventsDeleteColumn
      My.Settings.ShowEventsIncludeColumn = ACalRef.ShowEventsIncludeColumn
      My.Settings.ShowEventsLocationColumn = ACalRef.ShowEventsLocationColumn

      My.Settings.Save()
    Catch ex As System.Configuration.ConfigurationErrorsException
      ' A configuration error records whether a restart is needed instead of passing the exception
      ' on.
      Settings.RestartRequired = ErrorHandler.HandlingConfigErrorRequiresRestart(ex)
    Catch ex As Exception
      ErrorHandler.Handle(ex, "", "")
    End Try
  End Sub

  Private Sub AddinModule_AddinBeginShutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinBeginShutdown

    ' The events object may never have been created, so it is only unhooked when present.
    If outlookItemEvents IsNot Nothing Then
      outlookItemEvents.RemoveConnection()
    End If

  End Sub

#End Region

#Region "Ribbons"

  Private Sub AdxRibbonButtonHide_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonHide.OnClick
    Call Views.HideCalendarHeader()
  End Sub

  Private Sub AdxRibbonButtonShow_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles AdxRibbonButtonShow.OnClick
    Call Views.ShowCalendarHeader()
  End Sub

#End Region

End Class
