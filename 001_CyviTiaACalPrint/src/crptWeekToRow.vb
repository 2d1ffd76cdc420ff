Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The row per week report (crptWeekToRow.rpt) over the Crystal stand-in's report class. The .rpt layout is
''' not rebuilt: the class names the page header section and its three text objects that frmPrint looks up.
''' </summary>
Public Class crptWeekToRow
    Inherits ReportClass

    Public Sub New()
        MyBase.New()
        AddSection("sectPageHeaderWtR", New TextObject("txtSchoolName"), New TextObject("txtReportTitle"), New TextObject("txtMemo"))
    End Sub

End Class
