Imports System.Collections.Specialized

''' <summary>
''' Foreign futures names from FFATS_FFGetContractInfo (5 fields per product: prefix, English,
''' traditional Chinese and simplified Chinese name, link ID).
''' </summary>
Public Class clsFFuturesInfo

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
            list.Add(New clsSimpleFFuturesInfo(Trim(data(i)), data(i + 1), data(i + 2), data(i + 3), data(i + 4)))
        Next i
    End Sub

    ''' <summary>
    ''' Returns the English, traditional Chinese and simplified Chinese names (indexes 0, 1, 2) of
    ''' the product whose prefix the contract starts with; the longest prefix wins, so "ESZ4" finds
    ''' "ES". An unknown contract gives an empty collection.
    ''' </summary>
    Public Function GetNameByCodes(ByVal contract As String) As StringCollection
        Dim names As New StringCollection
        Dim found As clsSimpleFFuturesInfo = Nothing
        Dim s As clsSimpleFFuturesInfo

        If IsNothing(contract) Then Return names
        For Each s In list
            If s.prefix <> "" AndAlso contract.StartsWith(s.prefix) Then
                If IsNothing(found) OrElse s.prefix.Length > found.prefix.Length Then found = s
            End If
        Next s
        If Not IsNothing(found) Then
            names.Add(found.nameEng)
            names.Add(found.nameCht)
            names.Add(found.nameChs)
        End If
        Return names
    End Function

End Class
