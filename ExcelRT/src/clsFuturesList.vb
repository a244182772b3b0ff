Imports System.Collections.Specialized

''' <summary>
''' Local futures contracts from FATS_GetContracts (3 fields per contract: contract, previous
''' close, delta), or foreign futures codes added one by one. Indexed from 1, as Collection is.
''' </summary>
Public Class clsFuturesList

    Private list As Collection

    Public Sub New()
        list = New Collection
    End Sub

    ''' <summary>
    ''' Nothing or a single item gives an empty list. A last record with fewer than 3 fields is
    ''' not read.
    ''' </summary>
    Public Sub New(ByVal data() As String)
        list = New Collection
        Dim i As Integer

        If IsNothing(data) Then Exit Sub
        If UBound(data) = 0 Then Exit Sub
        For i = 0 To UBound(data) - 2 Step 3
            list.Add(New clsSimpleFuturesList(data(i), data(i + 1), data(i + 2)))
        Next i
    End Sub

    ''' <summary>
    ''' Adds one contract code with empty previous close and delta.
    ''' </summary>
    Public Sub Add(ByVal data As String)
        list.Add(New clsSimpleFuturesList(data))
    End Sub

    Public Function FuturesCodes() As StringCollection
        Dim codes As New StringCollection
        Dim i As Integer

        For i = 1 To list.Count
            codes.Add(CType(list.Item(i), clsSimpleFuturesList).contract)
        Next i
        Return codes
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal i As Integer) As clsSimpleFuturesList
        Get
            Return CType(list.Item(i), clsSimpleFuturesList)
        End Get
    End Property

End Class
