Imports System.IO

''' <summary>
''' The stand-in server from stubs/, on the port that tesseractlanguages.ini names, with a data
''' folder of its own: a newer default.ini, an update.tar.gz holding a marker file, and the English
''' language data of Debian's Tesseract.
''' </summary>
Public Module modServer
    ''' <summary>
    ''' Everything the server hands out is built under this temp folder.
    ''' </summary>
    Public ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "k2server")
    Public Const Marker As String = "update-marker.txt"
    Private server As Process

    Private Sub Tar(ByVal archive As String, ByVal folder As String, ByVal file As String)
        ' -C makes archive paths relative to folder. update.tar.gz therefore holds only the marker
        ' at its root, and eng.tar.gz holds tesseract-ocr/tessdata/eng.traineddata.
        Process.Start("tar", "-czf """ & archive & """ -C """ & folder & """ " & file).WaitForExit()
    End Sub

    Public Sub WriteUpdates(ByVal mainversion As String, ByVal defaultversion As String)
        File.WriteAllText(Path.Combine(Data, "updates.txt"),
                          "k2pdfoptgui|update.tar.gz|" & mainversion & "&&&http://127.0.0.1:8380/update.tar.gz&&&New program<br>version" & vbCrLf &
                          "k2pdfoptguidefault|default.ini|" & defaultversion & "&&&http://127.0.0.1:8380/default.ini&&&New commands" & vbCrLf)
        File.WriteAllText(Path.Combine(Data, "default.ini"), File.ReadAllText(Startup("default.ini")).Replace("Version=2.0.0.0", "Version=" & defaultversion))
    End Sub

    Public Sub StartServer()
        ' An already running process is reused, so calling this from every test's constructor
        ' starts the server only once.
        If server IsNot Nothing AndAlso Not server.HasExited Then Return
        Dim work As String = Path.Combine(Data, "work", "tesseract-ocr", "tessdata")
        Directory.CreateDirectory(work)
        Directory.CreateDirectory(Path.Combine(Data, "tesseract"))
        WriteUpdates("2.0.1.0", "2.0.0.1")
        File.WriteAllText(Path.Combine(Data, "work", Marker), "unpacked")
        Tar(Path.Combine(Data, "update.tar.gz"), Path.Combine(Data, "work"), Marker)
        File.Copy("/usr/share/tesseract-ocr/5/tessdata/eng.traineddata", Path.Combine(work, "eng.traineddata"), True)
        Tar(Path.Combine(Data, "tesseract", "eng.tar.gz"), Path.Combine(Data, "work"), "tesseract-ocr/tessdata/eng.traineddata")
        server = Process.Start(New ProcessStartInfo("mono", """" & Startup("jwserver.exe") & """ """ & Data & """ 8380") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading the first line of output blocks until the server has written something, before
        ' any test talks to it.
        server.StandardOutput.ReadLine()
        ' The program's server list setting is pointed at the local port.
        k2pdfoptgui_2._0.My.MySettings.Default("ServerListUrl") = "http://127.0.0.1:8380/servers/"
    End Sub

    Public Sub StopServer()
        ' Waiting after Kill makes HasExited true, so the next StartServer starts a new process.
        server.Kill()
        server.WaitForExit()
    End Sub
End Module
