''' <summary>
''' Shows the message that came with calendar data from a colleague (or a preview of it for the
''' sender) and asks whether to enter the data in the calendar: Yes or No as the dialog result.
''' The caller puts the message in Label1.
''' </summary>
Public Class frmReceivingData

End Class
