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
                 options.cbTessFiles.SelectedItem = "eng"
             End Sub)
        Later(Sub() options.btnDLTessFile.PerformClick())
        Assert.Equal("Online confirmation", Answer(DialogResult.Yes))
        Assert.True(WaitFor(Function() options.tbTessPath.Text.EndsWith("tesseract-ocr")))
        OnUi(Sub()
                 Assert.Equal("Download and install", options.btnDLTessFile.Text)
                 Assert.True(options.TabControl1.Enabled)
                 Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Tesseract\tesseract-ocr", options.tbTessPath.Text)
                 options.btnCancel.PerformClick()
             End Sub)
        Assert.Equal(New FileInfo("/usr/share/tesseract-ocr/5/tessdata/eng.traineddata").Length, New FileInfo(Path.Combine(tesseract, "tesseract-ocr", "tessdata", "eng.traineddata")).Length)
    End Sub

    <Fact>
    Public Sub ListsLanguagesSorted()
        OnUi(Sub()
                 Assert.Equal({"eng", "osd"}, options.cbTessFiles.Items.Cast(Of String).ToArray)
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
