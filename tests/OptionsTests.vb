Imports System.IO

''' <summary>The Tesseract tab of Tools > Options, against the stand-in server and tartool.</summary>
Public Class OptionsTests
    Private ReadOnly options As frmOptions

    Public Sub New()
        StartServer()
        StartMain()
        options = OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions)
        Open(Function() Main.OptionsToolStripMenuItem1, Function() options)
    End Sub

    <Fact>
    Public Sub DownloadsAndInstallsLanguage()
        Dim tesseract As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Tesseract")
        If Directory.Exists(tesseract) Then Directory.Delete(tesseract, True)
        OnUi(Sub()
                 options.TabControl1.SelectedTab = options.TabPage2
                 options.tbTessPath.Text = "C:\Tesseract"
                 options.cbTessFiles.SelectedItem = "eng"
             End Sub)
        Later(Sub() options.btnDLTessFile.PerformClick())
        Assert.Equal("Online confirmation", Answer(DialogResult.Yes))
        Dim installed As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Tesseract\tesseract-ocr"
        Assert.True(WaitFor(Function() options.tbTessPath.Text = installed))
        OnUi(Sub()
                 Assert.Equal("Download and install", options.btnDLTessFile.Text)
                 Assert.True(options.TabControl1.Enabled)
                 options.btnCancel.PerformClick()
             End Sub)
        Assert.Equal(New FileInfo("/usr/share/tesseract-ocr/5/tessdata/eng.traineddata").Length, New FileInfo(Path.Combine(tesseract, "tesseract-ocr", "tessdata", "eng.traineddata")).Length)
    End Sub

    <Fact>
    Public Sub ListsLanguagesSortedAndCopiesLink()
        OnUi(Sub()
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
        Assert.Equal(0S, modTools.alphabetical("eng", "eng"))
        Assert.Equal(1S, modTools.alphabetical("ab", "abc"))
        Assert.Equal(2S, modTools.alphabetical("abc", "ab"))
        Assert.Equal(1S, modTools.alphabetical("Zulu", "alpha"))
        Assert.Equal(2S, modTools.alphabetical("osd", "eng"))
    End Sub
End Class
