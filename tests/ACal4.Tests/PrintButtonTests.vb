Imports System.IO
Imports System.Windows.Forms
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalPrint
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The job "print": a Print button of the running add-in, frmSelectPrintTimeSpan answered with day, week or
''' term, and the preview (frmPrint) opened for the date selected in the Outlook calendar, Thursday 10 Sep 2026,
''' of a year whose term T1 runs from 2 to 18 September.
''' </summary>
Public Class PrintButtonTests
    ''' <summary>
    ''' Each row gives the ribbon button, the span option to tick, the expected printout type, and
    ''' the first and last dates expected in the print data as yyyyMMdd strings: the selected day,
    ''' its Monday-to-Sunday week, or the whole term.
    ''' </summary>
    <Theory>
    <InlineData("AdxRibbonButtonPrint", "optDay", frmPrint.PrintoutType.DayWithSessions, "20260910", "20260910")>
    <InlineData("AdxRibbonButtonPrint5", "optWeek", frmPrint.PrintoutType.WeekWithSessions, "20260907", "20260913")>
    <InlineData("AdxRibbonButtonPrint5c", "optTerm", frmPrint.PrintoutType.ListTerm, "20260902", "20260918")>
    Public Sub PrintButtonOpensThePreviewChosenForTheSelectedDate(button As String, span As String, mode As frmPrint.PrintoutType, first As String, last As String)
        ' Each theory case starts its own Outlook application and add-in and stops them in
        ' Finally.
        Dim app As New Outlook.Application()
        Dim m = AddinOnStandIn.Start(app)
        Try
            Dim ds As New ACalDataset()
            Dim y = ds.Years.NewYearsRow()
            ' A single-week timetable with Monday to Friday timetabled.
            y.YearName = "2026-2027" : y.YearStartDate = New Date(2026, 9, 1) : y.WeekStartDoW = DayOfWeek.Monday
            y.TwoWeekTimeTable = False : y.DayCountCycle = False : y.SaturdaysTimeTabled = False : y.SundaysTimeTabled = False
            y.MondaysTimeTabled = True : y.TuesdaysTimeTabled = True : y.WednesdaysTimeTabled = True : y.ThursdaysTimeTabled = True : y.FridaysTimeTabled = True
            ds.Years.AddYearsRow(y)
            Dim st = ds.Settings.NewSettingsRow()
            st.DayTerm = "Day" : st.WeekTerm = "Week" : st.TermTerm = "Term" : st.LastSelectedYearName = y.YearName
            ds.Settings.AddSettingsRow(st)
            Dim t = ds.Terms.NewTermsRow()
            ' The term's start and end dates are the bounds expected for the term printout.
            t.Name = "T1" : t.StartDate = New Date(2026, 9, 2) : t.EndDate = New Date(2026, 9, 18) : t.Timetabled = True : t.WeekNumbering = True : t.RestartNumbering = False
            ds.Terms.AddTermsRow(t)
            ds.CreateDayTypeRowForNormalDay()
            Dim p1 = ds.Sessions.NewSessionsRow()
            p1.DayTypeID = ds.DayTypes(0).DayTypeID : p1.Name = "P1" : p1.StartTime = Date.Today.AddHours(9) : p1.EndTime = Date.Today.AddHours(10)
            ds.Sessions.AddSessionsRow(p1)
            ' The year is saved before the button is clicked, so the add-in reads it from disk.
            ds.SaveACalDataset()
            ' The date that starts the calendar view's selection is the one the print uses.
            CType(app.ActiveExplorer().CurrentView, Outlook.CalendarView).SelectedStartTime = New Date(2026, 9, 10, 9, 0, 0)

            ' A no also declines the problem report of the start's version check, whose refusal arrives while the dialog is up.
            RunAnswering(Sub() ACalHost.AddinStart.Click(m, button), Function(s) DialogResult.No,
                         Sub(f)
                             Dim choose = TryCast(f, ACal4.frmSelectPrintTimeSpan)
                             ' Acts only on the time-span dialog and only while its DialogResult
                             ' is still None, so once OK is pressed later ticks leave it alone.
                             If choose Is Nothing OrElse choose.DialogResult <> DialogResult.None Then Return
                             CType(choose.Controls.Find(span, True)(0), RadioButton).Checked = True
                             CType(choose.Controls.Find("btnOK", True)(0), Button).PerformClick()
                         End Sub)

            Dim preview = Application.OpenForms.OfType(Of frmPrint)().Single()
            Assert.Equal(mode, preview.selectedPrintoutType)
            Dim data As New dsPrintData()
            ' The print data is read back from the file the preview wrote into the add-in's data
            ' folder.
            data.ReadXml(Path.Combine(AddinOnStandIn.DataFolder, "ACalPrintdata.xml"))
            ' Min and max are taken over yyyyMMdd strings, whose text order matches date order;
            ' for the week case the earliest is the Monday and the latest the Sunday.
            Assert.Equal({first, last}, {data.PrintData.Min(Function(r) r._Date), data.PrintData.Max(Function(r) r._Date)})
        Finally
            ' The list is copied with ToList before closing, because closing a form changes
            ' OpenForms.
            For Each f In Application.OpenForms.OfType(Of frmPrint)().ToList()
                f.Close()
            Next
            AddinOnStandIn.Stop(m, app)
        End Try
    End Sub
End Class
