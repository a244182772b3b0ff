' Keeps shared lookup tables of local and foreign-futures accounts and answers queries against
' them, turns local account codes into an F-prefixed, zero-padded form, and converts futures
' contracts between a raw code and a bracketed market form. The account lookups index VB
' Collections by string key and return a fallback value when the key is missing, so the shared
' collections have to be populated before any lookup. clsFFuturesDefaultContract parses
' "[market]contractR" strings into clsSimpleFFuturesDefaultContract pairs, which its conversion
' methods then search. clsFCIDMap holds two hashtables so a feeder and an ID can each be found
' from the other.
Imports System.Collections.Specialized

Public Class clsFutAccountInformation
    Public Const userSetAccountsMaximum As Integer = 100
    Public Shared userSetCollection As Collection
    Public Shared userNickNameCollection As Collection

    ''' <summary>
    ''' The FF collection is keyed by foreign account code, and its entries carry the matching local
    ''' code in accountCode; getLocalAccountFromFFAccount relies on this to bridge into
    ''' accountsCollection.
    ''' </summary>
    Public Shared accountsCollectionFF As Collection
    Public Shared accountsCollection As Collection
    Public Shared ClientDoneInfo As Collection
    Public Shared currentAccountString As String = ""
    Public Shared currentAccountStringFF As String = ""

    Public Const ACCOUNT_TYPE_LOCAL As Integer = 1
    Public Const ACCOUNT_TYPE_FOREIGN As Integer = 2


    Public accountCode As String = ""
    Public accountCodeFF As String = ""
    Public accountFFType As String = "A"

    Public name As String = ""
    Public status As String = ""
    Public AECode As String = ""
    Public telephone As String = ""
    Public haveOrder As Boolean = False
    Public haveOrderFF As Boolean = False
    Public nickName As String = ""
    Public mobile As String = ""

    Public Shared Function getMobileNumber(ByVal accountCode As String) As String

        Try
            ' Member access on the item is late-bound. A missing key raises ArgumentException and
            ' is shown as "-"; any other exception propagates.
            Return ClientDoneInfo(accountCode).mobile
        Catch ex1 As ArgumentException
            Return "-"
        Catch ex2 As IndexOutOfRangeException
            Return "-"
        End Try
    End Function

    Public Shared Function getClientName(ByVal accountCode As String) As String
        Try
            Return ClientDoneInfo(accountCode).name
        Catch ex1 As ArgumentException
            Return "-"
        Catch ex2 As IndexOutOfRangeException
            Return "-"
        End Try

    End Function


    Public Shared Function getTelephoneNumber(ByVal accountCode As String) As String


        Try
            ' Reads userSetCollection rather than ClientDoneInfo, and returns Nothing rather than
            ' "-" when the account is absent, so callers must check for Nothing.
            Return userSetCollection(accountCode).telephone
        Catch ex1 As ArgumentException
            Return Nothing
        Catch ex2 As IndexOutOfRangeException
            Return Nothing
        End Try

    End Function


    Public Shared Function isAccountExist(ByVal acccountCode As String) As Boolean

        Try
            Dim tmp As String
            ' Reading the field only forces the keyed lookup. Its value is discarded, and a
            ' missing key lands in the ArgumentException handler.
            tmp = accountsCollection(acccountCode).accountCode
            Return True
        Catch ex1 As ArgumentException
            Return False
        Catch ex2 As IndexOutOfRangeException
            Return False
        End Try

    End Function

    Public Shared Function isAccountExistFF(ByVal acccountCode As String) As Boolean
        ' for ff 
        Try
            Dim tmp As String
            tmp = accountsCollectionFF(acccountCode).accountCode
            Return True
        Catch ex1 As ArgumentException
            Return False
        Catch ex2 As IndexOutOfRangeException
            Return False
        End Try

    End Function

    Public Shared Function isAccountNameKindOfFF(ByVal accountCode As String) As Boolean
        ' OrElse short-circuits, so the collection lookup runs only for seven-character codes that
        ' start with F. That is the shape getAppropriateFFAccountName gives for numeric input of
        ' up to six digits.
        If (Not accountCode.Length = 7 OrElse Not accountCode.StartsWith("F") OrElse Not isAccountExistFF(accountCode)) Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Shared Function isAccountValid(ByRef account As String) As Boolean
        'backwards compatable bypass

        Dim result As Boolean = False
        ' Catches every exception, not only a missing key. An account counts as valid only when
        ' its status is exactly "A".
        Try
            'If false.. throws error
            Dim temp = accountsCollection(account).accountCode
            If accountsCollection(account).status = "A" Then
                result = True
            Else
                result = False
            End If
        Catch ex As Exception
            result = False
        End Try

        Return result

    End Function

    Public Shared Function getAccount(ByRef account As String) As clsFutAccountInformation
        'backwards compatable bypass
        Dim account_ As clsFutAccountInformation = getAccount(ACCOUNT_TYPE_LOCAL, account)
        Return account_
    End Function
    ''' <summary>
    ''' ACCOUNT_TYPE_FOREIGN first translates the FF code to its local code, then returns the local
    ''' account record. Any other type value gives Nothing, and a failed lookup gives Nothing
    ''' instead of raising.
    ''' </summary>
    Public Shared Function getAccount(ByVal accountType As Integer, ByVal account As String) As clsFutAccountInformation
        Try
            If accountType = ACCOUNT_TYPE_LOCAL Then
                Return accountsCollection(account)
            ElseIf accountType = ACCOUNT_TYPE_FOREIGN Then
                Return accountsCollection(getLocalAccountFromFFAccount(account))
            Else
                Return Nothing
            End If
        Catch ex1 As ArgumentException
            Return Nothing
        Catch ex2 As IndexOutOfRangeException
            Return Nothing
        End Try

    End Function

    '-------------------------------------------------------------------------------
    Public Shared Function getAppropriateFFAccountName(ByVal locatorriToAcct As String) As String

        ' Strips a trailing A, B or C when the two characters before it are digits. For "12345A"
        ' the check reads "45", passes, and the code becomes "12345".
        If IsNumeric(Left(Right(locatorriToAcct, 3), 2)) And
        (Right(locatorriToAcct, 1) = "A" Or Right(locatorriToAcct, 1) = "B" Or Right(locatorriToAcct, 1) = "C") Then
            locatorriToAcct = Left(locatorriToAcct, Len(locatorriToAcct) - 1)
        End If

        Dim theReturnedAccountName As String
        ' Pad zeros needed to reach six characters. It is negative when the code is already longer
        ' than six.
        Dim numberOfZeros As Integer = 6 - locatorriToAcct.Length

        ' Three cases. Numeric codes are zero-padded. Codes longer than six, and six-character
        ' codes starting with I, are only prefixed with F. Everything else gets zeros inserted
        ' before its first digit.
        If (IsNumeric(locatorriToAcct)) Then
            ' For example, "12345" gives "F012345".
            theReturnedAccountName = "F" + Format(CInt(locatorriToAcct), "000000")
        ElseIf (numberOfZeros = 0 AndAlso locatorriToAcct.StartsWith("I")) OrElse (numberOfZeros < 0) Then
            '-----------------------------------------------------------------
            theReturnedAccountName = "F" + locatorriToAcct
            '-----------------------------------------------------------------
        Else
            'If accountName include letter or symble("+",".","-") in between
            '-----------------------------------------------------------------
            Dim theChar() As Char = locatorriToAcct.ToCharArray
            Dim theString As String = ""
            Dim i As Int32 = 0

            ' Finds the index of the first digit. If there is none, the loop ends with i equal to
            ' the length, so the whole code is treated as prefix.
            For i = 0 To theChar.Length - 1
                If IsNumeric(theChar(i)) Then
                    Exit For
                End If
            Next

            If i = 1 Then
                ' A single leading letter is dropped and replaced by numberOfZeros + 1 zeros,
                ' because Format(10^n, "#").Substring(1) yields n zeros. For example, "A123" has n
                ' = 2 and gives "F000123".
                theReturnedAccountName = "F" + Format(Math.Pow(10, numberOfZeros + 1), "#").Substring(1) + locatorriToAcct.Substring(i)
            Else
                ' Otherwise the characters before the first digit are kept, and the zeros go
                ' between them and the rest. For example, "AB12" gives "FAB0012".
                theReturnedAccountName = "F" + locatorriToAcct.Substring(0, i) + Format(Math.Pow(10, numberOfZeros), "#").Substring(1) + locatorriToAcct.Substring(i)
            End If
            '-----------------------------------------------------------------
        End If

        Return theReturnedAccountName

    End Function
    '-------------------------------------------------------------------------------


    '-------------------------------------------------------------------------------
    Public Shared Function getAppropriateFFAccountName_A(ByVal locatorriToAcct As String) As String

        ' Same normalisation as getAppropriateFFAccountName, except in the single-leading-letter
        ' branch below.
        If IsNumeric(Left(Right(locatorriToAcct, 3), 2)) And
        (Right(locatorriToAcct, 1) = "A" Or Right(locatorriToAcct, 1) = "B" Or Right(locatorriToAcct, 1) = "C") Then
            locatorriToAcct = Left(locatorriToAcct, Len(locatorriToAcct) - 1)
        End If

        Dim theReturnedAccountName As String
        Dim numberOfZeros As Integer = 6 - locatorriToAcct.Length

        If (IsNumeric(locatorriToAcct)) Then
            theReturnedAccountName = "F" + Format(CInt(locatorriToAcct), "000000")
        ElseIf (numberOfZeros = 0 AndAlso locatorriToAcct.StartsWith("I")) OrElse (numberOfZeros < 0) Then
            theReturnedAccountName = "F" + locatorriToAcct
        Else
            'If accountName include letter or symble("+",".","-") in between
            '-----------------------------------------------------------------
            Dim theChar() As Char = locatorriToAcct.ToCharArray
            Dim theString As String = ""
            Dim i As Int32 = 0

            For i = 0 To theChar.Length - 1
                If IsNumeric(theChar(i)) Then
                    Exit For
                End If
            Next

            If i = 1 Then
                theReturnedAccountName = "F" + Format(Math.Pow(10, numberOfZeros + 1), "#").Substring(1) + locatorriToAcct.Substring(i)

                Dim xxx As Char() = theReturnedAccountName.ToCharArray
                ' That branch always pads with at least one zero, so this test holds and one zero
                ' is removed. For example, "A123" gives "F00123" here instead of "F000123".
                If xxx(1) = "0" Then
                    theReturnedAccountName = "F" + theReturnedAccountName.Substring(2)
                End If

            Else
                theReturnedAccountName = "F" + locatorriToAcct.Substring(0, i) + Format(Math.Pow(10, numberOfZeros), "#").Substring(1) + locatorriToAcct.Substring(i)
            End If
        End If

        Return theReturnedAccountName

    End Function
    '-------------------------------------------------------------------------------


    Public Shared Function getLocalAccountFromFFAccount(ByVal FFAccount As String) As String
        Try
            ' Any failure, including a missing key, returns an empty string instead of raising.
            Dim foreignAccount As clsFutAccountInformation = accountsCollectionFF(FFAccount)
            Return foreignAccount.accountCode
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class

