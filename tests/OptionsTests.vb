Imports System.IO

''' <summary>The Tesseract tab of Tools > Options, against the stand-in server and tartool.</summary>
Public Class OptionsTests
    Private ReadOnly options As frmOptions

    ''' <summary>
    ''' Each test opens Tools &gt; Options anew and ends by pressing btnCancel.
    ''' </summary>
    Public Sub New()
        StartServer()
        StartMain()
        options = OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions)
        Open(Function() Main.OptionsToolStripMenuItem1, Function() options)
    End Sub

    ''' <summary>Picks the language on the Tesseract tab and starts its download, as confirmed.</summary>
    Private Sub StartDownload(ByVal language As String)
        ' "C:\Tesseract" is a marker, so the tests can check whether a download replaced it. The
        ' click is queued with Later because it raises the confirmation box, which is answered Yes
        ' and must be titled "Online confirmation".
        OnUi(Sub()
                 options.TabControl1.SelectedTab = options.TabPage2
                 options.tbTessPath.Text = "C:\Tesseract"
                 options.cbTessFiles.SelectedItem = language
             End Sub)
        Later(Sub() options.btnDLTessFile.PerformClick())
        Assert.Equal("Online confirmation", Answer(DialogResult.Yes))
    End Sub

    <Fact>
    Public Sub DownloadsAndInstallsLanguage()
        ' Removed first so the size check at the end sees freshly installed files.
        Dim tesseract As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Tesseract")
        If Directory.Exists(tesseract) Then Directory.Delete(tesseract, True)
        StartDownload("eng")
        ' The expected text is joined with backslashes, as the program writes it, while the files
        ' themselves are checked with Path.Combine.
        Dim installed As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Tesseract\tesseract-ocr"
        Assert.True(WaitFor(Function() options.tbTessPath.Text = installed))
        ' A finished download puts the button text back and enables the tabs again.
        OnUi(Sub()
                 Assert.Equal("Download and install", options.btnDLTessFile.Text)
                 Assert.True(options.TabControl1.Enabled)
                 options.btnCancel.PerformClick()
             End Sub)
        Assert.Equal(New FileInfo("/usr/share/tesseract-ocr/5/tessdata/eng.traineddata").Length, New FileInfo(Path.Combine(tesseract, "tesseract-ocr", "tessdata", "eng.traineddata")).Length)
    End Sub

    <Fact>
    Public Sub FailedDownloadIsReportedAndSetsNoPath()
        ' The stand-in server has no archive for osd.
        StartDownload("osd")
        Assert.Equal("Error", Answer(DialogResult.OK))
        ' After the error box the button returns to its idle text, and tbTessPath keeps the
        ' marker.
        Assert.True(WaitFor(Function() options.btnDLTessFile.Text = "Download and install"))
        OnUi(Sub()
                 Assert.Equal("C:\Tesseract", options.tbTessPath.Text)
                 options.btnCancel.PerformClick()
             End Sub)
    End Sub

    <Fact>
    Public Sub CancelStopsARunningDownload()
        ' A server that takes the request and never answers.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' The listener is started but never accepts; the system still completes connections into
        ' its backlog, so the download connects and then waits for an answer that never comes.
        silent.Start()
        Dim languages As String = Startup("tesseractlanguages.ini")
        Dim original As String = File.ReadAllText(languages)
        Try
            ' Points eng at the silent listener's free port; the original file is restored in
            ' Finally.
            File.WriteAllText(languages, "[Languages]" & vbCrLf & "eng=http://127.0.0.1:" & CType(silent.LocalEndpoint, Net.IPEndPoint).Port & "/eng.tar.gz" & vbCrLf)
            StartDownload("eng")
            ' While the download runs, the button reads "Cancel" and stays usable, but OK and the
            ' language box are locked; pressing the button must end the download within 5.
            Assert.True(WaitFor(Function() options.btnDLTessFile.Text = "Cancel" AndAlso options.btnDLTessFile.CanSelect))
            Assert.False(OnUi(Function() options.btnOK.Enabled OrElse options.cbTessFiles.Enabled))
            OnUi(Sub() options.btnDLTessFile.PerformClick())
            Assert.True(WaitFor(Function() options.btnDLTessFile.Text = "Download and install", 5))
            OnUi(Sub()
                     Assert.Equal("C:\Tesseract", options.tbTessPath.Text)
                     Assert.True(options.btnOK.Enabled AndAlso options.cbTessFiles.Enabled)
                     options.btnCancel.PerformClick()
                 End Sub)
        Finally
            File.WriteAllText(languages, original)
            silent.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ListsLanguagesSortedAndCopiesLink()
        OnUi(Sub()
                 ' The languages come sorted, and Button1 copies the chosen language's link to the
                 ' clipboard.
                 Assert.Equal({"eng", "osd"}, options.cbTessFiles.Items.Cast(Of String).ToArray)
                 options.TabControl1.SelectedTab = options.TabPage2
                 options.cbTessFiles.SelectedItem = "osd"
                 options.Button1.PerformClick()
                 Assert.Equal("http://127.0.0.1:8380/tesseract/osd.tar.gz", Clipboard.GetText())
                 options.btnCancel.PerformClick()
             End Sub)
    End Sub

    <Fact>
    Public Sub AlphabeticalOrder()
        ' alphabetical gives 0 for equal strings, 1 when the first sorts first and 2 when the
        ' second does. A prefix sorts before its longer forms, and "Zulu" sorts before "alpha"
        ' because upper-case letters come before lower-case ones by character code.
        Assert.Equal(0S, modTools.alphabetical("eng", "eng"))
        Assert.Equal(1S, modTools.alphabetical("ab", "abc"))
        Assert.Equal(2S, modTools.alphabetical("abc", "ab"))
        Assert.Equal(1S, modTools.alphabetical("Zulu", "alpha"))
        Assert.Equal(2S, modTools.alphabetical("osd", "eng"))
        ' An empty string comes first, and the items around it are still sorted.
        Assert.Equal({"", "a", "b"}, modTools.sortlist(New List(Of String) From {"b", "", "a"}).ToArray)
    End Sub
End Class
