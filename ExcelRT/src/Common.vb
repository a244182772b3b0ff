''' <summary>
''' Supplies three grid and data helpers. clsCompareContract orders C1FlexGrid rows by their
''' contract-code cell: codes of five characters or fewer sort ahead of longer ones, and longer
''' codes are compared by the number between their first three and last two characters. clsCmdBuffer
''' packs a window handle, DDE item and value into one delimited string per entry and splits it
''' apart again on each read. clsBrokers builds broker records from a flat array of triples and
''' indexes them by ID.
''' </summary>
Public Class clsCompareContract : Implements IComparer
    Public Const CONTRACT_CODE As Integer = 0
    Private _flex As C1.Win.C1FlexGrid.C1FlexGrid
    Private _desc As Boolean

    Public Sub New(ByVal flex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal order As C1.Win.C1FlexGrid.SortFlags)
        _flex = flex
        ' True when the Descending flag is set in order, and every result below is then negated.
        _desc = (order And C1.Win.C1FlexGrid.SortFlags.Descending)
    End Sub
    Public Function Compare(ByVal r1 As Object, ByVal r2 As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim s1 As String = CStr(_flex(CType(r1, C1.Win.C1FlexGrid.Row).Index, CONTRACT_CODE))
        Dim s2 As String = CStr(_flex(CType(r2, C1.Win.C1FlexGrid.Row).Index, CONTRACT_CODE))
        Try
            ' Ascending, a code of five characters or fewer sorts before a longer one, and
            ' descending it sorts after.
            If s1.Length <= 5 AndAlso s2.Length > 5 Then
                Return IIf(_desc, 1, -1)
            End If
            If s2.Length <= 5 AndAlso s1.Length > 5 Then
                Return IIf(_desc, -1, 1)
            End If
            Dim c As Integer = 0
            ' The middle slice drops three leading and two trailing characters, e.g. "ABC123XY"
            ' (length 8) gives Substring(3, 3) = "123"; if either slice is not numeric the codes
            ' are compared as case-insensitive text.
            If (Not IsNumeric(s1.Substring(3, s1.Length - 2 - 3)) Or Not IsNumeric(s2.Substring(3, s2.Length - 2 - 3))) Then
                c = String.Compare(s1, s2, True)
            ElseIf CDbl(s1.Substring(3, s1.Length - 2 - 3)) > CDbl(s2.Substring(3, s2.Length - 2 - 3)) Then
                c = 1
            ElseIf CDbl(s1.Substring(3, s1.Length - 2 - 3)) = CDbl(s2.Substring(3, s2.Length - 2 - 3)) Then
                c = 0
            Else
                c = -1
            End If
            Return IIf(_desc, -c, c)
        Catch ex As Exception
            Dim c As Integer = String.Compare(s1, s2, True)
            Return IIf(_desc, -c, c)
        End Try
    End Function
End Class

Public Class clsCmdBuffer
    Inherits System.Collections.Specialized.StringCollection

    Public Sub New()
    End Sub

    Public Overloads Function Add(ByVal hWnd As IntPtr, ByVal DDEItem As String, ByVal value As String) As Integer
        ' Entry layout is handle, item and value joined by DELIMITER2, and the three readers below
        ' depend on that order.
        Dim tcmd As String = hWnd.ToString + DELIMITER2 + DDEItem + DELIMITER2 + value
        Return MyBase.Add(tcmd)
    End Function

    Public Function hWnd(ByVal index As Integer) As IntPtr
        Dim tCmdElements As String()
        Dim tCmd As String = Me.Item(index)
        ' Swapping DELIMITER2 for Chr(4) lets a single-character Split work whatever DELIMITER2
        ' holds. Positions 0 to 2 hold only while no field itself contains DELIMITER2 or Chr(4).
        tCmd = tCmd.Replace(DELIMITER2, Chr(4))
        tCmdElements = tCmd.Split(Chr(4))
        Return New IntPtr(CInt(tCmdElements(0)))
    End Function

    Public Function DDEItem(ByVal index As Integer) As String
        Dim tCmdElements As String()
        Dim tCmd As String = Me.Item(index)
        tCmd = tCmd.Replace(DELIMITER2, Chr(4))
        tCmdElements = tCmd.Split(Chr(4))
        Return tCmdElements(1)
    End Function

    Public Function Value(ByVal index As Integer) As String
        Dim tCmdElements As String()
        Dim tCmd As String = Me.Item(index)
        tCmd = tCmd.Replace(DELIMITER2, Chr(4))
        tCmdElements = tCmd.Split(Chr(4))
        Return tCmdElements(2)
    End Function

End Class

Public Class clsBrokers

    Private brokers As Hashtable

    Public Sub New(ByVal data As String())
        ' Initial capacity is one slot per triple.
        brokers = New Hashtable(((data.Length / 3)))
        ' Each triple is ID, English name, Chinese name. The aBroker constructor takes the English
        ' name before the Chinese one.
        For i As Integer = 0 To (data.Length - 1) Step 3
            Dim broker As aBroker
            ' A trailing incomplete triple throws IndexOutOfRangeException, and a repeated ID
            ' makes Hashtable.Add throw. Both are swallowed, so that entry is skipped and the
            ' first broker with an ID is kept.
            Try
                broker = New aBroker(data(i), data(i + 1), data(i + 2))
                brokers.Add(data(i), broker)
            Catch ex As Exception

            End Try
        Next i
    End Sub

    Public Function getBroker(ByVal bID As String) As clsBrokers.aBroker
        ' An unknown ID returns Nothing.
        Return CType(brokers(bID), clsBrokers.aBroker)
    End Function

    Public ReadOnly Property keys() As ICollection
        Get
            Return brokers.Keys
        End Get
    End Property

    Public ReadOnly Property count() As Integer
        Get
            Return brokers.Count
        End Get
    End Property

    Public Class aBroker
        Public ID As String
        Public ChiName As String
        Public EngName As String

        Public Sub New(ByVal bID As String, ByVal ename As String, ByVal cname As String)
            ID = bID
            ChiName = cname
            EngName = ename
        End Sub
    End Class
End Class
