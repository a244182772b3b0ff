Partial Module modDDECmdProceed

    ''' <summary>
    ''' Recovers every foreign futures order across active accounts and replays each one as a DDE
    ''' callback. For each account whose status is "A" it fetches one "~:~"-joined string of order
    ''' fields and cuts it into 22-field records. It normalises the numbers and times, hands each
    ''' record to clsFutOrders.UpdateFFTrade, and for every order returned sends a long "~:~"
    ''' message on FFUTURES_ORDER_CB while logging a short "|" copy. A final "FINISHED" callback
    ''' marks the end, then COMMAND_SUCCESS is answered to the caller.
    ''' </summary>
    Private Sub DDE_RECOVERALLFFUTURESORDERS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim param_hash As Hashtable
        Dim accountCount As Integer
        Dim accountInfo As clsFutAccountInformation
        Dim securityStr As String
        Dim listOrder() As String
        Dim index As Integer
        Dim orderNo, refNo, code, codeName, position, accno, refcode As String
        Dim boardtype, status As String
        Dim partialQty As Integer
        Dim lastMatchedQty, lotsize, minTick, minLot As String
        Dim uniqueID As Integer
        Dim enterdateStr, executetime, withdrawnTime As String
        Dim remark, message, inputBy, withdrawnBy As String
        Dim ordList As ArrayList
        Dim ord As clsFutOrders
        Dim SBmsg, SBmsg_ As System.Text.StringBuilder
        Dim statusStr, ordertypeStr, bidAsk As String
        Dim buyQty, sellQty As Long
        Dim dtoord As Date

        param_hash = mapParamToHash(param)
        ' Both log files are first written with an empty text and the flag True; every record
        ' logged later in the loop passes False.
        writeFullRecoverLog("", True, "RecoverFFOrderMsg.txt")
        writeCallBackLog("", True, "FFCBMsg.txt")

        ' The checks run in this order, and the first failing one answers COMMAND_FAIL with its
        ' reason plus the original value, so nothing is reset or queried when a check fails.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        ElseIf Not haveFFutures Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_FOREIGN_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        ElseIf FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' The order list is reset before any record is passed to UpdateFFTrade, so this call must
        ' stay ahead of the account loop.
        clsFutOrders.ResetFFOrderList()

        'Loop through 3 account to query all futures order 
        fMain.updateFFBlocked = True
        ' updateFFBlocked was set to True just above; the Finally clears it and restores DELIMITER
        ' even if parsing or a callback throws, in which case the exception leaves the method
        ' without any Response.
        Try
        ' accountsCollection is walked from 1 to Count, matching the 1-based indexing of a VB
        ' Collection; accounts with any status other than "A" are skipped without a query.
        For accountCount = 1 To clsFutAccountInformation.accountsCollection.Count
            accountInfo = clsFutAccountInformation.accountsCollection.Item(accountCount)
            If accountInfo.status = "A" Then
                securityStr = DDESws.FFATS_FFAllOrder(accountInfo.accountCodeFF)

                ' An empty result means the account has no orders to replay, and nothing is sent
                ' for it.
                If securityStr.Length > 0 Then
                    listOrder = Split(securityStr, "~:~")
                    ' Each order occupies 22 consecutive tokens, so index jumps by 22; with 44
                    ' tokens the loop reads records starting at 0 and 22. Fields are read up to
                    ' index + 21, so the token count has to be a whole multiple of 22.
                    For index = 0 To listOrder.Length - 1 Step 22
                        SBmsg = New System.Text.StringBuilder
                        ' Every field is cleared at the start of each record so no value carries
                        ' over from the previous order.
                        orderNo = "" : refNo = "" : remark = "" : code = "" : codeName = ""
                        position = "" : boardtype = "" : status = "" : partialQty = 0 : bidAsk = ""
                        lastMatchedQty = "" : lotsize = "" : minTick = "" : minLot = "" : uniqueID = 0
                        enterdateStr = "" : executetime = "" : withdrawnTime = "" : message = ""
                        accno = "" : inputBy = "" : withdrawnBy = "" : refcode = ""

                        orderNo = listOrder(index)
                        refNo = listOrder(index + 1)
                        ' A reference number that parses to zero is replaced by the order number,
                        ' so "0" or "0.0" becomes orderNo. CDbl throws on non-numeric text, which
                        ' ends the whole recovery through the outer Finally.
                        If CDbl(refNo) = 0 Then refNo = orderNo
                        accno = listOrder(index + 2)
                        remark = listOrder(index + 3)
                        code = listOrder(index + 4)
                        ' codeName and position pass through CInt and are stored back as strings,
                        ' so leading zeros are dropped ("07" becomes "7") and non-numeric text
                        ' throws.
                        codeName = CInt(listOrder(index + 5))

                        position = CInt(listOrder(index + 6))
                        boardtype = UCase(listOrder(index + 7))
                        status = listOrder(index + 8)
                        partialQty = CInt(listOrder(index + 9))

                        ' get last matched quantity.
                        If IsNumeric(listOrder(index + 10)) Then
                            ' Columns 10 to 14 are converted only when numeric. Anything else,
                            ' including blank, falls back to "0", or to 2 for the unique ID, so
                            ' UpdateFFTrade gets a number-like value in every case. Quantities,
                            ' lot size and unique ID go through CInt, while tick and minimum lot
                            ' go through CDbl.
                            lastMatchedQty = CInt(listOrder(index + 10))
                        Else
                            lastMatchedQty = "0"
                        End If

                        ' lot size
                        If IsNumeric(listOrder(index + 11)) Then
                            lotsize = CInt(listOrder(index + 11))
                        Else
                            lotsize = "0"
                        End If

                        ' min price
                        If IsNumeric(listOrder(index + 12)) Then
                            minTick = CDbl(listOrder(index + 12))
                        Else
                            minTick = "0"
                        End If

                        ' min lot size
                        If IsNumeric(listOrder(index + 13)) Then
                            minLot = CDbl(listOrder(index + 13))
                        Else
                            minLot = "0"
                        End If

                        ' unique ID
                        If IsNumeric(listOrder(index + 14)) Then
                            uniqueID = CInt(listOrder(index + 14))
                        Else
                            uniqueID = 2 ' set to 2 all time. (14-2-2014)
                        End If

                        ' enter time.
                        Try
                            ' A blank time is passed on unchanged, and any text ParseExact rejects
                            ' is also passed on raw by the Catch, so a bad timestamp never stops
                            ' the recovery.
                            If listOrder(index + 15).Trim.Length > 0 Then
                                ' The expected text is a three-letter month, day, year, two
                                ' spaces, then hour:minute with AM or PM, and AllowInnerWhite
                                ' tolerates extra inner spaces. It is rewritten as year-month-day
                                ' on a 24-hour clock with zero seconds, so 9:05PM becomes
                                ' 21:05:00. Invariant culture keeps month names and output
                                ' independent of the machine locale.
                                dtoord = Date.ParseExact(listOrder(index + 15), "MMM d yyyy  h\:mmtt", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowInnerWhite)
                                enterdateStr = dtoord.ToString("yyyy-MM-dd HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                            Else
                                enterdateStr = listOrder(index + 15)
                            End If
                        Catch ex As Exception
                            enterdateStr = listOrder(index + 15)
                        End Try

                        ' The execute time here and the withdrawn time below follow the same
                        ' blank, parse and raw-fallback rules as the enter time.
                        Try
                            If listOrder(index + 16).Trim.Length > 0 Then
                                dtoord = Date.ParseExact(listOrder(index + 16), "MMM d yyyy  h\:mmtt", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowInnerWhite)
                                executetime = dtoord.ToString("yyyy-MM-dd HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                            Else
                                executetime = listOrder(index + 16)
                            End If

                        Catch ex As Exception
                            executetime = listOrder(index + 16)
                        End Try

                        Try
                            If listOrder(index + 17).Trim.Length > 0 Then
                                dtoord = Date.ParseExact(listOrder(index + 17), "MMM d yyyy  h\:mmtt", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowInnerWhite)
                                withdrawnTime = dtoord.ToString("yyyy-MM-dd HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                            Else
                                withdrawnTime = listOrder(index + 17)
                            End If

                        Catch ex As Exception
                            withdrawnTime = listOrder(index + 17)
                        End Try

                        ' The last four fields are trimmed of surrounding spaces, whereas the time
                        ' fields above are parsed untrimmed.
                        message = listOrder(index + 18).Trim
                        inputBy = listOrder(index + 19).Trim
                        withdrawnBy = listOrder(index + 20).Trim
                        refcode = listOrder(index + 21).Trim

                        ' UpdateFFTrade returns an ArrayList of clsFutOrders objects, and every
                        ' one of them is announced below, so one record from the server can
                        ' produce several callbacks.
                        ordList = clsFutOrders.UpdateFFTrade(orderNo, refNo, remark, code, codeName, position, _
                        boardtype, status, partialQty, lastMatchedQty, lotsize, minTick, minLot, uniqueID, enterdateStr, executetime, withdrawnTime, message, _
                                                             accno, inputBy, withdrawnBy, refcode, True)

                        For Each ord In ordList
                            buyQty = 0 : sellQty = 0
                            statusStr = ""
                            ' Status codes without a case here leave statusStr empty, and PW and
                            ' WP both map to PENDING_WITHDRAW.
                            Select Case ord.status
                                Case "PE" ' Pending Approve
                                    statusStr = "PENDING_APPROVE"
                                Case "OP"  ' Pending
                                    statusStr = "PENDING"
                                Case "OR" 'Outstanding
                                    statusStr = "OUTSTANDING"
                                Case "PD" 'Partial Done
                                    statusStr = "PARTIAL_DONE"
                                Case "DN" ' Done
                                    statusStr = "DONE"
                                Case "PW" ' Pending Withdraw
                                    statusStr = "PENDING_WITHDRAW"
                                Case "WP" ' Pending Withdraw
                                    statusStr = "PENDING_WITHDRAW"
                                Case "WD"  ' Withdraw
                                    statusStr = "WITHDRAW"
                                Case "RJ" 'Rejected
                                    statusStr = "REJECTED"
                            End Select
                            ' Any buy value other than 1 is treated as a sell.
                            If ord.buy = 1 Then ' Buy
                                bidAsk = "B"
                            Else 'Sell
                                bidAsk = "A"
                            End If

                            ' Order type codes not listed leave OrderType empty in both messages.
                            ordertypeStr = ""
                            Select Case (ord.orderType)
                                Case 2 ' Limit Order
                                    ordertypeStr = "LIMIT_ORDER"
                                Case 1 ' Market Order
                                    ordertypeStr = "MARKET_ORDER"
                                Case 5 ' Stop Order
                                    ordertypeStr = "STOP_ORDER"
                                Case 16 ' Stop Limit Order
                                    ordertypeStr = "STOP_LIMIT_ORDER"
                                Case 50  ' GTC Stop Limit Order
                                    ordertypeStr = "GTC_STOP_LIMIT_ORDER"
                                Case 51 ' GTC Limit Order
                                    ordertypeStr = "GTC_LIMIT_ORDER"
                                Case 52 ' GTC Stop Order
                                    ordertypeStr = "GTC_STOP_ORDER"
                            End Select

                            ' Open orders report what is still unfilled, orderQuantity minus
                            ' partialQuantity, so a buy of 10 with 3 filled gives BQty=7 and
                            ' AQty=0. Rejected, withdrawn, done and withdraw-pending orders report
                            ' the full order quantity instead. An unlisted status leaves both
                            ' quantities at 0.
                            If ord.status = "PE" OrElse ord.status = "OP" OrElse ord.status = "OR" OrElse ord.status = "PD" Then

                                If ord.buy = 1 Then
                                    buyQty = ord.orderQuantity - ord.partialQuantity
                                    sellQty = 0
                                Else
                                    sellQty = ord.orderQuantity - ord.partialQuantity
                                    buyQty = 0
                                End If
                            ElseIf ord.status = "RJ" OrElse ord.status = "WD" OrElse ord.status = "DN" OrElse ord.status = "PW" OrElse ord.status = "WP" Then
                                If ord.buy = 1 Then
                                    buyQty = ord.orderQuantity
                                    sellQty = 0
                                Else
                                    sellQty = ord.orderQuantity
                                    buyQty = 0
                                End If
                            End If

                            ' The long message uses the module's DELIMITER, which is "~:~" at this
                            ' point because it is restored after each short copy.
                            SBmsg.Append("OrderNo=" & ord.orderNo & DELIMITER & _
                                         "RefNo=" & ord.referenceNo & DELIMITER & _
                                         "Name=" & ord.contractName & DELIMITER & _
                                         "TradeCode=" & ord.tradeCode & DELIMITER & _
                                         "Month=" & ord.contractMonth & DELIMITER & _
                                         "Year=" & ord.contractYear & DELIMITER & _
                                         "ContractCode=" & ord.contractCode & DELIMITER)

                            SBmsg.Append("Status=" & statusStr & DELIMITER & _
                                         "BQty=" & buyQty & DELIMITER & _
                                         "AQty=" & sellQty & DELIMITER)
                            SBmsg.Append("Price=" & ord.price & DELIMITER & _
                                         "ExecutedPrice=" & ord.executedPrice & DELIMITER & _
                                         "OrderType=" & ordertypeStr & DELIMITER & _
                                         "ExecutedTime=" & ord.executedTime & DELIMITER & _
                                         "WithdrawTime=" & ord.withdrawnRequestTime & DELIMITER & _
                                         "OrderTime=" & ord.orderTime & DELIMITER)

                            SBmsg.Append("Message=" & ord.message & DELIMITER & _
                                         "Accode=" & ord.accountNo & DELIMITER & _
                                         "InputBy=" & ord.inputBy & DELIMITER & _
                                         "WithdrawnBy=" & ord.withdrawnBy)
                            ' The callback payload is cut to 254 characters, so with long names or
                            ' messages the trailing fields such as WithdrawnBy may be partly or
                            ' wholly lost. The short copy written to the log is not cut.
                            If SBmsg.Length > 254 Then
                                SBmsg.Length = 254
                            End If
                            ' Each order goes out on FFADV under FFUTURES_ORDER_CB, the same topic
                            ' that later carries the "FINISHED" marker.
                            cDCr2dde.StatusCallBack(FFADV, "Trade", "FFUTURES_ORDER_CB", SBmsg.ToString)

                            '----- Duplicate msg but in short format delimit by |, so that router can handle easier
                            DELIMITER = "|"

                            ' DELIMITER was switched to "|" just above and is a shared module
                            ' variable, so the copy built here uses pipes and abbreviated keys
                            ' while carrying the same fields as the long message.
                            SBmsg_ = New System.Text.StringBuilder

                            SBmsg_.Append("ONo=" & ord.orderNo & DELIMITER & _
                                          "RefNo=" & ord.referenceNo & DELIMITER & _
                                          "Name=" & ord.contractName & DELIMITER & _
                                          "TrCode=" & ord.tradeCode & DELIMITER & _
                                          "Mth=" & ord.contractMonth & DELIMITER & _
                                          "Yr=" & ord.contractYear & DELIMITER & _
                                          "CtCode=" & ord.contractCode & DELIMITER)

                            SBmsg_.Append("Status=" & statusStr & DELIMITER & _
                                          "BQty=" & buyQty & DELIMITER & _
                                          "AQty=" & sellQty & DELIMITER)
                            SBmsg_.Append("Price=" & ord.price & DELIMITER & _
                                          "ExePrice=" & ord.executedPrice & DELIMITER & _
                                          "OrdType=" & ordertypeStr & DELIMITER & _
                                          "ExeTime=" & ord.executedTime & DELIMITER & _
                                          "WDTime=" & ord.withdrawnRequestTime & DELIMITER & _
                                          "OrdTime=" & ord.orderTime & DELIMITER)

                            SBmsg_.Append("Msg=" & ord.message & DELIMITER & _
                                          "Accode=" & ord.accountNo & DELIMITER & _
                                          "InBy=" & ord.inputBy & DELIMITER & _
                                          "WDBy=" & ord.withdrawnBy)

                            ' The short copy goes only to the recovery log and is never sent as a
                            ' callback.
                            writeFullRecoverLog(SBmsg_.ToString, False, "RecoverFFOrderMsg.txt")
                            ' Restoring "~:~" here is needed for the next order's long message;
                            ' the Finally repeats it in case an exception occurs in between.
                            DELIMITER = "~:~"
                        Next
                    Next
                End If
            End If
        Next

        'set order update done
        cDCr2dde.StatusCallBack(FFADV, "Trade", "FFUTURES_ORDER_CB", "FINISHED")

        Finally
            DELIMITER = "~:~"
            fMain.updateFFBlocked = False
        End Try
        ' Runs only when the loop finishes without an exception, after the Finally has put
        ' DELIMITER back to "~:~".
        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")

    End Sub

    ''' <summary>
    ''' Publishes the stock positions of the account named by the Accode parameter. Each position is
    ''' written to numbered DDE items (Code0, Qty0 and so on) and as one combined row on
    ''' Positions/Stk. Afterwards the unused slots up to 199 are zeroed, and a FINISH row carries a
    ''' SHA-1 hash of all rows plus a timestamp.
    ''' </summary>
    Private Sub DDE_STOCKGETPOSITIONBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim accountCode As String, keyword As String
        Dim SBmsg As System.Text.StringBuilder
        Dim posList As IEnumerator
        Dim pos As clsSATSSimplePosition
        Dim counter As Integer

        Dim param_hash As Hashtable = mapParamToHash(param)
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        ElseIf Not haveStock Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
            Exit Sub
        ElseIf SATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If
        If param_hash.ContainsKey("Accode") Then
            accountCode = CStr(param_hash.Item("Accode"))
            keyword = "NA"
            SBmsg = New System.Text.StringBuilder
            writeCallBackLog("", True, "StockPos.txt")
            ' What is checked next is SATSoperatingAcct, not a return value from this call, so the
            ' call must come before the check; if that field is Nothing the reply is
            ' ACCT_NOT_AVAIL.
            getOperatingAccts(accountCode)
            If Not IsNothing(SATSoperatingAcct) Then
                keyword = ""
                counter = 0
                ' Positions are visited in the order their dictionary keys enumerate, and counter
                ' gives each one the next slot number starting at 0.
                posList = SATSoperatingAcct.Positions.Keys.GetEnumerator
                While posList.MoveNext
                    pos = SATSoperatingAcct.getPostion(posList.Current)
                    cDCr2dde.StatusCallBack("Report", "StkPos", "Code" & counter, pos.Code)
                    cDCr2dde.StatusCallBack("Report", "StkPos", "Qty" & counter, pos.Quantity)
                    cDCr2dde.StatusCallBack("Report", "StkPos", "Margin" & counter, pos.Margin)
                    cDCr2dde.StatusCallBack("Report", "StkPos", "AvgPrice" & counter, pos.AvgPrice)
                    cDCr2dde.StatusCallBack("Report", "StkPos", "Mk" & counter, pos.Market)
                    counter += 1
                    SBmsg.Append("Code=").Append(pos.Code).Append(DELIMITER) _
                                                    .Append("Qty=").Append(pos.Quantity).Append(DELIMITER) _
                                                    .Append("Margin=").Append(pos.Margin).Append(DELIMITER) _
                                                    .Append("AvgPrice=").Append(pos.AvgPrice).Append(DELIMITER) _
                                                    .Append("Mk=").Append(pos.Market)
                    ' The row is logged before truncation, so the log keeps the full text even
                    ' when the callback receives only 254 characters.
                    writeCallBackLog(SBmsg.ToString, False, "StockPos.txt")
                    If SBmsg.Length > 254 Then
                        SBmsg.Length = 254
                    End If
                    cDCr2dde.StatusCallBack("Report", "Positions", "Stk", SBmsg.ToString)
                    ' The hash input is the concatenation of the truncated rows as actually sent;
                    ' setting Length to 0 then empties the builder for the next position.
                    keyword = keyword & SBmsg.ToString
                    SBmsg.Length = 0
                End While
                ' Slots from counter through 199 are set to "0", so a shorter list overwrites any
                ' slots a longer one filled earlier; with 3 positions, slots 3 to 199 are cleared.
                ' With 200 or more positions nothing is zeroed.
                If counter <= 199 Then
                    For index As Integer = counter To 199
                        cDCr2dde.StatusCallBack("Report", "StkPos", "Code" & index, "0")
                        cDCr2dde.StatusCallBack("Report", "StkPos", "Qty" & index, "0")
                        cDCr2dde.StatusCallBack("Report", "StkPos", "Margin" & index, "0")
                        cDCr2dde.StatusCallBack("Report", "StkPos", "AvgPrice" & index, "0")
                        cDCr2dde.StatusCallBack("Report", "StkPos", "Mk" & index, "0")
                    Next
                End If
                keyword = GetSha1Hash(keyword)
                ' The FINISH row joins the hash and the current time as HHmmssfff, so 14:03:07.250
                ' gives 140307250.
                cDCr2dde.StatusCallBack("Report", "Positions", "Stk", "FINISH" & DELIMITER & keyword & DELIMITER & Date.Now.ToString("HHmmssfff"))
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
            Else

                ' Without an operating account keyword is still "NA", so the Positions/Stk item
                ' receives "NA" before the failure reply.
                cDCr2dde.StatusCallBack("Report", "Positions", "Stk", keyword)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
            End If
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Reloads a list through fMain.openList using the Filename parameter. Only the exact text
    ''' "Success" counts as success, and any other returned text is sent back as the failure reason.
    ''' A missing Filename parameter gives INVALID_PARAM.
    ''' </summary>
    Private Sub DDE_REFRESHDATA(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim param_hash As Hashtable = mapParamToHash(param)
        Dim Filename As String, openResult As String
        If param_hash.ContainsKey("Filename") Then
            Filename = CStr(param_hash.Item("Filename"))
            openResult = fMain.openList(Filename)

            If openResult = "Success" Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & openResult)
            End If
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            Exit Sub
        End If
    End Sub

End Module
