' Locates the k2pdfopt executable and checks whether a file's byte size is one listed in
' supportedfilesizes.ini beside the application. searchk2pdfopt collects every existing
' k2pdfopt.exe or k2pdfopt\k2pdfopt.exe under fixed drive roots, a set of user and system special
' folders, and each PATH directory. It then uses CheckK2FileSize to prefer a copy whose size is
' listed. CheckK2 and the parameterless CheckK2FileSize test the path currently typed in
' frmOptions.tbk2pdfpath.
Imports k2pdfoptgui_2._0.IniFile
Imports System.IO

Module modK2Tools

    Public Function CheckK2() As Boolean
        ' Only existence is checked here; whether the file is a listed size is left to
        ' CheckK2FileSize.
        If Not IO.File.Exists(frmOptions.tbk2pdfpath.Text) Then Return False
        Return True
    End Function

    Public Function CheckK2FileSize() As Boolean
        Return CheckK2FileSize(frmOptions.tbk2pdfpath.Text)
    End Function

    ''' <summary>
    ''' The file must exist, because FileInfo.Length throws when it does not. searchk2pdfopt only
    ''' passes paths that CheckPath has already confirmed.
    ''' </summary>
    Public Function CheckK2FileSize(ByVal file As String) As Boolean
        Dim sizeini As New IniFile.IniFile(Application.StartupPath & "\supportedfilesizes.ini")
        Dim list As New List(Of Integer)
        ' Key names in the Filesizes section are ignored. Each value that IsNumeric accepts
        ' becomes one allowed size in bytes, and other values are skipped.
        For Each item As String In sizeini.Keys("Filesizes")
            If IsNumeric(sizeini.GetKey("Filesizes", item)) Then list.Add(CInt(sizeini.GetKey("Filesizes", item)))
        Next
        Dim info As IO.FileInfo = FileIO.FileSystem.GetFileInfo(file)
        ' The match is exact: a 1234567-byte file passes only if some listed value is 1234567. A
        ' section with no numeric values makes every file fail.
        For i = 0 To list.Count - 1
            If list(i) = info.Length Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the result of FileSystem.FileExists, which is False for directories as well as for
    ''' missing paths.
    ''' </summary>
    Private Function CheckPath(ByVal filename As String) As Boolean
        If FileIO.FileSystem.FileExists(filename) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function searchk2pdfopt() As String
        Dim list As New List(Of String)
        ' Drive.Name already ends in a backslash, as in C:\, so the file names below are appended
        ' without one. Removable, network and optical drives are not searched.
        For Each Drive As IO.DriveInfo In FileIO.FileSystem.Drives
            If Drive.DriveType = IO.DriveType.Fixed Then list.Add(Drive.Name)
        Next

        Dim foundlist As New List(Of String)
        Dim tmp As String
        For Each Drive As String In list
            If CheckPath(Drive & "k2pdfopt.exe") Then foundlist.Add(Drive & "k2pdfopt.exe")
            If CheckPath(Drive & "k2pdfopt\k2pdfopt.exe") Then foundlist.Add(Drive & "k2pdfopt\k2pdfopt.exe")
        Next

        ' Special folder paths have no trailing separator, so a backslash is added. Both the
        ' folder itself and a k2pdfopt subfolder are tried, in this fixed order, and that order
        ' decides which copy wins when several have a listed size.
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFilesX86)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonPrograms)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        tmp = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
        If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        ' Every directory on the PATH environment variable is tried the same way, after all fixed
        ' locations, so PATH hits rank last.
        Dim path As String() = Split(Environment.GetEnvironmentVariable("path"), ";")
        For Each item As String In path
            tmp = item
            If CheckPath(tmp & "\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt.exe")
            If CheckPath(tmp & "\k2pdfopt\k2pdfopt.exe") Then foundlist.Add(tmp & "\k2pdfopt\k2pdfopt.exe")
        Next


        ' Returns the first candidate, in search order, whose size CheckK2FileSize accepts. If
        ' none does, the first file found is still returned. The literal "Not found" means nothing
        ' was found, and callers must test for it.
        If foundlist.Count > 0 Then
            For Each item In foundlist
                If CheckK2FileSize(item) Then Return item
            Next
            Return foundlist(0)
        Else
            Return "Not found"
        End If
    End Function

End Module
