Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Data
Imports Microsoft.Office.Interop

''' <summary>
''' Opens the print preview for the date selected in the Outlook calendar: its day, its week or the term
''' that holds it. Called from the add-in's print launcher.
''' </summary>
Public Class clsCalendarPrinter

    Public Sub ShowPrintDayPreview()
        ShowPreview(frmPrint.DateRangeType.Day, frmPrint.PrintoutType.DayWithSessions)
    End Sub

    ''' <summary>
    ''' The week opens with its sessions, titled with the week's start: a List mode is titled with term dates,
    ''' which a week has none of. ListWeek is set first for the week's usage action, which WeekWithSessions keeps.
    ''' </summary>
    Public Sub ShowPrintWeekPreview()
        Dim frm As frmPrint = NewPrintForm(frmPrint.DateRangeType.Week, frmPrint.PrintoutType.ListWeek, SelectedDateInCalendar())
        frm.PrintMode = frmPrint.PrintoutType.WeekWithSessions
        frm.Show()
    End Sub

    ''' <summary>
    ''' The term range is the single term whose dates hold the selected date. Term dates are passed as text
    ''' in the current culture, as frmPrint parses them back.
    ''' </summary>
    Public Sub ShowPrintTermPreview()
        Dim dtSelected As Date = SelectedDateInCalendar()
        Dim dsACal As New ACalDataset
        dsACal.ReadACalDatasetFromXMLOrCreateDefaultValues()
        For Each drvTerm As DataRowView In dsACal.TermsForYear(dtSelected)
            If IsDBNull(drvTerm("StartDate")) Then Continue For
            Dim dtStart As Date = CDate(drvTerm("StartDate"))
            Dim dtEnd As Date = If(IsDBNull(drvTerm("EndDate")), dtStart, CDate(drvTerm("EndDate")))
            If dtSelected.Date >= dtStart.Date AndAlso dtSelected.Date <= dtEnd.Date Then
                Dim frm As frmPrint = NewPrintForm(frmPrint.DateRangeType.Term, frmPrint.PrintoutType.ListTerm, dtSelected)
                frm.TermsStart = dtStart.ToString
                frm.TermsEnd = dtEnd.ToString
                frm.SchoolYear = dsACal.YearNameFromDate(dtSelected)
                frm.Show()
                Exit Sub
            End If
        Next
        MsgBox("The date selected in the calendar, " & dtSelected.ToLongDateString & ", is not within a term.", MsgBoxStyle.OkOnly, "No term selected")
    End Sub

    Private Sub ShowPreview(ByVal Range As frmPrint.DateRangeType, ByVal Mode As frmPrint.PrintoutType)
        NewPrintForm(Range, Mode, SelectedDateInCalendar()).Show()
    End Sub

    Private Function NewPrintForm(ByVal Range As frmPrint.DateRangeType, ByVal Mode As frmPrint.PrintoutType, ByVal dtSelected As Date) As frmPrint
        Dim frm As New frmPrint
        frm.DateRange = Range
        frm.SelectedDate = dtSelected
        frm.PrintMode = Mode
        Return frm
    End Function

    ''' <summary>
    ''' The start of the time selected in the active explorer's calendar view; today when the view is not a
    ''' calendar.
    ''' </summary>
    Private Function SelectedDateInCalendar() As Date
        Dim dtSelected As Date = Date.Today
        Dim olExplorer As Outlook.Explorer = Info.OutlookApplication.ActiveExplorer
        Dim olView As Object = olExplorer.CurrentView
        If TypeOf olView Is Outlook.CalendarView Then
            dtSelected = CType(olView, Outlook.CalendarView).SelectedStartTime.Date
        End If
        If olView IsNot Nothing Then ComObjects.ReleaseComObject(olView)
        ComObjects.ReleaseComObject(olExplorer)
        Return dtSelected
    End Function

End Class
