Imports System.Windows.Forms
Imports System.Text

''' <summary>
''' Coloured placeholder pane for the calendar header. The designer disables it, so the pane and its
''' label take no input.
''' </summary>
Public Class ADXOlFormCalendarHeader

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub ADXOlFormCalendarHeader_ADXBeforeFormShow() Handles Me.ADXBeforeFormShow
    End Sub

    Private Sub ADXOlFormCalendarHeader_ADXAfterFormShow() Handles Me.ADXAfterFormShow
    End Sub

    Private Sub ShowStatus(ByVal state As String)
        Dim sb = New StringBuilder
        sb.AppendLine(state)
        sb.AppendLine("Top" & Me.Top)
        sb.AppendLine("Left " & Me.Left)
        sb.AppendLine("Active " + Me.Active.ToString())
        sb.AppendLine("Visible " + Me.Visible.ToString)
        MessageBox.Show(sb.ToString())
    End Sub


End Class
