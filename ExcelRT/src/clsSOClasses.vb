' Keeps an ordered list of stock-name records, each holding a stock code, English, Big5 and GB
' names, an HKATS code, a price string and a lot size. The array constructor builds the list from
' a flat string array. Lookups scan the list from the start and return the first record whose code
' matches exactly, or Nothing.
Option Explicit On 
Option Strict On

Public Class clsSOStockName


    Private selection As Collection

    Public Sub New()
        selection = New Collection
    End Sub

    Public Sub New(ByVal data() As String)
        selection = New Collection
        Dim i As Integer
        Dim s As clsSOSimpleStockName

        ' An array with fewer than eight entries leaves the list empty.
        If data.Length < 8 Then Exit Sub
        For i = 0 To data.Length - 1 Step 8
            ' Each record takes eight entries, of which entries 0 to 6 are read; entry 5 goes
            ' through CDbl and then to5Digit, and the other six are trimmed.
            s = New clsSOSimpleStockName(Trim(data(i)), _
                                            Trim(data(i + 1)), _
                                            Trim(data(i + 2)), _
                                            Trim(data(i + 3)), _
                                            Trim(data(i + 4)), _
                                            to5Digit(CDbl(data(i + 5))), _
                                            Trim(data(i + 6)))
            selection.Add(s)
        Next i
    End Sub

    Public Function getSelection(ByVal stkCode As String) As clsSOSimpleStockName

        Dim s As clsSOSimpleStockName

        For Each s In selection
            ' Plain string equality, so matching is case-sensitive and untrimmed input will not
            ' match the trimmed stored codes.
            If s.stkCode = stkCode Then Return s
        Next s
        Return Nothing
    End Function

    Public Function getSelectionByHKATS(ByVal HKATSCode As String) As clsSOSimpleStockName
        Dim s As clsSOSimpleStockName

        For Each s In selection
            If s.codeInHKATS = HKATSCode Then Return s
        Next s
        Return Nothing
    End Function

    Public Function setSelection(ByVal sel As clsSOSimpleStockName) As Boolean
        selection.Add(sel)
    End Function

    ''' <summary>
    ''' Returns the live collection, so adding to it changes this object, and Collection indexes
    ''' start at 1.
    ''' </summary>
    Public Function getAllSelection() As Collection
        Return selection
    End Function

    Public Function Clear() As Boolean
        ' Replaces the collection rather than emptying it, so a collection earlier returned by
        ' getAllSelection keeps its old records.
        selection = New Collection
    End Function

    Public Overloads ReadOnly Property Count() As Integer
        Get
            Return selection.Count
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal i As Integer) As clsSOSimpleStockName
        Get
            ' Collection is 1-based: Item(1) is the first record, and 0 or a value above Count
            ' throws.
            Return CType(selection.Item(i), clsSOSimpleStockName)
        End Get
    End Property

End Class

Public Class clsSOSimpleStockName
    Public stkCode As String
    Public engName As String
    Public big5Name As String
    Public gbName As String
    Public codeInHKATS As String
    ''' <summary>
    ''' Holds the text that to5Digit produced when the array constructor built the record.
    ''' </summary>
    Public mPrice As String
    Public lotSize As String

    Public Sub New()
        ' do nothing
    End Sub

    Public Sub New(ByVal stkCode As String, _
                   ByVal engName As String, _
                   ByVal big5Name As String, _
                   ByVal gbName As String, _
                   ByVal codeInHKATS As String, _
                   ByVal mPrice As String, _
                   ByVal lotSize As String)
        Me.stkCode = stkCode
        Me.engName = engName
        Me.big5Name = big5Name
        Me.gbName = gbName
        Me.codeInHKATS = codeInHKATS
        Me.mPrice = mPrice
        Me.lotSize = lotSize

    End Sub


End Class
