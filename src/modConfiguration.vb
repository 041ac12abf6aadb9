' Copies settings between config.ini in the application's startup folder and the controls on
' frmOptions, plus the size, position and state of frmMain. LoadConfig applies each key that is
' present to its matching control, so keys missing from the file leave the form's current values
' in place. SaveConfig writes every key back from the current form values. A new setting therefore
' needs a SetKey in SaveConfig and a ContainsKey/GetKey pair in LoadConfig, under the same section
' and key name.
Imports k2pdfoptgui_2._0.IniFile
Module modConfiguration
    Public Sub LoadConfig(ByVal IncludeWindowState As Boolean)
        Dim config As New IniFile.IniFile(Application.StartupPath & "\config.ini")

        'HACK:  try/catch block to provide forward compatibility
        Try
            'normal general options
            If config.ContainsKey("Options", "FirstStart") Then _
                frmMain.IsFirstStart = CBool(config.GetKey("Options", "FirstStart"))

            ' Booleans are parsed with CBool, which reads the "True"/"False" text that SaveConfig
            ' writes via ToString. A value it cannot convert throws, and the Catch below then
            ' skips this key and every later one, while keeping the keys already applied.
            If config.ContainsKey("Options", "AutoUpdate") Then _
                frmOptions.cbAutoupdate.Checked = CBool(config.GetKey("Options", "AutoUpdate"))

            If config.ContainsKey("Options", "Convpath") Then _
                frmOptions.tbConvPath.Text = config.GetKey("Options", "Convpath")

            If config.ContainsKey("Options", "k2path") Then _
                frmOptions.tbk2pdfpath.Text = config.GetKey("Options", "k2path")

            If config.ContainsKey("Options", "tesspath") Then _
                frmOptions.tbTessPath.Text = config.GetKey("Options", "tesspath")

            If config.ContainsKey("Options", "doConv") Then _
                frmOptions.cbMoveConv.Checked = CBool(config.GetKey("Options", "doConv"))

            If config.ContainsKey("Options", "settess") Then _
                frmOptions.cbSetTessAuto.Checked = CBool(config.GetKey("Options", "settess"))

            If config.ContainsKey("Options", "UseMC") Then _
                frmOptions.cbDontMC.Checked = CBool(config.GetKey("Options", "UseMC"))

            If config.ContainsKey("Options", "LimitMC") Then _
                frmOptions.numMaxCores.Value = CDec(config.GetKey("Options", "LimitMC"))
            If config.ContainsKey("Options", "PDFOnly") Then _
                frmOptions.cbPDFOnly.Checked = CBool(config.GetKey("Options", "PDFOnly"))

            ' FirstStart is read at the top of the Try, so that read must stay before this check.
            ' Geometry is restored only when the caller asks for it and a previous save has been
            ' recorded, because SaveConfig always writes FirstStart as False.
            If IncludeWindowState And Not frmMain.IsFirstStart Then
                If config.ContainsKey("Options", "WindowState") Then
                    ' Only "0" means Normal. "1" or any other text maximizes the form, which
                    ' matches SaveConfig: it writes "1" for every state other than Normal.
                    If config.GetKey("Options", "WindowState") = "0" Then
                        frmMain.WindowState = FormWindowState.Normal
                    Else
                        frmMain.WindowState = FormWindowState.Maximized
                    End If
                End If

                'frmMain fromstart
                If config.ContainsKey("Options", "Width") Then
                    frmMain.Width = CInt(config.GetKey("Options", "Width"))
                End If

                If config.ContainsKey("Options", "Height") Then
                    frmMain.Height = CInt(config.GetKey("Options", "Height"))
                End If

                If config.ContainsKey("Options", "Left") Then
                    ' Left and Top are applied one at a time, each keeping the form's current
                    ' other coordinate. For Left=100 and Top=50, the form first moves to (100, old
                    ' Top) and then to (100, 50).
                    frmMain.SetDesktopLocation(CInt(config.GetKey("Options", "Left")), frmMain.Top)
                End If

                If config.ContainsKey("Options", "Top") Then
                    frmMain.SetDesktopLocation(frmMain.Left, CInt(config.GetKey("Options", "Top")))
                End If

                'End frmMain fromstart
            End If

        Catch
            'do nothing
        End Try
    End Sub

    Public Sub SaveConfig()
        Dim config As New IniFile.IniFile(Application.StartupPath & "\config.ini")
        config.Clear()

        'general options
        config.SetKey("Options", "FirstStart", "False")
        config.SetKey("Options", "AutoUpdate", frmOptions.cbAutoupdate.Checked.ToString)
        config.SetKey("Options", "Convpath", frmOptions.tbConvPath.Text)
        config.SetKey("Options", "k2path", frmOptions.tbk2pdfpath.Text)
        config.SetKey("Options", "tesspath", frmOptions.tbTessPath.Text)
        config.SetKey("Options", "doConv", frmOptions.cbMoveConv.Checked.ToString)
        config.SetKey("Options", "settess", frmOptions.cbSetTessAuto.Checked.ToString)
        config.SetKey("Options", "UseMC", frmOptions.cbDontMC.Checked.ToString)
        config.SetKey("Options", "LimitMC", frmOptions.numMaxCores.Value.ToString)
        config.SetKey("Options", "PDFOnly", frmOptions.cbPDFOnly.Checked.ToString)

        'frmMain location/state
        frmMain.WindowState = frmMain.lastwindowstate
        'End frmMain location/state

        'frmMain location/state
        If frmMain.WindowState = FormWindowState.Normal Then
            config.SetKey("Options", "WindowState", "0")
        Else
            config.SetKey("Options", "WindowState", "1")
        End If
        ' Width, Height, Left and Top are read from frmMain after its WindowState has been reset
        ' from lastwindowstate above, so they describe the form in that state.
        config.SetKey("Options", "Width", frmMain.Width.ToString)
        config.SetKey("Options", "Height", frmMain.Height.ToString)
        config.SetKey("Options", "Left", frmMain.Left.ToString)
        config.SetKey("Options", "Top", frmMain.Top.ToString)
        'End frmMain location/state

        'save config to file
        config.Save()
    End Sub
End Module
