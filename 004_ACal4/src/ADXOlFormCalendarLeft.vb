''' <summary>
''' Salmon placeholder pane for the calendar's left side, with no controls.
''' </summary>
Public Class ADXOlFormCalendarLeft
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
