Module modTools

    ''' <summary>
    ''' The comparison is by character code and case-sensitive, so "Z" comes before "a". A string
    ''' that is a prefix of the other comes first: "ab" against "abc" returns 1.
    ''' </summary>
    Public Function alphabetical(ByVal str1 As String, ByVal str2 As String) As Short
        '0  -   str1 und str2 sind gleich
        '1  -   str1 ist früher im alphabet als str2
        '2  -   str2 ist früher im alphabet als str1

        'Den kürzeren String bestimmen
        Dim minlen As Integer
        If str1.Length > str2.Length Then
            minlen = str2.Length
        Else
            minlen = str1.Length
        End If

        ' An empty string is a prefix of the other, so it comes first.
        If minlen = 0 Then
            If str2.Length > str1.Length Then Return 1
            If str2.Length < str1.Length Then Return 2
            Return 0
        End If

        'Länge des kürzeren iterieren und vergleichen
        Dim ict As Integer = -1
        Do
            ' The loop stops at the first differing position or at the last index of the shorter
            ' string.
            ict += 1
        Loop Until (Not str1.Chars(ict) = str2.Chars(ict)) Or ict = minlen - 1

        If ict = minlen - 1 AndAlso str1.Chars(ict) = str2.Chars(ict) Then
            If str2.Length > str1.Length Then
                Return 1
            ElseIf str2.Length < str1.Length Then
                Return 2
            Else
                Return 0
            End If
        End If

        'Hier werden SogarNebenZahlenBerücksichtigt
        If AscW(str1.Chars(ict)) > AscW(str2.Chars(ict)) Then
            Return 2
        Else : Return 1
        End If

    End Function

    ''' <summary>
    ''' This is a bubble sort that works in place. The argument is reordered and returned as the
    ''' same instance. It swaps only on 2, so equal items keep their order, and it stops after a
    ''' pass with no swaps.
    ''' </summary>
    Public Function sortlist(ByVal list As List(Of String)) As List(Of String)
        Dim tmp As String
        Dim j As Boolean = False
        If list.Count > 1 Then

            Dim i As Integer = 0
            Do
                j = False
                For i = 0 To list.Count - 2
                    If alphabetical(list(i), list(i + 1)) = 2 Then
                        tmp = list(i)
                        list(i) = list(i + 1)
                        list(i + 1) = tmp
                        j = True
                    End If
                Next
            Loop While j

        End If
        Return list
    End Function

End Module
