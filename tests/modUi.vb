Imports System.Threading

''' <summary>
''' Runs the program's forms on one thread with a message loop, as the program does: their default
''' instances belong to the thread that first uses them.
''' </summary>
Public Module modUi
    Private ui As Control

    Private Sub StartUi()
        If ui IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                ui = New Control
                                ui.CreateControl()
                                AddHandler Application.ThreadException, Sub(s, e) Console.Error.WriteLine("UI EXCEPTION " & e.Exception.ToString)
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        StartUi()
        Return CType(ui.Invoke(f), T)
    End Function

    Public Sub OnUi(ByVal a As Action)
        StartUi()
        ui.Invoke(a)
    End Sub

    ''' <summary>For what opens a modal dialog: queued on the UI thread, not waited for.</summary>
    Public Sub Later(ByVal a As Action)
        StartUi()
        ui.BeginInvoke(a)
    End Sub

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 30) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            If OnUi(condition) Then Return True
            Thread.Sleep(100)
        Loop While DateTime.Now < until
        Return False
    End Function

    ''' <summary>Waits for a message box, answers it and returns its caption.</summary>
    Public Function Answer(ByVal result As DialogResult) As String
        Dim box As Form = Nothing
        Assert.True(WaitFor(Function()
                                box = Application.OpenForms.Cast(Of Form).ToList.FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                                Return box IsNot Nothing
                            End Function), "no message box")
        ' A message box shown from a worker thread is answered on that thread.
        Dim caption As String = CStr(box.Invoke(Function()
                                                    box.DialogResult = result
                                                    Return box.Text
                                                End Function))
        Assert.True(WaitFor(Function() Not Application.OpenForms.Cast(Of Form).Contains(box)))
        Return caption
    End Function

    Public ReadOnly Property Main As frmMain
        Get
            Return k2pdfoptgui_2._0.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>Closes the main window if it is open, then starts it as the program does, and waits for
    ''' its profile. The first start is prepared by default: no config.ini, no last.ini.</summary>
    Public Sub StartMain(Optional ByVal prepare As Action = Nothing)
        OnUi(Sub()
                 If Main.Visible Then Main.Close()
                 Main.Dispose()
             End Sub)
        If prepare Is Nothing Then prepare = Sub()
                                                 IO.File.Delete(Startup("config.ini"))
                                                 IO.File.Delete(Startup("last.ini"))
                                             End Sub
        prepare()
        OnUi(Sub() Main.Show())
        Assert.True(WaitFor(Function() Main.CurrentProfile IsNot Nothing))
    End Sub

    ''' <summary>Drops files on the file list, as the user does.</summary>
    Public Sub DropFiles(ByVal ParamArray files() As String)
        OnUi(Sub()
                 Dim data As New DataObject(DataFormats.FileDrop, files)
                 Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)
                 GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main.ListView1, {args})
             End Sub)
    End Sub

    ''' <summary>Opens a modal form through a menu item or button, and waits for it.</summary>
    Public Sub Open(ByVal item As Func(Of Object), ByVal form As Func(Of Form))
        Later(Sub() item().GetType.GetMethod("PerformClick").Invoke(item(), Nothing))
        Assert.True(WaitFor(Function() form().Visible), "the form did not open")
    End Sub

    Public Function Startup(ByVal file As String) As String
        Return IO.Path.Combine(Application.StartupPath, file)
    End Function
End Module
