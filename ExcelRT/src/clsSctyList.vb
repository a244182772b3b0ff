''' <summary>
''' Holds an ordered list of security code and name pairs in a 1-based Collection, so Item(1) is the
''' first pair. The array constructor reads the input in strides of three, taking the first two
''' entries of each stride as code and name. A Nothing array, or one with a single element, leaves
''' the list empty. SctyCodes copies only the codes, in list order, into a new StringCollection.
''' </summary>
Public Class clsSctyList

    Private list As Collection

    Public Sub New()
        list = New Collection
    End Sub

    Public Sub New(ByVal data() As String)
        list = New Collection
        Dim i As Integer

        If IsNothing(data) Then Exit Sub
        If UBound(data) = 0 Then Exit Sub
        For i = 0 To UBound(data) Step 3
            list.Add(New eachDefine(data(i), data(i + 1)))
        Next i
    End Sub

    Public Function Add(ByVal Code As String, ByVal ChineseName As String) As Boolean
        list.Add(New eachDefine(Code, ChineseName))
    End Function

    Public Function Clear() As Boolean
        list = New Collection
    End Function

    Public Function SctyCodes() As System.Collections.Specialized.StringCollection
        Dim codes As New System.Collections.Specialized.StringCollection
        Dim i As Integer
        Dim d As eachDefine

        For i = 1 To list.Count
            d = CType(list.Item(i), eachDefine)
            codes.Add(d.sctyCode)
        Next i
        Return codes
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal i As Integer) As eachDefine
        Get
            Return CType(list.Item(i), eachDefine)
        End Get
    End Property

    Public Class eachDefine
        Public sctyCode As String
        Public sctyN As String

        Public Sub New(ByVal Code As String, ByVal Name As String)
            sctyCode = Code
            sctyN = Name
        End Sub
    End Class

End Class
