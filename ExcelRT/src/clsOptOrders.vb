''' <summary>
''' Holds account and option-order data as plain records, and tracks option orders through their
''' life in three shared tables. clsSATSAccounts turns a flat string array, seven slots per account,
''' into a lookup by account code, an ordered key list and a list of distinct AE codes. clsOptOrders
''' parses one delimited order record and normalises its two timestamps. Its shared UpdateTrade
''' moves orders between the pending, sent and completed tables as status reports arrive, and
''' returns the orders whose state changed. The tables are shared and keep their contents until
''' ResetOrderList replaces them. The other classes are plain holders for quote requests, option
''' prices and account details.
''' </summary>
Public Class clsSATSAccounts
    ''' <summary>
    ''' Maps the account code, taken from the first slot of each seven-slot record, to its
    ''' clsSATSSimpleAccount; a Hashtable keeps no order, so acctKeys carries the insertion order.
    ''' </summary>
    Private accounts As Hashtable
    ''' <summary>
    ''' Account codes in the order they were added; keys returns this list itself and count reads
    ''' accounts, so both must be updated together.
    ''' </summary>
    Private acctKeys As ArrayList
    ''' <summary>
    ''' Distinct AE codes in first-seen order, filled only by the constructors; setAccount does not
    ''' add to it.
    ''' </summary>
    Public aeList As ArrayList

    Public Sub New()
        accounts = New Hashtable(10)
        acctKeys = New ArrayList(10)
        aeList = New ArrayList(10)
    End Sub
    ''' <summary>
    ''' Reads data as consecutive records of seven strings: slot 0 is the account code and key,
    ''' slots 0 to 5 go to clsSATSSimpleAccount, and slot 6 is not read. With 14 items, i takes 0
    ''' and 7 and two accounts load. Hashtable.Add throws on a repeated account code, and a final
    ''' group with fewer than six slots indexes past the end; either one aborts construction.
    ''' </summary>
    Public Sub New(ByVal data() As String)
        If data.Length >= 7 Then
            ' Capacity only: '/' is floating division, so 14 / 7 gives 2 and 10 / 7 rounds to 1;
            ' the table still grows as needed.
            accounts = New Hashtable(data.Length / 7)
            acctKeys = New ArrayList(data.Length / 7)
            aeList = New ArrayList(10)
            Dim acct As clsSATSSimpleAccount
            For i As Integer = 0 To data.Length - 1 Step 7
                acct = New clsSATSSimpleAccount(data(i), data(i + 1), data(i + 2), data(i + 3), data(i + 4), data(i + 5))
                accounts.Add(data(i), acct)
                acctKeys.Add(data(i))
                ' Keeps aeList free of duplicates while preserving first-seen order.
                If (Not aeList.Contains(acct.AECode)) Then aeList.Add(acct.AECode)
            Next
        Else
            ' With fewer than seven items nothing is loaded, and aeList starts empty.
            accounts = New Hashtable(10)
            acctKeys = New ArrayList(10)
            aeList = New ArrayList(10)
        End If
    End Sub
    ''' <summary>
    ''' Same layout as the previous constructor, but keeps only records whose account code equals
    ''' SELFAcct, so at most one account loads; a second record with that code makes Add throw.
    ''' </summary>
    Public Sub New(ByVal data() As String, ByVal SELFAcct As String)
        If data.Length >= 7 Then
            ' Sized for every record even though only the matching one is kept.
            accounts = New Hashtable(data.Length / 7)
            acctKeys = New ArrayList(data.Length / 7)
            aeList = New ArrayList(10)
            Dim acct As clsSATSSimpleAccount
            For i As Integer = 0 To data.Length - 1 Step 7
                If data(i) = SELFAcct Then
                    acct = New clsSATSSimpleAccount(data(i), data(i + 1), data(i + 2), data(i + 3), data(i + 4), data(i + 5))
                    accounts.Add(data(i), acct)
                    acctKeys.Add(data(i))
                    If (Not aeList.Contains(acct.AECode)) Then aeList.Add(acct.AECode)
                End If
            Next
        Else
            accounts = New Hashtable(10)
            acctKeys = New ArrayList(10)
            aeList = New ArrayList(10)
        End If
    End Sub

    ''' <summary>
    ''' Hashtable lookup; an unknown code yields Nothing rather than an error, so callers must check
    ''' the result.
    ''' </summary>
    Public Function getAccount(ByVal accode As String) As clsSATSSimpleAccount
        Return accounts(accode)
    End Function

    ''' <summary>
    ''' Adds or replaces by ACCode, and records a new code in acctKeys so that keys and count
    ''' agree.
    ''' </summary>
    Public Function setAccount(ByVal account As clsSATSSimpleAccount) As Boolean
        If Not acctKeys.Contains(account.ACCode) Then acctKeys.Add(account.ACCode)
        ' The indexer assignment inserts or overwrites without throwing, unlike Add in the
        ' constructors; aeList stays unchanged even for a new AE code.
        accounts(account.ACCode) = account
        Return True
    End Function

    ''' <summary>
    ''' Returns the live acctKeys list, so it reflects later setAccount calls and lists codes in
    ''' load order.
    ''' </summary>
    Public ReadOnly Property keys() As ICollection
        Get
            Return acctKeys
        End Get
    End Property

    ''' <summary>
    ''' Counts hashtable entries, which matches keys because every insert path here updates both.
    ''' </summary>
    Public ReadOnly Property count() As Integer
        Get
            Return accounts.Count
        End Get
    End Property
End Class

''' <summary>
''' Pairs a contract code with the time of its last quote request; only the constructor sets them
''' here.
''' </summary>
Public Class clsOptQuoteReq
    Public ContCode As String
    Public LReqTime As DateTime

    Public Sub New(ByVal iCont As String, ByVal reqtime As DateTime)
        ContCode = iCont
        LReqTime = reqtime
    End Sub

End Class
''' <summary>
''' One option order as parsed from a delimited record, plus shared tables that track orders by
''' status across all instances.
''' </summary>
Public Class clsOptOrders
    Public order_no As String
    Public a_acno As String
    Public raw_contract_code As String
    ''' <summary>
    ''' Kept as received text, then rewritten to yyyy/M/d H:mm:ss by initFromArray when one of three
    ''' parse attempts succeeds.
    ''' </summary>
    Public order_time As String
    Public buy As Long
    Public price As Double
    Public order_qty As Long
    ''' <summary>
    ''' Covered quantity; UpdateTrade adds each fill or withdraw report's part_quan to the original
    ''' order's value and compares the sum with order_qty.
    ''' </summary>
    Public part_quan As Long
    Public executed_time As String '成交時間
    ''' <summary>
    ''' Built by joining two record slots, then compared against the four-letter codes below.
    ''' </summary>
    Public status2 As String '狀態
    Public c_ae As String
    ''' <summary>
    ''' For fill and withdraw reports, the order_no of the order they act on; UpdateTrade finds the
    ''' original by this value.
    ''' </summary>
    Public ref_no As String
    Public executed_price As Double '成交價
    Public Open_Close_Req As Long '新平倉
    Public InputBy As String
    Public WithdrawBy As String

    ' status2 
    Public Const MGMG As String = "MGMG" '改價成功 MODIFISUCCES
    Public Const OPNO As String = "OPNO" '新單成功 OPENORDERNULPE
    Public Const PANO As String = "PANO" '新單循環成功 PANORDERNULPE
    Public Const OPOG As String = "OPOG" '已報中 OPENORDERGAN
    Public Const OSOG As String = "OSOG" '已送出 OUTGO
    Public Const RJOG As String = "RJOG" '已拒絕 REJECTOGAN
    Public Const PWOG As String = "PWOG" '刪單已發送(PENDING WITHDRAW) 
    Public Const WDOG As String = "WDOG" '已取消 WITHDRAWOGAN
    Public Const PDOG As String = "PDOG" '已發送(PENDINGOGAN)
    Public Const DNOG As String = "DNOG" '已成交 DON
    '20080116
    Public Const RM As String = "RM"    'remove from list

    '[2008/01/02][20080102_C005]--------------------------
    Protected Const DELIMITER As String = "|"
    '[2008/01/02][20080102_C005]--------------------------

    '[20080204][20080204_C003](自行多執行序)
    Public Const ORD_OUT As Integer = 0     '已送出(須避免踢單)   
    Public Const ORD_PEN As Integer = 1     '已收到但未成交(須避免踢單)
    Public Const ORD_APO As Integer = 2     '已成交但未完全成交(須避免踢單)
    Public Const ORD_DON As Integer = 3     '已完全成交
    Public Const ORD_COM As Integer = 4     '已收美交易所委託書號後則可歸到此狀態

    ''' <summary>
    ''' Sent orders keyed by order_no; they arrive from pending or directly, and leave once fills or
    ''' withdrawals cover order_qty.
    ''' </summary>
    Public Shared outList As New Hashtable
    ''' <summary>
    ''' Pending orders keyed by order_no, added by OPNO, PANO or OPOG reports, until a send, reject,
    ''' fill or withdraw report moves or removes them.
    ''' </summary>
    Public Shared penList As New Hashtable
    ''' <summary>
    ''' Final reject, withdraw and fill reports keyed by their own order_no; a report already here
    ''' is ignored when it repeats.
    ''' </summary>
    Public Shared comList As New Hashtable

    ''' <summary>
    ''' Pipes are first turned into Chr(4), so either character separates fields; 'A|B' gives {A,
    ''' B}.
    ''' </summary>
    Public Sub New(ByVal value As String)
        '[2008/01/02][20080102_C005]--------------------------
        value = value.Replace(DELIMITER, Chr(4))
        Dim data() As String = value.Split(Chr(4))
        '[2008/01/02][20080102_C005]--------------------------
        initFromArray(data)
    End Sub

    Public Sub New(ByVal data() As String)
        initFromArray(data)
    End Sub

    ''' <summary>
    ''' Needs at least 17 fields (UBound 16); with fewer it returns at once, leaving strings Nothing
    ''' and numbers 0, so status2 matches no code. CLng and CDbl are unguarded, so non-numeric text
    ''' in slots 4 to 7, 12 or 16 throws out of the constructor.
    ''' </summary>
    Private Sub initFromArray(ByVal data() As String)
        If (UBound(data) < 16) Then Exit Sub

        Dim culture As System.Globalization.CultureInfo

        Dim strOrderTime As String = ""
        Dim strExecutedTime As String = ""

        order_no = data(0)
        a_acno = data(1)
        raw_contract_code = data(2)
        order_time = data(3)
        buy = CLng(data(4))
        price = CDbl(data(5))
        order_qty = CLng(data(6))
        part_quan = CLng(data(7))
        executed_time = data(8)
        ' Two slots joined: with slot 9 'OP' and slot 13 'NO', status2 becomes 'OPNO' and matches
        ' the OPNO code.
        status2 = data(9) & data(13)
        c_ae = data(10)
        ref_no = data(11)
        executed_price = CDbl(data(12))
        InputBy = data(14)
        WithdrawBy = data(15)
        Open_Close_Req = CLng(data(16))

        '20090131
        Dim dtParse As DateTime
        ' Culture for the second parse attempt; the first attempt uses the current culture.
        culture = New System.Globalization.CultureInfo("zh-TW")
        ' Tries the current culture, then zh-TW, then the exact invariant pattern; if all three
        ' throw, the outer Catch leaves order_time as received.
        Try
            Try
                dtParse = DateTime.Parse(order_time) '[2009/02/20]
            Catch ex As Exception
                Try
                    dtParse = DateTime.Parse(order_time, culture) '10/23
                Catch exx As Exception
                    dtParse = DateTime.ParseExact(order_time, "M/d/yyyy H:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) '10/24
                End Try
            End Try
            ' In a custom format '/' is the current culture's date separator, so a culture using
            ' '/' gives text like 2009/2/20 13:05:00.
            order_time = dtParse.ToString("yyyy/M/d H:mm:ss")
        Catch ex As Exception
        End Try

        ' Same three-step parse for executed_time; a blank or unparsable value is kept unchanged.
        Try
            Try
                dtParse = DateTime.Parse(executed_time)
            Catch ex As Exception
                Try
                    dtParse = DateTime.Parse(executed_time, culture)
                Catch exx As Exception
                    dtParse = DateTime.ParseExact(executed_time, "M/d/yyyy H:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture)
                End Try
            End Try

            executed_time = dtParse.ToString("yyyy/M/d H:mm:ss")
        Catch ex As Exception
        End Try
        '---------------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Maps status2 to an ORD_ category, but the function returns String, so ORD_PEN comes back as
    ''' '1'. Codes not listed, such as MGMG, PWOG and RM, give '999'.
    ''' </summary>
    Public Function getOrderType() As String
        Select Case status2
            Case OPNO
                Return (ORD_PEN)

            Case PANO
                Return (ORD_PEN)

            Case OPOG
                Return (ORD_PEN)

            Case OSOG
                Return (ORD_OUT)

            Case RJOG
                Return (ORD_COM)

            Case PDOG
                Return (ORD_OUT)

            Case WDOG
                Return (ORD_COM)

            Case DNOG
                Return (ORD_COM)

            Case Else
                Return (999)

        End Select
    End Function


    ''' <summary>
    ''' Applies one status report to the shared tables and returns the orders to redisplay. Stored
    ''' entries are the same objects callers hold, so status changes show on them directly. An error
    ''' inside a branch, such as Add on an existing key, is logged through writeError and the
    ''' partial batch is still returned. isRecover only affects withdraw and fill reports.
    ''' </summary>
    Public Shared Function UpdateTrade(ByVal tOrder As clsOptOrders, ByVal isRecover As Boolean) As ArrayList
        Dim batchList As New ArrayList
        Dim statusKey As String = tOrder.status2

        Select Case statusKey
            Case OPNO
                'OPENORDERNULPE
                Try
                    ' A new order joins pending; a repeated OPNO refreshes the stored object's
                    ' status and returns that object instead of tOrder.
                    If Not penList.ContainsKey(tOrder.order_no) Then
                        penList.Add(tOrder.order_no, tOrder)
                        batchList.Add(tOrder)
                    Else
                        '20090701
                        penList.Item(tOrder.order_no).status2 = statusKey
                        batchList.Add(penList.Item(tOrder.order_no))
                    End If
                Catch ex As Exception
                    writeError("clsOptOrders - UpdateTrade OPNO " & ex.Message, False)
                End Try

            Case PANO
                'PANORDERNULPE 
                Try
                    ' A repeated PANO is ignored and yields an empty batch.
                    If Not penList.ContainsKey(tOrder.order_no) Then
                        penList.Add(tOrder.order_no, tOrder)
                        batchList.Add(tOrder)
                    End If
                Catch ex As Exception
                    writeError("clsFutOrders - UpdateTrade PANO " & ex.Message, False)
                End Try

            Case OPOG
                'OPENORDERGAN
                Try
                    ' OPOG can arrive with no earlier OPNO, so an unknown order is added to
                    ' pending here.
                    If penList.ContainsKey(tOrder.order_no) Then
                        '20090720
                        penList.Item(tOrder.order_no).status2 = statusKey
                        batchList.Add(penList.Item(tOrder.order_no))
                        Exit Select
                    Else
                        '20081119
                        '當客戶透過台北PMP下單時不會產生OPENORDERNULPE 而直接出現OPENORDERGAN
                        penList.Add(tOrder.order_no, tOrder)
                        batchList.Add(tOrder)
                    End If
                Catch ex As Exception
                    writeError("clsOptOrders - UpdateTrade OPOG " & ex.Message, False)
                End Try

            Case OSOG, PDOG
                Try
                    ' PDOG is relabelled OSOG here, so both a pending entry moved below and a new
                    ' outList entry taken from tOrder carry OSOG.
                    If (tOrder.status2 = PDOG) Then tOrder.status2 = OSOG
                    ' Moves a pending order to outList, keeping the pending object so earlier
                    ' references stay valid; if it is already in outList, it is only dropped from
                    ' pending and not batched.
                    If penList.ContainsKey(tOrder.order_no) Then
                        '20090720
                        penList.Item(tOrder.order_no).status2 = tOrder.status2
                        If Not outList.ContainsKey(tOrder.order_no) Then
                            outList.Add(tOrder.order_no, penList.Item(tOrder.order_no))
                            batchList.Add(penList.Item(tOrder.order_no))
                        End If
                        penList.Remove(tOrder.order_no)
                    Else
                        ' An order sent without a pending entry goes straight to outList; repeats
                        ' are ignored.
                        If Not outList.ContainsKey(tOrder.order_no) Then
                            outList.Add(tOrder.order_no, tOrder)
                            batchList.Add(tOrder)
                        End If
                    End If
                Catch ex As Exception
                    writeError("clsOptOrders - UpdateTrade OSOG " & ex.Message, False)
                End Try

            Case RJOG
                'REJECTOGAN
                Try
                    ' A reject is handled once: a second RJOG for the same order_no finds it in
                    ' comList and changes nothing.
                    If Not comList.ContainsKey(tOrder.order_no) Then
                        If penList.ContainsKey(tOrder.order_no) Then
                            penList.Item(tOrder.order_no).status2 = statusKey
                            ' Copies the reject time onto the pending object, which then becomes
                            ' the comList entry.
                            penList.Item(tOrder.order_no).executed_time = tOrder.executed_time  '20090218
                            comList.Add(tOrder.order_no, penList.Item(tOrder.order_no))
                            batchList.Add(penList.Item(tOrder.order_no))
                            penList.Remove(tOrder.order_no)
                        Else
                            comList.Add(tOrder.order_no, tOrder)
                            batchList.Add(tOrder)
                        End If
                    End If
                Catch ex As Exception
                    writeError("clsOptOrders - UpdateTrade RJOG " & ex.Message, False)
                End Try

            Case WDOG
                'WITHDRAWOGAN
                Try
                    ' Withdraw reports are keyed in comList by their own order_no; the order they
                    ' cancel is found through ref_no.
                    If Not comList.ContainsKey(tOrder.order_no) Then

                        ' During recovery outList is skipped, so the report goes to the pending
                        ' path or straight to comList.
                        If outList.ContainsKey(tOrder.ref_no) AndAlso Not isRecover Then
                            Dim palList As Boolean = False
                            With outList(tOrder.ref_no)
                                ' Accumulates the withdrawn quantity: with order_qty 5 and
                                ' part_quan 2, a report of 3 brings it to 5 and the order is fully
                                ' covered.
                                .part_quan += tOrder.part_quan
                                If .order_qty <= .part_quan Then
                                    .status2 = statusKey
                                    palList = True
                                Else
                                    palList = False
                                End If
                            End With
                            ' A fully covered order is batched once more with status RM and
                            ' removed from outList; otherwise it is batched with its status
                            ' unchanged.
                            If palList Then
                                Dim tmpList As clsOptOrders = outList.Item(tOrder.ref_no)
                                tmpList.status2 = RM
                                batchList.Add(tmpList)

                                outList.Remove(tOrder.ref_no)
                            Else
                                batchList.Add(outList.Item(tOrder.ref_no))
                            End If
                            comList.Add(tOrder.order_no, tOrder)
                            batchList.Add(tOrder)
                        Else
                            ' Same accumulation for a pending original, but a partly covered
                            ' pending order is not added to the batch.
                            If penList.ContainsKey(tOrder.ref_no) Then
                                Dim palList As Boolean = False
                                With penList(tOrder.ref_no)
                                    .part_quan += tOrder.part_quan
                                    If .order_qty <= .part_quan Then
                                        .status2 = statusKey
                                        palList = True
                                    Else
                                        palList = False
                                    End If
                                End With
                                If palList Then
                                    Dim tmpList As clsOptOrders = penList.Item(tOrder.ref_no)
                                    tmpList.status2 = RM
                                    batchList.Add(tmpList)

                                    penList.Remove(tOrder.ref_no)
                                End If
                                comList.Add(tOrder.order_no, tOrder)
                                batchList.Add(tOrder)
                            Else
                                comList.Add(tOrder.order_no, tOrder)
                                batchList.Add(tOrder)
                            End If
                        End If
                    End If

                Catch ex As Exception
                    writeError("clsFutOrders - UpdateTrade WDOG " & ex.Message, False)
                End Try

            ' Outside recovery, a fill whose ref_no equals its own order_no returns an empty batch
            ' at once; only fills naming another order update the tables.
            Case DNOG

                '20081119
                '已成交矩陣上顯示為已成交當輸入價格在市價的範圍之內
                If (tOrder.ref_no = tOrder.order_no) AndAlso Not isRecover Then
                    'DON
                    '在市價或區間內則由客戶委託書顯示訊息
                    Return (batchList)

                    '在限價內由交易所委託書顯示訊息
                Else
                    'DNOG
                    Try
                        If Not comList.ContainsKey(tOrder.order_no) Then

                            ' Outside recovery, a fill against a sent order adds its quantity:
                            ' order_qty 10, part_quan 4 and a fill of 6 reach 10, so the order is
                            ' batched as RM and dropped.
                            If outList.ContainsKey(tOrder.ref_no) AndAlso Not isRecover Then
                                Dim palList As Boolean = False
                                With outList(tOrder.ref_no)
                                    .part_quan += tOrder.part_quan
                                    If .order_qty <= .part_quan Then
                                        .status2 = statusKey
                                        palList = True
                                    Else
                                        palList = False
                                    End If
                                End With
                                If palList Then
                                    Dim tmpList As clsOptOrders = outList.Item(tOrder.ref_no)
                                    tmpList.status2 = RM
                                    batchList.Add(tmpList)

                                    outList.Remove(tOrder.ref_no)
                                Else
                                    batchList.Add(outList.Item(tOrder.ref_no))
                                End If
                                comList.Add(tOrder.order_no, tOrder)
                                batchList.Add(tOrder)
                            Else
                                ' A fill against a pending order always leaves pending: partly
                                ' filled, it moves to outList as OSOG; fully filled, it is batched
                                ' as RM and discarded.
                                If penList.ContainsKey(tOrder.ref_no) Then
                                    Dim palList As Boolean = False

                                    With penList(tOrder.ref_no)
                                        .part_quan += tOrder.part_quan
                                        .status2 = statusKey

                                        If .order_qty <= .part_quan Then
                                            palList = True
                                        Else
                                            palList = False
                                        End If
                                    End With

                                    If Not palList Then
                                        ' If ref_no is already in outList, the Add below throws,
                                        ' the Catch logs it, and the pending entry and report stay
                                        ' where they were.
                                        penList.Item(tOrder.ref_no).status2 = OSOG
                                        outList.Add(tOrder.ref_no, penList.Item(tOrder.ref_no))
                                        batchList.Add(penList.Item(tOrder.ref_no))
                                    Else
                                        Dim tmpList As clsOptOrders = penList.Item(tOrder.ref_no)
                                        tmpList.status2 = RM
                                        batchList.Add(tmpList)
                                    End If

                                    penList.Remove(tOrder.ref_no)
                                    ' The fill report itself is recorded and batched last, after
                                    ' the order it updated.
                                    comList.Add(tOrder.order_no, tOrder)
                                    batchList.Add(tOrder)
                                Else
                                    comList.Add(tOrder.order_no, tOrder)
                                    batchList.Add(tOrder)
                                End If
                            End If
                        End If

                    Catch ex As Exception
                        writeError("clsOptOrders - UpdateTrade DNOG " & ex.Message, False)
                    End Try

                End If

        End Select

        Return (batchList)
    End Function

    ''' <summary>
    ''' Replaces the three shared tables with empty ones; references taken earlier to the old tables
    ''' keep their contents, and every later report is treated as new.
    ''' </summary>
    Public Shared Sub ResetOrderList()
        outList = New Hashtable
        penList = New Hashtable
        comList = New Hashtable
    End Sub

End Class


''' <summary>
''' Holds one option's contract and figures as text; no numeric conversion happens here.
''' </summary>
Public Class clsSimpleOptionsList
    Public contract As String
    Public settlementprice As String
    Public maxrisk As String
    Public lastprice As String
    Public delta As String

    Public Sub New()
    End Sub
    Public Sub New(ByVal contract As String, ByVal settlementprice As String, ByVal maxrisk As String, _
                    ByVal lastprice As String, ByVal delta As String)
        Me.contract = contract
        Me.settlementprice = settlementprice
        Me.maxrisk = maxrisk
        Me.lastprice = lastprice
        Me.delta = delta
    End Sub
End Class

''' <summary>
''' Account details; the two filling constructors set different fields and leave the rest Nothing,
''' False or 0.
''' </summary>
Public Class clsOptAccount

    Public AcctCode As String
    Public Name As String
    Public Status As String
    Public AECode As String
    Public HaveOrder As Boolean
    Public pBalance As Double '20090224
    Public ACAlias As String
    Public telephone As String
    Public mobile As String '20101202
    Public isHedged As Boolean '20101202

    ''' <summary>
    ''' Shared by all instances and not created by any code in this class, so it is Nothing until
    ''' assigned.
    ''' </summary>
    Public Shared acctList As Hashtable

    ''' <summary>
    ''' Parameter order differs from field order: ho is the third argument, but Name comes from the
    ''' fourth, nn. HaveOrder and isHedged are True only for exactly 'T'; 't' or 'Y' give False.
    ''' </summary>
    Public Sub New(ByVal cc As String, ByVal ss As String, ByVal ho As String, ByVal nn As String, ByVal ae As String, ByVal bal As Double, ByVal mob As String, ByVal hedge As String)
        AcctCode = cc
        Status = ss
        Name = nn
        AECode = ae
        HaveOrder = IIf(ho = "T", True, False)
        pBalance = bal
        mobile = mob '20101202
        isHedged = IIf(hedge = "T", True, False) '20101202
    End Sub
    ''' <summary>
    ''' Sets only code, alias and telephone; Name, AECode, balance and both flags keep their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal cc As String, ByVal ccalias As String, ByVal tel As String) '20101202
        Try
            AcctCode = cc
            ACAlias = ccalias
            telephone = tel
        Catch ex As Exception
        End Try
    End Sub
    Public Sub New()
    End Sub
End Class
