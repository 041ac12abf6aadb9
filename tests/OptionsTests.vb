''' <summary>The Tesseract tab of Tools > Options.</summary>
Public Class OptionsTests
    Private ReadOnly options As frmOptions

    Public Sub New()
        StartMain()
        options = OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions)
        Open(Function() Main.OptionsToolStripMenuItem1, Function() options)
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
