Imports System.IO

''' <summary>Help > Send feedback..., against the stand-in server.</summary>
Public Class FeedbackTests
    Public Sub New()
        StartServer()
        StartMain()
    End Sub

    Private ReadOnly Property Feedback As frmFeedback
        Get
            Return OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmFeedback)
        End Get
    End Property

    ''' <summary>
    ''' btnSend's handler sends synchronously, so lblStatus already holds the final text when it is
    ''' read right after the click; closing the form leaves it ready for the next test.
    ''' </summary>
    Private Function SendFeedback() As String
        Open(Function() Main.SendFeedbackToolStripMenuItem, Function() Feedback)
        OnUi(Sub()
                 Feedback.tbName.Text = "Ann"
                 Feedback.tbEmail.Text = "ann@example.org"
                 Feedback.tbTopic.Text = "Columns"
                 Feedback.tbMessage.Text = "Two columns work well."
                 Feedback.btnSend.PerformClick()
             End Sub)
        Dim status As String = OnUi(Function() Feedback.lblStatus.Text)
        OnUi(Sub() Feedback.btnClose.PerformClick())
        Return status
    End Function

    <Fact>
    Public Sub SendsFeedback()
        ' Deleting messages.txt leaves only this message in it. The server writes the program key,
        ' "&&&" and the message, so the client must join the four fields with "&&&" as well.
        File.Delete(Path.Combine(Data, "messages.txt"))
        Assert.Contains("was sent", SendFeedback())
        Assert.Equal("k2pdfoptgui&&&Ann&&&ann@example.org&&&Columns&&&Two columns work well.", File.ReadAllText(Path.Combine(Data, "messages.txt")).Trim)
    End Sub

    <Fact>
    Public Sub StoppedServerFailsAndTheProgramGoesOn()
        StopServer()
        ' Finally restarts the server even when an assert fails, so the tests that follow still
        ' find it.
        Try
            Assert.Contains("failed", SendFeedback())
            Assert.True(OnUi(Function() Main.Visible))
        Finally
            StartServer()
        End Try
    End Sub
End Class
