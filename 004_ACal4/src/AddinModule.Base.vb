Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits ADXAddinModule

End Class
