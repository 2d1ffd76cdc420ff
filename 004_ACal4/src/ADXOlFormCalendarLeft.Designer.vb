<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class ADXOlFormCalendarLeft
    Inherits AddinExpress.OL.ADXOlForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ADXOlFormCalendarLeft
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.BackColor = System.Drawing.Color.Salmon
        Me.ClientSize = New System.Drawing.Size(44, 382)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ADXOlFormCalendarLeft"
        Me.Text = "ADXOlFormCalendarLeft"
        Me.ResumeLayout(False)

    End Sub
End Class
