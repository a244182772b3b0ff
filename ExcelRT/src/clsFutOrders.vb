''' <summary>
''' A futures order, local ("L") or foreign ("F"), and the shared stores that the order feeds and
''' the recover commands update. Local futures follow clsOptOrders: an order waits in penList,
''' goes out to outList, and fills and withdrawals (messages of their own whose referenceNo names
''' the parent) are booked on the parent and kept in comList. Foreign futures records carry the
''' whole state of an order and replace the stored copy.
''' </summary>
Public Class clsFutOrders
    Public orderNo As String
    Public referenceNo As String
    Public accountNo As String
    Public futuresType As String
    Public contractCode As String
    Public contractName As String
    Public contractMonth As String
    Public contractYear As String
    Public tradeCode As String
    Public orderTime As String
    Public buy As Long
    Public price As Double
    Public orderQuantity As Long
    Public partialQuantity As Long
    Public orderType As Integer
    Public T1Order As Integer
    Public executedTime As String
    Public executedPrice As Double
    Public withdrawnRequestTime As String
    Public status As String
    Public message As String
    Public inputBy As String
    Public withdrawnBy As String

    ' status of local futures orders: the two halves of the record joined
    Public Const OPNO As String = "OPNO"
    Public Const PANO As String = "PANO"
    Public Const OPOG As String = "OPOG"
    Public Const OSOG As String = "OSOG"
    Public Const PDOG As String = "PDOG"
    Public Const RJOG As String = "RJOG"
    Public Const PWNO As String = "PWNO"
    Public Const WDOG As String = "WDOG"
    Public Const DNOG As String = "DNOG"
    Public Const RM As String = "RM"    'remove from list

    ''' <summary>
    ''' Local futures orders keyed by order number (Long): outstanding, pending, and the completed
    ''' fill and withdrawal messages.
    ''' </summary>
    Public Shared outList As New Hashtable
    Public Shared penList As New Hashtable
    Public Shared comList As New Hashtable
    ''' <summary>
    ''' Foreign futures orders keyed by order number (String).
    ''' </summary>
    Public Shared ffList As New Hashtable
    ''' <summary>
    ''' Copies of the orders this program submitted (SIGMA#2763), in the order they were sent.
    ''' </summary>
    Public Shared dupList As New ArrayList

    Public Sub New()
    End Sub

    Private Shared Function toDbl(ByVal value As String) As Double
        If IsNumeric(value) Then Return CDbl(value)
        Return 0
    End Function

    Private Shared Function toLng(ByVal value As String) As Long
        If IsNumeric(value) Then Return CLng(value)
        Return 0
    End Function

    ''' <summary>
    ''' Takes one local futures record, laid out alike by the order feed (FUTADV, field P1) and by
    ''' FATS_RecoverOrders: 0 order no, 1 account, 2 contract, 3 order time, 4 buy (1 = buy), 5
    ''' price, 6 quantity, 7 partial (filled or withdrawn) quantity, 8 executed time, 9 and 13 the
    ''' halves of the status, 10 message, 11 reference no, 12 executed price, 14 input by, 15
    ''' approved by, 16 order type, 17 withdrawn by, 18 T+1 flag (512). Returns the orders whose
    ''' state changed, as clsOptOrders.UpdateTrade does.
    ''' </summary>
    Public Shared Function UpdateTrade(ByVal orderNo As Long, ByVal accountNo As String, ByVal contractCode As String, _
                                       ByVal orderTime As String, ByVal buy As Integer, ByVal price As String, _
                                       ByVal quantity As String, ByVal partialQuantity As String, ByVal executedTime As String, _
                                       ByVal message As String, ByVal referenceNo As String, ByVal executedPrice As String, _
                                       ByVal status As String, ByVal inputBy As String, ByVal approvedBy As String, _
                                       ByVal orderType As Integer, ByVal withdrawnBy As String, ByVal T1Order As Integer, _
                                       ByVal isRecover As Boolean) As ArrayList
        Dim batchList As New ArrayList
        Dim tOrder As New clsFutOrders
        With tOrder
            .futuresType = "L"
            .orderNo = CStr(orderNo)
            .accountNo = accountNo
            .contractCode = contractCode
            .orderTime = orderTime
            .buy = buy
            .price = toDbl(price)
            .orderQuantity = toLng(quantity)
            .partialQuantity = toLng(partialQuantity)
            .executedTime = executedTime
            .message = message
            .referenceNo = referenceNo
            .executedPrice = toDbl(executedPrice)
            .status = status
            .inputBy = inputBy
            .orderType = orderType
            .withdrawnBy = withdrawnBy
            .T1Order = T1Order
        End With
        Dim key As Long = orderNo
        Dim refKey As Long = toLng(referenceNo)
        Dim statusKey As String = status
        Dim parent As clsFutOrders

        Try
            Select Case statusKey
                Case OPNO, OPOG
                    ' OPOG can come without an earlier OPNO (an order entered elsewhere).
                    If Not penList.ContainsKey(key) Then
                        penList.Add(key, tOrder)
                        batchList.Add(tOrder)
                    Else
                        parent = penList(key)
                        parent.status = statusKey
                        batchList.Add(parent)
                    End If

                Case PANO
                    If Not penList.ContainsKey(key) Then
                        penList.Add(key, tOrder)
                        batchList.Add(tOrder)
                    End If

                Case OSOG, PDOG
                    If (tOrder.status = PDOG) Then tOrder.status = OSOG
                    If penList.ContainsKey(key) Then
                        parent = penList(key)
                        parent.status = tOrder.status
                        If Not outList.ContainsKey(key) Then
                            outList.Add(key, parent)
                            batchList.Add(parent)
                        End If
                        penList.Remove(key)
                    ElseIf Not outList.ContainsKey(key) Then
                        outList.Add(key, tOrder)
                        batchList.Add(tOrder)
                    End If

                Case PWNO
                    ' A withdrawal request is only reported; the order keeps its place.
                    batchList.Add(tOrder)

                Case RJOG
                    If Not comList.ContainsKey(key) Then
                        If penList.ContainsKey(key) Then
                            parent = penList(key)
                            parent.status = statusKey
                            parent.executedTime = tOrder.executedTime
                            comList.Add(key, parent)
                            batchList.Add(parent)
                            penList.Remove(key)
                        Else
                            comList.Add(key, tOrder)
                            batchList.Add(tOrder)
                        End If
                    End If

                Case WDOG, DNOG
                    ' A fill whose reference is its own number is shown by the exchange message
                    ' that follows, so it is dropped outside recovery.
                    If statusKey = DNOG AndAlso refKey = key AndAlso Not isRecover Then Return batchList
                    If Not comList.ContainsKey(key) Then
                        If outList.ContainsKey(refKey) AndAlso Not isRecover Then
                            parent = outList(refKey)
                            parent.partialQuantity += tOrder.partialQuantity
                            ' A parent filled or withdrawn in full leaves the list as RM.
                            If parent.orderQuantity <= parent.partialQuantity Then
                                parent.status = RM
                                outList.Remove(refKey)
                            End If
                            batchList.Add(parent)
                        ElseIf penList.ContainsKey(refKey) Then
                            parent = penList(refKey)
                            parent.partialQuantity += tOrder.partialQuantity
                            If parent.orderQuantity <= parent.partialQuantity Then
                                parent.status = RM
                                batchList.Add(parent)
                                penList.Remove(refKey)
                            ElseIf statusKey = DNOG Then
                                ' A partly filled pending order is out in the market.
                                parent.status = OSOG
                                outList(refKey) = parent
                                batchList.Add(parent)
                                penList.Remove(refKey)
                            End If
                        End If
                        comList.Add(key, tOrder)
                        batchList.Add(tOrder)
                    End If
            End Select
        Catch ex As Exception
            writeError("clsFutOrders - UpdateTrade " & statusKey & " " & ex.Message, False)
        End Try

        Return batchList
    End Function

    ''' <summary>
    ''' Takes one foreign futures record in the layout of the order feed (FFADV, field P1): 0 order
    ''' code, 1 order no (0 = the order code), 2 trade code, 3 contract name, 4 reference no, 5
    ''' account, 6 side (B or 1 = buy), 7 contract, 8 partial (filled) quantity, 9 type (not kept),
    ''' 10 contract month, 11 price, 12 quantity, 13 order type, 14 executed time, 15 order time,
    ''' 16 withdraw request time, 17 status, 18 message, 19 input by, 20 withdrawn by, 21 reference
    ''' code (not kept). The year, and a missing month, come from the contract code. Returns the
    ''' order when it is new or its state changed; during recovery every record is returned.
    ''' </summary>
    Public Shared Function UpdateFFTrade(ByVal orderCode As String, ByVal orderNo As String, ByVal tradeCode As String, _
                                         ByVal contractName As String, ByVal referenceNo As String, ByVal accountNo As String, _
                                         ByVal side As String, ByVal contractCode As String, ByVal partialQuantity As Integer, _
                                         ByVal contractType As String, ByVal contractMonth As String, ByVal price As String, _
                                         ByVal quantity As String, ByVal orderType As Integer, ByVal executedTime As String, _
                                         ByVal orderTime As String, ByVal withdrawnRequestTime As String, ByVal status As String, _
                                         ByVal message As String, ByVal inputBy As String, ByVal withdrawnBy As String, _
                                         ByVal refCode As String, ByVal isRecover As Boolean) As ArrayList
        Dim batchList As New ArrayList
        Dim tOrder As New clsFutOrders
        Try
            With tOrder
                .futuresType = "F"
                .orderNo = orderNo
                If .orderNo = "" OrElse .orderNo = "0" Then .orderNo = orderCode
                .tradeCode = tradeCode
                .contractName = contractName
                .referenceNo = referenceNo
                .accountNo = accountNo
                .buy = IIf(UCase(side) = "B" OrElse side = "1", 1, 0)
                .contractCode = contractCode
                .partialQuantity = partialQuantity
                .contractMonth = ""
                .contractYear = ""
                If toLng(contractMonth) >= 1 AndAlso toLng(contractMonth) <= 12 Then
                    .contractMonth = CStr(toLng(contractMonth))
                ElseIf Len(contractCode) >= 2 Then
                    .contractMonth = CStr(getFuturesContractMonthNumber(Mid(contractCode, Len(contractCode) - 1, 1)))
                End If
                If Len(contractCode) >= 1 AndAlso IsNumeric(Right(contractCode, 1)) Then
                    .contractYear = CStr(getYearFromCode(Right(contractCode, 1)))
                End If
                .price = toDbl(price)
                .orderQuantity = toLng(quantity)
                .orderType = orderType
                .executedTime = executedTime
                .orderTime = orderTime
                .withdrawnRequestTime = withdrawnRequestTime
                .status = status
                .message = message
                .inputBy = inputBy
                .withdrawnBy = withdrawnBy
            End With

            Dim old As clsFutOrders = ffList(tOrder.orderNo)
            If isRecover OrElse IsNothing(old) OrElse old.status <> tOrder.status OrElse _
                    old.partialQuantity <> tOrder.partialQuantity OrElse old.orderQuantity <> tOrder.orderQuantity OrElse _
                    old.price <> tOrder.price Then
                ffList(tOrder.orderNo) = tOrder
                batchList.Add(tOrder)
            End If
        Catch ex As Exception
            writeError("clsFutOrders - UpdateFFTrade " & status & " " & ex.Message, False)
        End Try

        Return batchList
    End Function

    ''' <summary>
    ''' Keeps a copy of an order this program submitted; orderNo is what the service returned (0 for
    ''' foreign futures).
    ''' </summary>
    Public Shared Sub setDuplicateOrder(ByVal accountCode As String, ByVal contract As String, ByVal buy As Integer, _
                                        ByVal price As Double, ByVal quantity As Long, ByVal orderNo As Long)
        Dim dOrder As New clsFutOrders
        dOrder.accountNo = accountCode
        dOrder.contractCode = contract
        dOrder.buy = buy
        dOrder.price = price
        dOrder.orderQuantity = quantity
        dOrder.orderNo = CStr(orderNo)
        dOrder.orderTime = Now.ToString("MM/d/yyyy HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        SyncLock dupList.SyncRoot
            dupList.Add(dOrder)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Replaces the local futures lists with new empty tables.
    ''' </summary>
    Public Shared Sub ResetOrderList()
        outList = New Hashtable
        penList = New Hashtable
        comList = New Hashtable
    End Sub

    Public Shared Sub ResetFFOrderList()
        ffList = New Hashtable
    End Sub

End Class
