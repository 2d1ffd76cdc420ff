Imports CyviTia.ACalWinFormLib.Data
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Watches the items of a calendar folder (COMMAND20): each appointment added there gets its row
''' in the term view's data. While ACal creates appointments itself it suspends this and adds the
''' rows as it goes.
''' </summary>
Public Class OutlookItemsAppointmentEvents
    Inherits AddinExpress.MSO.ADXOutlookItemsEvents

    Public Sub New(ByVal ADXModule As AddinExpress.MSO.ADXAddinModule)
        MyBase.New(ADXModule)
    End Sub

    Public Overrides Sub ProcessItemAdd(ByVal item As Object)
        If ACalData.DummyData.SuspendDummyDataCreationInOutlookAppointmentItemEvents Then Exit Sub
        Dim appointment As Outlook.AppointmentItem = TryCast(item, Outlook.AppointmentItem)
        If appointment Is Nothing Then Exit Sub
        Try
            ACalData.DummyData.AddAppointmentRowFromAppointment(appointment, False)
            ACalData.DummyData.SaveDummyDataToXML()
        Catch ex As Exception
            CyviTia.AddinUtils.Log.Error(ex, "OutlookItemsAppointmentEvents.ProcessItemAdd", "", False)
        End Try
    End Sub

End Class
