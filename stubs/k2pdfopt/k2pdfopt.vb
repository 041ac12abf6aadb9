' Stand-in for k2pdfopt.exe's reading of DJVU, which Debian's k2pdfopt can't do here: it is called
' with k2pdfopt's arguments, the input file last. A DJVU input is turned into a PDF by Debian's
' ddjvu in a temporary folder, and Debian's k2pdfopt converts that PDF, with "%s" in the value of -o
' made the DJVU's own path without its extension. Any other input goes to k2pdfopt unchanged.
Imports System.IO

Module modK2pdfopt

    Private Const K2pdfopt As String = "/usr/bin/k2pdfopt"

    Function Main(ByVal args() As String) As Integer
        Dim input As String = args(args.Length - 1)
        Dim ext As String = Path.GetExtension(input).ToLower
        If ext <> ".djvu" And ext <> ".djv" Then Return Run(K2pdfopt, args)

        Dim temp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(temp)
        Try
            Dim pdf As String = Path.Combine(temp, Path.GetFileNameWithoutExtension(input) & ".pdf")
            Dim rc As Integer = Run("ddjvu", {"-format=pdf", input, pdf})
            If rc <> 0 Then Return rc
            Dim own As String = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(input)), Path.GetFileNameWithoutExtension(input))
            Dim opts(args.Length - 1) As String
            For i As Integer = 0 To args.Length - 2
                opts(i) = args(i)
                If i > 0 AndAlso args(i - 1) = "-o" Then opts(i) = args(i).Replace("%s", own)
            Next
            opts(args.Length - 1) = pdf
            Return Run(K2pdfopt, opts)
        Finally
            Directory.Delete(temp, True)
        End Try
    End Function

    ''' <summary>Runs a program that writes to this one's output, each argument quoted, and gives its exit code.</summary>
    Private Function Run(ByVal program As String, ByVal args() As String) As Integer
        ' setpriv ends the program when this one is killed, as the program's Terminate... does.
        Dim p As Process = Process.Start(New ProcessStartInfo("setpriv", "--pdeathsig KILL " & program & " " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False})
        p.WaitForExit()
        Return p.ExitCode
    End Function

End Module
