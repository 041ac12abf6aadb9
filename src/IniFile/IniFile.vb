' Keeps an INI-style file in memory as a dictionary of sections, each a dictionary of key/value
' strings, and writes it back to disk. The constructor remembers the path and, when the file
' exists, LoadFile parses it with ReadHeader and ReadKey. Callers then read and change entries
' through GetKey, SetKey, the removal methods and the Sections and Keys arrays. Nothing reaches
' disk until Save or SaveAs, which rewrite the whole file from the dictionaries, so comment lines
' and lines without "=" in the source file are not kept.
Imports System.Text
Imports System.IO
Imports System
Imports System.Runtime
Imports System.Collections.Generic

Namespace IniFile
    Public Class IniFile
        ''' <summary>
        ''' Both levels use the default string comparer, so names are case-sensitive: "[Main]" and
        ''' "[main]" are separate sections.
        ''' </summary>
        Private secs As Dictionary(Of String, Dictionary(Of String, String)) 'Name of section, <Key,Value>
        ''' <summary>
        ''' Target path of Save; set by the constructor and replaced only after SaveAs has finished
        ''' writing.
        ''' </summary>
        Private fn As String

        ''' <summary>
        ''' Builds the same text that SaveAs writes, ending each line with vbNewLine; any exception
        ''' is swallowed and the text built so far is returned.
        ''' </summary>
        Public Function GetIniasString() As String
            Dim IniString As String = ""
            Try
                For Each seciter In secs
                    IniString = IniString & "[" & seciter.Key & "]" & vbNewLine
                    For Each keyval In seciter.Value
                        IniString = IniString & keyval.Key & "=" & keyval.Value & vbNewLine
                    Next
                Next
            Catch : End Try
            Return IniString
        End Function

        Public ReadOnly Property Sections() As String()
            Get
                ' With no sections, Count - 1 is -1, which declares an empty array instead of
                ' failing.
                Dim temp(secs.Count - 1) As String
                Dim iter As Integer = 0
                Dim kv As KeyValuePair(Of String, Dictionary(Of String, String))
                For Each kv In secs
                    temp(iter) = kv.Key
                    iter += 1
                Next
                Return temp
            End Get
        End Property

        ''' <summary>
        ''' Default property, so ini("Main") gives the key names of that section; an unknown section
        ''' gives an empty array instead of throwing.
        ''' </summary>
        Default Public ReadOnly Property Keys(ByVal section As String) As String()
            Get
                If Not secs.ContainsKey(section) Then Return New String() {}
                Dim temp(secs(section).Count - 1) As String
                Dim iter As Integer = 0
                Dim kv As KeyValuePair(Of String, String)
                For Each kv In secs(section)
                    temp(iter) = kv.Key
                    iter += 1
                Next
                Return temp
            End Get
        End Property

        Public ReadOnly Property SectionCount() As Integer
            Get
                Return secs.Count
            End Get
        End Property

        Public ReadOnly Property KeyCount(ByVal section As String) As Integer
            Get
                ' The section must exist, or the dictionary indexer throws KeyNotFoundException.
                Return secs(section).Count
            End Get
        End Property

        Public ReadOnly Property Filename() As String
            Get
                Return fn
            End Get
        End Property

        Public Sub New(ByVal filename As String)
            secs = New Dictionary(Of String, Dictionary(Of String, String))
            fn = filename
            ' A missing file is not an error: the object starts empty, and Save will create the
            ' file at this path.
            If IO.File.Exists(filename) Then LoadFile(filename)
        End Sub

        Private Function ReadHeader(ByVal s As String) As String
            Dim i As Integer
            ' Strips the leading "[" and, if present, the trailing "]": "[Main]" (length 6, i = 1)
            ' gives Mid(s, 2, 4) = "Main", and "[Main" (i = 0) gives "Main" as well.
            If Right(s, 1) = "]" Then i = 1 Else i = 0
            Return Mid(s, 2, s.Length - 1 - i)
        End Function

        Private Function ReadKey(ByVal s As String) As String()
            ' The limit of 2 splits only at the first "=", so "a=b=c" gives key "a" and value
            ' "b=c".
            Return Split(s, "=", 2)
        End Function

        Private Sub LoadFile(ByVal f As String)
            Dim r As StreamReader = Nothing
            Dim s, secname As String
            Dim temp As Dictionary(Of String, String)
            Dim keyval() As String
            Dim kv As KeyValuePair(Of String, String)

            Try
                ' Any read or parse error is swallowed by the empty Catch, which keeps the
                ' sections added before it; the Finally still closes the reader.
                r = New StreamReader(f, System.Text.Encoding.Default)
                Do
                    ' Lines before the first header are skipped.
                    s = Trim(r.ReadLine)
                Loop Until Left(s, 1) = "[" Or r.EndOfStream
                Do
                    ' s holds the header line that ended the previous scan, so each pass of this
                    ' loop handles one section.
                    secname = ReadHeader(s)
                    temp = New Dictionary(Of String, String)
                    Do
                        s = Trim(r.ReadLine)
                        ' Only lines containing "=" become entries, and ";" comment lines are
                        ' skipped. Text around "=" is not trimmed, so "a = b" stores key "a " with
                        ' value " b". For a duplicate key, the first occurrence wins.
                        If s.Contains("=") Then
                            If Left(s, 1) <> ";" Then
                                keyval = ReadKey(s)
                                If Not temp.ContainsKey(keyval(0)) Then temp.Add(keyval(0), keyval(1))
                            End If
                        End If
                    Loop Until Left(s, 1) = "[" Or r.EndOfStream
                    If Not IsNothing(temp) Then
                        ' A header seen again merges its keys into the existing section, where
                        ' the first occurrence of a key wins too.
                        If Not secs.ContainsKey(secname) Then
                            Me.secs.Add(secname, temp)
                        Else
                            For Each kv In temp
                                If Not secs(secname).ContainsKey(kv.Key) Then secs(secname).Add(kv.Key, kv.Value)
                            Next
                        End If
                    End If
                Loop Until r.EndOfStream
            Catch
            Finally
                If Not IsNothing(r) Then r.Close()
            End Try
        End Sub

        Public Sub SetKey(ByVal Section As String, ByVal Key As String, ByVal Value As String)
            ' A section or key containing "=" is rejected silently, and the data is left
            ' unchanged.
            If Section.Contains("=") Or Key.Contains("=") Then Exit Sub
            If secs.ContainsKey(Section) Then
                If secs(Section).ContainsKey(Key) Then
                    secs(Section)(Key) = Value
                Else
                    secs(Section).Add(Key, Value)
                End If
            Else
                Dim temp As New Dictionary(Of String, String)
                temp.Add(Key, Value)
                secs.Add(Section, temp)
            End If
        End Sub

        Public ReadOnly Property GetKey(ByVal Section As String, ByVal Key As String) As String
            Get
                ' A missing section or key and an empty value both return "", so use ContainsKey
                ' to tell them apart.
                If secs.ContainsKey(Section) AndAlso secs(Section).ContainsKey(Key) Then
                    Return secs(Section)(Key)
                Else
                    Return ""
                End If
            End Get
        End Property

        Public Sub Save()
            SaveAs(Filename)
        End Sub

        Public Sub SaveAs(ByVal FName As String)
            Try
                ' Append is False, so an existing file is overwritten, using the same
                ' Encoding.Default that LoadFile reads with.
                Dim writer As New IO.StreamWriter(FName, False, System.Text.Encoding.Default)
                For Each secter In secs
                    writer.WriteLine("[" & secter.Key & "]")
                    For Each keyval In secter.Value
                        writer.WriteLine(keyval.Key & "=" & keyval.Value)
                    Next
                Next
                writer.Close()
                fn = FName
                writer = Nothing
            Catch ex As Exception
                ' Failures are shown to the user in a message box instead of being thrown, so
                ' callers cannot tell whether the save succeeded.
                MessageBox.Show("Could not save the file correctly." & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Public Sub RemoveKey(ByVal section As String, ByVal key As String)
            ' Like RemoveSection, this does nothing when the name is absent.
            If secs.ContainsKey(section) AndAlso secs(section).ContainsKey(key) Then secs(section).Remove(key)
        End Sub

        Public Sub RemoveSection(ByVal section As String)
            If secs.ContainsKey(section) Then secs.Remove(section)
        End Sub

        Public Function ToList(ByVal section As String) As List(Of KeyValuePair(Of String, String))
            If Not secs.ContainsKey(section) Then Return New List(Of KeyValuePair(Of String, String))
            ' Enumerable.ToList copies the pairs, so changing the returned list leaves the section
            ' unchanged.
            Return secs(section).ToList
        End Function

        Public Sub Clear()
            ' Empties only the memory copy; the file keeps its content until Save.
            secs.Clear()
        End Sub

        Public Function ContainsKey(ByVal Section As String, ByVal Key As String) As Boolean
            If secs.ContainsKey(Section) AndAlso secs(Section).ContainsKey(Key) Then Return True
            Return False
        End Function

    End Class
End Namespace
