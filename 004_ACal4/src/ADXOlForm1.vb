' A side form on an Outlook appointment window that offers the day's timetabled sessions as radio
' buttons and moves the appointment onto the chosen session's times. On load it finds the academic
' year containing the appointment's start, reads that year's data file, and builds one button per
' session from the day's session view. Picking a button, either by the user or by matching the
' appointment's current start time, prefixes the subject with the session name and copies the
' session's start and end times onto the appointment's date. Picked sessions are counted in a
' saved setting, and that count gates the feature when no licence is present.
Imports System.IO
Imports CyviTia
Imports CyviTia.AddinUtils
Imports AddinUtils = CyviTia.AddinUtils
Imports CyviTia.ACalWinFormLib.Logic
Imports CyviTia.ACalWinFormLib.Data
Imports Microsoft.Office.Interop
Imports AddinExpress.MSO
Imports AddinExpress.OL


Public Class ADXOlForm1

    Private CurrentInspector As Outlook.Inspector
    ''' <summary>
    ''' WithEvents so that Apt_PropertyChange receives the appointment's PropertyChange events; set
    ''' once in Load from the inspector's current item.
    ''' </summary>
    Private WithEvents Apt As Outlook.AppointmentItem
    ''' <summary>
    ''' Keeps the recurring-series message in SelectPeriod to once per form instance.
    ''' </summary>
    Private blnRecurrenceWarningShown As Boolean
    ''' <summary>
    ''' Written only by AppointmentHasStandardPeriodTime, which resets both flags before each check.
    ''' </summary>
    Private blnStartsAtPeriodStart As Boolean
    Private blnEndsAtPeriodEnd As Boolean
    ''' <summary>
    ''' Character length of the longest session name given a button; Load turns it into a form
    ''' width.
    ''' </summary>
    Private intMaxWidth As Integer
    ''' <summary>
    ''' The current day's sessions, filled by SetupPeriodRadioButtons and read by every later
    ''' matching step; it stays Nothing if the day was never set up.
    ''' </summary>
    Private dvSessions As DataView

    Private Sub ADXOlForm1_Activated(sender As Object, e As EventArgs) Handles Me.Activated
    End Sub
    Private Sub ADXOlForm1_ADXAfterFormShow() Handles Me.ADXAfterFormShow

        Try
            ' Address problem where period radiobutton is not detected until changed unless button is clicked as starting
            ' This can lead to appointment being skipped during upgrade when no period selected!
            blnNewAppointmentPeriodButtonUsed = False

            ' Use the control only a fixed number of times and if unlicenced show warning message
            If My.Settings.EvalCounterNewAppointments > 10 AndAlso Not AddinUtils.Licence.IsLicenced Then

                MessageBox.Show("This is an un-licenced copy of Academic Calendar.  " + vbNewLine + vbNewLine +
                                "You need to obtain a licence before you can create appointments using session times." + vbNewLine,
                                "Can not create session time appointments",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)

            ElseIf My.Settings.EvalCounterNewAppointments < 10 AndAlso Not AddinUtils.Licence.IsLicenced Then

                MsgBox("You can make 10 appointments using this form without a licence." + vbNewLine + vbNewLine +
                       "So far you have made " + My.Settings.EvalCounterNewAppointments.ToString(), , "Evaluation")

            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try

    End Sub
    Private Sub ADXOlForm1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    Private Sub ADXOlForm1_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' Disable form if no data file present
        Dim datafilepath As String = AddinUtils.Locations.AppDataFolderPath & "\" & ACalStrings.YearsDataFileName
        ' Runs on every layout pass, so the whole form is greyed out for as long as the years data
        ' file is absent.
        If File.Exists(datafilepath) = True Then
            Enabled = True
        Else
            Enabled = False
        End If
    End Sub
    Private Sub ADXOlForm1_Load(sender As Object, e As EventArgs) Handles Me.Load

        AddinUtils.Log.NewMethod("ADXOlForm1_Load")

        ' The appointment is taken from the inspector that hosts this form, and everything below
        ' assumes the current item is an AppointmentItem.
        CurrentInspector = DirectCast(InspectorObj, Outlook.Inspector)

        ' Get appointment item and add handler
        Apt = DirectCast(CurrentInspector.CurrentItem, Outlook.AppointmentItem)
        ' If template do nothing more
        If Apt.MessageClass = "IPM.Appointment.Template" Then
            AddinUtils.Log.Record("This is a template")
            ' Dont show a template in the form
            Width = 0
            Exit Sub

        Else
            ' Establish datafilename from the academic year containing the appointment
            ' Read appointment date, start easier than form date

            YearsDataset.ReadYearsFromXML()

            Dim AptYear As String = String.Empty
            ' The comparisons are strict, so a start exactly on a year's StartDate or exactly one
            ' year later matches nothing. If several rows match, the last one wins.
            For Each tmpYearsRow As ACalYears.YearsRow In YearsDataset.Years

                ' Compare with academic years data
                If Apt.Start > tmpYearsRow.StartDate And _
                    Apt.Start < tmpYearsRow.StartDate.AddYears(1) Then
                    AddinUtils.Log.Record("Matching year: " & tmpYearsRow.DisplayName)
                    AptYear = tmpYearsRow.DisplayName
                End If
            Next

            If String.IsNullOrEmpty(AptYear) Then
                lblSessionsNotAvailable.Text = "This date does not fall within a defined academic year."
                AddinUtils.Log.Record("This date does not fall within a defined academic year.")
            End If

            ' With no matching year, AptYear stays empty and the name is just the stub plus
            ' ".xml". That file then has to exist for sessions to load.
            Dim FileName As String = AddinUtils.Locations.AppDataFolderPath & "\" & ACalWinFormLib.Logic.ACalStrings.DataFileNameStub & AptYear & ".xml"

            If System.IO.File.Exists(FileName) = True Then
                AddinUtils.Log.Record("Data file found")
                ' Store current times if normalised and populate defaults
                BasicData.Clear()
                ' Clearing first stops rows from any earlier read being merged with this year's
                ' data.
                BasicData.ReadXml(FileName)

                ' If it is a TimeTabled Day Then Show the Sessions
                ' Check if date exists before - Then Show the Sessions
                AddinUtils.Log.Record("Check for Timetabled Day")
                If BasicData.IsDayTimetabled(Apt.Start) Then
                    AddinUtils.Log.Record("Timetabled day")
                    SetupPeriodRadioButtons(Apt.Start)
                    Dim W As Integer = Width
                    ' The width is about 9 pixels per character of the longest name. For example,
                    ' a 12-character name needs 108; if the form is narrower, the width becomes
                    ' 108 times the magnification factor, so a factor of 1.25 gives 135.
                    If intMaxWidth * 9 > W Then
                        Width = CInt(intMaxWidth * 9 * AddinUtils.FormUtils.ScreenMagnification(Me))
                        FlowLayoutPanel1.Width = Width - 1
                    End If
                    ' With a licence, or while fewer than 10 sessions have been picked, the
                    ' appointment is matched to a session. Otherwise the buttons stay visible but
                    ' disabled.
                    If AddinUtils.Licence.IsLicenced Or My.Settings.EvalCounterNewAppointments < 10 Then
                        SetPeriod()
                    Else
                        lblSessionsNotAvailable.Text = "Evaluation over." & vbNewLine & vbNewLine & "To use this feature you need a licence."
                        lblSessionsNotAvailable.Visible = True
                        FlowLayoutPanel1.Enabled = False
                    End If
                Else
                    AddinUtils.Log.Record("Not a timetabled day")
                    lblSessionsNotAvailable.Visible = True
                End If

                ' A series master is hidden by zero width even after its buttons were built, which
                ' matches SelectPeriod refusing to retime a series.
                If Apt.RecurrenceState = Outlook.OlRecurrenceState.olApptMaster Then
                    ' Shrink to zero width if this is a recurring item
                    Width = 0
                End If

            Else
                AddinUtils.Log.Record("Data file not found")
                lblSessionsNotAvailable.Text = "No data file was found for an academic year including the date: " &
                                                Apt.Start.ToShortDateString() & " so no session times are available."
                lblSessionsNotAvailable.Visible = True
            End If

        End If


        AddinUtils.Log.EndMethod()

    End Sub

    Private Sub SetPeriod()

        ' A Nothing subject is treated as a new appointment, which is always snapped to the
        ' session containing its start. Existing appointments are snapped only when their times
        ' already line up with session boundaries.
        If Apt.Subject Is Nothing Then
            ' A new appointment is being created, set to current period
            SetPeriodFromTime(Apt.Start)
        Else
            If AppointmentHasStandardPeriodTime() = True Then
                ' Set to current period
                SetPeriodFromTime(Apt.Start)
            Else
                ' Appointment doesn't follow a standard period time so let it be
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when the start equals some session's start and the end equals some session's
    ''' end; the two need not be the same session. For example, 09:00–11:00 qualifies when one
    ''' session starts at 09:00 and another ends at 11:00.
    ''' </summary>
    Private Function AppointmentHasStandardPeriodTime() As Boolean

        blnStartsAtPeriodStart = False
        blnEndsAtPeriodEnd = False

        Try
            ' Check start
            For Each drSession As DataRowView In dvSessions
                ' Compares the time of day only: session times carry the date they were entered on.
                If Apt.Start.TimeOfDay = CDate(drSession("StartTime")).TimeOfDay Then
                    blnStartsAtPeriodStart = True
                    Exit For
                End If
            Next
            For Each drSession As DataRowView In dvSessions
                If Apt.End.TimeOfDay = CDate(drSession("EndTime")).TimeOfDay Then
                    blnEndsAtPeriodEnd = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Any error while reading the view is shown to the user, and the result then comes
            ' from whichever flags were set before it.
            MessageBox.Show(ex.ToString)
        End Try

        If blnStartsAtPeriodStart = True And blnEndsAtPeriodEnd = True Then
            Return True
        Else
            Return False
        End If

    End Function
    Private Sub SetupPeriodRadioButtons(ByVal day As Date)

        Try

            ' Buttons are added only when the day's view is non-null. Without them,
            ' SetPeriodFromTime finds no control to check.
            If BasicData.Sessions IsNot Nothing Then

                ' Get sessions for this day
                dvSessions = BasicData.SessionsForDay(day)

                ' Set up radio buttons
                If dvSessions IsNot Nothing Then
                    For Each period As DataRowView In dvSessions
                        SetupSinglePeriodRadioButton(period)
                    Next
                End If
            End If

        Catch ex As Exception
            ErrorHandler.Handle(ex)
        End Try

    End Sub
    Private Sub SetupSinglePeriodRadioButton(ByVal period As DataRowView)

        ' Rows without a start time, an end time or a non-empty name get no button, though they
        ' remain in dvSessions for the time matching.
        If Not IsDBNull(period("StartTime")) AndAlso Not IsDBNull(period("EndTime")) AndAlso _
            Not IsDBNull(period("Name")) AndAlso Not String.IsNullOrEmpty(period("Name")) Then
            Dim newRadioButton As New RadioButton With {.Text = period("Name"),
             .Height = 16,
             .AutoSize = True}
            ' CheckedChanged fires both on the button being unchecked and on the one being
            ' checked; SelectPeriod acts only on the checked one.
            AddHandler newRadioButton.CheckedChanged, AddressOf SelectPeriod
            FlowLayoutPanel1.Controls.Add(newRadioButton)
            If newRadioButton.Text.Length > intMaxWidth Then
                intMaxWidth = newRadioButton.Text.Length
            End If
        End If

    End Sub
    ' Set checked radio button and subject line text according to the time passed in
    Private Sub SetPeriodFromTime(ByVal Time As Date)

        If Not dvSessions Is Nothing Then

            ' Variables
            Dim strPeriodName As String = String.Empty
            Dim state As String = String.Empty

            Try
                state = "Get the time passed in as the total minutes"
                ' The time is reduced to minutes since midnight, ignoring seconds and the date.
                ' For example, 09:30 gives 570.
                Dim intTimeInMinutes As Integer = Time.Hour * 60 + Time.Minute

                state = "Considering each period/time-slot in the school day"
                For Each period As DataRowView In dvSessions
                    ' Only process this one is if has a valid start time
                    If Not IsDBNull(period("StartTime")) Then
                        state = "Getting dtPeriodStart"
                        Dim dtPeriodStart As Date = CDate(period("StartTime"))

                        state = "Getting dtPeriodEnd"
                        Dim dtPeriodEnd As Date
                        If IsDBNull(period("EndTime")) Then
                            ' A missing end time makes the range empty (start equals end), so that
                            ' session can never contain the time.
                            dtPeriodEnd = dtPeriodStart
                        Else
                            dtPeriodEnd = CDate(period("EndTime"))
                        End If

                        state = "Converting times to total minutes"
                        Dim intPeriodStart As Integer = dtPeriodStart.Hour * 60 + dtPeriodStart.Minute
                        Dim intPeriodEnd As Integer = dtPeriodEnd.Hour * 60 + dtPeriodEnd.Minute

                        ' Does the passed in time fall within this period?
                        If intTimeInMinutes >= intPeriodStart AndAlso intTimeInMinutes < intPeriodEnd Then

                            state = "Finding the optButton that matches the period just found"
                            Try
                                Dim strFullPeriodName As String = period("Name")
                                ' Buttons hold the full Name, so the match uses the full name.
                                strPeriodName = GetPeriodNameFromSessionTimesData(strFullPeriodName)
                                If strFullPeriodName <> "" Then

                                    For Each ctrl As Control In FlowLayoutPanel1.Controls
                                        If Not String.IsNullOrEmpty(ctrl.Text) AndAlso ctrl.Text = strFullPeriodName Then
                                            ' The direct call does the work only if the button is
                                            ' already checked, since setting Checked to an
                                            ' unchanged value raises no event. Otherwise the
                                            ' direct call returns at once, and the following
                                            ' assignment raises CheckedChanged, which runs
                                            ' SelectPeriod with the button checked.
                                            SelectPeriod(ctrl, Nothing)
                                            DirectCast(ctrl, RadioButton).Checked = True
                                            Exit For
                                        End If
                                    Next
                                    ' Stops at the first session containing the time, even if no
                                    ' button carried its name.
                                    Exit For
                                End If

                            Catch ex As Exception
                                AddinUtils.Log.Error(ex)
                            End Try

                        End If
                    End If
                Next
            Catch ex As Exception
                AddinUtils.ErrorHandler.Handle(ex, state)
            End Try
        End If

    End Sub
    Private Sub SelectPeriod(sender As Object, e As EventArgs)

        AddinUtils.Log.NewMethod("SelectPeriod")

        Dim state As String = String.Empty
        Try
            state = "Getting reference to the radio button clicked"
            Dim RadioButton As RadioButton = DirectCast(sender, RadioButton)
            If RadioButton.Checked Then
                AddinUtils.Log.Record(RadioButton.Text & " selected")
                blnNewAppointmentPeriodButtonUsed = True
                state = "Declaring variables"

                ' The date is captured before any change, so the new start and end keep the
                ' appointment's original day.
                Dim AppointmentStart As Date = Apt.Start

                For Each DrSession As DataRowView In dvSessions
                    Try
                        ' Declare variables
                        Dim strName As String = DrSession("Name")

                        ' Compare name with radiobutton text - these should have been set to the fullname in code
                        If strName = RadioButton.Text Then

                            ' Set subject line
                            ' Work out what the text should be
                            Dim newText As String
                            If IsNothing(Apt.Subject) Then
                                newText = ""
                            Else
                                newText = Apt.Subject
                                newText = newText.Trim
                            End If

                            ' If text contains ":", throw away everything before it
                            If newText.IndexOf(":") > 0 Then
                                newText = newText.Substring(newText.IndexOf(":") + 1).Trim
                            End If
                            newText = strName & ": " & newText

                            Apt.Subject = newText.Trim

                            ' Set start/end time
                            Dim Start As Date = DrSession("StartTime")
                            Dim [End] As Date = DrSession("EndTime")
                            ' Update all appointments
                            Select Case Apt.RecurrenceState
                                Case Outlook.OlRecurrenceState.olApptNotRecurring, Outlook.OlRecurrenceState.olApptOccurrence, Outlook.OlRecurrenceState.olApptException
                                    ' Clearing AllDayEvent raises PropertyChange, but
                                    ' DeselectOptionButtons then sees False and leaves the buttons
                                    ' alone.
                                    Apt.AllDayEvent = False
                                    ' Only the time of day is taken from the session values,
                                    ' because those carry the date on which they were entered.
                                    Apt.Start = AppointmentStart.Date + Start.TimeOfDay
                                    Apt.End = AppointmentStart.Date + [End].TimeOfDay
                                Case Outlook.OlRecurrenceState.olApptMaster
                                    ' This is really tricky to implement so not going to do it for now
                                    If Not blnRecurrenceWarningShown Then
                                        MessageBox.Show("Setting the time of a series of recurring appointments using session times is not possible." + vbNewLine + vbNewLine +
                                                            "Consider using Academic Calendar's setup feature to create recurring appointments.",
                                                            "Not supported",
                                                            MessageBoxButtons.OK,
                                                            MessageBoxIcon.Information)
                                        blnRecurrenceWarningShown = True
                                    End If
                            End Select

                        End If
                    Catch ex As Exception
                        ' Ignore problem
                    End Try
                Next

                ' Add one to event counter and save setting
                If My.Settings.EvalCounterNewAppointments < 10 Then
                    My.Settings.EvalCounterNewAppointments += 1
                    My.Settings.Save()
                End If

            End If

        Catch ex As Exception
            AddinUtils.ErrorHandler.Handle(ex, state)
        Finally
            AddinUtils.Log.EndMethod()
        End Try

    End Sub
    ''' <summary>
    ''' For a name such as "[M1]Maths", the split on "]" gives "[M1" and "Maths". The bracketed tag
    ''' is tested against the appointment's weekday, and the text after the bracket is returned only
    ''' on a match; otherwise the full name comes back.
    ''' </summary>
    Private Function GetPeriodNameFromSessionTimesData(ByVal FullPeriodName As String) As String

        Try
            ' Strip out just period symbol from full name
            Dim strPeriod As String
            Dim strName() As String = Nothing

            If FullPeriodName.Contains("[") Then
                strName = FullPeriodName.Split(New Char() {CChar("]")})
                strPeriod = strName(0)
            Else
                ' Without "[", the empty tag matches no weekday test, so the full name is
                ' returned.
                strPeriod = String.Empty
            End If

            Dim blnIsThis As Boolean
            Select Case Apt.Start.DayOfWeek
                Case DayOfWeek.Thursday
                    If strPeriod.Contains("Th") Then
                        blnIsThis = True
                    End If
                Case DayOfWeek.Monday
                    If strPeriod.Contains("M") Then
                        blnIsThis = True
                    End If
                Case DayOfWeek.Tuesday
                    ' Split counts capital T's plus one and is case-sensitive. For example, "[T1"
                    ' gives 2 with no "h", so it matches, while "[Th1" gives 2 but contains "h",
                    ' so it does not. Any tag with two capital T's gives 3 and matches.
                    Select Case strPeriod.Split("T"c).Length
                        Case 2  ' can be T or Tut
                            If strPeriod.Contains("h") Then
                                blnIsThis = False
                            Else
                                blnIsThis = True
                            End If
                        Case 3  ' Must be Th 
                            blnIsThis = True
                        Case Else
                            blnIsThis = False
                    End Select
                Case DayOfWeek.Wednesday
                    If strPeriod.Contains("W") Then
                        blnIsThis = True
                    End If
                Case DayOfWeek.Friday
                    If strPeriod.Contains("F") Then
                        blnIsThis = True
                    End If
            End Select

            If blnIsThis Then
                ' If the name has "[" but no "]", there is no second element, so this throws; the
                ' handler then runs and the function returns Nothing.
                Return strName(1)
            End If

            Return FullPeriodName
        Catch ex As Exception
            ErrorHandler.Handle(ex, , FullPeriodName)
        End Try

    End Function
    Private Sub Apt_PropertyChange(ByVal Name As String) Handles Apt.PropertyChange

        ' Start, End and Duration changes are ignored, so editing times by hand leaves the
        ' selected button as it is.
        Select Case Name
            Case "Start", "End", "Duration"
                ' No action 
            Case "AllDayEvent"
                DeselectOptionButtons()
        End Select

    End Sub
    Private Sub DeselectOptionButtons()

        Try
            If Apt.AllDayEvent = True Then
                ' Now deselect any selected option button

                For Each ctrl As Control In FlowLayoutPanel1.Controls
                    If TypeOf ctrl Is RadioButton Then
                        ' Unchecking raises CheckedChanged, but SelectPeriod ignores buttons that
                        ' are not checked, so the subject and times are not touched.
                        DirectCast(ctrl, RadioButton).Checked = False
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorHandler.Handle(ex, "AcademicCalendarExpress.ADXOlForm1.Apt_PropertyChange")
        End Try

    End Sub

End Class
