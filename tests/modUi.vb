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

    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            If OnUi(condition) Then Return True
            Thread.Sleep(100)
        Loop While DateTime.Now < until
        Return False
    End Function

    ''' <summary>Waits for a message box and answers it; returns its text.</summary>
    Public Function Answer(ByVal result As DialogResult) As String
        Dim box As Form = Nothing
        Assert.True(WaitFor(Function()
                                box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name.Contains("MessageBox"))
                                Return box IsNot Nothing
                            End Function), "no message box")
        Return OnUi(Function()
                        Dim text As String = String.Join(" ", box.Controls.Cast(Of Control).Select(Function(c) c.Text)) & " " & box.Text
                        box.DialogResult = result
                        Return text
                    End Function)
    End Function

    Public ReadOnly Property Main As frmMain
        Get
            Return k2pdfoptgui_2._0.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>Starts the main window as the program does, and waits for its profile.</summary>
    Public Sub StartMain()
        OnUi(Sub()
                 If Not Main.IsDisposed AndAlso Main.Visible Then Main.Close()
                 Main.Show()
             End Sub)
        Assert.True(WaitFor(Function() Main.CurrentProfile IsNot Nothing))
    End Sub

    Public Function Startup(ByVal file As String) As String
        Return IO.Path.Combine(Application.StartupPath, file)
    End Function
End Module
