''' <summary>
''' Stock option contracts from OATS_NewgetContracts (5 fields per contract: contract, settlement
''' price, max risk, last price, delta). Indexed from 1, as Collection is.
''' </summary>
Public Class clsOptionsList

    Private list As Collection

    ''' <summary>
    ''' Nothing or a single item gives an empty list. A last record with fewer than 5 fields is
    ''' not read.
    ''' </summary>
    Public Sub New(ByVal data() As String)
        list = New Collection
        Dim i As Integer

        If IsNothing(data) Then Exit Sub
        If UBound(data) = 0 Then Exit Sub
        For i = 0 To UBound(data) - 4 Step 5
            list.Add(New clsSimpleOptionsList(data(i), data(i + 1), data(i + 2), data(i + 3), data(i + 4)))
        Next i
    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match on the contract code.
    ''' </summary>
    Public Function Contains(ByVal code As String) As Boolean
        Dim i As Integer

        For i = 1 To list.Count
            If CType(list.Item(i), clsSimpleOptionsList).contract = code Then Return True
        Next i
        Return False
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal i As Integer) As clsSimpleOptionsList
        Get
            Return CType(list.Item(i), clsSimpleOptionsList)
        End Get
    End Property

End Class
