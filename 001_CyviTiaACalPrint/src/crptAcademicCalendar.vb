Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The academic calendar report (crptAcademicCalendar.rpt) over the Crystal stand-in's report class. The
''' .rpt layout is not rebuilt: the class names its sections and report objects as frmPrint looks them up,
''' each session footer holding its label and a subreport on the session's table, at the positions frmPrint
''' reads them from. The objects that fill the other positions of sessions 7 to 14 are not known; a plain
''' report object holds each place.
''' </summary>
Public Class crptAcademicCalendar
    Inherits ReportClass

    Public Sub New()
        MyBase.New()
        AddSection("sectPageHeader", New TextObject("txtSchoolName"), New TextObject("txtReportTitle"), New TextObject("txtMemo"))
        AddSection("sectTermHeader")
        AddSection("sectWeekHeader")
        AddSection("sectDayHeader")
        AddSection("sectAllDayAppointmentDetails")
        AddSection("sectTimedAppointmentDetails")
        AddSection("sectBody")
        For i As Integer = 1 To 16
            Dim label As New TextObject("txtSession" & i)
            Dim subreport As New SubreportObject("subrptSession" & i, "Session" & i)
            Select Case i
                Case 1, 2
                    AddSection("sectDayFooterSession" & i, subreport, label).Height = 1500
                Case 7 To 14
                    AddSection("sectDayFooterSession" & i, label, New ReportObject("objSession" & i), subreport).Height = 1500
                Case Else
                    AddSection("sectDayFooterSession" & i, label, subreport).Height = 1500
            End Select
        Next
        AddSection("sectDayFooterLast")
        AddSection("sectWeekFooter")
        AddSection("sectTermFooter")
    End Sub

End Class
