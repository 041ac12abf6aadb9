' Options dialog for the k2pdfopt executable path, the conversion folder and the Tesseract path,
' plus download of Tesseract language data. Shown reloads the configuration, checks the k2pdfopt
' path and fills the language list from tesseractlanguages.ini in the startup folder. The download
' handler polls the web task and the extractor process with Application.DoEvents, so a second
' click on the same button can set DoCancel and end the wait. OK saves the configuration; Cancel
' closes without saving.
Imports k2pdfoptgui_2._0.modTools, k2pdfoptgui_2._0.modConfiguration, k2pdfoptgui_2._0.modK2Tools
Imports System.Net

Public Class frmOptions
    ''' <summary>
    ''' Set by the second click on the download button and read by the download handler's wait
    ''' loops; it is reset to False whenever a new download starts.
    ''' </summary>
    Private DoCancel As Boolean = False

    Private Sub frmOptions_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'Load config (from frmMain) in case we open the window from the frmProgress (failed conversions)
        LoadConfig(False)

        ' "Not found" is the marker this code compares against, so the search result is used only
        ' when it differs.
        Dim tmpk2pdfpath As String = "Not found"
        If Not IO.File.Exists(tbk2pdfpath.Text) Then
            ' The search runs only when the loaded path does not point to an existing file.
            tmpk2pdfpath = searchk2pdfopt()
        End If
        'Parse the settings, or alert
        If Not IO.File.Exists(tbk2pdfpath.Text) AndAlso tmpk2pdfpath <> "Not found" Then
            tbk2pdfpath.Text = tmpk2pdfpath
        End If
        ' The colour is set here as well as in TextChanged, because TextChanged does not fire when
        ' the loaded path is left unchanged.
        If Not IO.File.Exists(tbk2pdfpath.Text) Then
            tbk2pdfpath.ForeColor = Color.Red
        Else
            tbk2pdfpath.ForeColor = Color.Green
        End If

        Call UpdateList()

        ' Selects the first language by default, so the download and copy buttons have an item to
        ' look up.
        If cbTessFiles.SelectedIndex < 0 Then cbTessFiles.SelectedIndex = 0
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without calling SaveConfig, so edits made in the dialog are dropped.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub UpdateList()
        ''Get the Tesseract languages.ini - Structure [Language]::[Download_url]
        Dim tlini As New IniFile.IniFile(Application.StartupPath & "\tesseractlanguages.ini")
        cbTessFiles.Items.Clear()
        ' The entries of the Languages section are passed through sortlist before they are shown.
        Dim keylist As List(Of String) = sortlist(tlini("Languages").ToList)
        cbTessFiles.Items.AddRange(keylist.ToArray)
    End Sub

    Private Sub btnDLTessFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDLTessFile.Click
        ' The button caption doubles as state: while a download runs it reads "Cancel", and a
        ' click only raises the flag for the running handler.
        If btnDLTessFile.Text = "Cancel" Then
            DoCancel = True
            Return
        Else
            DoCancel = False
        End If
        'Online confirmation
        If MessageBox.Show("k2pdfopt GUI will go online to download the language file." & vbNewLine & vbNewLine & "Proceed?", "Online confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then Return
        'Dismiss all other controls
        For Each c As Control In Me.Controls
            ' Me.Controls holds only the form's direct children: the tab control, OK and Cancel.
            ' The tab control stays enabled, as the button that cancels sits in it.
            c.Enabled = c Is TabControl1
        Next
        For Each c As Control In GroupBox2.Controls
            c.Enabled = False
        Next
        btnDLTessFile.Text = "Cancel"
        btnDLTessFile.Enabled = True

        ''Get the Tesseract languages.ini - Structure [Language]::[Download_url]
        Dim tlini As New IniFile.IniFile(Application.StartupPath & "\tesseractlanguages.ini")
        ' An item that has no key in the Languages section skips the download, and only the
        ' controls are restored.
        If tlini.ContainsKey("Languages", cbTessFiles.SelectedItem) Then
            'Get the URL
            Dim url As String = tlini.GetKey("Languages", cbTessFiles.SelectedItem)
            'Download it - Using a WebClient to be asyncronous
            Dim wc As New WebClient
            Dim applicationdata As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            ' Downloads and extraction go to a Tesseract folder under the common application data
            ' folder, which is created on first use.
            If Not IO.Directory.Exists(applicationdata & "\Tesseract") Then IO.Directory.CreateDirectory(applicationdata & "\Tesseract")
            applicationdata = applicationdata & "\Tesseract"
            ' Any leftover archive from an earlier run is deleted first; if the delete fails, the
            ' error is ignored.
            If IO.File.Exists(applicationdata & "\newlang.tar.gz") Then 'Already exists!
                Try
                    IO.File.Delete(applicationdata & "\newlang.tar.gz")
                Catch ex As Exception

                End Try
            End If
            ' The task is polled rather than awaited, and DoEvents keeps the form responsive so
            ' the Cancel click can get through.
            Dim dl As Task = wc.DownloadFileTaskAsync(New Uri(url), applicationdata & "\newlang.tar.gz")
            While Not dl.IsCompleted And (DoCancel = False)
                Application.DoEvents()
            End While
            ' A faulted task wraps the real error in an AggregateException, so the message shown
            ' comes from its InnerException.
            If dl.IsFaulted Then
                MessageBox.Show("Could not download the language file." & vbNewLine & vbNewLine & dl.Exception.InnerException.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf DoCancel = False Then
                'Extract the TAR.GZ file, using tartool (internal process or console application)
                Dim ptmp As Process = Process.Start(Application.StartupPath & "\tartool.exe", """" & applicationdata & "\newlang.tar.gz"" """ & applicationdata & """")
                'Wait for finish
                While ptmp.HasExited = False And (DoCancel = False)
                    ' Pumps messages while tartool runs, so a Cancel click can stop the wait
                    ' before the process exits.
                    Application.DoEvents()
                End While
                'Allow cancel and close the process at any time.
                If DoCancel = True Then
                    Try
                        ' Asks the extractor to close its main window; errors from this request
                        ' are ignored.
                        ptmp.CloseMainWindow()
                    Catch ex As Exception

                    End Try
                End If
                'Set the path to Tesseract
                If Not DoCancel Then tbTessPath.Text = applicationdata & "\tesseract-ocr"
            Else
                ' On cancel the pending WebClient download is stopped before the client is
                ' disposed.
                wc.CancelAsync()
            End If
            wc.Dispose()

        End If
        ' Reached on success, failure, cancel or an unknown language alike, so the controls are
        ' always restored.
        btnDLTessFile.Text = "Download and install"

        ' Re-enables every direct child and every control in GroupBox2.
        For Each c As Control In Me.Controls
            c.Enabled = True
        Next
        For Each c As Control In GroupBox2.Controls
            c.Enabled = True
        Next

    End Sub

    Private Sub tbk2pdfpath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbk2pdfpath.TextChanged
        ' Gives immediate red or green feedback on whether the typed or chosen path exists.
        If Not IO.File.Exists(tbk2pdfpath.Text) Then
            tbk2pdfpath.ForeColor = Color.Red
        Else
            tbk2pdfpath.ForeColor = Color.Green
        End If
    End Sub

    Private Sub btnSelConv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelConv.Click
        Dim fdlg As New FolderBrowserDialog
        ' Cancelling the dialog leaves the current path unchanged; the same holds for the other
        ' two selectors.
        If fdlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
        tbConvPath.Text = fdlg.SelectedPath
    End Sub

    Private Sub btnSelTess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelTess.Click
        Dim fdlg As New FolderBrowserDialog
        If fdlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
        tbTessPath.Text = fdlg.SelectedPath
    End Sub

    Private Sub btnSelPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelPath.Click
        Dim fdlg As New OpenFileDialog
        fdlg.Filter = "Executable|*.exe"
        ' Pre-fills the expected executable name, and the filter limits the list to .exe files.
        fdlg.FileName = "k2pdfopt.exe"
        If fdlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
        tbk2pdfpath.Text = fdlg.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The configuration is saved before DialogResult is set, so the caller sees OK only after
        ' the save.
        SaveConfig()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Copies the selected language's download URL, which lets the user fetch the file by hand.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Get the Tesseract languages.ini - Structure [Language]::[Download_url]
        Dim tlini As New IniFile.IniFile(Application.StartupPath & "\tesseractlanguages.ini")
        If tlini.ContainsKey("Languages", cbTessFiles.SelectedItem) Then
            'Get the URL
            Dim url As String = tlini.GetKey("Languages", cbTessFiles.SelectedItem)
            Try
                ' Clipboard.SetText can throw while another process holds the clipboard, so the
                ' error is shown instead of crashing.
                Clipboard.SetText(url)
            Catch ex As Exception
                MessageBox.Show("Clipboard error. Please try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
End Class
