''' <summary>
''' Holds one command option: its name, category, prefix, caption, tooltip, checked state and
''' whether blank values are accepted. The constructor sets these fields, and its list of clsValue
''' entries starts empty.
''' </summary>
Public Class clsCommand
    Public Name As String
    Public Category As String
    Public Prefix As String
    Public Caption As String
    Public Values As New List(Of clsValue)
    Public Checked As Boolean
    Public Tooltip As String
    Public AcceptBlankValues As Boolean

    Public Sub New(ByVal Name As String, ByVal Category As String, ByVal Prefix As String, ByVal Checked As Boolean, ByVal Caption As String, ByVal Tooltip As String, ByVal AcceptBlankValues As Boolean)
        Me.Name = Name
        Me.Category = Category
        Me.Prefix = Prefix
        Me.Checked = Checked
        Me.Caption = Caption
        Me.Tooltip = Tooltip
        Me.AcceptBlankValues = AcceptBlankValues
    End Sub

End Class
