Public Class StartTests
    <Fact>
    Public Sub FirstStartLoadsDefaultProfile()
        IO.File.Delete(Startup("config.ini"))
        IO.File.Delete(Startup("last.ini"))
        StartMain()
        Assert.Equal("-ui- -x -a- -dev kpw -col 2", OnUi(Function() Main.tbCurrCmdLine.Text))
        Assert.Equal({"Device", "Layout", "Output", "OCR"}, OnUi(Function() Main.tcCommands.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray))
    End Sub
End Class
