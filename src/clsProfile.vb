' Describes a profile: a named set of commands, each a clsCommand whose values come from textbox,
' numeric-box or combo-box settings, stored in an INI file through IniFile. FromFile checks the
' required GeneralOptions and Description sections, then turns every other valid section into a
' command and parses its TextBoxN, NumBoxN and ComboBoxN keys into clsValue subclasses.
' SaveProfileAs writes the same layout back, so the two must agree on key names and field order.
' OptionString joins the checked commands and their current values into one argument string.
Imports k2pdfoptgui_2._0.IniFile

Public Class clsProfile

    Public Name As String 'Short Name for it. E.g. Tablet
    Public Filename As String
    Public Description As String
    ''' <summary>
    ''' Read by FromFile from a dotted string and written back by SaveProfileAs in the same
    ''' four-part form.
    ''' </summary>
    Public Version As Tuple(Of Integer, Integer, Integer, Integer) 'major.minor.build.revision
    Public AdditionalOptions As String
    Public ValueGap As Integer
    ''' <summary>
    ''' Saved and emitted in list order; each command's Name becomes its section name.
    ''' </summary>
    Public Commands As New List(Of clsCommand)

    ''' <summary>
    ''' Decides whether a section describes a command: it must not be one of the two reserved
    ''' sections, its name must use only ASCII letters and digits and must not start with a digit,
    ''' and the keys Category, Caption, Command, Checked and Tooltip must be present. For example,
    ''' "Margins2" with those keys passes, while "2Margins" and "Page_Size" do not.
    ''' </summary>
    Public Shared Function CheckValidity(ByRef ini As IniFile.IniFile, ByVal section As String) As Boolean
        If section = "GeneralOptions" Then Return False
        If section = "Description" Then Return False
        If IsNumeric(section.Chars(0)) Then Return False
        For Counter As Integer = 0 To section.Length - 1
            Dim c As Integer = Asc(section.Chars(Counter))
            ' 48–57, 65–90 and 97–122 are the ASCII codes of 0–9, A–Z and a–z; any character
            ' outside all three rejects the name.
            If (c < 48 Or c > 57) And (c < 65 Or c > 90) And (c < 97 Or c > 122) Then Return False
        Next
        If Not ini.ContainsKey(section, "Category") Then Return False
        If Not ini.ContainsKey(section, "Caption") Then Return False
        If Not ini.ContainsKey(section, "Command") Then Return False
        If Not ini.ContainsKey(section, "Checked") Then Return False
        If Not ini.ContainsKey(section, "Tooltip") Then Return False
        Return True
    End Function

    Public Shared Function CheckProfileValidity(ByRef ini As IniFile.IniFile) As Boolean
        'Check for general section
        If Not ini.Sections.Contains("GeneralOptions") Then Return False
        If Not ini.ContainsKey("GeneralOptions", "ValueGap") Then Return False
        If Not ini.ContainsKey("GeneralOptions", "AdditionalOptions") Then Return False
        If Not ini.Sections.Contains("Description") Then Return False
        If Not ini.ContainsKey("Description", "Name") Then Return False
        If Not ini.ContainsKey("Description", "Description") Then Return False
        If Not ini.ContainsKey("Description", "Version") Then Return False
        Try
            ' Only the conversion matters here: a ValueGap such as "abc" makes CInt throw, so the
            ' profile is rejected before the CInt in FromFile can fail.
            Dim t As Integer = CInt(ini.GetKey("GeneralOptions", "ValueGap"))
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Sub SaveProfile()
        SaveProfileAs(Filename)
    End Sub

    Public Sub SaveProfileAs(ByVal path As String)
        ' The constructor loads any existing file at path, so Clear is needed to leave only this
        ' profile's sections in the saved result.
        Dim T As New IniFile.IniFile(path)
        T.Clear()
        'General Description
        T.SetKey("Description", "Name", Name)
        T.SetKey("Description", "Description", Description)
        T.SetKey("Description", "Version", Version.Item1.ToString & "." & Version.Item2.ToString & "." & Version.Item3.ToString & "." & Version.Item4.ToString)
        T.SetKey("GeneralOptions", "AdditionalOptions", AdditionalOptions)
        T.SetKey("GeneralOptions", "ValueGap", ValueGap.ToString)
        Dim Index, ComboBoxIndex, NumBoxIndex, TextboxIndex As Integer
        For Index = 0 To Commands.Count - 1
            ' Counters restart for each command, so numbering runs per command and per type:
            ' values Textbox, ComboBox, Textbox are saved as TextBox1, ComboBox1, TextBox2.
            TextboxIndex = 1
            NumBoxIndex = 1
            ComboBoxIndex = 1
            T.SetKey(Commands(Index).Name, "Caption", Commands(Index).Caption)
            T.SetKey(Commands(Index).Name, "Category", Commands(Index).Category)
            T.SetKey(Commands(Index).Name, "Command", Commands(Index).Prefix)
            T.SetKey(Commands(Index).Name, "Tooltip", Commands(Index).Tooltip)
            ' Boolean.ToString writes "True" or "False", which IsBool and CBool accept when the
            ' file is read back.
            T.SetKey(Commands(Index).Name, "Checked", Commands(Index).Checked.ToString)
            T.SetKey(Commands(Index).Name, "AcceptBlankValues", Commands(Index).AcceptBlankValues.ToString)
            For Each m In Commands(Index).Values
                Select Case m.ValueType
                    Case clsValue.enumValueType.Textbox
                        Dim mm As clsValueTextbox = m
                        ' Fields are joined with ";" in the order FromFile expects:
                        ' InitialValue;Width;Prefix;PadBefore. A field that itself contains ";"
                        ' changes the field count, and FromFile then skips that value.
                        Dim value As String = mm.InitialValue & ";" & mm.Width & ";" & mm.Prefix & ";" & mm.PadBefore.ToString
                        T.SetKey(Commands(Index).Name, "TextBox" & TextboxIndex.ToString, value)
                        TextboxIndex += 1
                    Case clsValue.enumValueType.NumBox
                        Dim mm As clsValueNumBox = m
                        ' Eight fields:
                        ' InitialValue;Width;Prefix;PadBefore;Decimals;Minimum;Maximum;Increment.
                        Dim value As String = mm.InitialValue & ";" & mm.Width & ";" & mm.Prefix & ";" & mm.PadBefore.ToString & ";" & mm.Decimals.ToString & ";" & mm.Minimum.ToString & ";" & mm.Maximum.ToString & ";" & mm.Increment.ToString
                        T.SetKey(Commands(Index).Name, "NumBox" & NumBoxIndex.ToString, value)
                        NumBoxIndex += 1
                    Case clsValue.enumValueType.Combobox
                        Dim mm As clsValueComboxBox = m
                        ' Four fixed fields come first, then one Item;Interpretation pair per
                        ' entry, for example 0;80;-x;False;Yes;1;No;0. Interpretations needs at
                        ' least as many entries as Items.
                        Dim value As String = mm.InitialIndex.ToString & ";" & mm.Width & ";" & mm.Prefix & ";" & mm.PadBefore.ToString
                        For ItemIndex As Integer = 0 To mm.Items.Count - 1
                            value &= ";" & mm.Items(ItemIndex) & ";" & mm.Interpretations(ItemIndex)
                        Next
                        T.SetKey(Commands(Index).Name, "ComboBox" & ComboBoxIndex.ToString, value)
                        ComboBoxIndex += 1
                End Select
            Next
        Next
        ' Writes to path, the file this IniFile was opened with.
        T.Save()
    End Sub

    Public Function Pad(ByVal v As clsValue) As String
        ' When PadBefore is set, one space separates a value from the text before it.
        If v.PadBefore Then Return " "
        Return ""
    End Function

    Public Function OptionString() As String
        ' Starts from fixed switches. For each checked command it appends " " & Prefix, then for
        ' each value its own prefix, an optional space and its text. For example, Prefix "-m" with
        ' one NumBox that has an empty prefix, PadBefore True and InitialValue 0.5 adds " -m 0.5".
        ' Decimal.ToString follows the current culture's decimal separator.
        Dim s As String = "-ui- -x"
        If AdditionalOptions <> "" Then s &= " " & AdditionalOptions
        For Each c In Commands
            If c.Checked Then
                Dim res As String = ""
                If c.Prefix <> "" Then res &= " " & c.Prefix
                Dim sep As String = ""
                Dim ValueCounter As Integer
                For ValueCounter = 0 To c.Values.Count - 1 'The index points to the actual key.
                    If c.Values(ValueCounter).Prefix <> "" Then sep &= c.Values(ValueCounter).Prefix
                    Select Case c.Values(ValueCounter).ValueType
                        Case clsValue.enumValueType.Textbox
                            sep &= Pad(c.Values(ValueCounter)) & CType(c.Values(ValueCounter), clsValueTextbox).InitialValue
                        Case clsValue.enumValueType.NumBox
                            sep &= Pad(c.Values(ValueCounter)) & CType(c.Values(ValueCounter), clsValueNumBox).InitialValue.ToString
                        Case clsValue.enumValueType.Combobox
                            ' A combo box contributes the interpretation at InitialIndex, not the
                            ' item text.
                            sep &= Pad(c.Values(ValueCounter)) & CType(c.Values(ValueCounter), clsValueComboxBox).Interpretations(CType(c.Values(ValueCounter), clsValueComboxBox).InitialIndex)
                    End Select
                Next
                ' A command that rejects blank values is dropped, prefix included, when its values
                ' together trim to empty. For example, one empty Textbox with PadBefore gives sep
                ' = " ", which trims to "" and sets AcceptBlank to 0.
                Dim AcceptBlank As Integer = If(Not c.AcceptBlankValues AndAlso Trim(sep) = "", 0, 1)
                ' Or combines the Integer with the Boolean bitwise, and a nonzero result counts as
                ' True. So the command is emitted when AcceptBlank is 1 or when it has no values,
                ' in which case only its prefix is added.
                If AcceptBlank Or c.Values.Count = 0 Then s &= res & sep
            End If
        Next
        Return s
    End Function

    Public Shared Function IsBool(ByVal s As String) As Boolean
        ' Accepts the forms that CBool is later applied to: "true" or "false" in any letter case,
        ' "0" and "1".
        If LCase(s) = "false" Or LCase(s) = "true" Or s = "0" Or s = "1" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when a required section or key is missing or ValueGap is not numeric.
    ''' Otherwise each section that passes CheckValidity becomes a command, in the order of
    ''' Sections, and the rest, including GeneralOptions and Description, are skipped.
    ''' </summary>
    Public Shared Function FromFile(ByVal path As String) As clsProfile
        Dim ini As New IniFile.IniFile(path)
        If Not CheckProfileValidity(ini) Then Return Nothing
        Dim m As New clsProfile
        m.ValueGap = CInt(ini.GetKey("GeneralOptions", "ValueGap"))
        m.AdditionalOptions = ini.GetKey("GeneralOptions", "AdditionalOptions")
        m.Name = ini.GetKey("Description", "Name")
        m.Description = ini.GetKey("Description", "Description")
        m.Filename = path
        Dim vers() As String = Split(ini.GetKey("Description", "Version"), ".")
        Dim vermat() As Integer = New Integer() {0, 0, 0, 0}
        ' Up to four dotted parts are read, and missing or non-numeric parts stay 0: "2.1" gives
        ' (2,1,0,0), "1.x.3" gives (1,0,3,0), and a fifth part is ignored.
        For a As Integer = 0 To Math.Min(vers.Count, vermat.Count) - 1
            If IsNumeric(vers(a)) Then vermat(a) = CInt(vers(a))
        Next
        m.Version = New Tuple(Of Integer, Integer, Integer, Integer)(vermat(0), vermat(1), vermat(2), vermat(3))
        Dim counter As Integer
        'Check all sections for validity
        For counter = 0 To ini.SectionCount - 1
            Dim s As String = ini.Sections(counter)
            If CheckValidity(ini, s) Then
                Dim acceptblankvalues As Boolean = False
                ' AcceptBlankValues is optional and defaults to False; a value that IsBool rejects
                ' also leaves False instead of failing in CBool.
                If ini.ContainsKey(s, "AcceptBlankValues") And IsBool(ini.GetKey(s, "AcceptBlankValues")) Then acceptblankvalues = CBool(ini.GetKey(s, "AcceptBlankValues"))
                Dim c As New clsCommand(s, ini.GetKey(s, "Category"), ini.GetKey(s, "Command"), CBool(ini.GetKey(s, "Checked")), ini.GetKey(s, "Caption"), ini.GetKey(s, "Tooltip"), acceptblankvalues)
                Dim Index As Integer = 0
                Dim value As String
                ' The number after TextBox, NumBox or ComboBox is not read. Values are added in
                ' the order ini.Keys returns them, and Index counts only values parsed
                ' successfully, so if TextBox2 comes before TextBox1 it gets Index 0.
                For Each value In ini.Keys(s)
                    ' Each key is parsed in its own Try, so a field that CInt, CDec or CBool
                    ' cannot convert drops only that value and leaves Index unchanged.
                    Try
                        If value.Length >= "TextBox".Length AndAlso Microsoft.VisualBasic.Left(value, "TextBox".Length) = "TextBox" Then
                            Dim textboxes() As String = Split(ini.GetKey(s, value), ";")
                            If textboxes.Count = 4 Then
                                ' The file order is InitialValue;Width;Prefix;PadBefore, so the
                                ' fields are passed to the factory in a different order: field 1
                                ' is Width, 2 is Prefix, 0 is InitialValue and 3 is PadBefore.
                                Dim t As clsValueTextbox = clsValue.GetValueTextbox(Index, CInt(textboxes(1)), textboxes(2), textboxes(0), CBool(textboxes(3)))
                                c.Values.Add(t)
                                Index += 1
                            End If
                        End If
                        If value.Length >= "NumBox".Length AndAlso Microsoft.VisualBasic.Left(value, "NumBox".Length) = "NumBox" Then
                            Dim t() As String = Split(ini.GetKey(s, value), ";")
                            If t.Count = 8 Then
                                ' Field 0 is InitialValue, 1 Width, 2 Prefix, 3 PadBefore, 4
                                ' Decimals, and 5 to 7 Minimum, Maximum and Increment.
                                Dim numbox As clsValueNumBox = clsValue.GetValueNumBox(Index, CInt(t(1)), t(2), CDec(t(0)), CInt(t(4)), CDec(t(5)), CDec(t(6)), CDec(t(7)), CBool(t(3)))
                                c.Values.Add(numbox)
                                Index += 1
                            End If
                        End If
                        If value.Length >= "ComboBox".Length AndAlso Microsoft.VisualBasic.Left(value, "ComboBox".Length) = "ComboBox" Then
                            Dim comboboxes() As String = Split(ini.GetKey(s, value), ";")
                            ' The count must be at least six and even: four fixed fields plus at
                            ' least one Item;Interpretation pair. With 8 fields the loop visits 4
                            ' and 6, taking items from fields 4 and 6 and interpretations from
                            ' fields 5 and 7.
                            If comboboxes.Count >= (3 * 2) AndAlso comboboxes.Count Mod 2 = 0 Then
                                'Generate items and index
                                Dim ilist As New List(Of String) 'Intepretations
                                Dim flist As New List(Of String) 'Values
                                For counter2 As Integer = 4 To comboboxes.Count - 2 Step 2
                                    flist.Add(comboboxes(counter2))
                                    ilist.Add(comboboxes(counter2 + 1))
                                Next
                                Dim t As clsValueComboxBox = clsValue.GetValueComboBox(Index, CInt(comboboxes(1)), comboboxes(2), CInt(comboboxes(0)), flist.ToArray, ilist.ToArray, CBool(comboboxes(3)))
                                c.Values.Add(t)
                                Index += 1
                            End If
                        End If
                    Catch : End Try
                Next
                m.Commands.Add(c)
            End If
        Next
        Return m
    End Function

