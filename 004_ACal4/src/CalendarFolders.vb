' Deletes the cached calendar-folder and users files from the app data folder, resets the current
' calendar to the current or default one, and then rebuilds the calendar folder dataset. A second
' routine shows that dataset's folders in a list form.
Imports System.IO
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Forms
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.AddinUtils

Module CalendarFolders
    Public Sub RebuildCalendarFolderList()
        Dim filex As String = String.Format("{0}\{1}", Locations.AppDataFolderPath, ACalStrings.CalendarFoldersFileName)
        If File.Exists(filex) Then File.Delete(filex)

        Dim file2 As String = String.Format("{0}\{1}", Locations.AppDataFolderPath, ACalStrings.UsersFileName)
        If File.Exists(file2) Then File.Delete(file2)

        CurrentCalendarFolder.SetToCurrentOrDefaultCalendarAndShow()
        ACalData.CalenderFolders.BuildCalendarFolderDataset(True, False)
    End Sub

    Public Sub ShowCalendarFolderList()
        Dim frm As New frmCalendarList
        ' The form's binding source points at the dataset's Folders table itself, so the list
        ' shows the shared data.
        frm.foldersBindingSource.DataSource = ACalData.CalenderFolders.Folders
        frm.Show()
    End Sub

End Module
