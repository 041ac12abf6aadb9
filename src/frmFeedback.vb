''' <summary>
''' Sends the four text boxes as one feedback message, keyed "k2pdfoptgui", over a
''' clsClientFunctions connection that is opened just before the send and closed just after it. The
''' send runs inside the click handler, so lblStatus is refreshed first to paint "Sending..." during
''' the wait. The Boolean result then picks the success or failure text.
''' </summary>
Public Class frmFeedback

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        lblStatus.Text = "Sending..."
        lblStatus.Refresh()
        Dim svc As New clsClientFunctions
        svc.AutomaticConnect()
        ' SendMessage returns False when no server could be reached.
        Dim sent As Boolean = svc.SendMessage("k2pdfoptgui", tbName.Text, tbEmail.Text, tbTopic.Text, tbMessage.Text)
        svc.Disconnect()
        If sent Then
            lblStatus.Text = "Your feedback was sent. Thank you!"
        Else
            lblStatus.Text = "Sending failed. Please try again later."
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
