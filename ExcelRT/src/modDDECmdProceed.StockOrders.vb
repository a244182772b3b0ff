' Handles the DDE stock-order command. It checks login, permission and parameters, validates the
' code, price, quantity and holdings, spaces out submissions, sends the order to SATS and replies
' to the DDE client. DDE_TRADESTOCK drives the flow and calls the helpers in a fixed order:
' isStockValidCode, then getOperatingAccts to load SATSoperatingAcct, then isStockValidInput,
' which reads that account, then submitStockOrder, which can slice a large quantity into several
' SATS orders. Each outcome is sent with Response as cmdID, COMMAND_FAIL or COMMAND_SUCCESS, a
' reason and a value, joined by DELIMITER. Codes of six digits or ending in .SZ take the CCOG
' route, which has its own order call, settle currency and submit timer.
Imports System.Threading
Imports System.Text.RegularExpressions

Partial Module modDDECmdProceed

    ' ============================
    ' Stock General Routine 

    'DDE_TRADESTOCK Code=stock_code+Side=A/S+Qty=shares+Price=price+AcCode=account_code
    Private Sub DDE_TRADESTOCK(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim accode As String
        Dim hParam As Hashtable = mapParamToHash(param)
        Dim isCCOG As Boolean
        Dim code, qty, type, stkType, DSIflag, price, side, settleCurrency As String
        Dim isMarketOrder As Boolean
        Dim tempPrice As String
        Dim status As String
        Dim loOrderNo As String

        ' The three guards run in order, and the first one that fails decides the reason.
        ' Parameters are read only after login, stock permission and a SATS user id are all
        ' present.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
        ElseIf Not haveStock Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
        ElseIf SATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
        Else
            ' Accode, Code, Side, Qty and Price are all required, and a missing one gives
            ' INVALID_PARAM at the end. Type and SettleCur are optional.
            If hParam.ContainsKey("Accode") And hParam.ContainsKey("Code") And hParam.ContainsKey("Side") And hParam.ContainsKey("Qty") And hParam.ContainsKey("Price") Then
                accode = hParam("Accode")
                code = hParam("Code")
                side = hParam("Side")
                qty = hParam("Qty")
                price = hParam("Price")
                type = "E"
                isMarketOrder = False
                ' Six-digit codes and codes ending in .SZ take the CCOG route: 600000 and
                ' 000001.SZ match, while a five-digit code such as 00700 does not.
                isCCOG = Regex.IsMatch(code, "^(\d{6}|\d+\.SZ)$")

                settleCurrency = String.Empty
                DSIflag = String.Empty
                If hParam.ContainsKey("Type") Then
                    DSIflag = hParam("Type")
                    DSIflag = DSIflag.ToUpper()
                End If
                side = side.ToUpper()

                If isCCOG Then
                    'CCOG Only
                    If hParam.ContainsKey("SettleCur") Then
                        settleCurrency = CStr(hParam("SettleCur")).ToUpper()
                    End If

                    ' A CCOG order without SettleCur leaves settleCurrency empty, so it is
                    ' rejected here in the same way as an unknown currency.
                    If (Not settleCurrency = "HKD") AndAlso (Not settleCurrency = "CNY") Then
                        'Allow currently: HKD / CNY only
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_SETTLE_CURRENCY" & DELIMITER & value)
                        Exit Sub
                    End If

                End If

                'Check the Stock Code by SATS / or from SEHK connect list. 
                If Not isStockValidCode(code) Then
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_CODE" & DELIMITER & value)
                Else

                    ' CCOG orders always use type L. Other codes take their type from field 3 of
                    ' the market info: OI forces I, CT takes the upper-cased Type parameter or
                    ' defaults to E, and any other state is rejected.
                    If isCCOG Then

                        'CCOG Only
                        type = "L"

                    Else

                        'Stock only DSI
                        'I = Lot in and Keep - 黑盘訂入，放盘
                        'L = Standard - 实盘訂入
                        stkType = Split(DDESws.SATS_GetMarketinfo(code), DELIMITER)(3)

                        'DSI flag
                        If stkType = "OI" Then
                            type = "I"
                        ElseIf stkType = "CT" Then
                            If DSIflag <> String.Empty Then
                                type = DSIflag
                            Else
                                type = "E"
                            End If
                        Else
                            'If it does not belong to CT/OI It will reject
                            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVAILD_TRADE_PERIOD" & DELIMITER & value)
                        End If

                    End If

                    ' stkType is assigned only on the non-CCOG branch, and a state other than OI
                    ' or CT has already been answered above. This guard stops such a request from
                    ' going further.
                    If isCCOG OrElse stkType = "OI" Or stkType = "CT" Then

                        'Getting a list of account that can be operated by this user
                        getOperatingAccts(accode)

                        ' getOperatingAccts must run first because it replaces SATSoperatingAcct,
                        ' which both the account check inside isStockValidInput and the order
                        ' submission read.
                        status = isStockValidInput(code, side, qty, price, type)
                        If status <> "STATUS_OK" Then
                            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & status & DELIMITER & value)
                        Else

                            ' tempPrice keeps the code as received, including any .SZ suffix, for
                            ' the short-sell log line; code itself is stripped next.
                            tempPrice = code


                            If Regex.IsMatch(code, "^\d+\.SZ$") Then
                                ' SATS calls take the bare number, so 000001.SZ becomes 000001,
                                ' and a later CInt gives 1.
                                code = code.Substring(0, code.Length - 3)
                            End If

                            'qty valid check 
                            'Getting the so net qty.
                            Dim sonetQty As Long = 0

                            ' Codes that are still not numeric after stripping skip the position
                            ' check.
                            If IsNumeric(code) Then

                                If isCCOG Then
                                    sonetQty = DDESws.SATS_CCOG_GetNetQuantity(SATSoperatingAcct.ACCode, CInt(code))
                                Else
                                    sonetQty = DDESws.SATS_GetNetQuantity(SATSoperatingAcct.ACCode, CInt(code))
                                End If


                                ' Side A is checked against the account's net position from SATS.
                                ' Selling 2000 against a net 1500 fails as SHORT_SELL, and nothing
                                ' is submitted.
                                If side = "A" AndAlso CLng(qty) > sonetQty Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SHORT_SELL" & DELIMITER & value)

                                    DDESws.WriteErrorLog(userID, "DDE_TRADESTOCK SHORT_SELL Code=" & tempPrice & " OrdQty=" & qty & " PosNetQty=" & sonetQty)

                                    Exit Sub
                                End If
                            End If


                            'price valid check
                            If CDbl(price) = 0 Then
                                Dim slPriceInfo As Double
                                slPriceInfo = CDbl(Split(DDESws.SATS_GetLastPrice(CInt(code)), DELIMITER)(0))

                                price = CStr(slPriceInfo)
                                isMarketOrder = True
                            End If

                            ' The price check in isStockValidInput has already run, so a zero
                            ' price reaches this point only with type A, which comes from the Type
                            ' parameter on a CT stock. Such an order is submitted with price 0 as
                            ' a market order.
                            If isMarketOrder Then
                                price = CStr(0)
                            End If


                            ' Submissions are spaced at least lsTrInterval apart, with separate
                            ' timestamps for CCOG and other orders. With a 2-second interval and a
                            ' previous submit 0.5 seconds ago, the thread sleeps 1.5 seconds.
                            Dim nowTime As Date = Date.Now

                            If isCCOG Then
                                'Interval wait for CCOG
                                Dim elpaseTime As TimeSpan
                                elpaseTime = nowTime.Subtract(lastCCOGTrSubmitTime)
                                elpaseTime = lsTrInterval.Subtract(elpaseTime)
                                If (elpaseTime.CompareTo(TimeSpan.Zero) > 0) Then Threading.Thread.Sleep(elpaseTime)
                                ' The stored time is taken before the sleep, so the next wait is
                                ' measured from the start of this one.
                                lastCCOGTrSubmitTime = nowTime
                            Else
                                'interval time wait fot OG/DB
                                Dim elpaseTime As TimeSpan
                                elpaseTime = nowTime.Subtract(lastOGDBTrSubmitTime)
                                elpaseTime = lsTrInterval.Subtract(elpaseTime)
                                If (elpaseTime.CompareTo(TimeSpan.Zero) > 0) Then Threading.Thread.Sleep(elpaseTime)
                                lastOGDBTrSubmitTime = nowTime
                            End If

                            ' Fixed flags are passed for DSI, short sell, all-or-nothing, odd lot
                            ' and confirmation. The reply is a numeric order number on success and
                            ' an error token otherwise.
                            loOrderNo = submitStockOrder(SATSoperatingAcct.ACCode, code, CDbl(price), CLng(qty), side, type, SATSoperatingAcct.AECode, SATSUserID, isCCOG, "F", "N", "N", "N", "B", settleCurrency)
                            If Not IsNumeric(loOrderNo) Then

                                ' An empty reply is reported as an expired SATS session. Known
                                ' tokens are mapped to client reasons, and any other text, such as
                                ' SUBMIT_LARGE_ORDER, is passed through as is.
                                If (loOrderNo = "") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_SESSION_EXPIRED" & DELIMITER & value)
                                ElseIf (loOrderNo = "accode_err") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_FOUND" & DELIMITER & value)
                                ElseIf (loOrderNo = "inputer_err") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INPUTTER_NOT_FOUND" & DELIMITER & value)
                                ElseIf (loOrderNo = "sctycode_err") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "CODE_NOT_FOUND" & DELIMITER & value)
                                ElseIf (loOrderNo = "market_err") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "MARKET_NOT_FOUND" & DELIMITER & value)
                                ElseIf (loOrderNo = "status_err") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "MARKET_NOT_AVAIL" & DELIMITER & value)
                                ElseIf (loOrderNo = "side_err") Then
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_SIDE" & DELIMITER & value)
                                Else
                                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & loOrderNo & DELIMITER & value)
                                End If

                            Else

                                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & "ORDER_SUBMITTED" & DELIMITER & "ORDER_NO=" & loOrderNo)
                                ' STK_IN_OrderNo is not cleared here, so each success appends to
                                ' it and the callback publishes every order number gathered so
                                ' far.
                                STK_IN_OrderNo.Append(loOrderNo & DELIMITER)

                                cDCr2dde.StatusCallBack(Nothing, "STK_IN", "InputNumber", STK_IN_OrderNo.ToString)

                            End If

                        End If

                    End If

                End If

            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns STATUS_OK or the first failing reason, checking price, then quantity, then account.
    ''' Lot size and last price come from the SEHK feed fields P15 and P5. When either is zero, both
    ''' are fetched from SATS, and the lot size is written back to the feed.
    ''' </summary>
    Private Function isStockValidInput(ByVal stkCode As String, ByVal side As String, ByVal qty As String, ByVal price As String, ByVal orderType As String) As String
        Dim lotSize As Integer
        Dim lastPrice As Double
        Dim dPrice As Double = 0
        Dim iQty As Integer = 0

        If CStr(cDCr.getRecord(Nothing, SEHKFeed, stkCode, "P15")) = "" Then
            lotSize = 0
        Else
            lotSize = CInt(cDCr.getRecord(Nothing, SEHKFeed, stkCode, "P15"))
        End If
        lastPrice = CDbl(cDCr.getRecord(Nothing, SEHKFeed, stkCode, "P5"))

        If IsNothing(lastPrice) OrElse lastPrice = 0 OrElse IsNothing(lotSize) OrElse lotSize = 0 Then
            Dim priceInfo() As String
            ' The .SZ suffix is removed for the SATS lookup, whose reply holds the last price in
            ' field 0 and the lot size in field 1.
            Dim lastPriceStr As String = DDESws.SATS_GetLastPrice(CInt(Regex.Replace(stkCode, "\.SZ$", "")))
            priceInfo = Split(lastPriceStr, DELIMITER)
            lastPrice = CDbl(priceInfo(0))
            lotSize = CInt(priceInfo(1))
            cDCr.putRecord(CStr(0), SEHKFeed, stkCode, "P15", CStr(lotSize))
        End If

        'price valid check
        Try
            If Not IsNumeric(price) Then
                Return "INVALID_PRICE"
            End If
            dPrice = CDbl(price)
            ' Type A requires a price of exactly zero, and every other type requires a positive
            ' price. A price of 0 with type E therefore fails as PRICE_TOO_SMALL.
            If orderType <> "A" AndAlso dPrice <= 0 Then
                Return "PRICE_TOO_SMALL"
            End If
            If orderType = "A" AndAlso dPrice <> 0 Then
                Return "PRICE_MUST_ZERO"
            End If
        Catch ex As Exception
            Return "INVALID_PRICE"
        End Try

        'qty valid check
        Try
            iQty = CInt(qty)
            ' With a lot size of 100, 50 fails as QTY_TOO_SMALL and 150 as QTY_NOT_MULTIPLE_LOT. A
            ' lot size of zero makes Mod throw, which returns INVALID_QTY, as does any quantity
            ' CInt cannot convert.
            If iQty < lotSize Then
                Return "QTY_TOO_SMALL"
            End If
            If iQty Mod lotSize <> 0 Then
                Return "QTY_NOT_MULTIPLE_LOT"
            End If
        Catch ex As Exception
            Return "INVALID_QTY"
        End Try

        'account valid check
        Try
            ' A Nothing account here means getOperatingAccts did not load one for the requested
            ' code.
            If IsNothing(SATSoperatingAcct) Then
                Return "ACCT_NOT_AVAIL"
            End If
        Catch ex As Exception
            Return "INVALID_ACCT"
        End Try

        Return "STATUS_OK"
    End Function

    ''' <summary>
    ''' A code is valid only if it is found in tradableStock; any exception during the lookup counts
    ''' as not found.
    ''' </summary>
    Private Function isStockValidCode(ByVal code As String) As Boolean
        Try
            If tradableStock.IndexOf(code) = -1 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads SATSoperatingAcct for accode while holding the muxAccts mutex, so other callers that
    ''' take the same mutex cannot replace it at the same time.
    ''' </summary>
    Private Sub getOperatingAccts(ByVal accode As String)
        Dim tStr As String
        Dim tArr() As String
        Dim i As Integer

        Try
            muxAccts.WaitOne()
            ' The account is reset first, so any path that loads nothing, including an exception,
            ' leaves it as Nothing.
            SATSoperatingAcct = Nothing
            writeError("1) getOperatingAccts - " & accode & " , SATSuserType = " & SATSuserType.ToString(), False)
            ' User types 3 and 0 may load any account code. Other users may load only codes for
            ' which SATScAct returns an account.
            If SATSuserType = 3 OrElse SATSuserType = 0 OrElse Not IsNothing(SATScAct.getAccount(accode)) Then
                tStr = DDESws.SATS_GetAcctDetails(accode)
                writeError("2) getOperatingAccts - tStr : " & tStr, False)
                If Not tStr.Equals("") Then
                    ' Replacing DELIMITER with Chr(4) lets the split use a single character. The
                    ' details reply needs at least 15 fields, which are mapped by position into
                    ' the account.
                    tStr = tStr.Replace(DELIMITER, Chr(4))
                    tArr = tStr.Split(Chr(4))
                    SATSoperatingAcct = New clsSATSDetailedAccount(accode.ToUpper(), tArr(0), tArr(1), CDbl(tArr(2)), tArr(3), CDbl(tArr(4)), CDbl(tArr(5)), CDbl(tArr(6)), CDbl(tArr(7)), CDbl(tArr(8)), CDbl(tArr(9)), CDbl(tArr(10)), CDbl(tArr(11)), CDbl(tArr(12)), CDbl(tArr(13)), CDbl(tArr(14)))

                    tStr = DDESws.SATS_GetPositionsWithAVGPrice_Market(accode)
                    If Not tStr.Equals("") Then
                        tStr = tStr.Replace(DELIMITER, Chr(4))
                        tArr = tStr.Split(Chr(4))
                        ' Positions come in groups of five fields: code, quantity, two numeric
                        ' values and a market tag. A tag of ASZR gets .SZ appended, so those codes
                        ' carry the same suffix as CCOG codes received by DDE_TRADESTOCK.
                        For i = 0 To tArr.Length - 1 Step 5
                            If String.Equals(tArr(i + 4), "ASZR") Then
                                SATSoperatingAcct.setPosition(New clsSATSSimplePosition(tArr(i) & "." & "SZ", CLng(tArr(i + 1)), CDbl(tArr(i + 2)), CDbl(tArr(i + 3)), tArr(i + 4)))
                            Else
                                SATSoperatingAcct.setPosition(New clsSATSSimplePosition(tArr(i), CLng(tArr(i + 1)), CDbl(tArr(i + 2)), CDbl(tArr(i + 3)), tArr(i + 4)))
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            SATSoperatingAcct = Nothing
        Finally
            ' Released in Finally, so a failed lookup does not leave the mutex held.
            muxAccts.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Submits inQty as one or more SATS orders. It returns the last order number, the first
    ''' non-numeric reply, or SUBMIT_LARGE_ORDER.
    ''' </summary>
    Private Function submitStockOrder(ByVal inACCode As String, ByVal inStkcode As String, ByVal inPrice As Double, ByVal inQty As Long, ByVal inSide As String, ByVal inType As String, ByVal inAEcode As String, ByVal inInputer As String, ByVal isCCOG As Boolean, Optional ByVal inDSI As String = "F", Optional ByVal inShortSell As String = "N", Optional ByVal inAllOrNothing As String = "N", Optional ByVal inOddLot As String = "N", Optional ByVal inConfirmFlag As String = "B", Optional ByVal settleCur As String = "") As String
        Dim lotSize As Integer
        Dim lastOrderNo As String
        Dim remainQty As Integer
        Dim splitCount As Integer = 0
        Dim orderQty As Integer = 0

        ' CCOG codes below 600000 are looked up with .SZ restored, so 000001 reads the lot size of
        ' 000001.SZ, while 600000 is used as is.
        lotSize = CInt(cDCr.getRecord(Nothing, SEHKFeed, inStkcode & IIf(isCCOG AndAlso CInt(inStkcode) < 600000, ".SZ", String.Empty), "P15"))
        remainQty = CInt(inQty)
        inACCode = inACCode.ToUpper()

        Do
            ' Slicing applies only when SATSpermission contains L. With lot size 100,
            ' SATSmaxOrderLot 10 and 2500 shares, the slices are 1000, 1000 and 500; without L the
            ' whole quantity goes in one order.
            If SATSpermission.IndexOf("L") <> -1 AndAlso remainQty > SATSmaxOrderLot * lotSize Then
                orderQty = SATSmaxOrderLot * lotSize
            Else
                orderQty = remainQty
            End If
            remainQty = remainQty - orderQty

            Dim orderNo As String
            If isCCOG Then
                ' CCOG orders always go with confirm flag N and the settle currency, while other
                ' orders keep the flag passed in.
                inConfirmFlag = "N"
                orderNo = DDESws.SATS_CCOG_InputOrderCNY(inACCode, inStkcode, inSide, inType, orderQty, inPrice, inAEcode, inInputer, inDSI, inShortSell, inAllOrNothing, inOddLot, inConfirmFlag, 0, 0, "EX.RT", String.Empty, String.Empty, settleCur)
            Else
                orderNo = DDESws.SATS_InputOrder(inACCode, inStkcode, inSide, inType, orderQty, inPrice, inAEcode, inInputer, inDSI, inShortSell, inAllOrNothing, inOddLot, inConfirmFlag, 0, 0, "EX.RT")
            End If

            ' A failed slice stops the loop at once and its token is returned, while earlier
            ' slices stay submitted.
            If Not IsNumeric(orderNo) Then
                Return orderNo
            End If
            ' The loop runs at least once and stops after SATSmaxOrderSplit slices. With a limit
            ' of 2, the 2500-share example leaves 500 unsent.
            splitCount = splitCount + 1
            lastOrderNo = orderNo
        Loop While splitCount < SATSmaxOrderSplit AndAlso remainQty > 0

        ' Quantity left after SATSmaxOrderSplit slices was not submitted: the caller reports
        ' COMMAND_FAIL with SUBMIT_LARGE_ORDER (the slices above stay submitted).
        If remainQty > 0 Then
            Return "SUBMIT_LARGE_ORDER"
        End If
        Return lastOrderNo
    End Function

End Module
