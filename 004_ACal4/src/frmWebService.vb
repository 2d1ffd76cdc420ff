' Shows progress while the licence is fetched from the web registration service, then shows the
' service's reply. Load starts Timer1 and calls Licence.GetLicenceFromWeb, and each tick polls
' Licence.WebCallReturned. The button caption is written to Tag on close, so a caller can tell an
' early cancel from an acknowledged reply.
Imports CyviTia.AddinUtils

Public Class frmWebService

    Private Sub frmWebService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Info.ProductName & " Registration Service"

        Me.lblText.Text = Info.ProductName & " is contacting the company's registration service over the" & _
                            " internet to check whether you are licenced." & vbCrLf & vbCrLf & _
                            "This should take less than a minute.  If it is taking too long just" & _
                            " click the Cancel button." & vbCrLf & vbCrLf & _
                            "If you cancel or the method or it fails for any reason you will be" & _
                            " given the chance to send a licence request by email instead."
        Me.Button1.Text = "Cancel"
        ' The timer is started before the web call, and the form learns of the result only by
        ' polling Licence.WebCallReturned on each tick, not from this call's return.
        Timer1.Start()
        Call Licence.GetLicenceFromWeb(Licence.AppToLicence.ACal, Info.UsersSMTPAddress, Licence.LicenceDeliveryMethod.WebService)
    End Sub

    ''' <summary>
    ''' Counts timer ticks since Load; the label shows each tick as one second.
    ''' </summary>
    Dim ElapsedSeconds As Integer

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ElapsedSeconds += 1
        lblTime.Text = ElapsedSeconds.ToString & " seconds"
        ' Once the flag is set, stopping the timer freezes the display, so the reply text replaces
        ' the intro and the caption becomes OK.
        If Licence.WebCallReturned Then
            Me.Timer1.Stop()
            Me.lblText.Text = Licence.LicenceMessage
            Me.lblTime.Text = "Licencing Service Response"
            Me.lblTime.Font = New System.Drawing.Font("", 10, FontStyle.Bold)
            Me.Button1.Text = "OK"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Tag holds "Cancel" if closed before a reply arrived and "OK" afterwards.
        Me.Tag = Me.Button1.Text
        Me.Close()
    End Sub
End Class
