' Finds or creates the free-periods subfolder under the default Outlook calendar and fills it with
' appointments from the dummy-data FreePeriods table. CreateFreePeriods points the current
' calendar at that folder, writes one appointment per row, and then sets the default calendar
' back.
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.ACalWinFormLib.Data
Imports Outlook = Microsoft.Office.Interop.Outlook

Module FreePeriods

    Friend Function FreePeriodsFolder() As Microsoft.Office.Interop.Outlook.MAPIFolder
        Dim appns As Outlook.NameSpace = Info.OutlookApplication.GetNamespace("MAPI")
        Dim fldCurrentCalendar As Outlook.MAPIFolder = appns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        Try
            ' Outlook collections are 1-based, so the loop runs from 1 to Count. With no
            ' subfolders the loop is skipped and the folder is created.
            For Count As Integer = 1 To fldCurrentCalendar.Folders.Count
                If fldCurrentCalendar.Folders(Count).Name = ACalStrings.FreePeriodsFolderName Then
                    Return fldCurrentCalendar.Folders(Count)
                End If
            Next
            Return fldCurrentCalendar.Folders.Add(ACalStrings.FreePeriodsFolderName)
        Catch ex As Exception
            ' After an error the function falls through and returns Nothing, which
            ' CreateFreePeriods checks before using the folder.
            ErrorHandler.Handle(ex, "", "")
        Finally
            If Not appns Is Nothing Then CyviTia.AddinUtils.ComObjects.ReleaseComObject(appns)
            If Not fldCurrentCalendar Is Nothing Then CyviTia.AddinUtils.ComObjects.ReleaseComObject(fldCurrentCalendar)
        End Try
    End Function

    Friend Sub CreateFreePeriods()
        Dim fldFreePeriodsFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = FreePeriodsFolder()
        If Not fldFreePeriodsFolder Is Nothing Then
            CurrentCalendarFolder.SetCalendarFromIDs(fldFreePeriodsFolder.EntryID, fldFreePeriodsFolder.StoreID, "")
            For Each fp As ACalDummyData.FreePeriodsRow In ACalData.DummyData.FreePeriods
                CreateOrUpdateAppointmentWithOutlook(fp.Start.Date, fp.End.Date, fp.Subject, "", False, fp.Start, fp.End, "", 0, False, "", "", False, True)
            Next
            CurrentCalendarFolder.SetToDefaultCalendar()
        Else
            Log.Record("Failed to get FreePeriods folder")
        End If
    End Sub
End Module
