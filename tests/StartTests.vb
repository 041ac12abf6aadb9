Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub FirstStartLoadsDefaultProfile()
        StartMain()
        Assert.Equal("-ui- -x -a- -dev kpw -col 2", OnUi(Function() Main.tbCurrCmdLine.Text))
        Assert.Equal({"Device", "Layout", "Output", "OCR"}, OnUi(Function() Main.tcCommands.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray))
    End Sub

    <Fact>
    Public Sub LaterStartLoadsLastProfileWindowAndOptions()
        ' config.ini with FirstStart=False makes the program read last.ini instead of the default
        ' profile. last.ini is default.ini with its name changed to Last and every Checked=True
        ' set to False, so the -dev and -col parts drop out and the command line shrinks to "-ui-
        ' -x -a-".
        StartMain(Sub()
                      File.WriteAllText(Startup("config.ini"), "[Options]" & vbCrLf & "FirstStart=False" & vbCrLf & "UseMC=True" & vbCrLf & "WindowState=0" & vbCrLf & "Width=700" & vbCrLf & "Height=500" & vbCrLf)
                      File.WriteAllText(Startup("last.ini"), File.ReadAllText(Startup("default.ini")).Replace("Name=Default", "Name=Last").Replace("Checked=True", "Checked=False"))
                  End Sub)
        Assert.Equal("Profile: Last", OnUi(Function() Main.tslProfile.Text))
        Assert.Equal("-ui- -x -a-", OnUi(Function() Main.tbCurrCmdLine.Text))
        Assert.Equal(700, OnUi(Function() Main.Width))
        ' UseMC=True from config.ini is expected to show up as a checked cbDontMC on the options
        ' form.
        Assert.True(OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions.cbDontMC.Checked))
        ' The options form's default instance outlives this test on the shared UI thread, so the
        ' box is cleared to keep later tests from starting with it checked.
        OnUi(Sub() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions.cbDontMC.Checked = False)
    End Sub

    <Fact>
    Public Sub ClosingWritesConfigAndLastProfile()
        StartMain()
        ' Closing must persist config.ini with FirstStart=False and last.ini named Last, carrying
        ' the additional options typed here.
        OnUi(Sub() Main.tbAdditional.Text = "-a- -ls")
        OnUi(Sub() Main.Close())
        Assert.Contains("FirstStart=False", File.ReadAllText(Startup("config.ini")))
        Dim last As String = File.ReadAllText(Startup("last.ini"))
        Assert.Contains("Name=Last", last)
        Assert.Contains("AdditionalOptions=-a- -ls", last)
    End Sub
End Class
