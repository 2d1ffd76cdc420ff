Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents AdxRibbonGroup20 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonPrint As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup24 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonAbout5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup21 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonRegister5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup22 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonSetup5 As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonSendData5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup23 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonCalendar5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup25 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonPrint5 As ADXRibbonButton
    Friend WithEvents AdxRibbonTabExplorer5 As ADXRibbonTab
    Friend WithEvents AdxRibbonGroupMMC5 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonMMCCreate5 As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonMMCDelete5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup27 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonHelp5 As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonFeedback5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup28 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonDataFolder5 As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonOptions5 As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup26 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonSendDataToColleage5c As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup29 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonPrint5c As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonReschedule5c As ADXRibbonButton
    Friend WithEvents AdxRibbonGroupMMC5c As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonMMCCreate5c As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonDelete5c As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup30 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonHelp5c As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonFeedback5c As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonOptions5c As ADXRibbonButton
    Friend WithEvents AdxRibbonButtonDataFolder5c As ADXRibbonButton
    Friend WithEvents AdxRibbonGroup31 As ADXRibbonGroup
    Friend WithEvents AdxRibbonButtonDailyView As ADXRibbonButton
    Friend WithEvents AdxOlFormsCollectionItemCalendarHeader As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents AdxRibbonGroup16 As ADXRibbonGroup
End Class
