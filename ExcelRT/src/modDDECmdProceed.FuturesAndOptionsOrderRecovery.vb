' Recovers futures and stock-options orders from the trading services and replays each one to the
' DDE client as an order callback, also writing a copy of each order to a recovery log file. Each
' command first checks login, product permission and the service user ID, and it answers
' COMMAND_FAIL and stops if any check fails. Otherwise it resets the product's order list and sets
' the main form's blocked flag. It then feeds the raw records through the order class's
' UpdateTrade and turns each returned order into a message. Both commands end by sending FINISHED,
' clearing the blocked flag and answering COMMAND_SUCCESS. The module-level DELIMITER is switched
' to "|" while log lines are built and set back to "~:~" after each order.
Option Strict Off
Option Explicit On

Partial Module modDDECmdProceed
#Region "New Window Commands"

    ''' <summary>
    ''' Futures recovery walks the account collection and asks the service for each active account's
    ''' orders. It cuts the flat "~:~"-separated reply into fixed-size records: 18 fields on the
    ''' test server and 19 otherwise, the extra field being the T+1 flag.
    ''' </summary>
    Private Sub DDE_RECOVERALLTORRITOORDERS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String) 'CHANGED FOR NOTIFY ORDER
        Dim paramHash As Hashtable = mapParamToHash(param)
        Dim account As clsFutAccountInformation
        Dim i As Integer
        Dim ORs As String
        Dim records() As String
        Dim ub As Integer, step_ As Integer
        Dim orderNo As Long, contractCode As String, days As Integer
        Dim exeTime As String, price As String, quantity As String, remainQty As String
        Dim operation As String, status_Renamed As String, inputBy As String
        Dim edate As String, etime As String
        Dim Recordx As Integer
        Dim referenceNo As String
        Dim BS As String, exePrice As String
        Dim approveBy As String, withdrawBy As String, orderType As Long
        Dim t1order As Integer

        Dim lst As System.Collections.ArrayList
        Dim tmpOrder As clsFutOrders
        Dim orderChain As System.Text.StringBuilder

        ' True is passed on this first call, before any order is logged; each recovered order is
        ' later appended with False to the same file.
        writeFullRecoverLog("", True, "RecoverFutOrderMsg.txt")

        ' The three guards run before the order list is reset or the form is blocked, so a refused
        ' command leaves that state untouched.
        If isDDETradeLogin = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        'Check permission of futures
        If haveTorriTo = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' This runs once, before the account loop, so every UpdateTrade call below works on the
        ' list as it stands after this reset.
        clsFutOrders.ResetOrderList()

        'Request form level block for accounts
        fMain.updateFUTBlocked = True

        ' The collection is indexed from 1 to Count; accounts whose status is not "A" are skipped
        ' without a service call.
        For i = 1 To clsFutAccountInformation.accountsCollection.Count
            account = clsFutAccountInformation.accountsCollection.Item(i)

            If account.status = "A" Then
                ' step_ is the number of fields per order record; the test-server reply has no T+1
                ' field, so its records are one field shorter.
                If TORRITO_Test_Server Then
                    ORs = DDESws.GFATS_RecoverOrders((account.accountCode))
                    step_ = 18
                Else
                    ORs = DDESws.FATS_RecoverOrders((account.accountCode))
                    step_ = 19
                End If

                If IsNothing(ORs) Then
                Else
                End If

                ' A binary compare splits on the exact "~:~" text. An empty reply gives a single
                ' empty element, so ub is 0 and the loop bound below is negative, reading no
                ' records.
                records = Split(ORs, "~:~", , CompareMethod.Binary)

                ub = UBound(records)

                ' The bound is a Double that is rounded to Integer for the loop. With step_ 19 and
                ' 38 fields, ub is 37 and (37 - 19 + 1) / 19 = 1, so records 0 and 1 are read;
                ' with ub 0 the bound is -18/19, which rounds to -1.
                For Recordx = 0 To (ub - step_ + 1) / step_
                    Dim MsgStr As New System.Text.StringBuilder

                    contractCode = ""
                    inputBy = ""
                    edate = ""
                    BS = ""
                    price = ""
                    quantity = ""
                    remainQty = ""
                    etime = ""
                    operation = ""
                    referenceNo = ""
                    exePrice = ""
                    exeTime = ""
                    status_Renamed = ""
                    approveBy = ""
                    withdrawBy = ""

                    ' Field k of record r sits at index step_ * r + k. The highest order number
                    ' seen across all accounts is kept in FATSuniqueKeyLargestOrderNumber, which
                    ' this loop only ever raises.
                    orderNo = CLng(records((step_ * Recordx)))
                    If orderNo > FATSuniqueKeyLargestOrderNumber Then
                        FATSuniqueKeyLargestOrderNumber = orderNo
                    End If

                    contractCode = CStr((records((step_ * Recordx) + 1)))
                    inputBy = CStr(records((step_ * Recordx) + 2))

                    If records((step_ * Recordx) + 3).Trim.Length > 0 Then
                        Try
                            ' The input has two spaces between the date and a 12-hour time, and
                            ' AllowInnerWhite tolerates extra inner spacing. The output uses a
                            ' 24-hour clock, so 2:07:09 PM becomes 14:07:09. Text that does not
                            ' parse is passed through unchanged.
                            Dim dt As Date = Date.ParseExact(records((step_ * Recordx) + 3), "MM/d/yyyy  h\:mm\:ss tt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowInnerWhite)
                            edate = dt.ToString("MM/d/yyyy HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                        Catch ex As Exception
                            edate = records((step_ * Recordx) + 3)
                        End Try

                    Else
                        ' Blank dates are kept as they are rather than parsed.
                        edate = records((step_ * Recordx) + 3)
                    End If

                    days = CLng(records((step_ * Recordx) + 4))

                    ' These numeric fields go through CDbl or CLng and back into String variables,
                    ' which normalises their text: "12.50" becomes "12.5" and "007" becomes "7".
                    price = CDbl(records((step_ * Recordx) + 5))
                    quantity = CLng(records((step_ * Recordx) + 6))
                    remainQty = CLng(records((step_ * Recordx) + 7))
                    If records((step_ * Recordx) + 8).Trim.Length > 0 Then
                        Try
                            Dim dt As Date = Date.ParseExact(records((step_ * Recordx) + 8), "MM/d/yyyy  h\:mm\:ss tt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowInnerWhite)
                            etime = dt.ToString("MM/d/yyyy HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                        Catch ex As Exception
                            etime = records((step_ * Recordx) + 8)
                        End Try

                    Else
                        etime = records((step_ * Recordx) + 8)
                    End If
                    ' A value starting with 1/1/1900 or 01/1/1900 means no time was set, so it is
                    ' sent as empty.
                    If etime.Length > 8 AndAlso (etime.Substring(0, 8) = "1/1/1900" OrElse etime.StartsWith("01/1/1900", StringComparison.Ordinal)) Then
                        etime = String.Empty
                    End If
                    ' The executed time is built from two separate fields, 9 and 13, joined with
                    ' no separator.
                    exeTime = records((step_ * Recordx) + 9) & records((step_ * Recordx) + 13)
                    operation = records((step_ * Recordx) + 10)
                    referenceNo = CLng((records((step_ * Recordx) + 11)))
                    exePrice = CDbl((records((step_ * Recordx) + 12)))
                    status_Renamed = CStr(records((step_ * Recordx) + 14))
                    approveBy = CStr((records((step_ * Recordx) + 15)))
                    orderType = CLng((records((step_ * Recordx) + 16)))
                    withdrawBy = CStr((records((step_ * Recordx) + 17)))

                    ' Only production records carry field 18; a value of 512 is later reported as
                    ' T+1, and any other value as T.
                    If TORRITO_Test_Server = True Then
                        t1order = 0
                    Else
                        t1order = CLng(records((step_ * Recordx) + 18))
                    End If

                    ' UpdateTrade returns a list, and every order in it is reported below; all of
                    ' those orders carry this record's t1order in their messages.
                    lst = clsFutOrders.UpdateTrade(orderNo, _
                                            contractCode, inputBy, edate, days, price, quantity, remainQty, etime, operation, referenceNo, _
                                            exePrice, exeTime, status_Renamed, approveBy, orderType, withdrawBy, t1order, True)
                    For Each tmpOrder In lst
                        Dim orderStatus As String = ""
                        ' A status code that is not listed leaves orderStatus empty, so the
                        ' message carries "Status=" with no value.
                        Select Case tmpOrder.status
                            Case "OPNO"
                                orderStatus = "ORDER_RECEIVED"
                            Case "PANO"
                                orderStatus = "PENDING_APPROVE"
                            Case "OPOG"
                                orderStatus = "PENDING"
                            Case "OSOG"
                                orderStatus = "OUTSTANDING"
                            Case "RJOG"
                                orderStatus = "REJECTED"
                            Case "PWNO"
                                orderStatus = "PENDING_WITHDRAW"
                            Case "WDOG"
                                orderStatus = "WITHDRAW"
                            Case "DNOG"
                                orderStatus = "DONE"
                            Case "PDOG"
                                orderStatus = "PARTIAL_DONE"
                            Case "RM"
                                orderStatus = "FINISH"
                        End Select

                        ' Any buy value other than 1 is reported as side "A".
                        If tmpOrder.buy = 1 Then
                            BS = "B"
                        Else
                            BS = "A"
                        End If

                        Dim orderType_str As String = ""
                        ' Only orderType 2 is reported as a limit order; every other value is
                        ' reported as an auction order.
                        If tmpOrder.orderType = 2 Then
                            orderType_str = "LIMIT_ORDER"
                        Else
                            orderType_str = "AUCTION_ORDER"
                        End If

                        'Added a smart Stringbuilder to concat strings
                        MsgStr.Append("OrderNo=" & tmpOrder.orderNo & DELIMITER & "Accode=" & tmpOrder.accountNo & DELIMITER & "ContractCode=" & tmpOrder.contractCode & DELIMITER & "OrderTime=" & tmpOrder.orderTime & DELIMITER & "Side=" & BS & DELIMITER & "Price=" & tmpOrder.price & DELIMITER & "OrderQty=" & tmpOrder.orderQuantity & DELIMITER & "PartialQty=" & tmpOrder.partialQuantity & DELIMITER)
                        MsgStr.Append("ExecutedTime=" & tmpOrder.executedTime & DELIMITER & "RefNo=" & tmpOrder.referenceNo & DELIMITER & "ExecutedPrice=" & tmpOrder.executedPrice & DELIMITER & "Status=" & orderStatus & DELIMITER & "InputBy=" & tmpOrder.inputBy & DELIMITER & "WithdrawnBy=" & tmpOrder.withdrawnBy & DELIMITER)

                        MsgStr.Append("OrderType=" & orderType_str & DELIMITER & "Message=" & tmpOrder.message & DELIMITER & "T1Order=" & IIf(t1order = 512, "T+1", "T"))
                        ' The pushed message is cut to 254 characters, so trailing fields such as
                        ' T1Order can be lost from long messages; the log line below is not cut.
                        If MsgStr.Length > 254 Then
                            MsgStr.Length = 254
                        End If
                        ' The callback message is joined with DELIMITER as it stands, and the loop
                        ' sets DELIMITER back to "~:~" after each order.
                        cDCr2dde.StatusCallBack(FUTADV, "Trade", "TORRITO_ORDER_CB", MsgStr.ToString)

                        ' DELIMITER is shared module state, so it is switched only while the
                        ' shorter log line is built and is restored at 207. Leaving it as "|"
                        ' would change the separator of later callbacks and of the final Response.
                        DELIMITER = "|"
                        orderChain = New System.Text.StringBuilder

                        orderChain.Append("ONo=" & tmpOrder.orderNo & DELIMITER & "AC=" & tmpOrder.accountNo & DELIMITER & "CtCode=" & tmpOrder.contractCode & DELIMITER & "OrdTime=" & tmpOrder.orderTime & DELIMITER & "Side=" & BS & DELIMITER & "Price=" & tmpOrder.price & DELIMITER & "OrdQty=" & tmpOrder.orderQuantity & DELIMITER & "PtQty=" & tmpOrder.partialQuantity & DELIMITER)
                        orderChain.Append("ExeTime=" & tmpOrder.executedTime & DELIMITER & "RefNo=" & tmpOrder.referenceNo & DELIMITER & "ExePrice=" & tmpOrder.executedPrice & DELIMITER & "Status=" & orderStatus & DELIMITER & "InBy=" & tmpOrder.inputBy & DELIMITER & "WDBy=" & tmpOrder.withdrawnBy & DELIMITER)

                        orderChain.Append("OrdType=" & orderType_str & DELIMITER & "Msg=" & tmpOrder.message & DELIMITER & "T1Ord=" & IIf(t1order = 512, "T+1", "T"))
                        writeFullRecoverLog(orderChain.ToString, False, "RecoverFutOrderMsg.txt")
                        DELIMITER = "~:~"
                        ' Both builders are cleared so the next order in the list starts from
                        ' empty text, since MsgStr is shared by all orders of one record.
                        orderChain.Length = 0
                        MsgStr.Length = 0

                    Next

                Next
            End If
        Next

        ' This is sent once, after all accounts, so the client knows the replay is complete; the
        ' form block is lifted afterwards.
        cDCr2dde.StatusCallBack(FUTADV, "Trade", "TORRITO_ORDER_CB", "FINISHED")
        'Request form level block for accounts
        fMain.updateFUTBlocked = False

        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS") 'added+changed for LC check  

    End Sub
    ''' <summary>
    ''' Stock-options recovery makes one service call with the options user ID, which returns every
    ''' order as comma-separated text. The text is read in groups of 17 fields, and each group
    ''' becomes a clsOptOrders that is passed to UpdateTrade.
    ''' </summary>
    Private Sub DDE_RECOVERALLSTOCKOPTIONSORDERS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim paramHash As Hashtable = mapParamToHash(param)
        Dim MsgStr As System.Text.StringBuilder
        Dim i As Integer
        Dim str1 As String
        Dim strArr As String()
        Dim m_OptOrder As clsOptOrders
        Dim ls As ArrayList
        Dim m_delimiter As String
        Dim m_B_qty As Long, m_S_qty As Long
        Dim m_order As clsOptOrders
        Dim price As String, ouword As String, exeprice As String, ouOpCl As String
        Dim OrdersMsg As System.Text.StringBuilder

        ' Log handling is the same as in the futures command, but on its own file.
        writeFullRecoverLog("", True, "RecoverOptOrderMsg.txt")

        If isDDETradeLogin = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        'Check permission of stock options
        If haveOptions = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OOPTIONS_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If OATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' As in the futures command, the reset and the form block happen only after all guards
        ' pass.
        clsOptOrders.ResetOrderList()

        'Request form level block for accounts
        fMain.updateOPTBlocked = True

        str1 = DDESws.OATS_RecoverAllOrders(OATSUserID)

        MsgStr = New System.Text.StringBuilder

        ' An empty reply jumps straight to ExitLoop, so the FINISHED callback, the unblocking and
        ' the success answer still happen.
        If str1.Length = 0 Then GoTo ExitLoop
        ' Commas are turned into Chr(4) before splitting on that character, so both a comma and an
        ' existing Chr(4) end a field.
        str1 = str1.Replace(",", Chr(4))

        strArr = str1.Split(Chr(4))
        i = 0
        ' Each order takes exactly 17 fields. Array.Copy needs 17 elements starting at i, so the
        ' field count must be a multiple of 17 for the last group to copy.
        For i = 0 To strArr.Length - 1 Step 17

            Dim s(16) As String
            Array.Copy(strArr, i, s, 0, 17)

            m_OptOrder = New clsOptOrders(s)

            ls = clsOptOrders.UpdateTrade(m_OptOrder, True)
            For Each m_order In ls
                m_B_qty = 0 : m_S_qty = 0

                ouword = ""
                ' Withdraw-pending is matched as "PWOG" in this command; a code that is not listed
                ' leaves the status empty.
                Select Case m_order.status2
                    Case "OPNO"
                        ouword = "ORDER_RECEIVED"
                    Case "PANO"
                        ouword = "PENDING_APPROVE"
                    Case "OPOG"
                        ouword = "PENDING"
                    Case "OSOG"
                        ouword = "OUTSTANDING"
                    Case "RJOG"
                        ouword = "REJECTED"
                    Case "PWOG"
                        ouword = "PENDING_WITHDRAW"
                    Case "WDOG"
                        ouword = "WITHDRAW"
                    Case "DNOG"
                        ouword = "DONE"
                    Case "PDOG"
                        ouword = "PARTIAL_DONE"
                    Case "RM"
                        ouword = "FINISH"
                End Select

                m_delimiter = ""

                If m_order.buy = 1 Then
                    m_delimiter = "B"
                Else
                    m_delimiter = "A"
                End If

                ' The executed price is filled in only for done orders. Contract codes starting
                ' with "X" get three decimals and others get two, so a price of 1.5 is shown as
                ' "1.500" or "1.50".
                If m_order.status2 = "DNOG" Then
                    If m_order.raw_contract_code.Chars(0) = "X" Then
                        exeprice = Format(m_order.executed_price, "#0.000")
                        price = Format(m_order.price, "#0.000")
                    Else
                        exeprice = Format(m_order.executed_price, "#0.00")
                        price = Format(m_order.price, "#0.00")
                    End If
                Else
                    If m_order.raw_contract_code.Chars(0) = "X" Then
                        exeprice = ""
                        price = Format(m_order.price, "#0.000")
                    Else
                        exeprice = ""
                        price = Format(m_order.price, "#0.00")
                    End If

                End If

                ' Open_Close_Req 1 is reported as open and 2 as close; any other value is reported
                ' as "U".
                ouOpCl = "U"

                If m_order.Open_Close_Req = 1 Then
                    ouOpCl = "O"
                ElseIf m_order.Open_Close_Req = 2 Then
                    ouOpCl = "C"
                End If

                ' For these statuses the order's side shows the quantity still unfilled: a buy of
                ' 10 with part_quan 4 gives BQty=6 and AQty=0. Only the order's own side is
                ' non-zero.
                Select Case m_order.status2
                    Case "OPNO", "PANO", "OPOG", "OSOG", "PDOG", "RM"
                        If m_order.buy = 1 Then ' Buy Order
                            m_B_qty = m_order.order_qty - m_order.part_quan
                            m_S_qty = 0
                        Else  ' Sell Order
                            m_S_qty = m_order.order_qty - m_order.part_quan
                            m_B_qty = 0
                        End If

                    ' Rejected, withdrawn, done and withdraw-pending orders report the full order
                    ' quantity instead. A status in neither list leaves both quantities at 0 from
                    ' the reset at the top of the loop.
                    Case "RJOG", "WDOG", "DNOG", "PWOG"
                        If m_order.buy = 1 Then ' Buy Order
                            m_B_qty = m_order.order_qty
                            m_S_qty = 0
                        Else  ' Sell Order
                            m_S_qty = m_order.order_qty
                            m_B_qty = 0
                        End If

                End Select

                ' Unlike in the futures command, the pushed message here is also built with "|"
                ' separators; DELIMITER is restored to "~:~" before the callback.
                DELIMITER = "|"
                'this is for push
                MsgStr.Append("ONo=" & m_order.order_no & DELIMITER & "AC=" & m_order.a_acno & DELIMITER & "CtCode=" & m_order.raw_contract_code & DELIMITER & "Price=" & price & DELIMITER & "BQty=" & m_B_qty & DELIMITER & "AQty=" & m_S_qty & DELIMITER & "OpCl=" & ouOpCl & DELIMITER)
                MsgStr.Append("ExePrice=" & exeprice & DELIMITER & "Status=" & ouword & DELIMITER & "RefNo=" & m_order.ref_no & DELIMITER & "OrdTime=" & m_order.order_time & DELIMITER & "ExeTime=" & m_order.executed_time & DELIMITER & "InBy=" & m_order.InputBy & DELIMITER & "WDBy=" & m_order.WithdrawBy)

                DELIMITER = "~:~"

                ' The message is cut to 254 characters before it is pushed, as in the futures
                ' command; the logged copy is not cut.
                If MsgStr.Length > 254 Then
                    MsgStr.Length = 254
                End If
                cDCr2dde.StatusCallBack(OPTADV, "Trade", "STOCKOPTIONS_ORDER_CB", MsgStr.ToString)

                ' The log line repeats the pushed fields with the same "|" separator, and
                ' DELIMITER is restored at 383.
                DELIMITER = "|"

                'store the log of this order in the recover file
                OrdersMsg = New System.Text.StringBuilder
                'this is for writing log

                OrdersMsg.Append("ONo=" & m_order.order_no & DELIMITER & "AC=" & m_order.a_acno & DELIMITER & "CtCode=" & m_order.raw_contract_code & DELIMITER & "Price=" & price & DELIMITER & "BQty=" & m_B_qty & DELIMITER & "AQty=" & m_S_qty & DELIMITER & "OpCl=" & ouOpCl & DELIMITER)
                OrdersMsg.Append("ExePrice=" & exeprice & DELIMITER & "Status=" & ouword & DELIMITER & "RefNo=" & m_order.ref_no & DELIMITER & "OrdTime=" & m_order.order_time & DELIMITER & "ExeTime=" & m_order.executed_time & DELIMITER & "InBy=" & m_order.InputBy & DELIMITER & "WDBy=" & m_order.WithdrawBy)

                writeFullRecoverLog(OrdersMsg.ToString, False, "RecoverOptOrderMsg.txt")
                DELIMITER = "~:~"
                OrdersMsg.Length = 0
                MsgStr.Length = 0

            Next
            m_OptOrder = Nothing
        Next

' This label is reached after the loop ends or directly from an empty reply.
ExitLoop:

        cDCr2dde.StatusCallBack(OPTADV, "Trade", "STOCKOPTIONS_ORDER_CB", "FINISHED")
        'Request form level block for accounts
        fMain.updateOPTBlocked = False

        ' After the per-order restores, DELIMITER is "~:~" here, the same separator the guard
        ' responses use.
        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS") 'added+changed for LC check  

    End Sub


#End Region

End Module
