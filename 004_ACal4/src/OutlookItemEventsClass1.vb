Imports CyviTia.ACalWinFormLib.Data
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Watches the one appointment selected or open in an inspector (COMMAND24): when it is saved its
''' row in the term view's data is brought up to date, unless ACal has suspended this while it
''' writes appointments itself.
''' </summary>
Public Class OutlookItemEventsClass1
    Inherits AddinExpress.MSO.ADXOutlookItemEvents

    Public Sub New(ByVal ADXModule As AddinExpress.MSO.ADXAddinModule)
        MyBase.New(ADXModule)
    End Sub

    Public Overrides Sub ProcessWrite(ByVal e As AddinExpress.MSO.ADXCancelEventArgs)
        If ACalData.DummyData.SuspendDummyDataCreationInOutlookAppointmentItemEvents Then Exit Sub
        Dim appointment As Outlook.AppointmentItem = TryCast(Me.ItemObj, Outlook.AppointmentItem)
        If appointment Is Nothing Then Exit Sub
        Try
            ACalData.DummyData.AddAppointmentRowFromAppointment(appointment, False)
            ACalData.DummyData.SaveDummyDataToXML()
        Catch ex As Exception
            CyviTia.AddinUtils.Log.Error(ex, "OutlookItemEventsClass1.ProcessWrite", "", False)
        End Try
    End Sub

End Class
