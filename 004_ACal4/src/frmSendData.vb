' Collects a short sender message and a choice of calendar data (term dates, events, timetables)
' to send, for one of two modes. Each tick box writes straight into the shared MMC task settings
' and rebuilds the recipient-facing label from them. On load, the global MMC action mode chooses
' between a timetable-update layout with no tick boxes and a layout that reloads the basic dataset
' and shows entry counts. OK validates the input, stores the composed message in
' strSendingDataMessageDynamic, sets DialogResult and hides the form so the caller can read the
' result. Closing saves the MMC settings dataset.
Imports CyviTia.ACalWinFormLib
Imports AddinUtils = CyviTia.AddinUtils

Public Class frmSendData

    ''' <summary>
    ''' Set only by the constructor; it decides whether the timetable box is visible, how OK
    ''' validates and which help page opens.
    ''' </summary>
    Public selectedMode As Mode

    Public Enum Mode
        SendDataToColleague
        ManageManyCalendars
    End Enum

    ''' <summary>
    ''' An exception from InitializeComponent is only shown, not rethrown, so selectedMode is still
    ''' assigned afterwards.
    ''' </summary>
    Public Sub New(ByVal sm As Mode)
        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        selectedMode = sm
    End Sub

    Private Sub frmSendData_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The layout follows the global Logic.MMC action mode, not selectedMode; the
        ' timetable-update branch neither loads data nor touches the tick boxes.
        If Logic.MMC.SelectedActionMode = Logic.MMC.ActionMode.SendDataToSetUpTimetable Then
            lblTop.Text = "Sending timetable updates"

            lblUserName.Text = AddinUtils.Info.OutlookUserName & " has sent you timetable updates"
            panTickBoxInstructions.Visible = False
            panTickBoxes.Visible = False
        Else
            lblUserName.Text = AddinUtils.Info.OutlookUserName & " has sent you calendar details for"
            ' Data is loaded before the boxes are ticked; setting Checked raises the
            ' CheckedChanged handlers, which write the same value back and append the selected
            ' items to the label.
            LoadDataAndRefreshCheckBoxes()
            PopulateCheckBoxes()
        End If


        ' The year list is filled in both branches, while the year picker panel is collapsed to
        ' zero height.
        SetupComboBox()
        panSelectYear.Height = 0

    End Sub

    Private Sub PopulateCheckBoxes()
        ' Reads the first TaskSettings row, so the MMC dataset must already hold at least one.
        chkTermDates.Checked = Data.ACalData.MMCDataset.TaskSettings(0).TermDates
        chkEvents.Checked = Data.ACalData.MMCDataset.TaskSettings(0).Events
        chkTimetable.Checked = Data.ACalData.MMCDataset.TaskSettings(0).IndividualTimetables
    End Sub


    Private Sub SetupComboBox()
        With cmbSchoolYear
            ' The default text is the display name of the last Years row; items are then added in
            ' dataset order.
            .Text = Data.ACalData.YearsDataset.Years(Data.ACalData.YearsDataset.Years.Count - 1).DisplayName

            For Each y As Data.ACalYears.YearsRow In Data.ACalData.YearsDataset.Years
                .Items.Add(y.DisplayName)
            Next

        End With
    End Sub

    ''' <summary>
    ''' Marks the chosen year by its display name, then reloads so the counts on the boxes match
    ''' that year; ticks are left as they were.
    ''' </summary>
    Private Sub cmbSchoolYear_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSchoolYear.DropDownClosed

        Data.ACalData.YearsDataset.MarkYearAsSelected(cmbSchoolYear.Text)
        LoadDataAndRefreshCheckBoxes()

    End Sub

    Private Sub LoadDataAndRefreshCheckBoxes()
        ' The dataset is re-read, or defaults are created, on every call, so the counts below
        ' reflect the current state.
        Data.ACalData.BasicData.ReadACalDatasetFromXMLOrCreateDefaultValues()

        With chkTermDates
            ' For example, TermTerm "Term" with 39 Weeks rows gives "Term (entries for 39 weeks)".
            .Text = Data.ACalData.BasicData.Settings(0).TermTerm & " (entries for " & Data.ACalData.BasicData.Weeks.Count.ToString & " weeks)"
        End With
        With chkEvents
            .Text = "Events (" & Data.ACalData.BasicData.Events.Count.ToString & " entries)"
        End With

        Select Case selectedMode

            Case Mode.SendDataToColleague
                chkTimetable.Visible = False

            Case Mode.ManageManyCalendars
                chkTimetable.Visible = True

        End Select
    End Sub

    Private Sub chkSessionTimes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        lblUserName.Text = AddinUtils.Info.OutlookUserName & " has sent you calendar details for " & Data.ACalData.MMCDataset.SelectedItmesAsString
    End Sub
    Private Sub chkTermDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTermDates.CheckedChanged
        ' Each tick handler updates the shared setting first, so SelectedItmesAsString already
        ' includes the change when the label is rebuilt.
        Data.ACalData.MMCDataset.TaskSettings(0).TermDates = chkTermDates.Checked
        lblUserName.Text = AddinUtils.Info.OutlookUserName & " has sent you calendar details for " & Data.ACalData.MMCDataset.SelectedItmesAsString

    End Sub

    Private Sub chkEvents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEvents.CheckedChanged
        Data.ACalData.MMCDataset.TaskSettings(0).Events = chkEvents.Checked
        lblUserName.Text = AddinUtils.Info.OutlookUserName & " has sent you calendar details for " & Data.ACalData.MMCDataset.SelectedItmesAsString

    End Sub

    Private Sub chkTimetables_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTimetable.CheckedChanged
        Data.ACalData.MMCDataset.TaskSettings(0).IndividualTimetables = chkTimetable.Checked
        lblUserName.Text = AddinUtils.Info.OutlookUserName & " has sent you calendar details for " & Data.ACalData.MMCDataset.SelectedItmesAsString

    End Sub

    ''' <summary>
    ''' The preview uses the same message builder as OK, passing Nothing instead of String.Empty,
    ''' and the Using block disposes the dialog after it closes.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        If SenderMessageExists() Then
            Using frmReceivingDataDialogue As New frmReceivingData
                frmReceivingDataDialogue.Label1.Text = MailChecking.MessageInReceivingDataDialogue(txtSenderMessage.Text, Nothing, True)
                frmReceivingDataDialogue.ShowDialog()
            End Using
        End If
    End Sub

    Private Function SenderMessageExists() As Boolean
        If String.IsNullOrEmpty(txtSenderMessage.Text) Then
            MessageBox.Show("Please enter a short message to explain the calendar appointments you are sending.", "Academic Calendar", MessageBoxButtons.OK)
            Return False
        Else
            Return True
        End If
    End Function


    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Select Case selectedMode
            Case Mode.SendDataToColleague
                Logic.ACalHelp.ShowWebPage(Logic.ACalHelp.ACalWebPage.SendDataToColleague)
            Case Mode.ManageManyCalendars
                Logic.ACalHelp.ShowWebPage(Logic.ACalHelp.ACalWebPage.SendDataToManyCalendars)
        End Select


    End Sub


    ''' <summary>
    ''' An empty message always fails; in ManageManyCalendars mode the "tick at least one" rule
    ''' applies only when the global action mode is SendDataToColleague, so other action modes
    ''' accept no ticks.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim senderMessageError As Boolean
        If String.IsNullOrEmpty(txtSenderMessage.Text) Then
            MessageBox.Show("Please enter a short message to explain the calendar appointments you are sending.", "Academic Calendar", MessageBoxButtons.OK)
            senderMessageError = True
        Else
            If selectedMode = Mode.SendDataToColleague Then
                If Not chkTermDates.Checked And Not chkEvents.Checked Then
                    MessageBox.Show("Please tick at least one of the boxes")
                    senderMessageError = True
                End If
            ElseIf selectedMode = Mode.ManageManyCalendars Then
                If Logic.MMC.SelectedActionMode = Logic.MMC.ActionMode.SendDataToColleague Then
                    If Not chkTermDates.Checked And Not chkEvents.Checked And Not chkTimetable.Checked Then
                        MessageBox.Show("Please tick at least one of the boxes")
                        senderMessageError = True
                    End If
                End If
            End If

        End If

        If Not senderMessageError Then
            ' The composed text goes into a shared variable that the sending code reads after this
            ' dialog returns OK.
            strSendingDataMessageDynamic = MailChecking.MessageInReceivingDataDialogue(txtSenderMessage.Text, String.Empty, True)

            Me.DialogResult = DialogResult.OK
            ' Hide keeps the instance available, so the caller reads DialogResult and the fields
            ' afterwards.
            Me.Hide()
        End If
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub


    Private Sub frmSendData_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saves the ticks that the CheckedChanged handlers wrote into TaskSettings when the form
        ' closes, whichever button ended the dialog.
        Data.ACalData.MMCDataset.SaveACalManagerDataset() 'Save MMC details
    End Sub

End Class
