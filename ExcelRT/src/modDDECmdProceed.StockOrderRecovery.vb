' Recovers a SATS user's stock orders, or separately their China Connect stock orders, by paging
' through a SATS recovery service and replaying each kept order to the DDE client. Each handler
' runs three checks: login, stock permission and a SATS user ID. It then sets
' fMain.updateSTKBlocked, replaces its order collection, and loops: fetch a page by cursor, cut it
' into fixed-width rows, filter, update the collection, push a callback line and append a log
' line. An empty page ends the loop with a FINISHED callback and a success response, while any
' exception aborts with a failure response. Both handlers borrow the shared DELIMITER, switching
' it to a pipe for log lines and back to "~:~".
Imports Microsoft.Office.Interop

Partial Module modDDECmdProceed

#Region "Recover All Stock Order From SATS"
    ''' <summary>
    ''' Handles the recover-all-stock-orders DDE command. The early checks, the success path and the
    ''' Catch each answer with one Response tagged with cmdID, and the failure answers echo value
    ''' back.
    ''' </summary>
    Private Sub DDE_RECOVERALLSTOCKORDERS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim paramTable As Hashtable
        paramTable = mapParamToHash(param)
        Dim retStr, tmpStr, rowStr() As String
        Dim cnt, j As Integer
        Dim orderDate As String
        Dim orderTime As String
        Dim accCode As String
        Dim stkCode As String
        Dim buySell As String
        Dim qty As String
        Dim aeCode As String
        Dim inputNum As String
        Dim inputMsgRef As String
        Dim inputBy As String
        Dim bidBroker As String
        Dim askBroker As String
        Dim outstandingQty As String
        Dim withdrawnBy As String
        Dim withdrawnTime As String
        Dim orderBrokerID As String
        Dim i As Integer
        Dim orderNo As String
        Dim orderRef As String
        Dim orderSeq As String
        Dim orderStatus As String
        Dim donePrice As String
        Dim doneQty As String
        Dim message As String
        Dim reduceQty As String
        Dim rejectQty As String
        Dim orderPrice As String
        Dim tmpString As System.Text.StringBuilder
        Dim rowArray() As String
        Dim tmpStr2 As String

        ' Called with an empty string and True before the checks, so it runs even when a check
        ' below refuses the command.
        modFiles.writeFullRecoverLog("", True)

        ' The three checks run in order and the first failing one names the reason; for example, a
        ' logged-in user without stock permission gets NO_STOCK_PERMISSION and the SATS user ID is
        ' never looked at.
        If isDDETradeLogin = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If haveStock = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If SATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        Try
            cnt = 0
            j = 0
            ' updateSTKBlocked is cleared on the normal finish path and in the Catch below.
            fMain.updateSTKBlocked = True
            ' stockOrders is replaced by a new clsStkOrders before the first page, and every
            ' UpdateStatus call in this run goes to that new instance.
            stockOrders = New clsStkOrders
            ' Pages until the service returns an empty string; cnt starts at 0 and is the cursor
            ' passed to each call.
            Do
                retStr = DDESws.SATS_RecoverAllOrdersWithShortSell(SATSUserID, SATSuserType, cnt)
                writeError("DDESws.SATS_RecoverAllOrdersWithShortSell : [" & retStr & "]", False)
                ' An empty reply is the only way out of the loop besides an exception; GoTo 2
                ' jumps to the success block after Loop.
                If retStr.Length = 0 Then GoTo 2
                ' Split here takes a single Char, so the multi-character DELIMITER is first
                ' swapped for Chr(4). This relies on DELIMITER holding "~:~" at the top of each
                ' page, which the restore at the end of each kept row keeps true.
                retStr = retStr.Replace(DELIMITER, Chr(4))
                rowArray = retStr.Split(Chr(4))
                ' The reply is a flat list of fields, 25 per order, so i walks the start of each
                ' row. Array.Copy needs all 25 fields from i, so a reply whose field count is not
                ' a multiple of 25 throws into the outer Catch and fails the whole command.
                For i = 0 To rowArray.Length - 1 Step 25
                    tmpString = New System.Text.StringBuilder
                    ReDim rowStr(24)
                    Array.Copy(rowArray, i, rowStr, 0, 25)
                    If UBound(rowStr) < 24 Then
                        Exit For
                    End If
                    orderDate = rowStr(0)
                    orderNo = rowStr(1)
                    orderRef = rowStr(2)
                    orderSeq = rowStr(3)
                    accCode = rowStr(4)
                    stkCode = rowStr(5)
                    buySell = rowStr(6)
                    qty = rowStr(7)
                    orderPrice = rowStr(8)
                    orderStatus = rowStr(9)

                    tmpStr = ""
                    tmpStr2 = ""
                    Try
                        ' rowStr(10) is a time that may carry other space-separated parts and an
                        ' AM/PM marker in English or Chinese. The last part with a colon becomes
                        ' the time and the last other part containing 午 or an M becomes the
                        ' marker, e.g. "下午 3:12:45" gives "3:12:45" and "下午".
                        Dim timeParts() As String = Split(rowStr(10), " ")
                        For ii As Integer = 0 To timeParts.Length - 1
                            If timeParts(ii).IndexOf(":") <> -1 Then
                                tmpStr = timeParts(ii)
                            Else
                                If timeParts(ii).IndexOf("午") <> -1 OrElse timeParts(ii).ToUpper.IndexOf("M") <> -1 Then
                                    tmpStr2 = timeParts(ii)
                                End If
                            End If
                        Next
                        Dim hour As Integer
                        Dim timeStr() As String = Split(tmpStr, ":")
                        ' hour is converted implicitly from the text before the first colon. When
                        ' no part had a colon, tmpStr is empty, the conversion throws and the
                        ' Catch keeps the raw rowStr(10). A marker other than the four exact
                        ' spellings, such as lowercase pm, leaves the hour unchanged.
                        hour = timeStr(0)
                        ' This converts to a 24-hour clock. For example, "3:12:45" with PM or 下午
                        ' becomes "15:12:45", and "9:05:00" with AM becomes "09:05:00". 12 PM is
                        ' left as 12, and 12 AM becomes 00.
                        If (tmpStr2 = "PM" OrElse tmpStr2 = "下午") AndAlso hour <> 12 Then
                            hour = hour + 12
                            ' For an input hour of 0 to 11 the result is 12 to 23, already two
                            ' digits, so this branch needs no zero padding.
                            tmpStr = hour & tmpStr.Substring(tmpStr.IndexOf(":"))
                        ElseIf (tmpStr2 = "AM" OrElse tmpStr2 = "上午") AndAlso hour = 12 Then
                            tmpStr = "00" & tmpStr.Substring(tmpStr.IndexOf(":"))
                        Else
                            If hour < 10 Then
                                tmpStr = "0" & tmpStr
                            End If
                        End If
                        If tmpStr = "" Then
                            tmpStr = rowStr(10)
                        End If

                    Catch ex As Exception
                        ' A time that cannot be parsed never fails the row: the error is logged
                        ' and the text from the service is used unchanged.
                        writeError("Stock split time - " & ex.Message, False)
                        tmpStr = rowStr(10)
                    End Try

                    orderTime = tmpStr
                    donePrice = rowStr(11)
                    doneQty = rowStr(12)
                    reduceQty = rowStr(13)
                    rejectQty = rowStr(14)
                    message = rowStr(15)
                    aeCode = rowStr(16)
                    inputBy = rowStr(17)
                    ' withdrawnTime takes the converted order time rather than a row field, so the
                    ' second OrderTime= pair below repeats the first.
                    withdrawnTime = orderTime
                    bidBroker = rowStr(18)
                    askBroker = rowStr(19)
                    outstandingQty = rowStr(20)
                    withdrawnBy = rowStr(21)
                    inputNum = rowStr(22)
                    orderBrokerID = rowStr(23)
                    inputMsgRef = rowStr(24)

                    ' Only orders of this broker are kept; a row whose field 23 names another
                    ' broker is neither stored, sent nor logged.
                    If orderBrokerID <> brokerID Then
                        GoTo continueLoop
                    End If

                    ' A row with a zero or negative orderNo is skipped. A non-numeric orderNo
                    ' throws into the outer Catch instead.
                    If CDbl(orderNo) <= 0 Then
                        GoTo continueLoop
                    End If

                    ' For a non-zero user type, an order on an account unknown to SATScAct that
                    ' this user did not input is also skipped.
                    If SATSuserType <> 0 Then
                        If IsNothing(SATScAct.getAccount(accCode)) AndAlso inputBy <> SATSUserID Then
                            GoTo continueLoop
                        End If
                    End If

                    Dim statusDesc As String = ""
                    ' statusDesc starts empty for each row and is passed into UpdateStatus with
                    ' the row's quantities and prices; whatever it holds afterwards is sent as
                    ' Status=.
                    stockOrders.UpdateStatus(orderNo, orderRef, orderDate, outstandingQty, orderStatus, statusDesc, qty, doneQty, donePrice, reduceQty)
                    tmpString.Append("OrderNo=" & orderNo & DELIMITER)
                    tmpString.Append("OrderRef=" & orderRef & DELIMITER)
                    tmpString.Append("OrderSeq=" & orderSeq & DELIMITER)
                    tmpString.Append("Accode=" & accCode & DELIMITER)
                    tmpString.Append("StkCode=" & stkCode & DELIMITER)
                    tmpString.Append("Side=" & buySell & DELIMITER)
                    tmpString.Append("Qty=" & qty & DELIMITER)
                    tmpString.Append("OrderTime=" & orderTime & DELIMITER)
                    ' donePrice is converted with CDec and shown with three decimals, e.g. 12.5
                    ' becomes 12.500. Text that CDec cannot convert throws into the outer Catch
                    ' and ends the whole recovery, not only this row.
                    tmpString.Append("DonePrice=" & String.Format("{0:0.000}", CDec(donePrice)) & DELIMITER)
                    tmpString.Append("DoneQty=" & doneQty & DELIMITER)
                    tmpString.Append("ReduceQty=" & reduceQty & DELIMITER)
                    tmpString.Append("RejectQty=" & rejectQty & DELIMITER)
                    tmpString.Append("Message=" & message & DELIMITER)
                    tmpString.Append("AECode=" & aeCode & DELIMITER)
                    tmpString.Append("InputBy=" & inputBy & DELIMITER)
                    tmpString.Append("OrderTime=" & withdrawnTime & DELIMITER)
                    tmpString.Append("BidBroker=" & bidBroker & DELIMITER)
                    tmpString.Append("AskBroker=" & askBroker & DELIMITER)
                    tmpString.Append("OutstandingQty=" & outstandingQty & DELIMITER)
                    tmpString.Append("WithdrawnBy=" & withdrawnBy & DELIMITER)
                    tmpString.Append("InputNum=" & inputNum & DELIMITER)
                    tmpString.Append("BrokerID=" & orderBrokerID & DELIMITER)
                    tmpString.Append("InputMsgRef=" & inputMsgRef & DELIMITER)
                    tmpString.Append("Status=" & statusDesc)
                    ' The callback payload is capped at 254 characters, so a longer line loses its
                    ' tail, which can cut into the trailing pairs such as Status=.
                    If tmpString.Length > 254 Then
                        tmpString.Length = 254
                    End If
                    'response
                    cDCr2dde.StatusCallBack(STKADV, "Trade", "STOCK_ORDER_CB", tmpString.ToString)

                    ' DELIMITER is shared module state, so the pipe is in force for anything
                    ' reading it until it is set back below. The Catch also resets it, so an
                    ' exception while the pipe is in place does not leave it changed.
                    DELIMITER = "|"
                    Dim strFull As New System.Text.StringBuilder()
                    strFull.Append("ONo=" & orderNo & DELIMITER)
                    strFull.Append("ORef=" & orderRef & DELIMITER)
                    strFull.Append("AC=" & accCode & DELIMITER)
                    strFull.Append("StkCode=" & stkCode & DELIMITER)
                    strFull.Append("Side=" & buySell & DELIMITER)
                    strFull.Append("Qty=" & qty & DELIMITER)
                    strFull.Append("OrdPrice=" & orderPrice & DELIMITER)

                    strFull.Append("DnPrice=" & String.Format("{0:0.000}", CDec(donePrice)) & DELIMITER)
                    strFull.Append("DnQty=" & doneQty & DELIMITER)
                    strFull.Append("RedQty=" & reduceQty & DELIMITER)
                    strFull.Append("RJQty=" & rejectQty & DELIMITER)
                    strFull.Append("Msg=" & message & DELIMITER)
                    strFull.Append("OSQty=" & outstandingQty & DELIMITER)
                    strFull.Append("WDBy=" & withdrawnBy & DELIMITER)
                    strFull.Append("Status=" & statusDesc)
                    ' The log line is a shorter summary with abbreviated keys, and it carries the
                    ' order price, which the callback line does not.
                    modFiles.writeFullRecoverLog(strFull.ToString, False)
                    ' Restoring DELIMITER before the next row matters because the next page's
                    ' Replace and Split, and the final Response, all read it.
                    DELIMITER = "~:~"
continueLoop:
                Next
                ' After the For loop, i has stepped one row past the end, so i - 3 is field 22
                ' (inputNum) of the last row. With two rows (50 fields), i ends at 50 and
                ' rowArray(47) is read. Skipped rows still move i, so this cursor comes from the
                ' last row whether or not it was kept; CInt throws into the Catch if it is not
                ' numeric.
                cnt = CInt(rowArray(i - 3))
            Loop
2:
            ' The FINISHED callback marks the end of the row stream before updateSTKBlocked is
            ' cleared and the command is answered.
            cDCr2dde.StatusCallBack(STKADV, "Trade", "STOCK_ORDER_CB", "FINISHED")
            fMain.updateSTKBlocked = False
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")

        Catch ex As Exception
            ' Any exception from a page call, a row copy or a numeric conversion lands here, after
            ' earlier rows were already sent by callback; the client then receives COMMAND_FAIL
            ' with the message but no FINISHED callback.
            writeError("SATS-RecoverAllOrders failed : [" & ex.Message & "]", False)
            DELIMITER = "~:~"
            fMain.updateSTKBlocked = False
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & ex.Message & DELIMITER & value)
        End Try

    End Sub
#End Region

#Region "SATS CC Recover All Stock Order From SATS"
    ''' <summary>
    ''' Handles the China Connect variant, with the same checks, loop and filters as the plain
    ''' recovery. It differs in its service call, collection, callback topic and log file, in its
    ''' 31-field rows, in a .SZ suffix on some stock codes and in a settlement currency field.
    ''' </summary>
    Private Sub DDE_RECOVERALLSTOCKCCORDERS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim paramTable As Hashtable
        paramTable = mapParamToHash(param)

        Dim retStr, tmpStr, rowStr() As String
        Dim cnt, j As Integer
        Dim orderDate, orderTime, accCode, buySell, qty, aeCode, inputNum, inputMsgRef, inputBy, bidBroker, askBroker As String
        Dim outstandingQty, withdrawnBy, withdrawnTime, orderBrokerID As String
        Dim i As Integer
        Dim orderNo, orderRef, orderSeq, orderStatus, donePrice, doneQty, message, reduceQty, rejectQty, orderPrice As String
        Dim tmpString, strFull As System.Text.StringBuilder
        Dim rowArray() As String
        Dim tmpStr2 As String

        'ADD 404 New Column "SettleCurrency"
        Dim settlementCurrency, newStkCode As String


        ' Like the plain handler, this log call runs before the checks, but against
        ' RecoverCCOrderMsg.txt so the two recoveries keep separate logs.
        modFiles.writeFullRecoverLog("", True, "RecoverCCOrderMsg.txt")

        If isDDETradeLogin = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If haveStock = False Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If SATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        Try
            cnt = 0
            j = 0
            fMain.updateSTKBlocked = True
            ' Only stockCCOrders is replaced; stockOrders is not touched by this command.
            stockCCOrders = New clsStkOrders
            Do
                ' cnt carries the cursor taken from the previous page, starting at 0.
                retStr = DDESws.SATS_CCOG_M_RecoverAllOrdersWithShortSell(SATSUserID, SATSuserType, cnt)
                writeError("DDESws.SATS_CCOG_M_RecoverAllOrdersWithShortSell : [" & retStr & "]", False)
                If retStr.Length = 0 Then
                    GoTo 2
                End If

                retStr = retStr.Replace(DELIMITER, Chr(4))
                rowArray = retStr.Split(Chr(4))
                ' Rows here are 31 fields wide: fields 25 to 29 are not read and field 30 is the
                ' settlement currency. Array.Copy again needs a field count that is a multiple of
                ' the row width.
                For i = 0 To rowArray.Length - 1 Step 31
                    tmpString = New System.Text.StringBuilder
                    ReDim rowStr(30)
                    Array.Copy(rowArray, i, rowStr, 0, 31)

                    If UBound(rowStr) < 30 Then
                        Exit For
                    End If

                    orderDate = rowStr(0)
                    orderNo = rowStr(1)
                    orderRef = rowStr(2)
                    orderSeq = rowStr(3)
                    accCode = rowStr(4)
                    newStkCode = rowStr(5)

                    ' A code whose market in ccStockMarketLUT is ASZR gets .SZ appended, e.g.
                    ' 000001 becomes 000001.SZ. Object.Equals gives False rather than throwing
                    ' when the lookup yields Nothing, so such a code is left as it is.
                    If Object.Equals(ccStockMarketLUT(newStkCode), "ASZR") Then
                        newStkCode = newStkCode & ".SZ"
                    End If

                    buySell = rowStr(6)
                    qty = rowStr(7)
                    orderPrice = rowStr(8)
                    orderStatus = rowStr(9)

                    tmpStr = ""
                    tmpStr2 = ""
                    Try
                        ' This time normalisation is a copy of the plain recovery's, so a change
                        ' to one should be made to the other.
                        Dim timeParts() As String = Split(rowStr(10), " ")
                        For ii As Integer = 0 To timeParts.Length - 1
                            If timeParts(ii).IndexOf(":") <> -1 Then
                                tmpStr = timeParts(ii)
                            Else
                                If timeParts(ii).IndexOf("午") <> -1 OrElse timeParts(ii).ToUpper.IndexOf("M") <> -1 Then
                                    tmpStr2 = timeParts(ii)
                                End If
                            End If
                        Next
                        Dim hour As Integer
                        Dim timeStr() As String = Split(tmpStr, ":")
                        hour = timeStr(0)
                        If (tmpStr2 = "PM" OrElse tmpStr2 = "下午") AndAlso hour <> 12 Then
                            hour = hour + 12
                            tmpStr = hour & tmpStr.Substring(tmpStr.IndexOf(":"))
                        ElseIf (tmpStr2 = "AM" OrElse tmpStr2 = "上午") AndAlso hour = 12 Then
                            tmpStr = "00" & tmpStr.Substring(tmpStr.IndexOf(":"))
                        Else
                            If hour < 10 Then
                                tmpStr = "0" & tmpStr
                            End If
                        End If
                        If tmpStr = "" Then
                            tmpStr = rowStr(10)
                        End If

                    Catch ex As Exception
                        writeError("Stock split time - " & ex.Message, False)
                        tmpStr = rowStr(10)
                    End Try

                    orderTime = tmpStr
                    donePrice = rowStr(11)
                    doneQty = rowStr(12)
                    reduceQty = rowStr(13)
                    rejectQty = rowStr(14)
                    message = rowStr(15)
                    aeCode = rowStr(16)
                    inputBy = rowStr(17)
                    withdrawnTime = orderTime
                    bidBroker = rowStr(18)
                    askBroker = rowStr(19)
                    outstandingQty = rowStr(20)
                    withdrawnBy = rowStr(21)
                    inputNum = rowStr(22)
                    orderBrokerID = rowStr(23)
                    inputMsgRef = rowStr(24)

                    ' settlementCurrency comes from the last of the 31 fields and is added after
                    ' Status in both the callback and the log line.
                    settlementCurrency = rowStr(30)

                    ' Orders of neither this broker nor its China Connect broker are skipped, as on
                    ' the live feed.
                    If orderBrokerID <> ccBrokerID AndAlso orderBrokerID <> brokerID Then
                        GoTo continueLoop
                    End If

                    ' A row with a zero or negative orderNo is skipped.
                    If CDbl(orderNo) <= 0 Then
                        GoTo continueLoop
                    End If

                    ' For a non-zero user type, an order is kept only if SATScAct knows the
                    ' account or this SATS user input it.
                    If SATSuserType <> 0 Then
                        If IsNothing(SATScAct.getAccount(accCode)) AndAlso inputBy <> SATSUserID Then
                            GoTo continueLoop
                        End If
                    End If

                    Dim statusDesc As String = ""
                    ' The row goes to stockCCOrders, not stockOrders.
                    stockCCOrders.UpdateStatus(orderNo, orderRef, orderDate, outstandingQty, orderStatus, statusDesc, qty, doneQty, donePrice, reduceQty)
                    tmpString.Append("OrderNo=" & orderNo & DELIMITER)
                    tmpString.Append("OrderRef=" & orderRef & DELIMITER)
                    tmpString.Append("OrderSeq=" & orderSeq & DELIMITER)
                    tmpString.Append("Accode=" & accCode & DELIMITER)
                    tmpString.Append("StkCode=" & newStkCode & DELIMITER)
                    tmpString.Append("Side=" & buySell & DELIMITER)
                    tmpString.Append("Qty=" & qty & DELIMITER)
                    tmpString.Append("OrderTime=" & orderTime & DELIMITER)
                    tmpString.Append("DonePrice=" & String.Format("{0:0.000}", CDec(donePrice)) & DELIMITER)
                    tmpString.Append("DoneQty=" & doneQty & DELIMITER)
                    tmpString.Append("ReduceQty=" & reduceQty & DELIMITER)
                    tmpString.Append("RejectQty=" & rejectQty & DELIMITER)
                    tmpString.Append("Message=" & message & DELIMITER)
                    tmpString.Append("AECode=" & aeCode & DELIMITER)
                    tmpString.Append("InputBy=" & inputBy & DELIMITER)
                    tmpString.Append("OrderTime=" & withdrawnTime & DELIMITER)
                    tmpString.Append("BidBroker=" & bidBroker & DELIMITER)
                    tmpString.Append("AskBroker=" & askBroker & DELIMITER)
                    tmpString.Append("OutstandingQty=" & outstandingQty & DELIMITER)
                    tmpString.Append("WithdrawnBy=" & withdrawnBy & DELIMITER)
                    tmpString.Append("InputNum=" & inputNum & DELIMITER)
                    tmpString.Append("BrokerID=" & orderBrokerID & DELIMITER)
                    tmpString.Append("InputMsgRef=" & inputMsgRef & DELIMITER)
                    ' Status= now takes a DELIMITER because SettleCur= follows, so under the
                    ' 254-character cap below a long line loses SettleCur first.
                    tmpString.Append("Status=" & statusDesc & DELIMITER)
                    tmpString.Append("SettleCur=" & settlementCurrency)
                    If tmpString.Length > 254 Then
                        tmpString.Length = 254
                    End If
                    'response
                    cDCr2dde.StatusCallBack(STKADV, "Trade", "STOCKCC_ORDER_CB", tmpString.ToString)


                    ' Same temporary pipe delimiter as the plain recovery; the Catch resets it to
                    ' "~:~" if a later step throws.
                    DELIMITER = "|"
                    strFull = New System.Text.StringBuilder
                    strFull.Append("ONo=" & orderNo & DELIMITER)
                    strFull.Append("ORef=" & orderRef & DELIMITER)
                    strFull.Append("AC=" & accCode & DELIMITER)
                    strFull.Append("StkCode=" & newStkCode & DELIMITER)
                    strFull.Append("Side=" & buySell & DELIMITER)
                    strFull.Append("Qty=" & qty & DELIMITER)
                    strFull.Append("OrdPrice=" & orderPrice & DELIMITER)

                    strFull.Append("DnPrice=" & String.Format("{0:0.000}", CDec(donePrice)) & DELIMITER)
                    strFull.Append("DnQty=" & doneQty & DELIMITER)
                    strFull.Append("RedQty=" & reduceQty & DELIMITER)
                    strFull.Append("RJQty=" & rejectQty & DELIMITER)
                    strFull.Append("Msg=" & message & DELIMITER)
                    strFull.Append("OSQty=" & outstandingQty & DELIMITER)
                    strFull.Append("WDBy=" & withdrawnBy & DELIMITER)
                    strFull.Append("Status=" & statusDesc & DELIMITER)
                    strFull.Append("SettleCur=" & settlementCurrency)
                    modFiles.writeFullRecoverLog(strFull.ToString, False, "RecoverCCOrderMsg.txt")
                    DELIMITER = "~:~"
continueLoop:
                Next
                ' With Step 31, i ends one row past the last row start, so i - 9 is again field 22
                ' of the last row; one row of 31 fields ends at i = 31 and reads rowArray(22).
                cnt = CInt(rowArray(i - 9))
            Loop
2:
            ' FINISHED goes to STOCKCC_ORDER_CB, the same topic the rows used.
            cDCr2dde.StatusCallBack(STKADV, "Trade", "STOCKCC_ORDER_CB", "FINISHED")
            fMain.updateSTKBlocked = False
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")

        Catch ex As Exception
            ' Failure handling matches the plain recovery: DELIMITER is restored, updateSTKBlocked
            ' is cleared, and COMMAND_FAIL is sent with the exception message and value.
            writeError("SATS-RecoverAllCCOGOrders failed : [" & ex.Message & "]", False)
            DELIMITER = "~:~"
            fMain.updateSTKBlocked = False
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & ex.Message & DELIMITER & value)
        End Try
    End Sub
#End Region

End Module
