' Stand-in for the outside tool tartool: "tartool <archive.tar.gz> <folder>" unpacks the archive
' into the folder.
Imports System.IO
Imports System.Reflection
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar

Module modTarTool

    Sub Main(ByVal args() As String)
        ' The program gives its paths, its own among them, with backslashes, which Mono does not
        ' split, so SharpZipLib is looked up beside this file by hand.
        Dim own As String = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(sender, e) Assembly.LoadFrom(Path.Combine(own, New AssemblyName(e.Name).Name & ".dll"))
        Unpack(args(0), args(1).Replace("\"c, Path.DirectorySeparatorChar))
    End Sub

    Private Sub Unpack(ByVal archive As String, ByVal folder As String)
        Directory.CreateDirectory(folder)
        Using tar As TarArchive = TarArchive.CreateInputTarArchive(New GZipInputStream(File.OpenRead(archive)), Text.Encoding.UTF8)
            tar.ExtractContents(folder)
        End Using
    End Sub

End Module
