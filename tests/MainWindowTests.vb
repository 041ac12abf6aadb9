Imports System.IO

''' <summary>The file list, the command line and the profile menu of the main window.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' Created but never wiped, so files stay in it between tests.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "k2main")

    Public Sub New()
        Directory.CreateDirectory(folder)
        StartMain()
    End Sub

    Private Function Files() As String()
        Return OnUi(Function() Main.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
    End Function

    <Fact>
    Public Sub AddsExistingPdfAndDjvuOnceAndRemovesSelected()
        For Each f As String In {"a.pdf", "b.DJVU", "c.txt"}
            File.WriteAllText(Path.Combine(folder, f), "x")
        Next
        ' Only existing PDF and DJVU files are taken, whatever the case of the extension; c.txt,
        ' the missing file, the folder and the second drop of a.pdf add nothing.
        DropFiles(Path.Combine(folder, "a.pdf"), Path.Combine(folder, "b.DJVU"), Path.Combine(folder, "c.txt"), Path.Combine(folder, "missing.pdf"), folder)
        DropFiles(Path.Combine(folder, "a.pdf"))
        Assert.Equal({"a.pdf", "b.DJVU"}, Files())
        Assert.Equal("2 Files", OnUi(Function() Main.tslFiles.Text))

        ' The list shows file names while CurrentFileList keeps full paths; removing the selected
        ' first row must drop the file from both.
        OnUi(Sub()
                 Main.ListView1.Items(0).Selected = True
                 Main.Button3.PerformClick()
             End Sub)
        Assert.Equal({"b.DJVU"}, Files())
        Assert.Equal({Path.Combine(folder, "b.DJVU")}, OnUi(Function() Main.CurrentFileList.ToArray))
    End Sub

    ''' <summary>
    ''' Finds a command control anywhere under tcCommands by name, such as "Margins_cap" for a
    ''' command's check box or "Margins_v_0" for its first value. No match throws at (0), and a
    ''' control of the wrong type throws in CType.
    ''' </summary>
    Private Function Value(Of T As Control)(ByVal name As String) As T
        Return OnUi(Function() CType(Main.tcCommands.Controls.Find(name, True)(0), T))
    End Function

    <Fact>
    Public Sub ChangedValuesChangeTheCommandLine()
        OnUi(Sub()
                 Value(Of CheckBox)("Margins_cap").Checked = True
                 Value(Of NumericUpDown)("Margins_v_0").Value = 0.5D
                 Value(Of CheckBox)("Title_cap").Checked = True
                 Value(Of TextBox)("Title_v_0").Text = "Book"
                 Value(Of ComboBox)("Device_v_0").SelectedIndex = 1
                 Value(Of CheckBox)("Columns_cap").Checked = False
                 Main.tbAdditional.Text = "-a- -ls"
             End Sub)
        ' Starting from the default "-ui- -x -a- -dev kpw -col 2": the extra text becomes "-a-
        ' -ls", device index 1 gives "k2", and -col goes with its unchecked box. -m and -title
        ' follow -dev in command order, not in the order they were set above.
        Assert.Equal("-ui- -x -a- -ls -dev k2 -m 0.5 -title Book", OnUi(Function() Main.tbCurrCmdLine.Text))
    End Sub

    <Fact>
    Public Sub BlankTextIsLeftOut()
        ' Title is switched on while its text is still empty, so no -title appears and the line
        ' stays the default.
        OnUi(Sub() Value(Of CheckBox)("Title_cap").Checked = True)
        Assert.Equal("-ui- -x -a- -dev kpw -col 2", OnUi(Function() Main.tbCurrCmdLine.Text))
    End Sub

    <Fact>
    Public Sub SaveProfileNeverOverwritesDefault()
        ' Read first so the file can be compared after saving. With the default profile loaded,
        ' Save writes default_mod.ini named "Default Modified" instead, holding the changed -dpi.
        Dim def As String = File.ReadAllText(Startup("default.ini"))
        OnUi(Sub()
                 Value(Of CheckBox)("Resolution_cap").Checked = True
                 Main.SaveProfileToolStripMenuItem.PerformClick()
             End Sub)
        Assert.Equal(def, File.ReadAllText(Startup("default.ini")))
        Dim saved = clsProfile.FromFile(Startup("default_mod.ini"))
        Assert.Equal("Default Modified", saved.Name)
        Assert.Contains("-dpi 167", saved.OptionString)
        Assert.Equal("Profile: Default Modified", OnUi(Function() Main.tslProfile.Text))
        File.Delete(Startup("default_mod.ini"))
    End Sub

    <Fact>
    Public Sub SaveProfileAsWritesTheChosenFile()
        Dim target As String = Path.Combine(folder, "tablet.ini")
        ' The dialog's ShowDialog fills its boxes from the profile it is given, which is why
        ' tbName starts as "Default". OK closes the dialog, and the test then waits for the main
        ' window to write the file.
        Open(Function() Main.SaveProfileAsToolStripMenuItem, Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmSaveProfileAs)
        OnUi(Sub()
                 Dim dlg = k2pdfoptgui_2._0.My.MyProject.Forms.frmSaveProfileAs
                 Assert.Equal("Default", dlg.tbName.Text)
                 dlg.tbName.Text = "Tablet"
                 dlg.tbDescription.Text = "For the tablet"
                 dlg.tbFilename.Text = target
                 dlg.btnOK.PerformClick()
             End Sub)
        Assert.True(WaitFor(Function() File.Exists(target)))
        Dim saved = clsProfile.FromFile(target)
        Assert.Equal("For the tablet", saved.Description)
        Assert.Equal("Profile: Tablet", OnUi(Function() Main.tslProfile.Text))
        Assert.Equal(target, OnUi(Function() Main.CurrentProfile.Filename))
    End Sub

    <Fact>
    Public Sub LoadProfileAndLoadDefault()
        Dim other As String = Path.Combine(folder, "other.ini")
        ' A copy of default.ini with another name and "NumBox1=2;" changed to "NumBox1=4;", which
        ' shows as -col 4 once loaded; Load Default then brings back -col 2.
        File.WriteAllText(other, File.ReadAllText(Startup("default.ini")).Replace("Name=Default", "Name=Other").Replace("NumBox1=2;", "NumBox1=4;"))
        OnUi(Sub() Main.LoadProfile(other))
        Assert.Equal("-ui- -x -a- -dev kpw -col 4", OnUi(Function() Main.tbCurrCmdLine.Text))
        OnUi(Sub() Main.LoadDefaultProfileToolStripMenuItem.PerformClick())
        Assert.Equal("Profile: Default", OnUi(Function() Main.tslProfile.Text))
        Assert.Equal("-ui- -x -a- -dev kpw -col 2", OnUi(Function() Main.tbCurrCmdLine.Text))
    End Sub

    <Fact>
    Public Sub MergeAddsMissingCommandsAndKeepsValues()
        ' An older profile: no OCR section, another name, and Columns set to a value that gives
        ' -col 4. Merging must add OCR back from the default while keeping -col 4 and the
        ' profile's own file name, and must leave no tmp.ini beside default.ini.
        Dim old As New IniFile.IniFile(Startup("default.ini"))
        old.RemoveSection("OCR")
        old.SetKey("Description", "Name", "Old")
        old.SetKey("Columns", "NumBox1", "4;60;;True;0;1;4;1")
        old.SaveAs(Path.Combine(folder, "old.ini"))
        OnUi(Sub() Main.LoadProfile(Path.Combine(folder, "old.ini")))
        OnUi(Sub() Main.MergeCurrentWithDefaultProfileToolStripMenuItem.PerformClick())
        Assert.Contains("OCR", OnUi(Function() Main.CurrentProfile.Commands.Select(Function(c) c.Name).ToList))
        Assert.Equal("-ui- -x -a- -dev kpw -col 4", OnUi(Function() Main.tbCurrCmdLine.Text))
        Assert.Equal(Path.Combine(folder, "old.ini"), OnUi(Function() Main.CurrentProfile.Filename))
        Assert.False(File.Exists(Startup("tmp.ini")))
    End Sub

    <Fact>
    Public Sub OptionsOkWritesConfig()
        Dim options = OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions)
        Open(Function() Main.OptionsToolStripMenuItem1, Function() options)
        OnUi(Sub()
                 options.tbConvPath.Text = "/tmp/out"
                 options.numMaxCores.Value = 3
                 options.btnOK.PerformClick()
             End Sub)
        Assert.True(WaitFor(Function() Not options.Visible))
        ' Convpath and LimitMC are read back from config.ini; the form fields are then set back to
        ' the values ConvertTests starts from.
        Dim config As New IniFile.IniFile(Startup("config.ini"))
        Assert.Equal("/tmp/out", config.GetKey("Options", "Convpath"))
        Assert.Equal("3", config.GetKey("Options", "LimitMC"))
        OnUi(Sub()
                 options.tbConvPath.Text = ".\Converted"
                 options.numMaxCores.Value = 0
             End Sub)
    End Sub
End Class
