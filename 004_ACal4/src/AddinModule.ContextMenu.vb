' Adds a ribbon context menu component to the add-in module, so that the class can handle its
' events.
Imports System.Runtime.InteropServices
Imports System.Resources
Imports System.Threading
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports VB = Microsoft.VisualBasic

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Add-in Express automatic code "

#End Region


    ''' <summary>
    ''' WithEvents lets this class's methods subscribe to the menu's events with Handles clauses.
    ''' </summary>
    Private WithEvents AdxRibbonContextMenu1 As ADXRibbonContextMenu

End Class
