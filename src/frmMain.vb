' The form keeps a current profile of commands and a list of input files, and builds one tab page
' per command category, with a checkbox and value controls for each command. Each control change
' is written back into CurrentProfile, and OptionString is then re-rendered into tbCurrCmdLine, so
' the profile always carries what the user last set. Generated controls encode their command in
' their names ("name_cap" and "name_v_index"), and the change handlers split those names on "_" to
' find the command again. On Shown the form lays out its controls, checks for k2pdfopt.exe, loads
' last.ini or default.ini, and may start a background update check. On closing it saves the
' configuration and writes the profile to last.ini.
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports System.Runtime.InteropServices
Imports k2pdfoptgui_2._0.IniFile

Public Class frmMain

    ''' <summary>
    ''' While True, Shown loads default.ini even if last.ini exists and shows the welcome tooltip.
    ''' </summary>
    Public IsFirstStart As Boolean = True

    ''' <summary>
    ''' Holds the last state that was not Minimized, since Resize skips the minimized case.
    ''' </summary>
    Public lastwindowstate As FormWindowState = FormWindowState.Normal

    ''' <summary>
    ''' Sent once in Load with a text, so that tbAdditional shows that text as a grey placeholder
    ''' while it is empty.
    ''' </summary>
    Private Const MSG_SETCUE As Int32 = &H1501
    ''' <summary>
    ''' The lParam is marshalled as a wide string so the cue text reaches the edit control as a
    ''' UTF-16 pointer.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" ( _
        ByVal hWnd As IntPtr, _
        ByVal msg As Integer, _
        ByVal wParam As Integer, _
        <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Integer

    ''' <summary>
    ''' Nothing until LoadProfile runs, and the change handlers and FormClosing read it without
    ''' checking.
    ''' </summary>
    Public CurrentProfile As clsProfile
    ''' <summary>
    ''' Created in Load, and kept in the same order as the ListView items, which RemoveFiles depends
    ''' on.
    ''' </summary>
    Public CurrentFileList As List(Of String)

    'Close condition, set by the update dialog
    Public doclose As Boolean = False

    ''' <summary>
    ''' Creates one tab per distinct category, in order of first appearance, so categories A, B, A
    ''' give the tabs A and B. Each tab's Name is the category, which lets RefreshTabs index
    ''' tcCommands.TabPages by category.
    ''' </summary>
    Private Sub AddTabPages(ByVal profile As clsProfile)
        If IsNothing(profile.Commands) Then Exit Sub

        Dim cats As New List(Of String)
        For a As Integer = 0 To profile.Commands.Count - 1 'first, determine all categories in commands
            If cats.Contains(profile.Commands(a).Category) = False Then cats.Add(profile.Commands(a).Category)
        Next

        For a As Integer = 0 To cats.Count - 1
            Dim tp As New TabPage
            tp.Name = cats(a)
            tp.Text = cats(a)
            tp.BackColor = Color.White
            tp.AutoScroll = True
            ' Counts the checkboxes placed on this tab so far, and RefreshTabs turns it into a row
            ' position.
            tp.Tag = 0 'controls added
            tcCommands.TabPages.Add(tp)
        Next
    End Sub

    ''' <summary>
    ''' The name given here is what the change handlers later split to find the command and value
    ''' index.
    ''' </summary>
    Private Sub PlaceControl(ByRef t As Control, ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal name As String)
        t.Name = name
        t.Width = width
        t.Left = left
        t.Top = top
    End Sub

    ''' <summary>
    ''' Throws away every tab and control and rebuilds them from the profile. Each checkbox and its
    ''' value controls share one 25-pixel row on their category's tab.
    ''' </summary>
    Private Sub RefreshTabs(ByVal profile As clsProfile)

        If IsNothing(profile.Commands) Then Exit Sub

        'dispose all controls (from copies of the collections, as a disposed control leaves them)
        For Each Tabpage As TabPage In tcCommands.TabPages.Cast(Of TabPage).ToList
            For Each ctrl As Control In Tabpage.Controls.Cast(Of Control).ToList
                ctrl.Dispose()
            Next
            Tabpage.Dispose()
        Next

        'Set command line box and additional options
        tbAdditional.Text = profile.AdditionalOptions

        tcCommands.TabPages.Clear()
        Me.AddTabPages(profile)

        For a As Integer = 0 To profile.Commands.Count - 1
            Dim curr As clsCommand = profile.Commands(a)
            Dim control As New CheckBox
            ' The handlers take only the text before the first "_" as the command name, so the
            ' lookup finds a command only when its name has no underscore.
            control.Name = curr.Name & "_cap"
            control.Text = Replace(curr.Caption, "<br>", vbNewLine)
            control.Checked = curr.Checked
            ' Row n on a tab sits at n*25+10, so the third checkbox (Tag = 2) gets Top 60.
            control.Top = CInt(tcCommands.TabPages(curr.Category).Tag) * 25 + 10
            control.Left = 10
            control.AutoSize = True
            Me.ToolTip1.SetToolTip(control, Replace(curr.Tooltip, "<br>", vbNewLine))

            ' Value controls start at the profile's ValueGap and move right by their width plus 5.
            ' With ValueGap 200 and widths 50 and 80, they land at Left 200 and 255.
            Dim Left As Integer = profile.ValueGap
            For i As Integer = 0 To curr.Values.Count - 1 'Add texts and other controls
                Select Case curr.Values(i).ValueType
                    Case clsValue.enumValueType.Textbox
                        ' If the cast or any property assignment throws, this value gets no
                        ' control and the loop moves on to the next value.
                        Try
                            Dim v As clsValueTextbox = curr.Values(i)
                            Dim con As New TextBox
                            Me.PlaceControl(con, Left, control.Top - 2, v.Width, curr.Name & "_v_" & i.ToString)
                            ' The text is set before TextChanged is hooked, so filling in the
                            ' initial value does not run tbchange.
                            con.Text = v.InitialValue
                            Left = Left + v.Width + 5 'auto-increasing left property
                            ToolTip1.SetToolTip(con, Replace(curr.Tooltip, "<br>", vbNewLine))
                            tcCommands.TabPages(curr.Category).Controls.Add(con)
                            AddHandler con.TextChanged, AddressOf Me.tbchange
                            AddHandler con.MouseEnter, AddressOf Me.BasicMouseEnter
                        Catch

                        End Try

                    Case clsValue.enumValueType.NumBox
                        Try
                            Dim v As clsValueNumBox = curr.Values(i)
                            Dim con As New NumericUpDown
                            Me.PlaceControl(con, Left, control.Top - 2, v.Width, curr.Name & "_v_" & i.ToString)
                            ' Minimum and Maximum are set before Value, because NumericUpDown
                            ' throws for a Value outside its range.
                            con.Minimum = v.Minimum
                            con.Maximum = v.Maximum
                            ' Clamps the stored value into range, so Minimum 0, Maximum 10 and
                            ' InitialValue 15 give 10.
                            con.Value = Math.Max(Math.Min(v.InitialValue, v.Maximum), v.Minimum)
                            Left = Left + v.Width + 5
                            con.Increment = v.Increment
                            con.DecimalPlaces = v.Decimals
                            ToolTip1.SetToolTip(con, Replace(curr.Tooltip, "<br>", vbNewLine))
                            tcCommands.TabPages(curr.Category).Controls.Add(con)
                            AddHandler con.ValueChanged, AddressOf Me.numchange
                            AddHandler con.MouseEnter, AddressOf Me.BasicMouseEnter
                        Catch

                        End Try

                    Case clsValue.enumValueType.Combobox
                        Try
                            Dim v As clsValueComboxBox = curr.Values(i)
                            Dim con As New ComboBox
                            Me.PlaceControl(con, Left, control.Top - 2, v.Width, curr.Name & "_v_" & i.ToString)
                            con.DropDownStyle = ComboBoxStyle.DropDownList 'Make it uneditable
                            Me.ToolTip1.SetToolTip(con, Replace(curr.Tooltip, "<br>", vbNewLine))
                            Left = Left + v.Width + 5 'auto-increasing left property
                            For Each itm As String In v.Items
                                con.Items.Add(itm)
                            Next
                            ' An index past the end falls back to the last item, so 5 with 3 items
                            ' gives 2. An empty list gives -1, which means no selection.
                            con.SelectedIndex = Math.Min(v.InitialIndex, (con.Items.Count - 1))
                            tcCommands.TabPages(curr.Category).Controls.Add(con)
                            AddHandler con.SelectedIndexChanged, AddressOf Me.cbchange
                            AddHandler con.MouseEnter, AddressOf Me.BasicMouseEnter
                        Catch

                        End Try
                End Select
            Next
            ' Hooked after Checked has been set, so the initial state does not run checkchange.
            AddHandler control.CheckedChanged, AddressOf Me.checkchange
            tcCommands.TabPages(curr.Category).Controls.Add(control)
            ' Moves this category's next checkbox down one row.
            tcCommands.TabPages(curr.Category).Tag = CInt(tcCommands.TabPages(curr.Category).Tag) + 1
        Next
    End Sub

    'Still event methods
    Private Sub tbchange(ByVal sender As Object, ByVal e As EventArgs)
        ' Writes the typed text into the value's InitialValue, so saving the profile keeps it.
        ' a(2) is the value index as a string and is converted implicitly when indexing Values.
        Dim p As String = DirectCast(sender, Control).Name
        Dim a() As String = Split(p, "_") 'name_v_ValueIndex
        For i As Integer = 0 To CurrentProfile.Commands.Count - 1
            If CurrentProfile.Commands(i).Name = a(0) Then
                DirectCast(CurrentProfile.Commands(i).Values(a(2)), clsValueTextbox).InitialValue = DirectCast(sender, TextBox).Text
                Exit For
            End If
        Next
        Me.tbCurrCmdLine.Text = CurrentProfile.OptionString
    End Sub

    ''' <summary>
    ''' Same lookup as tbchange, but stores the NumericUpDown's decimal Value.
    ''' </summary>
    Private Sub numchange(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As String = DirectCast(sender, Control).Name
        Dim a() As String = Split(p, "_") 'name_v_ValueIndex
        For i As Integer = 0 To CurrentProfile.Commands.Count - 1
            If CurrentProfile.Commands(i).Name = a(0) Then
                DirectCast(CurrentProfile.Commands(i).Values(a(2)), clsValueNumBox).InitialValue = DirectCast(sender, NumericUpDown).Value
                Exit For
            End If
        Next
        Me.tbCurrCmdLine.Text = CurrentProfile.OptionString
    End Sub

    ''' <summary>
    ''' Stores the selected position as the combo value's InitialIndex, so a later rebuild reselects
    ''' it.
    ''' </summary>
    Private Sub cbchange(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As String = DirectCast(sender, Control).Name
        Dim a() As String = Split(p, "_") 'name_v_ValueIndex
        For i As Integer = 0 To CurrentProfile.Commands.Count - 1
            If CurrentProfile.Commands(i).Name = a(0) Then
                DirectCast(CurrentProfile.Commands(i).Values(a(2)), clsValueComboxBox).InitialIndex = DirectCast(sender, ComboBox).SelectedIndex
                Exit For
            End If
        Next
        Me.tbCurrCmdLine.Text = CurrentProfile.OptionString
    End Sub

    ''' <summary>
    ''' The name here has the form "name_cap", so only a(0) is used.
    ''' </summary>
    Private Sub checkchange(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As String = DirectCast(sender, Control).Name
        Dim a() As String = Split(p, "_") 'name_cap
        For i As Integer = 0 To CurrentProfile.Commands.Count - 1
            If CurrentProfile.Commands(i).Name = a(0) Then
                CurrentProfile.Commands(i).Checked = DirectCast(sender, CheckBox).Checked
                Exit For
            End If
        Next
        Me.tbCurrCmdLine.Text = CurrentProfile.OptionString
    End Sub

    ''' <summary>
    ''' Also runs when RefreshTabs fills tbAdditional from a loaded profile.
    ''' </summary>
    Private Sub tbAdditional_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAdditional.TextChanged
        CurrentProfile.AdditionalOptions = tbAdditional.Text
        Me.tbCurrCmdLine.Text = CurrentProfile.OptionString
    End Sub

    ''' <summary>
    ''' Stretches the list and tabs down to just above the command line box and status strip. With
    ''' ClientSize.Height 600, ListView1.Top 80, a strip of 22 and a box of 20, the list height is
    ''' 600-80-7-22-20-5 = 466, and the box Top becomes 551.
    ''' </summary>
    Private Sub AutoArrange()
        '--- listview1 -----
        ListView1.Height = ClientSize.Height - ListView1.Top - 7 - StatusStrip1.Height - tbCurrCmdLine.Height - 5

        '--- tabcontrol--
        tcCommands.Height = ClientSize.Height - tcCommands.Top - 6 - StatusStrip1.Height - tbCurrCmdLine.Height - 5

        tbCurrCmdLine.Top = ListView1.Bottom + 5

        '--- All
        tcCommands.Width = ClientSize.Width - tcCommands.Left - 5
        tbAdditional.Width = ClientSize.Width - tbAdditional.Left - 7
        tbCurrCmdLine.Width = ClientSize.Width - tbCurrCmdLine.Left - 7
    End Sub

    ''' <summary>
    ''' Does nothing while no profile is loaded.
    ''' </summary>
    Public Sub RefreshGUIwithCurrent()
        If Not (IsNothing(CurrentProfile)) Then
            Me.RefreshTabs(CurrentProfile)
            Me.tslProfile.Text = "Profile: " & CurrentProfile.Name
            Me.tslProfile.ToolTipText = CurrentProfile.Description
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole profile. The command line box is refreshed after the tabs have been
    ''' rebuilt from it.
    ''' </summary>
    Public Sub LoadProfile(ByVal path As String)
        CurrentProfile = clsProfile.FromFile(path)
        Me.RefreshGUIwithCurrent()
        Me.tbCurrCmdLine.Text = CurrentProfile.OptionString
    End Sub

    ''' <summary>
    ''' Runs in order: layout first, then the k2pdfopt check, the profile load, the welcome tip and
    ''' the update check.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.AutoArrange()
        Me.UpdateError()
        If File.Exists(Application.StartupPath & "\last.ini") And IsFirstStart = False Then
            Me.LoadProfile(Application.StartupPath & "\last.ini")
        Else
            Me.LoadProfile(Application.StartupPath & "\default.ini")
        End If

        If Me.IsFirstStart = True Then
            Dim str As String = "Welcome to k2pdfopt GUI 2.0!" & vbNewLine & vbNewLine & _
                                "Please refer to the ReadMe.txt in the" & vbNewLine & "main program directory for help!" & vbNewLine & vbNewLine & "Enjoy!"

            ' Placed 150 pixels above the form's bottom edge and hidden by tmrCloseTT on its first
            ' tick.
            Me.ToolTip2.Show(str, Me, New Point(25, Me.Height - 150))
            Me.tmrCloseTT.Start()
        End If

        Me.DoAutoUpdate()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not (Me.WindowState = FormWindowState.Minimized) Then Me.lastwindowstate = Me.WindowState
        AutoArrange()
    End Sub

    'Manages and reloads the file list view
    Private Sub UpdateListView()
        ListView1.Items.Clear()
        If Not IsNothing(ListView1.SmallImageList) Then ListView1.SmallImageList.Dispose()
        If Not IsNothing(ListView1.LargeImageList) Then ListView1.LargeImageList.Dispose()
        ListView1.SmallImageList = New ImageList
        ListView1.LargeImageList = New ImageList

        For i As Integer = 0 To CurrentFileList.Count - 1
            Dim ext As String = Replace(Path.GetExtension(CurrentFileList(i)), ".", "")
            ' A file gone from the disk has no icon to extract.
            If ListView1.SmallImageList.Images.ContainsKey(ext) = False AndAlso File.Exists(CurrentFileList(i)) Then
                Dim ico As Icon = Icon.ExtractAssociatedIcon(CurrentFileList(i))
                Dim img As New Bitmap(ico.Width, ico.Height)
                Dim gfx As Graphics = Graphics.FromImage(img)
                gfx.DrawIcon(ico, 0, 0)
                gfx.Dispose()
                ' Black pixels from the blank bitmap background are made transparent, so only the
                ' icon shows.
                img.MakeTransparent(Color.Black)
                ListView1.SmallImageList.Images.Add(ext, img)
                ListView1.LargeImageList.Images.Add(ext, img)
                ico.Dispose()
            End If
            ' An item whose extension has no image in the lists is shown without an icon.
            ListView1.Items.Add(Path.GetFileName(CurrentFileList(i)), ext)
        Next
        Me.tslFiles.Text = CurrentFileList.Count.ToString() & " Files"
    End Sub

    Private Sub RemoveFiles()
        Dim newlist As New List(Of String)
        For i As Integer = 0 To CurrentFileList.Count - 1
            ' This relies on the ListView items being in the same order as CurrentFileList, which
            ' UpdateListView keeps by rebuilding the items from the list.
            If Me.ListView1.SelectedIndices.Contains(i) = False Then
                newlist.Add(CurrentFileList(i))
            End If
        Next
        CurrentFileList = newlist
        UpdateListView()
    End Sub

    ''' <summary>
    ''' Accepts only files that exist, have a .pdf or .djvu extension in any letter case, and are
    ''' not yet in the list. The duplicate test is an exact, case-sensitive string match.
    ''' </summary>
    Private Sub AddFiles(ByVal newfiles As List(Of String))
        For Each newfile As String In newfiles
            If CurrentFileList.Contains(newfile) = False And File.Exists(newfile) = True And (LCase(Path.GetExtension(newfile)) = ".pdf" Or LCase(Path.GetExtension(newfile)) = ".djvu") Then
                CurrentFileList.Add(newfile)
            End If
        Next
        UpdateListView()
    End Sub

    Private Sub SelectNewFiles()
        Dim [of] As New OpenFileDialog
        [of].Filter = "Documents|*.pdf;*.djvu"
        [of].Multiselect = True
        ' Cancel leaves the list unchanged; otherwise every chosen file goes through the same
        ' filters as dropped files.
        If [of].ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Me.AddFiles([of].FileNames.ToList)
    End Sub


    Private Sub OptionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem1.Click
        frmOptions.ShowDialog()
        Me.UpdateError()
    End Sub

    ''' <summary>
    ''' Load runs before Shown, so the file list exists before any file command or drop can reach
    ''' AddFiles.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call LoadConfig(True)
        SendMessage(Me.tbAdditional.Handle, _
                MSG_SETCUE, 0, "Additional command line options")

        CurrentFileList = New List(Of String)
    End Sub

    ''' <summary>
    ''' Opens the conversion dialog only when a profile is loaded and at least one file is listed.
    ''' </summary>
    Private Sub BeginConvertToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeginConvertToolStripMenuItem.Click
        If IsNothing(CurrentFileList) = False Then
            If IsNothing(CurrentProfile) Then Exit Sub
            If CurrentFileList.Count = 0 Then Exit Sub
            frmPerformConvert.ShowDialog()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SelectNewFiles()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        RemoveFiles()
    End Sub

    Private Sub AddFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddFilesToolStripMenuItem.Click
        SelectNewFiles()
    End Sub

    Private Sub RemoveSelectedFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSelectedFilesToolStripMenuItem.Click
        RemoveFiles()
    End Sub

    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops get an effect; AddFiles later filters out the unsuitable ones.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.All
    End Sub

    Private Sub ListView1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = e.Data.GetData(DataFormats.FileDrop)
            AddFiles(files.ToList)
        End If
    End Sub

    ''' <summary>
    ''' Removes any tmp.ini left by a merge, then saves the current profile as last.ini, named
    ''' "Last", for the next start.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            File.Delete(Application.StartupPath & "\tmp.ini")
        Catch ex As Exception

        End Try

        SaveConfig()
        CurrentProfile.Name = "Last"
        CurrentProfile.Description = "The profile that was in use on the last program shutdown"
        CurrentProfile.SaveProfileAs(Application.StartupPath & "\last.ini")
    End Sub

    Private Sub LoadProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadProfileToolStripMenuItem.Click
        Dim [of] As New OpenFileDialog
        [of].Filter = "INI Files|*.ini"
        If [of].ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Me.LoadProfile([of].FileName)
    End Sub

    Private Sub SaveProfileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveProfileToolStripMenuItem.Click
        If IsNothing(CurrentProfile) = False Then
            ' The path comparison ignores case. A modified default profile is redirected to
            ' default_mod.ini, and its Name gets " Modified".
            If CurrentProfile.Name = "Default" And LCase(CurrentProfile.Filename) = LCase(Application.StartupPath & "\default.ini") Then
                'default.ini is never overwritten, so that updates can replace it
                CurrentProfile.Name &= " Modified"
                CurrentProfile.Filename = Application.StartupPath & "\default_mod.ini"
            End If

            CurrentProfile.SaveProfile()
        End If

        RefreshGUIwithCurrent()
    End Sub

    Private Sub SaveProfileAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveProfileAsToolStripMenuItem.Click
        ' The dialog's text fields are read after it has closed.
        If frmSaveProfileAs.ShowDialog(CurrentProfile) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' Nothing is saved when the filename is empty or is default.ini in any letter case, but
        ' the GUI is still refreshed.
        If (frmSaveProfileAs.tbFilename.Text <> "") And (LCase(frmSaveProfileAs.tbFilename.Text) <> (LCase(Application.StartupPath & "\default.ini"))) Then
            ' A profile may not be saved under the name "Default", so "_mod" is appended to it.
            If frmSaveProfileAs.tbName.Text = "Default" Then
                'NO, SILLY USER!
                frmSaveProfileAs.tbName.Text &= "_mod"
            End If

            CurrentProfile.Name = frmSaveProfileAs.tbName.Text
            CurrentProfile.Description = frmSaveProfileAs.tbDescription.Text
            CurrentProfile.Filename = frmSaveProfileAs.tbFilename.Text
            CurrentProfile.SaveProfileAs(frmSaveProfileAs.tbFilename.Text)
        End If

        RefreshGUIwithCurrent()
    End Sub

    Private Sub LoadDefaultProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDefaultProfileToolStripMenuItem.Click
        LoadProfile(Application.StartupPath & "\default.ini")
    End Sub

    ''' <summary>
    ''' Writes the current profile to tmp.ini and adds whole sections from default.ini that it
    ''' lacks, skipping Description and GeneralOptions. A section that is already present is left as
    ''' it is, even if default.ini has more keys in it.
    ''' </summary>
    Private Sub MergeCurrentWithDefaultProfileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MergeCurrentWithDefaultProfileToolStripMenuItem.Click
        Dim defa As New IniFile.IniFile(Application.StartupPath & "\default.ini")
        Dim currentfile As String = CurrentProfile.Filename
        CurrentProfile.SaveProfileAs(Application.StartupPath & "\tmp.ini")
        Dim curr As New IniFile.IniFile(Application.StartupPath & "\tmp.ini")

        'Merge all new keys into the current ini-file
        For i As Integer = 0 To defa.SectionCount - 1
            If defa.Sections(i) <> "Description" AndAlso defa.Sections(i) <> "GeneralOptions" AndAlso Not (curr.Sections.Contains(defa.Sections(i))) Then
                'if section is not defined, do it.
                For t As Integer = 0 To defa(defa.Sections(i)).Count - 1
                    ' defa(section) yields that section's key names, and each key is copied with
                    ' its value from default.ini.
                    curr.SetKey(defa.Sections(i), defa(defa.Sections(i))(t), defa.GetKey(defa.Sections(i), defa(defa.Sections(i))(t)))
                Next
            End If
        Next

        curr.Save()
        ' Reloading from tmp.ini rebuilds the tabs so the merged commands appear.
        LoadProfile(Application.StartupPath & "\tmp.ini")
        Try
            File.Delete(Application.StartupPath & "\tmp.ini")
        Catch ex As Exception

        End Try
        ' Restores the original path, so a later Save writes there and not to the deleted tmp.ini.
        CurrentProfile.Filename = currentfile
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' When CheckK2 fails, the path found by searchk2pdfopt goes into the options dialog's path
    ''' box. The literal result "Not found" leaves the error text in the status strip.
    ''' </summary>
    Public Sub UpdateError()
        If CheckK2() = False Then

            Dim sp As String = searchk2pdfopt()
            If sp = "Not found" Then
                Me.tslError.Text = "k2pdfopt.exe not found!"
            Else
                frmOptions.tbk2pdfpath.Text = sp
                Me.tslError.Text = ""
            End If
        Else
            Me.tslError.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The label is clickable only while it shows an error, and opens the options dialog.
    ''' </summary>
    Private Sub tslError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tslError.Click
        If tslError.Text <> "" Then
            frmOptions.ShowDialog()
            UpdateError()
        End If
    End Sub

    Public Sub SetTesseractVariable(ByVal path As String)
        ' Sets the variable for this process, and processes started from it afterwards inherit it.
        Environment.SetEnvironmentVariable("TESSDATA_PREFIX", path)
    End Sub

    ''' <summary>
    ''' Switching ToolTip1 off and on resets it when the pointer enters a value control.
    ''' </summary>
    Private Sub BasicMouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ToolTip1.Active = False
        ToolTip1.Active = True
    End Sub


    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub SendFeedbackToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendFeedbackToolStripMenuItem.Click
        frmFeedback.ShowDialog()
    End Sub

    ''' <summary>
    ''' Hides the welcome tip once and stops the timer so it does not tick again.
    ''' </summary>
    Private Sub tmrCloseTT_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCloseTT.Tick
        ToolTip2.Hide(Me)
        tmrCloseTT.Enabled = False
    End Sub

    Private Sub ShowUpdateDialog()
        ' Reset before the dialog opens, so a value left from an earlier run cannot close the
        ' form.
        doclose = False
        frmUpdate.ShowDialog()
        If doclose Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. The four locals are read back after CheckForUpdatesSilent returns
    ''' and are turned into a summary message.
    ''' </summary>
    Private Sub autoupthread()
        Dim upmain As Boolean
        Dim upcmd As Boolean
        Dim vmain As String = ""
        Dim vcmd As String = ""

        frmUpdate.CheckForUpdatesSilent(upmain, upcmd, vmain, vcmd)

        Dim tx As String = "Autoupdate results:" & vbNewLine & vbNewLine
        If upmain Then
            tx &= "Update available for main program: " & vmain & vbNewLine
        Else
            tx &= "Main program is up-to-date on version " & vmain & vbNewLine
        End If

        If upcmd Then
            tx &= "Update available for default commands: " & vcmd & vbNewLine
        Else
            tx &= "Default commands are up-to-date on version " & vcmd & vbNewLine
        End If

        If upcmd Or upmain Then
            tx &= vbNewLine & "Open update dialog?"
            ' The question box is shown from the worker thread. The update dialog itself is
            ' marshalled to the UI thread with Invoke.
            If MessageBox.Show(tx, "Update(s) available!", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then Me.Invoke(New MethodInvoker(Sub() ShowUpdateDialog()))
        End If
    End Sub

    Private Sub DoAutoUpdate()
        ' The check starts only when the options dialog's auto-update box is ticked.
        If frmOptions.cbAutoupdate.Checked Then
            Dim autothread As New Threading.Thread(AddressOf autoupthread)
            autothread.Start()
        End If
    End Sub

    Private Sub CheckForUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdatesToolStripMenuItem.Click
        Me.ShowUpdateDialog()
    End Sub

    ''' <summary>
    ''' Other threads get the list through Invoke on the UI thread. The list returned is the form's
    ''' own instance, not a copy.
    ''' </summary>
    Public Function GetCurrentFileList() As List(Of String)
        If Me.InvokeRequired Then
            Return Me.Invoke(New Func(Of List(Of String))(Function() CurrentFileList))
        Else
            Return CurrentFileList
        End If
    End Function

    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' The Delete key removes the selected files, the same as the remove button and the menu
        ' item.
        If e.KeyCode = Keys.Delete Then
            RemoveFiles()
        End If
    End Sub
End Class