End Class

''' <summary>
''' Base of the three value kinds. The factory methods below set ValueType to match the subclass,
''' and SaveProfileAs and OptionString choose their cast from that tag, so an instance left with
''' ValueType 0 is ignored by both.
''' </summary>
Public Class clsValue
    Public Enum enumValueType
        Textbox = 1
        NumBox = 2
        Combobox = 3
    End Enum
    ''' <summary>
    ''' FromFile sets it to the number of values already parsed for the command.
    ''' </summary>
    Public Index As Integer 'This index should correspond to the number in the profile end
    Public Width As Integer
    Public ValueType As enumValueType
    Public Prefix As String
    Public PadBefore As Boolean
    ''' <summary>
    ''' The factory methods only copy their arguments into a new instance; they check no ranges and
    ''' no consistency.
    ''' </summary>
    Public Shared Function GetValueTextbox(ByVal Index As Integer, ByVal Width As Integer, ByVal Prefix As String, ByVal InitialValue As String, ByVal PadBefore As Boolean) As clsValueTextbox
        Dim a As New clsValueTextbox
        a.ValueType = enumValueType.Textbox
        a.InitialValue = InitialValue
        a.Index = Index
        a.Width = Width
        a.Prefix = Prefix
        a.PadBefore = PadBefore
        Return a
    End Function
    Public Shared Function GetValueNumBox(ByVal Index As Integer, ByVal Width As Integer, ByVal Prefix As String, ByVal InitialValue As Decimal, ByVal Decimals As Integer, ByVal Minimum As Decimal, ByVal Maximum As Decimal, ByVal Increment As Decimal, ByVal PadBefore As Boolean) As clsValueNumBox
        Dim a As New clsValueNumBox
        a.ValueType = enumValueType.NumBox
        a.InitialValue = InitialValue
        a.Index = Index
        a.Width = Width
        a.Prefix = Prefix
        a.Decimals = Decimals
        a.Minimum = Minimum
        a.Maximum = Maximum
        a.Increment = Increment
        a.PadBefore = PadBefore
        Return a
    End Function
    Public Shared Function GetValueComboBox(ByVal Index As Integer, ByVal Width As Integer, ByVal Prefix As String, ByVal InitialIndex As Integer, ByVal Items() As String, ByVal Interpretations() As String, ByVal PadBefore As Boolean) As clsValueComboxBox
        Dim a As New clsValueComboxBox
        a.ValueType = enumValueType.Combobox
        a.InitialIndex = InitialIndex
        a.Index = Index
        a.Width = Width
        a.Prefix = Prefix
        a.Items = Items
        a.Interpretations = Interpretations
        a.PadBefore = PadBefore
        Return a
    End Function
End Class


Public Class clsValueTextbox
    Inherits clsValue
    Public InitialValue As String
End Class
Public Class clsValueNumBox
    Inherits clsValue
    ''' <summary>
    ''' Decimals, Minimum, Maximum and Increment are stored and saved here, but OptionString uses
    ''' only InitialValue.
    ''' </summary>
    Public InitialValue As Decimal
    Public Decimals As Integer
    Public Minimum, Maximum, Increment As Decimal
End Class
Public Class clsValueComboxBox
    Inherits clsValue
    Public InitialIndex As Integer
    ''' <summary>
    ''' Items and Interpretations are parallel arrays: SaveProfileAs pairs them by position, and
    ''' OptionString outputs Interpretations(InitialIndex).
    ''' </summary>
    Public Items() As String
    Public Interpretations() As String
End Class
