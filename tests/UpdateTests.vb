Imports System.IO

''' <summary>Help > Check for updates..., both installs and the check on start, against the stand-in server.</summary>
Public Class UpdateTests
    ''' <summary>
    ''' Each test gets a new instance. StartServer returns early while the server is still running,
    ''' and StartMain deletes config.ini and last.ini so the main window starts as on first start.
    ''' </summary>
    Public Sub New()
        StartServer()
        StartMain()
    End Sub

    Private ReadOnly Property Update As frmUpdate
        Get
            Return OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmUpdate)
        End Get
    End Property

    Private Sub WaitForCheck()
        ' The check first asks for online confirmation. Until results arrive, both remote labels
        ' read "Please check..." or "Checking...", so the wait ends only when each label shows a
        ' version or an error.
        Assert.Equal("Online confirmation", Answer(DialogResult.Yes))
        Dim checking As String() = {"Please check...", "Checking..."}
        Assert.True(WaitFor(Function() Not checking.Contains(Update.lblMainRemVer.Text) AndAlso Not checking.Contains(Update.lblDefRemVer.Text)))
    End Sub

    Private Sub CheckForUpdates()
        ' The click goes through Later because the update form is modal and would block a
        ' synchronous call.
        Open(Function() Main.CheckForUpdatesToolStripMenuItem, Function() Update)
        WaitForCheck()
    End Sub

    Private Sub CloseUpdate()
        ' The close button is clicked only while the dialog is shown, so this cleanup still works
        ' when the dialog is already gone.
        OnUi(Sub() If Update.Visible Then Update.btnClose.PerformClick())
        Assert.True(WaitFor(Function() Not Update.Visible))
    End Sub

    <Fact>
    Public Sub CheckOffersNewerAndInstallsMainProgramThroughUpdater()
        CheckForUpdates()
        OnUi(Sub()
                 Assert.Equal("2.0.0.0", Update.lblMainCurrVer.Text)
                 Assert.Equal("2.0.1.0", Update.lblMainRemVer.Text)
                 Assert.Equal("2.0.0.1", Update.lblDefRemVer.Text)
                 Assert.True(Update.btnDlMain.Enabled)
                 Assert.True(Update.dlDefault.Enabled)
                 Assert.Contains("New program" & vbCrLf & "version", Update.tbMainMsg.Text)
             End Sub)
        InstallMainProgram()
    End Sub

    ''' <summary>Install update of the main program: the updater unpacks the archive and the program closes.</summary>
    Private Sub InstallMainProgram()
        ' The first message box answered is a confirmation whose caption is not checked; the
        ' second must be "Update confirmation".
        Later(Sub() Update.btnDlMain.PerformClick())
        Answer(DialogResult.Yes)
        Assert.Equal("Update confirmation", Answer(DialogResult.Yes))
        Assert.True(WaitFor(Function() Not Main.Visible))
        ' The updater is done when the marker from the archive sits in the startup folder and
        ' update.tar.gz is gone. The marker is deleted so the next install can be detected again.
        Assert.True(WaitFor(Function() File.Exists(Startup(Marker)) AndAlso Not File.Exists(Startup("update.tar.gz"))))
        File.Delete(Startup(Marker))
    End Sub

    <Fact>
    Public Sub OlderOrEqualVersionsAreNotOffered()
        WriteUpdates("1.9.9.9", "2.0.0.0")
        Try
            CheckForUpdates()
            OnUi(Sub()
                     Assert.Equal("1.9.9.9", Update.lblMainRemVer.Text)
                     Assert.Equal("2.0.0.0", Update.lblDefRemVer.Text)
                     Assert.False(Update.btnDlMain.Enabled)
                     Assert.False(Update.dlDefault.Enabled)
                 End Sub)
        Finally
            CloseUpdate()
            WriteUpdates("2.0.1.0", "2.0.0.1")
        End Try
    End Sub

    <Fact>
    Public Sub InstallsDefaultCommands()
        ' Installing overwrites default.ini in the startup folder, so its bytes are kept and
        ' written back in Finally.
        Dim original As Byte() = File.ReadAllBytes(Startup("default.ini"))
        Try
            CheckForUpdates()
            Later(Sub() Update.dlDefault.PerformClick())
            Answer(DialogResult.Yes)
            Assert.True(WaitFor(Function() Update.lblDefVer.Text = "2.0.0.1"))
            ' The installed file must match the server's copy byte for byte; that copy is the
            ' local default.ini with its Version set to 2.0.0.1.
            Assert.Equal(File.ReadAllBytes(Path.Combine(Data, "default.ini")), File.ReadAllBytes(Startup("default.ini")))
            Assert.False(OnUi(Function() Update.dlDefault.Enabled))
        Finally
            CloseUpdate()
            File.WriteAllBytes(Startup("default.ini"), original)
        End Try
    End Sub

    <Fact>
    Public Sub CheckOnStartOffersTheDialogThatInstalls()
        ' With AutoUpdate=True, the check on start offers the dialog. Answering Yes opens it, and
        ' it asks for its own online confirmation before checking again.
        StartMain(Sub() File.WriteAllText(Startup("config.ini"), "[Options]" & vbCrLf & "AutoUpdate=True" & vbCrLf))
        Assert.Equal("Update(s) available!", Answer(DialogResult.Yes))
        Assert.True(WaitFor(Function() Update.Visible))
        WaitForCheck()
        Assert.Equal("2.0.1.0", OnUi(Function() Update.lblMainRemVer.Text))
        InstallMainProgram()
        OnUi(Sub() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions.cbAutoupdate.Checked = False)
    End Sub

    <Fact>
    Public Sub InstallsStopAtAServerGoneAfterTheCheck()
        CheckForUpdates()
        ' The check already succeeded, so both install buttons stay enabled, but each download now
        ' fails.
        StopServer()
        Try
            ' The buttons are fetched on click, through the UI thread, rather than when the array
            ' is built.
            For Each install As Func(Of Button) In {Function() Update.dlDefault, Function() Update.btnDlMain}
                Later(Sub() install().PerformClick())
                Answer(DialogResult.Yes)
                Assert.Equal("Update failed.", Answer(DialogResult.OK))
            Next
            OnUi(Sub()
                     Assert.Equal("2.0.0.0", Update.lblDefVer.Text)
                     Assert.Equal("2.0.0.0", Update.lblMainCurrVer.Text)
                 End Sub)
        Finally
            CloseUpdate()
            ' StartServer rebuilds the data folder and starts a new process for the tests that
            ' follow.
            StartServer()
        End Try
    End Sub

    <Fact>
    Public Sub StoppedServerFailsAndTheProgramGoesOn()
        ' With the server down before the check, the remote label reads "Update failed." and the
        ' main window must stay open.
        StopServer()
        Try
            CheckForUpdates()
            OnUi(Sub()
                     Assert.Equal("Update failed.", Update.lblMainRemVer.Text)
                     Assert.False(Update.btnDlMain.Enabled)
                 End Sub)
            CloseUpdate()
            Assert.True(OnUi(Function() Main.Visible))
        Finally
            StartServer()
        End Try
    End Sub
End Class
