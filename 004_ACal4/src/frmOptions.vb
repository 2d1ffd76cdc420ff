' Loads academic-calendar words and add-in preferences into the options form's controls, and hands
' most of the user's choices back through public flags rather than acting on them itself. Load
' reads the calendar dataset, or its default values, before filling the three word boxes, then
' fills the check boxes from application settings and the registry. OK runs SaveSettings, which
' writes the words, display options and version-check flag, then hides the form. The
' licence-deletion and calendar-list buttons only set a flag and hide, and the rebuild button only
' sets a flag. FormClosing saves the email-monitoring and version-check choices, and it cancels
' the close while doNotClose is set.
Imports CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Forms
Imports CyviTia.ACalWinFormLib.Data
Imports CyviTia.ACalWinFormLib.Logic

Public Class frmOptions

    Private formLoaded As Boolean
    Public DeleteLicence As Boolean
    ''' <summary>
    ''' When True, FormClosing cancels the close. Help sets it, and so does Delete Years when no
    ''' year data file exists. Load clears it again.
    ''' </summary>
    Private doNotClose As Boolean
    Private _sendUserFile As Boolean
    Private rebuildCalendarList As Boolean
    Private _showCalenderFolderList As Boolean

    Public Property SendUserfile() As Boolean
        Get
            Return _sendUserFile
        End Get
        Set(ByVal value As Boolean)
            _sendUserFile = value
        End Set
    End Property

    Public Property RebuildCalendarFolderList() As Boolean
        Get
            Return rebuildCalendarList
        End Get
        Set(ByVal value As Boolean)
            rebuildCalendarList = value
        End Set
    End Property

    Public Property ShowCalendarFolderList() As Boolean
        Get
            Return _showCalenderFolderList
        End Get
        Set(ByVal value As Boolean)
            _showCalenderFolderList = value
        End Set
    End Property

    ''' <summary>
    ''' The dataset must be read first, because the word boxes take their text from it and
    ''' SaveSettings later compares them against Settings(0).
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
        txtDay.Text = ACalData.BasicData.WordForDay
        txtTerm.Text = ACalData.BasicData.WordForTerm
        txtWeek.Text = ACalData.BasicData.WordForWeek

        chkShowMultipleCalendarManager.Checked = My.Settings.ShowExchangeControls
        chkShowMmcFormNonModel.Checked = My.Settings.ShowMmcWizardAsDialog
        ' A new registration request can only be prepared when a licence is present.
        btnPrepareNewRegistrationRequest.Enabled = Licence.IsLicenced
        doNotClose = False
        formLoaded = True
        ' The button caption reflects whether the calendar folders file already exists in the app
        ' data folder.
        If System.IO.File.Exists(System.IO.Path.Combine(Locations.AppDataFolderPath, ACalStrings.CalendarFoldersFileName)) Then
            btnRebuildCalendarList.Text = "Rebuild Calendar Folder list"
        Else
            btnRebuildCalendarList.Text = "Build Calendar Folder list"
        End If
        ' When monitoring is prohibited, the box is forced unchecked and disabled, so FormClosing
        ' stores False in MonitorAllIncomingEmail.
        If My.Settings.ProhibitEmailMonitoring Then
            chkMonitorIncomingEmails.Text = "This option has been disabled by the System Manager"
            chkMonitorIncomingEmails.Checked = False
            chkMonitorIncomingEmails.Enabled = False
        Else
            chkMonitorIncomingEmails.Enabled = True
            chkMonitorIncomingEmails.Checked = My.Settings.MonitorAllIncomingEmail
        End If
        ' The registry holds the inverse as ProhibitVersionChecking, which SaveSettings writes
        ' back from this box.
        chkForNewerVersion.Checked = RegManager.CheckingForNewVersionIsEnabled
    End Sub

    ''' <summary>
    ''' Owner-drawn tabs give the selected tab a white background with black text, and every other
    ''' tab light gray with its own fore colour. Each label is centred in the rectangle that
    ''' GetTabRect returns for its index.
    ''' </summary>
    Private Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        Dim g As Graphics = e.Graphics
        Dim t As TabPage = TabControl1.TabPages(e.Index)
        Dim r As Rectangle = TabControl1.GetTabRect(e.Index)

        Dim textBrush As Brush

        If e.State = DrawItemState.Selected Then
            ' Draw a white background for the selected tab.
            textBrush = New SolidBrush(Color.Black)
            g.FillRectangle(Brushes.White, e.Bounds)
        Else
            textBrush = New SolidBrush(e.ForeColor)
            g.FillRectangle(Brushes.LightGray, e.Bounds)
        End If

        ' Draw the label with a sring alignment
        Dim regularFont As New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim boldFont As New Font("Microsoft Sans Serif", 10, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim stringFlags As New StringFormat


        stringFlags.Alignment = StringAlignment.Center
        stringFlags.LineAlignment = StringAlignment.Center
        g.DrawString(t.Text, regularFont, textBrush, r, New StringFormat(stringFlags))
    End Sub

    ''' <summary>
    ''' Hiding rather than closing keeps the instance alive, so DeleteLicence can still be read
    ''' after the form returns.
    ''' </summary>
    Private Sub btnDeleteLicence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteLicence.Click
        DeleteLicence = True
        Me.Hide()
    End Sub

    Private Sub btnSendRegistrationForSharedCalendarsRequest_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New frmSendRegisteredEmail2
        frm.ShowDialog()
        ' Only a positive answer from the registration form marks the users file for sending, and
        ' only then is that form closed.
        If frm.SendUsersFile Then
            _sendUserFile = True
            frm.Close()
        End If
    End Sub

    Private Sub btnShowSharedCalendarOwners_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowSharedCalendarOwners.Click
        Dim frm As New frmShowRegisteredUsers2
        frm.ShowDialog()

    End Sub

    ''' <summary>
    ''' The form stays open here; the flag is exposed through RebuildCalendarFolderList for the
    ''' caller to act on.
    ''' </summary>
    Private Sub btnRebuildCalendarList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRebuildCalendarList.Click
        rebuildCalendarList = True
    End Sub

    Private Sub btnShowCalendarList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowCalendarList.Click
        _showCalenderFolderList = True
        Me.Hide()
    End Sub

    Private Sub btnDeleteYears_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteYears.Click
        ' The years form is offered only when a years data file exists in the app data folder.
        If System.IO.File.Exists(Locations.AppDataFolderPath & "\" & ACalStrings.YearsDataFileName) Then
            Dim frm As New frmYears
            frm.ShowDialog()
            ' The years form may delete the year read in Load or select another, so the data is read
            ' again for the year selected now (none when every year is deleted) before OK saves words.
            ACalData.BasicData.Clear()
            ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()
        Else
            MessageBox.Show("No data for any Academic Year has yet be set up or received", "No data", MessageBoxButtons.OK)
            ' Keeps the options form open after the message, so the user is returned to it.
            doNotClose = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        SaveSettings()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The comparison is made before the assignments, so wordsChanged reflects the user's edits.
    ''' For example, changing only the Week box from its loaded value makes it True.
    ''' </summary>
    Private Sub SaveSettings()
        ' A changed word is saved with the selected year's data; unchanged words write no data file.
        Dim wordsChanged As Boolean = txtDay.Text <> ACalData.BasicData.Settings(0).DayTerm OrElse txtTerm.Text <> ACalData.BasicData.Settings(0).TermTerm OrElse txtWeek.Text <> ACalData.BasicData.Settings(0).WeekTerm
        ACalData.BasicData.Settings(0).DayTerm = txtDay.Text
        ACalData.BasicData.Settings(0).TermTerm = txtTerm.Text
        ACalData.BasicData.Settings(0).WeekTerm = txtWeek.Text
        If wordsChanged Then ACalData.BasicData.SaveACalDataset()
        My.Settings.ShowExchangeControls = chkShowMultipleCalendarManager.Checked
        My.Settings.ShowMmcWizardAsDialog = chkShowMmcFormNonModel.Checked
        My.Settings.Save()
        ' Unchecking the box writes "true", meaning version checking is prohibited.
        If Not chkForNewerVersion.Checked Then
            RegManager.Write("ProhibitVersionChecking", "true")
        Else
            RegManager.Write("ProhibitVersionChecking", "false")
        End If
        ' Copies the saved values into ACalRef so that its properties agree with the settings just
        ' stored.
        ACalRef.ShowManagingManyCalendarWizardAsDialog = My.Settings.ShowMmcWizardAsDialog
        ACalRef.ShowManagingManyCalendarControls = My.Settings.ShowExchangeControls
    End Sub


    ''' <summary>
    ''' Cancel skips SaveSettings, so edited words and the two display options are not saved.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.Options)
        doNotClose = True
    End Sub

    ''' <summary>
    ''' Marks the users file for sending only when the registration form reports SendUsersFile.
    ''' </summary>
    Private Sub btnPrepareNewRegistrationRequest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrepareNewRegistrationRequest.Click
        Dim frm As New frmSendRegisteredEmail2
        frm.ShowDialog()
        If frm.SendUsersFile Then
            _sendUserFile = True
            frm.Close()
        End If
    End Sub

    ''' <summary>
    ''' The two check boxes are saved even when the close is cancelled, because the save follows the
    ''' cancel check unconditionally.
    ''' </summary>
    Private Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If doNotClose Then e.Cancel = True
        My.Settings.MonitorAllIncomingEmail = chkMonitorIncomingEmails.Checked
        My.Settings.CheckForNewerVersion = chkForNewerVersion.Checked
        My.Settings.Save()
    End Sub
End Class
