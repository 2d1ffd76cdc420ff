Imports Microsoft.Office.Interop

''' <summary>
''' One Outlook appointment as the printout shows it, read against the sessions of its day (rows with Name,
''' StartTime and EndTime). Session times are compared by time of day only, since the session rows carry
''' another date.
''' </summary>
Public Class clsApt

    Private ReadOnly _subject As String
    Private ReadOnly _body As String
    Private ReadOnly _sessionName As String = ""
    Private ReadOnly _fitsSessionTimes As Boolean

    Public Sub New(ByVal Apt As Outlook.AppointmentItem, ByVal SessionsForDay As DataView)
        _subject = If(Apt.Subject, "")
        _body = If(Apt.Body, "")
        Dim blnStartsAtSessionStart, blnEndsAtSessionEnd As Boolean
        If SessionsForDay IsNot Nothing Then
            For Each drv As DataRowView In SessionsForDay
                If IsDBNull(drv("StartTime")) OrElse IsDBNull(drv("EndTime")) Then Continue For
                Dim tsStart As TimeSpan = CDate(drv("StartTime")).TimeOfDay
                Dim tsEnd As TimeSpan = CDate(drv("EndTime")).TimeOfDay
                If Apt.Start.TimeOfDay = tsStart Then blnStartsAtSessionStart = True
                If Apt.End.TimeOfDay = tsEnd Then blnEndsAtSessionEnd = True
                ' The session whose times hold the appointment's start.
                If _sessionName = "" AndAlso Apt.Start.TimeOfDay >= tsStart AndAlso Apt.Start.TimeOfDay < tsEnd Then
                    _sessionName = drv("Name").ToString
                End If
            Next
        End If
        _fitsSessionTimes = blnStartsAtSessionStart And blnEndsAtSessionEnd
    End Sub

    ''' <summary>
    ''' The name of the session in which the appointment starts; empty when it starts in none.
    ''' </summary>
    Public ReadOnly Property SessionName As String
        Get
            Return _sessionName
        End Get
    End Property

    ''' <summary>
    ''' True when the appointment starts at a session's start time and ends at a session's end time.
    ''' </summary>
    Public ReadOnly Property FitsSessionTimes As Boolean
        Get
            Return _fitsSessionTimes
        End Get
    End Property

    ''' <summary>
    ''' The subject without the "Session name: " prefix that timetabled appointments carry, since the
    ''' printout shows the session beside it.
    ''' </summary>
    Public ReadOnly Property Subject As String
        Get
            If _sessionName <> "" AndAlso _subject.StartsWith(_sessionName & ": ") Then
                Return _subject.Substring(_sessionName.Length + 2)
            End If
            Return _subject
        End Get
    End Property

    Public ReadOnly Property AllDaySubject As String
        Get
            Return _subject
        End Get
    End Property

    Public ReadOnly Property Body As String
        Get
            Return _body
        End Get
    End Property

End Class
