' Stand-in for the PMPClientAPILib message types (ClientMessage, TopicData, FieldList), written for this
' project from the calls in ExcelRT/src/PMPmgr.vb; not the maker's code. They read the MSG lines of
' this stand-in's own protocol (see Client.vb).

Public Class ClientMessage
    Private ReadOnly _errorCode As ErrorCode
    Private ReadOnly _topicName As String
    Private ReadOnly data As New List(Of TopicData)
    Private index As Integer

    ' f: the split line MSG|<topic>|<error code>|<fid>=<value>|...
    Friend Sub New(ByVal f As String())
        _topicName = Wire.UnescapeText(f(1))
        If f(2) <> "" Then _errorCode = New ErrorCode(CType([Enum].Parse(GetType(ErrorCodeValue), f(2)), ErrorCodeValue))
        Dim fields As New List(Of KeyValuePair(Of String, Byte()))
        For i As Integer = 3 To f.Length - 1
            Dim p As Integer = f(i).IndexOf("="c)
            If p > 0 Then fields.Add(New KeyValuePair(Of String, Byte())(Wire.UnescapeText(f(i).Substring(0, p)), Wire.Unescape(f(i).Substring(p + 1))))
        Next
        If fields.Count > 0 Then data.Add(New TopicData(_topicName, fields))
    End Sub

    ' Nothing for pushed changes; the subscribe or query result otherwise.
    Public ReadOnly Property ErrorCode As ErrorCode
        Get
            Return _errorCode
        End Get
    End Property

    Public ReadOnly Property TopicName As String
        Get
            Return _topicName
        End Get
    End Property

    Public Function GetFirstData() As TopicData
        index = 0
        Return GetNextData()
    End Function

    ' Nothing after the last one.
    Public Function GetNextData() As TopicData
        If index >= data.Count Then Return Nothing
        index += 1
        Return data(index - 1)
    End Function
End Class

Public Class TopicData
    Private ReadOnly _topicName As String
    Private ReadOnly fields As List(Of KeyValuePair(Of String, Byte()))

    Friend Sub New(ByVal topicName As String, ByVal fields As List(Of KeyValuePair(Of String, Byte())))
        _topicName = topicName
        Me.fields = fields
    End Sub

    Public ReadOnly Property TopicName As String
        Get
            Return _topicName
        End Get
    End Property

    ' A new cursor on the first field.
    Public ReadOnly Property AsFieldList As FieldList
        Get
            Return New FieldList(fields)
        End Get
    End Property
End Class

Public Class FieldList
    Private ReadOnly fields As List(Of KeyValuePair(Of String, Byte()))
    Private index As Integer

    Friend Sub New(ByVal fields As List(Of KeyValuePair(Of String, Byte())))
        Me.fields = fields
    End Sub

    Public ReadOnly Property IsEof As Boolean
        Get
            Return index >= fields.Count
        End Get
    End Property

    Public ReadOnly Property FieldID As String
        Get
            Return fields(index).Key
        End Get
    End Property

    ' The value's bytes read as UTF-8.
    Public ReadOnly Property FieldValue As String
        Get
            Return Encoding.UTF8.GetString(fields(index).Value)
        End Get
    End Property

    ' The value's bytes read in the given code page (65001 UTF-8, 936 GBK, ...).
    Public Function FieldValueByEncoding(ByVal codePage As UInt32) As String
        Return Encoding.GetEncoding(CInt(codePage)).GetString(fields(index).Value)
    End Function

    Public Sub [Next]()
        index += 1
    End Sub
End Class

' The escaping of the protocol's fields (see Client.vb).
Friend Module Wire
    Friend Function Escape(ByVal bytes As Byte()) As String
        Dim sb As New StringBuilder()
        For Each b As Byte In bytes
            If b < &H21 OrElse b > &H7E OrElse b = AscW("%"c) OrElse b = AscW("|"c) OrElse b = AscW("="c) Then
                sb.Append("%"c).Append(b.ToString("X2"))
            Else
                sb.Append(ChrW(b))
            End If
        Next
        Return sb.ToString()
    End Function

    Friend Function Unescape(ByVal s As String) As Byte()
        Dim bytes As New List(Of Byte)
        Dim i As Integer = 0
        While i < s.Length
            If s(i) = "%"c AndAlso i + 2 < s.Length Then
                bytes.Add(Convert.ToByte(s.Substring(i + 1, 2), 16))
                i += 3
            Else
                bytes.Add(CByte(AscW(s(i)) And &HFF))
                i += 1
            End If
        End While
        Return bytes.ToArray()
    End Function

    Friend Function EscapeText(ByVal s As String) As String
        Return Escape(Encoding.UTF8.GetBytes(If(s, "")))
    End Function

    Friend Function UnescapeText(ByVal s As String) As String
        Return Encoding.UTF8.GetString(Unescape(s))
    End Function
End Module
