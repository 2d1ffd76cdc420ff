' Declares the state of the Outlook add-in's main module, a COM-visible Add-in Express module
' whose GUID and ProgId attributes let Office register and load it. In this part of the partial
' class there are only fields: event-wrapper objects for Outlook items, private window-message
' numbers, and the designer-created ribbon tabs, groups, buttons, labels, menus, context menus,
' image lists, a forms manager with its form items, and a timer. The WithEvents declarations let
' methods of the class attach handlers through Handles clauses, so these fields are the shared
' wiring between the ribbon UI and the module's behaviour.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Imports AddinExpress.OL
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Add-in Express Outlook Add-in Module
''' </summary>
<GuidAttribute("AA2B5790-AF1B-4022-AF5A-BB47DE00FF93"), ProgIdAttribute("ACal4.AddinModule")> _
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Kept in fields rather than locals so the objects stay reachable for as long as the module
    ''' instance lives, whereas a local would become eligible for garbage collection once its method
    ''' returned.
    ''' </summary>
    Private appointmentsEvents As OutlookItemsAppointmentEvents
    Private outlookItemEvents As OutlookItemEventsClass1
    ''' <summary>
    ''' Matches the Windows WM_USER value (0x400); private message numbers sit at or above it so
    ''' they cannot collide with system-defined messages.
    ''' </summary>
    Private Const WM_USER As Integer = 1024
    ''' <summary>
    ''' Equals WM_USER + 1000 (1024 + 1000 = 2024), but it is written as a literal, so changing
    ''' WM_USER would not move it.
    ''' </summary>
    Private Const WM_TEST As Integer = 2024
    ''' <summary>
    ''' Equals WM_USER + 1002 (1024 + 1002 = 2026); it must stay different from WM_TEST so a
    ''' receiver can tell the two messages apart.
    ''' </summary>
    Private Const WM_CHECKMAIL As Integer = 2026

#Region "Designer Stuff - DO NOT USE CODE EDITOR!!!"
    ''' <summary>
    ''' Designer-maintained container; components added to it are disposed together when the
    ''' container is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each WithEvents field here is a designer-created control; assigning a new instance to such a
    ''' field moves its Handles-clause handlers to the new object, so swapping an instance keeps the
    ''' handlers attached.
    ''' </summary>
    Friend WithEvents AdxRibbonGroupExchange As AddinExpress.MSO.ADXRibbonGroup
    ''' <summary>
    ''' Wraps Outlook Application-level events as .NET events that methods of this class can handle,
    ''' without subscribing to the COM events directly.
    ''' </summary>
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents AdxRibbonGroupSetup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonRegisterUser As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSetup As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonNewAppointment As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup2 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents ImageList16bit As System.Windows.Forms.ImageList
    Friend WithEvents AdxRibbonButtonMMCCreateAppointments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonExchangeDeleteAppointments As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup3 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonOptions As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonShowDataFolder As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup4 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonSendFeedback As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroupDebug As AddinExpress.MSO.ADXRibbonGroup
    ''' <summary>
    ''' This CommandBar-style context menu and its button sit alongside the ribbon context menu
    ''' AdxRibbonContextMenuCopyTemplateToPublic, which carries a copy-template-to-public button of
    ''' its own, so both menu systems can offer that command.
    ''' </summary>
    Friend WithEvents AdxContextMenuCopyToPublicTemplate As AddinExpress.MSO.ADXContextMenu
    Friend WithEvents AdxCommandBarButtonCopyTemplatetoPublicFolder As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents ImageList32bit As System.Windows.Forms.ImageList
    Friend WithEvents AdxRibbonContextMenuCopyTemplateToPublic As AddinExpress.MSO.ADXRibbonContextMenu
    Friend WithEvents AdxRibbonMenuSeparator1 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents AdxRibbonButtonCopyTemplateToPublicfolder As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonTabEditTemplate As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroup5 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonSaveTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonDeleteTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup6 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonLabel1 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabel2 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabel3 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonGroup7 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonCheckBoxApplyTemplateToCurrentMyTimetable As AddinExpress.MSO.ADXRibbonCheckBox
    Friend WithEvents AdxRibbonMenu1 As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents AdxRibbonGroup8 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonTemplateOptions As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonUseExistingTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup9 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonShowMeNewTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonTabAppointmentInspector As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroup10 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonChooseTemplate As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonLabel4 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonLabel5 As AddinExpress.MSO.ADXRibbonLabel
    Friend WithEvents AdxRibbonButtonImportOldData As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonRunTests As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' The Add-in Express forms manager embeds .NET forms into Outlook windows; each
    ''' ADXOlFormsCollectionItem field describes one such form and the Outlook region where it
    ''' appears.
    ''' </summary>
    Friend WithEvents AdxOlFormsManager1 As AddinExpress.OL.ADXOlFormsManager
    Friend WithEvents AdxOlFormsSessionTimesPanel As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents AdxOlFormsCollectionItemTemplateListHeader As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents AdxRibbonButtonSendDataToColleage As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup11 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonAbout As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonDoStuff As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' A Windows Forms timer raises Tick through the message loop of the thread that created it, so
    ''' its handler runs on that UI thread rather than on a worker thread.
    ''' </summary>
    Friend WithEvents mailCheckTimer As System.Windows.Forms.Timer
    Friend WithEvents AdxRibbonButtonHelp As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonMenuHelp As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents AdxRibbonButtonClearLog As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonShowLog As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup13 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonReSchedule As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonContextReschedule As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Ribbon tabs group the ribbon groups and buttons declared around them; the order of these
    ''' field declarations does not set the on-screen order, which comes from the ribbon controls'
    ''' own settings.
    ''' </summary>
    Friend WithEvents AdxRibbonTabExplorer As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonButtonCalendar As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup12 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonAbout2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup14 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonRegister2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSetup2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup15 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonWorkWeek As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonWeeklyView As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonMonthlyView As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonTimetable2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonByCategory2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonTemplateList2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonTabCalendar As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonButtonByCategory As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonTemplateList As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonGroup19 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonNewAppointment2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonShow As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxRibbonButtonHide As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' A third forms-manager item next to AdxOlFormsSessionTimesPanel and
    ''' AdxOlFormsCollectionItemTemplateListHeader; like them it is declared WithEvents, so its
    ''' events can be handled through Handles clauses on this field.
    ''' </summary>
    Friend WithEvents AdxOlFormsCollectionItemTermViewLeft As AddinExpress.OL.ADXOlFormsCollectionItem
#End Region

End Class
