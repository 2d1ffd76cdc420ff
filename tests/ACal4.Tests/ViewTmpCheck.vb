Imports System.Reflection
Imports System.Windows.Forms
Imports CyviTia.ACalWinFormLib.Data
Imports Xunit
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class ViewTmpCheck
    Inherits ViewTests
    <Fact>
    Public Sub TmpOthers()
        Dim app = CType(CyviTia.AddinUtils.Info.OutlookApplication, Outlook.Application)
        Dim m = CType(GetType(ViewTests).GetField("m", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), ACal4.AddinModule)
        Dim ex = app.ActiveExplorer()
        Dim log As New List(Of String)
        For Each b In {"AdxRibbonButtonDailyView", "AdxRibbonButtonWorkWeek", "AdxRibbonButtonWeeklyView", "AdxRibbonButtonCalendar", "AdxRibbonButtonCalendar5", "AdxRibbonButtonByCategory", "AdxRibbonButtonTemplateList", "AdxRibbonButtonTemplateList2", "AdxRibbonButtonShow", "AdxRibbonButtonHide", "AdxRibbonButtonRunTests"}
            Dim said = AddinOnStandIn.RunAnswering(Sub() ACalHost.AddinStart.Click(m, b), Function(s) DialogResult.Yes, Sub(f) log.Add("form " & f.Name & " " & f.Text))
            Dim v = ex.CurrentView
            log.Add($"{b}: folder={ex.CurrentFolder.Name} view={v.Name} type={v.ViewType} mode={If(TypeOf v Is Outlook.CalendarView, CType(v, Outlook.CalendarView).CalendarViewMode.ToString(), "")} header={m.GetType().GetProperty("AdxOlFormsCollectionItemCalendarHeader", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)?.GetValue(m)?.Enabled} said={String.Join("|", said)}")
        Next
        AddinOnStandIn.RunAnswering(Sub() ACalHost.AddinStart.Click(m, "AdxRibbonButtonTimetable2"), Function(s) DialogResult.OK)
        Dim tv = CType(GetType(ACal4.AddinModule).Assembly.GetType("ACal4.Module1").GetField("frmTermList", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Form)
        Dim grid = CType(tv.GetType().GetField("appointmentsDataGridView", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tv), DataGridView)
        Dim idx = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("subjectTextBoxColumn").Value) = "P2: ").Index
        Dim said2 = AddinOnStandIn.RunAnswering(Sub() tv.GetType().GetMethod("appointmentsDataGridView_CellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv, {grid, New DataGridViewCellEventArgs(0, idx)}),
            Function(s) DialogResult.Yes, Sub(f)
                                              If f IsNot tv Then log.Add("closing " & f.GetType().Name & " " & f.Text) : f.Close()
                                          End Sub)
        log.Add("said2=" & String.Join("|", said2))
        log.Add("row: " & String.Join(";", grid.Rows(idx).Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value))))
        tv.GetType().GetMethod("btnClose_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tv, {Nothing, EventArgs.Empty})
        log.Add("closed=" & tv.IsDisposed & " xml has entry: " & IO.File.ReadAllText(IO.Path.Combine(CyviTia.AddinUtils.Locations.AppDataFolderPath, "ACalDummyData.xml")).Split({"<Appointments>"}, StringSplitOptions.None).Count(Function(x) x.Contains("<EntryID>0")))
        IO.File.WriteAllText("/tmp/vt.tmp", String.Join(vbLf, log))
    End Sub
End Class
