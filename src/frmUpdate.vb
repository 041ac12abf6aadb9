''' <summary>
''' Compares the running program's four-part version and the Version key of default.ini against
''' versions reported by an update service, and lets the user download either newer item.
''' CheckForUpdates starts a background thread running CheckUps, which fetches both remote versions,
''' stores them in the form's fields and sends label, notes and button changes back to the UI thread
''' through Invoke. The mainsucc and defsucc flags set there gate UpdateMain and UpdateDefault, so a
''' download can only start after a successful check. Both downloads run GetFile as a task while the
''' UI thread polls its progress. CheckForUpdatesSilent repeats the comparison synchronously and
''' reports results through ByRef arguments without touching the form.
''' </summary>
Public Class frmUpdate

    Public Function GetCurrentVersion() As Tuple(Of Integer, Integer, Integer, Integer)
        Dim dparts() As String = Split(Application.ProductVersion, ".")
        Return New Tuple(Of Integer, Integer, Integer, Integer)(dparts(0), dparts(1), dparts(2), dparts(3))
    End Function

    ''' <summary>
    ''' Reads Description/Version from default.ini beside the executable. A missing key, or fewer
    ''' than four dot-separated parts, yields (0, 0, 0, 0), so any remote version above zero
    ''' compares as newer. Parts beyond the fourth are ignored, so "2.1.0.5.9" gives (2, 1, 0, 5).
    ''' </summary>
    Public Function GetCurrentDefaultVersion() As Tuple(Of Integer, Integer, Integer, Integer)
        Dim defini As New IniFile.IniFile(Application.StartupPath & "\default.ini")
        If defini.ContainsKey("Description", "Version") = False Then Return New Tuple(Of Integer, Integer, Integer, Integer)(0, 0, 0, 0)
        Dim parts() As String = Split(defini.GetKey("Description", "Version"), ".")
        If parts.Count < 4 Then Return New Tuple(Of Integer, Integer, Integer, Integer)(0, 0, 0, 0)
        Return New Tuple(Of Integer, Integer, Integer, Integer)(parts(0), parts(1), parts(2), parts(3))
    End Function

    ''' <summary>
    ''' Returns True only when newver is strictly greater. Fields are compared from most to least
    ''' significant, stopping at the first difference. For example, current (1, 4, 9, 9) against new
    ''' (1, 5, 0, 0) returns True at the second field, while equal tuples fall through every check
    ''' and return False.
    ''' </summary>
    Private Function CompareNewer(ByVal vercomparewith As Tuple(Of Integer, Integer, Integer, Integer), ByVal newver As Tuple(Of Integer, Integer, Integer, Integer)) As Boolean
        If newver.Item1 < vercomparewith.Item1 Then Return False
        If newver.Item1 > vercomparewith.Item1 Then Return True
        If newver.Item2 < vercomparewith.Item2 Then Return False
        If newver.Item2 > vercomparewith.Item2 Then Return True
        If newver.Item3 < vercomparewith.Item3 Then Return False
        If newver.Item3 > vercomparewith.Item3 Then Return True
        If newver.Item4 < vercomparewith.Item4 Then Return False
        If newver.Item4 > vercomparewith.Item4 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' These hold the program's remote version string, URL and notes as returned by the service.
    ''' They are written on the worker thread before the invoked delegates read them.
    ''' </summary>
    Dim guiver As String = ""
    Dim guiurl As String = ""
    Dim guinotes As String = ""
    ''' <summary>
    ''' These are the same three values for default.ini, which is queried under its own service
    ''' name.
    ''' </summary>
    Dim defver As String = ""
    Dim defurl As String = ""
    Dim defnotes As String = ""
    ''' <summary>
    ''' CheckUps sets these flags and the Shown handler resets them. UpdateMain and UpdateDefault
    ''' return at once while their flag is False.
    ''' </summary>
    Dim defsucc As Boolean = False
    Dim mainsucc As Boolean = False

    ''' <summary>
    ''' Runs on a worker thread, so every control change goes through Me.Invoke.
    ''' </summary>
    Private Sub CheckUps()
        Dim svc As New clsClientFunctions
        svc.AutomaticConnect()
        ' With no connection both halves are marked failed, but the download buttons are not
        ' touched here, so they keep their previous state.
        If svc.IsConnected = False Then
            Me.Invoke(Sub()
                          lblMainRemVer.Text = "Update failed."
                          lblDefRemVer.Text = "Update failed."
                      End Sub)
            mainsucc = False
            defsucc = False
            Return
        End If
        ' Both queries share one connection, and each Boolean result decides which branch below
        ' updates that half of the form.
        mainsucc = svc.GetVersion("k2pdfoptgui", guiver, guiurl, guinotes)
        defsucc = svc.GetVersion("k2pdfoptguidefault", defver, defurl, defnotes)
        svc.Disconnect()
        If mainsucc = True Then
            Me.Invoke(Sub()
                          lblMainRemVer.Text = guiver
                          ' The download button is enabled only for a strictly newer remote
                          ' version. An unparsable remote string becomes (0, 0, 0, 0) and never
                          ' enables it.
                          If CompareNewer(GetCurrentVersion(), StringToVer(guiver)) = True Then
                              btnDlMain.Enabled = True
                          Else
                              btnDlMain.Enabled = False
                          End If

                          ' Notes arrive with <br> separators, which are turned into line breaks
                          ' for the textbox.
                          tbMainMsg.Text = "Notes:" & vbCrLf & Replace(guinotes, "<br>", vbCrLf)
                      End Sub)
        Else
            Me.Invoke(Sub()
                          lblMainRemVer.Text = "Update failed."
                          btnDlMain.Enabled = False
                      End Sub)
        End If
        If defsucc = True Then
            Me.Invoke(Sub()
                          lblDefRemVer.Text = defver
                          ' Compared against default.ini's own Version key rather than the program
                          ' version, so the two items are judged independently.
                          If CompareNewer(GetCurrentDefaultVersion(), StringToVer(defver)) = True Then
                              dlDefault.Enabled = True
                          Else
                              dlDefault.Enabled = False
                          End If
                          tbDefMsg.Text = "Notes:" & vbCrLf & Replace(defnotes, "<br>", vbCrLf)
                      End Sub)
        Else
            Me.Invoke(Sub()
                          lblDefRemVer.Text = "Update failed."
                          dlDefault.Enabled = False
                      End Sub)
        End If

        svc.Disconnect()

    End Sub

    ''' <summary>
    ''' The silent flag skips only the confirmation prompt. The labels show Checking... until the
    ''' worker thread replaces them.
    ''' </summary>
    Public Sub CheckForUpdates(ByVal silent As Boolean)
        If silent = False Then
            If MessageBox.Show("k2pdfopt GUI will go online to check for program updates." & vbCrLf & vbCrLf & "Proceed?", "Online confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then Return
        End If
        lblDefRemVer.Text = "Checking..."
        lblMainRemVer.Text = "Checking..."
        ' The network calls run off the UI thread so the form stays responsive. The thread is not
        ' kept or joined.
        Dim t As New System.Threading.Thread(AddressOf CheckUps)
        t.Start()
    End Sub

    Private Function VerToString(ByVal ver As Tuple(Of Integer, Integer, Integer, Integer)) As String
        Return ver.Item1 & "." & ver.Item2 & "." & ver.Item3 & "." & ver.Item4
    End Function

    ''' <summary>
    ''' Accepts exactly four parts that each pass IsNumeric. Inputs such as "1.2.3" or "1.2.x.4"
    ''' return (0, 0, 0, 0), which CompareNewer never treats as newer than anything.
    ''' </summary>
    Private Function StringToVer(ByVal s As String) As Tuple(Of Integer, Integer, Integer, Integer)
        Dim sparts() As String = Split(s, ".")
        If sparts.Count = 4 Then
            For j As Integer = 0 To 3
                If IsNumeric(sparts(j)) = False Then Return New Tuple(Of Integer, Integer, Integer, Integer)(0, 0, 0, 0)
            Next
        Else
            Return New Tuple(Of Integer, Integer, Integer, Integer)(0, 0, 0, 0)
        End If
        Return New Tuple(Of Integer, Integer, Integer, Integer)(sparts(0), sparts(1), sparts(2), sparts(3))
    End Function

    ''' <summary>
    ''' Each time the form appears it shows the local versions, clears the remote state and buttons,
    ''' then asks to go online. Declining leaves the labels at Please check...
    ''' </summary>
    Private Sub frmUpdate_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        lblMainCurrVer.Text = VerToString(GetCurrentVersion())
        lblDefVer.Text = VerToString(GetCurrentDefaultVersion())
        lblDefRemVer.Text = "Please check..."
        lblMainRemVer.Text = "Please check..."
        btnDlMain.Enabled = False
        dlDefault.Enabled = False
        mainsucc = False
        defsucc = False
        CheckForUpdates(False)
    End Sub

    ''' <summary>
    ''' Gives yes/no answers without touching controls or the success flags. The remote version
    ''' strings come back through MainNewVer and DefNewVer. If the connection fails, both flags are
    ''' False and the strings are left as the caller passed them.
    ''' </summary>
    Public Sub CheckForUpdatesSilent(ByRef MainReturn As Boolean, ByRef DefReturn As Boolean, ByRef MainNewVer As String, ByRef DefNewVer As String)
        Dim svc As New clsClientFunctions
        svc.AutomaticConnect()
        If svc.IsConnected = False Then
            MainReturn = False
            DefReturn = False
            Return
        End If

        Dim url As String = ""
        Dim notes As String = ""
        ' The Boolean results are not checked, and both calls share the url and notes variables.
        ' Whatever string ends up in each version argument is compared, and an unparsable one
        ' yields False.
        svc.GetVersion("k2pdfoptgui", MainNewVer, url, notes)
        svc.GetVersion("k2pdfoptguidefault", DefNewVer, url, notes)
        svc.Disconnect()
        MainReturn = CompareNewer(GetCurrentVersion(), StringToVer(MainNewVer))
        DefReturn = CompareNewer(GetCurrentDefaultVersion(), StringToVer(DefNewVer))
    End Sub

    ''' <summary>
    ''' Downloads to defaultnew.tmp first and replaces default.ini only after the transfer reports
    ''' success, so a failed download leaves the existing file untouched.
    ''' </summary>
    Private Sub UpdateDefault()
        If defsucc = False Then
            Return
        End If
        If MessageBox.Show("k2pdfopt GUI will go online to download and install a new default.ini." & vbCrLf & vbCrLf & "Proceed?", "Online confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then Return
        Dim svc As New clsClientFunctions
        svc.AutomaticConnect()
        If svc.IsConnected = False Then
            MessageBox.Show("Could not connect to update server." & vbCrLf & "Please try again later.", "Update failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim res As Boolean = True
        Dim t2 As Task(Of Boolean) = New Task(Of Boolean)(Function() As Boolean
                                                              Return True
                                                          End Function)

        Try
            Dim progvar As Double = 0.0
            ' GetFile runs on a pool thread while this loop pumps messages with DoEvents every 30
            ' ms and copies progvar into the progress bar. Because progvar is captured by the
            ' lambda, the loop sees any value written to it during the download.
            t2 = Task(Of Boolean).Factory.StartNew(Function() svc.GetFile("k2pdfoptguidefault", Application.StartupPath & "\defaultnew.tmp", progvar))
            While (Not (t2.IsCompleted OrElse t2.IsCanceled) AndAlso Not t2.IsFaulted)
                System.Threading.Thread.Sleep(30)
                Application.DoEvents()
                pgbmain.Value = CInt(progvar)
            End While
        Catch
            res = False
        End Try
        If IsNothing(t2) = False Then
            ' Replacement requires a fault-free task, a True result from GetFile and no exception
            ' in the loop. The shown version is then read back from the new file.
            If Not t2.IsFaulted AndAlso t2.Result AndAlso res <> False Then
                IO.File.Delete(Application.StartupPath & "\default.ini")
                IO.File.Move(Application.StartupPath & "\defaultnew.tmp", Application.StartupPath & "\default.ini")
                lblDefVer.Text = VerToString(GetCurrentDefaultVersion())
                dlDefault.Enabled = False
                tbDefMsg.Text = "Please note that you must" & vbCrLf & "reload the new default" & vbCrLf & "commands or merge them with" & vbCrLf & "your profile via the" & vbCrLf & "main menu!"
                svc.Disconnect()
            Else
                lblDefVer.Text = "Update failed."
                svc.Disconnect()
            End If
        Else
            lblDefVer.Text = "Update failed."
            svc.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Saves the package as update.tar.gz beside the executable. After a second confirmation it
    ''' starts k2updater.exe, sets frmMain.doclose and closes this form. Declining at that point
    ''' deletes the downloaded package.
    ''' </summary>
    Private Sub UpdateMain()
        If mainsucc = False Then Return
        If MessageBox.Show("k2pdfopt GUI will go online to download and install a new program version." & vbCrLf & vbCrLf & "Proceed?", "Online confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then Return
        Dim svc As New clsClientFunctions
        svc.AutomaticConnect()
        If svc.IsConnected = False Then
            MessageBox.Show("Could not connect to update server." & vbCrLf & "Please try again later.", "Update failed.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim res As Boolean = True
        Dim t2 As Task(Of Boolean) = New Task(Of Boolean)(Function() As Boolean
                                                              Return True
                                                          End Function)
        Try
            Dim progvar As Double = 0.0
            ' Uses the same polling loop as UpdateDefault, but the file is left for the external
            ' updater instead of being moved into place.
            t2 = Task(Of Boolean).Factory.StartNew(Function() svc.GetFile("k2pdfoptgui", Application.StartupPath & "\update.tar.gz", progvar))
            While (Not (t2.IsCompleted OrElse t2.IsCanceled) AndAlso Not t2.IsFaulted)
                System.Threading.Thread.Sleep(30)
                Application.DoEvents()
                pgbmain.Value = CInt(progvar)
            End While
        Catch
            res = False
        End Try
        If IsNothing(t2) = False Then
            If Not t2.IsFaulted AndAlso t2.Result AndAlso res <> False Then
                If MessageBox.Show("k2pdfopt GUI will be closed to install the update." & vbCrLf & vbCrLf & "WARNING: Your configuration will be reset to default!" & vbCrLf & "Your custom profiles will not be changed." & vbCrLf & vbCrLf & "Proceed?", "Update confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                    IO.File.Delete(Application.StartupPath & "\update.tar.gz")
                    svc.Disconnect()
                    Return
                End If
                svc.Disconnect()
                System.Diagnostics.Process.Start(Application.StartupPath & "\k2updater.exe")
                frmMain.doclose = True
                Me.Close()
            Else
                ' The failure is written to the current-version label, while the remote label and
                ' download button keep their state.
                svc.Disconnect()
                lblMainCurrVer.Text = "Update failed."
            End If
        Else
            svc.Disconnect()
            lblMainCurrVer.Text = "Update failed."
        End If
    End Sub

    ''' <summary>
    ''' Lets the user repeat the check, prompting for confirmation again each time.
    ''' </summary>
    Private Sub btnDoUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnDoUpdate.Click
        CheckForUpdates(False)
    End Sub

    Private Sub btnDlMain_Click(sender As System.Object, e As System.EventArgs) Handles btnDlMain.Click
        UpdateMain()
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, which UpdateDefault keeps responsive with DoEvents during the
    ''' download.
    ''' </summary>
    Private Sub dlDefault_Click(sender As System.Object, e As System.EventArgs) Handles dlDefault.Click
        UpdateDefault()
    End Sub

End Class
