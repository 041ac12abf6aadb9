' Stand-in for the maker's separate updater, started by the program after it downloaded an
' update: unpacks update.tar.gz from its own folder into that folder, then removes the archive.
Imports System.IO
Imports System.Reflection
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar

Module modUpdater

    ' The program starts this by a path with backslashes, which Mono does not split into folder
    ' and name, so the folder and SharpZipLib are found from the path by hand.
    Private ReadOnly folder As String = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar))

    Sub Main()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(sender, e) Assembly.LoadFrom(Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll"))
        Unpack(Path.Combine(folder, "update.tar.gz"))
    End Sub

    Private Sub Unpack(ByVal archive As String)
        Using tar As TarArchive = TarArchive.CreateInputTarArchive(New GZipInputStream(File.OpenRead(archive)), Text.Encoding.UTF8)
            tar.ExtractContents(folder)
        End Using
        File.Delete(archive)
    End Sub

End Module
