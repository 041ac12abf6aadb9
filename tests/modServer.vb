Imports System.IO

''' <summary>
''' The stand-in server from stubs/, on the port that tesseractlanguages.ini names, with a data
''' folder of its own.
''' </summary>
Public Module modServer
    Public ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "k2server")
    Private server As Process

    Public Sub StartServer()
        If server IsNot Nothing AndAlso Not server.HasExited Then Return
        Directory.CreateDirectory(Data)
        server = Process.Start(New ProcessStartInfo("mono", """" & Startup("jwserver.exe") & """ """ & Data & """ 8380") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        server.StandardOutput.ReadLine()
        k2pdfoptgui_2._0.My.MySettings.Default("ServerListUrl") = "http://127.0.0.1:8380/servers/"
    End Sub

    Public Sub StopServer()
        server.Kill()
        server.WaitForExit()
    End Sub
End Module