''' <summary>
''' Plain data holder filled through the five-argument constructor; it has no behaviour.
''' </summary>
Public Class clsSimpleFFuturesInfo
    Public prefix As String = ""
    Public nameEng As String = ""
    Public nameCht As String = ""
    Public nameChs As String = ""
    Public linkID As String = ""

    Public Sub New()
        'default constructor
    End Sub

    Public Sub New(ByVal prefix As String, ByVal nameEng As String, _
                    ByVal nameCht As String, ByVal nameChs As String, ByVal linkID As String)
        Me.prefix = prefix
        Me.nameEng = nameEng
        Me.nameCht = nameCht
        Me.nameChs = nameChs
        Me.linkID = linkID
    End Sub

End Class

Public Class clsFFuturesDefaultContract
    Private list As New Collection
    Public Sub New()
        'empty
    End Sub
    ''' <summary>
    ''' Each element is expected as "[market]contractR". For "[C1]TFR", the first character is
    ''' dropped and "]" becomes a Chr(4) separator. Splitting then gives market "C1" and, after
    ''' trimming the last character, contract "TF".
    ''' </summary>
    Public Sub New(ByVal data() As String)
        ' Nothing, or a single empty element, leaves the list empty. An element without "]" fails
        ' at tempArray(1).
        If IsNothing(data) Then
            Exit Sub
        End If
        If UBound(data) = 0 AndAlso data(0) = "" Then
            Exit Sub
        End If
        For i As Integer = 0 To UBound(data)
            Dim temp As String = data(i)
            temp = temp.Substring(1)
            temp = temp.Replace("]", Chr(4))
            Dim tempArray() As String = temp.Split(Chr(4))
            list.Add(New clsSimpleFFuturesDefaultContract(tempArray(0), tempArray(1).Substring(0, tempArray(1).Length - 1)))
        Next
    End Sub
    ''' <summary>
    ''' Parses one entry exactly as the constructor does and appends it to the end of the list.
    ''' </summary>
    Public Function Add(ByVal data As String) As Boolean
        Dim temp As String = data
        temp = temp.Substring(1)
        temp = temp.Replace("]", Chr(4))
        Dim tempArray() As String = temp.Split(Chr(4))
        list.Add(New clsSimpleFFuturesDefaultContract(tempArray(0), tempArray(1).Substring(0, tempArray(1).Length - 1)))
    End Function
    Public Function Clear() As Boolean
        list = New Collection
    End Function
    ''' <summary>
    ''' market is 世代表如C1、G6.., Codes世實時分鏈碼如TF,GCQ0....
    ''' </summary>
    ''' <param name="contract"></param>
    ''' <remarks>The actual contract filtered is like indexConstituent, the input parameter(without R suffix) is like cyrirelForm, 
    ''' but the return contract is like indexConstituent(contract should have R suffix), this doesn't conform to two definitions' align </remarks>
    Public Function GetMarketByCodes(ByVal contract As String) As String
        ' Linear scan in insertion order with the Collection's 1-based indexing. The first entry
        ' with that contract wins, and "" means not found.
        For i As Integer = 1 To list.Count
            Dim s As clsSimpleFFuturesDefaultContract = list(i)
            If s.contract = contract Then
                Return s.market
            End If
        Next
        Return ""
    End Function
    Public Function RawToCyrirelForm(ByVal contract As String) As String
        ' Bracketed input and unknown contracts come back unchanged, so repeated calls never wrap
        ' a code twice.
        If contract.StartsWith("[") Then
            Return contract
        End If
        Dim market As String = Me.GetMarketByCodes(contract)
        If market = "" Then
            Return contract
        End If
        Dim result As String = ""
        ' For example, contract "TF" listed under market "C1" becomes "[C1]TFR", the same shape
        ' the constructor parses.
        result = "[" & market & "]" & contract & "R"
        Return result
    End Function
    Public Function CyrirelFormToRaw(ByVal contract As String) As String
        ' Without a "]", the code is taken to be raw already.
        If contract.IndexOf("]") = -1 Then
            Return contract
        End If
        ' Strings of three characters or fewer are returned unchanged.
        If contract.Length > 3 Then
            Dim p As Integer = contract.IndexOf("]")
            ' Keeps everything after the "]" except the final character. "[C1]TFR" has p = 3 and
            ' length 7, so Substring(4, 2) returns "TF".
            Return contract.Substring(p + 1, contract.Length - p - 2)
        End If
        Return contract
    End Function

    Public Function FuturesCodes() As StringCollection
        Dim s As New StringCollection
        ' Codes come back in insertion order, with duplicates kept.
        For i As Integer = 1 To list.Count
            Dim t As clsSimpleFFuturesDefaultContract = list(i)
            s.Add(t.contract)
        Next
        Return s
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return list.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal i As Integer) As clsSimpleFFuturesDefaultContract
        Get
            ' The index is 1-based, as with any VB Collection.
            Return list.Item(i)
        End Get
    End Property


End Class

#Region "Member level class : short class"

Public Class clsSimpleFFuturesDefaultContract
    Public market As String = ""
    Public contract As String = ""
    Public Sub New()
        'default constructor
    End Sub
    Public Sub New(ByVal market As String, ByVal contract As String)
        Me.market = market
        Me.contract = contract
    End Sub
End Class

#End Region

Public Class clsFCIDMap
    ''' <summary>
    ''' add fills both tables together, so either side can be looked up without scanning.
    ''' </summary>
    Private f2cmap As New Hashtable
    Private c2fmap As New Hashtable
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Existing keys are overwritten in each table.
    ''' </summary>
    Public Sub add(ByVal feeder As String, ByVal conID As String)
        f2cmap(feeder) = conID
        c2fmap(conID) = feeder
    End Sub
    Public Function getFeeder(ByVal conID As String) As String
        Return CStr(c2fmap(conID))
    End Function
    Public Function getConID(ByVal feeder As String) As String
        Return CStr(f2cmap(feeder))
    End Function
    Public Function containsFeeder(ByVal feeder As String) As Boolean
        ' A Hashtable returns Nothing for a missing key, which this treats as absent.
        Return Not f2cmap(feeder) = Nothing
    End Function
    Public Function containsConID(ByVal conID As String) As Boolean
        Return Not c2fmap(conID) = Nothing
    End Function
    Public Function getConIDs() As ICollection
        ' The forward map's values are the IDs and its keys are the feeders. Both are live views
        ' of the Hashtable, in no defined order.
        Return f2cmap.Values
    End Function
    Public Function getFeeders() As ICollection
        Return f2cmap.Keys
    End Function
End Class
