' Handles DDE trade commands that submit foreign futures orders and reduce existing stock or
' stock-option orders, plus the helpers that build and send futures order calls to DDESws. Each
' DDE_ handler turns the raw parameters into a Hashtable and checks, in order, trade login,
' product permission, the product's user ID and the required parameters. It then replies exactly
' once through Response: either cmdID, COMMAND_SUCCESS and details, or cmdID, COMMAND_FAIL, a
' reason code and the original value. The cancel helpers turn their backend result into
' "STATUS_OK" or an error code, so the reduce handler treats both stock paths alike. Each order
' submission through submitTorriToOrder uses up one key from the shared counter advanced by
' createUniqueKey.
Partial Module modDDECmdProceed

#Region "Order Routine"
    ''' <summary>
    ''' Works out the month, year, call/put kind and buy/sell flag from the contract code, then
    ''' sends a new or re-input order to the test or live FATS backend. It returns the backend order
    ''' number as a string, or "SUBMIT_ERROR" when that number is not positive or any step throws.
    ''' </summary>
    Private Function submitTorriToOrder(ByVal reinput As Boolean, ByRef accountCode As String, ByRef contract As String, ByVal buy As Integer, ByVal price As Decimal, ByVal quantity As Long, ByRef AECode As String, _
    ByVal dealer As Integer, ByRef inputBy As String, ByRef password As String, ByVal orderType As Integer, _
    ByRef inputSource As String, Optional ByVal AHFT As Integer = 0) As String
        Try
            'Access the index of contract month
            Dim indexLength As Integer = 2
            ' Codes ending in a non-space character, a digit, "W" and two digits keep their month
            ' letter and year digit three places further left, so the offset grows from 2 to 5.
            If System.Text.RegularExpressions.Regex.IsMatch(contract, ".*\S\dW\d{2}$") Then indexLength = 5

            ' Substring is zero-based, so the year digit is the last character when the offset is
            ' 2, and the digit just before the "W" when it is 5.
            Dim year As String = getYearFromCode(contract.Substring(contract.Length - indexLength + 1, 1))
            Dim month As String
            Dim callput As String
            Dim fcode As String
            ' Everything after the first three characters is read with Val. If it does not start
            ' with a number (e.g. "F4" gives 0), the code is treated as futures; a leading strike
            ' such as "20000F4" gives 20000 and an option.
            If Val(Microsoft.VisualBasic.Right(contract, Len(contract) - 3)) = 0 Then
                ' Mid is one-based, so this is the second-to-last character, the futures month
                ' letter.
                month = getFuturesContractMonthNumber(Microsoft.VisualBasic.Mid(contract, Len(contract) - 1, 1))
                callput = "F"
            Else
                ' Option month codes count calls first and puts after them. An index of 14 becomes
                ' 15, which is above 12, so it is a put for month 3.
                month = getOptionMonthIndexFromCode(Microsoft.VisualBasic.Mid(contract, contract.Length - indexLength + 1, 1)) + 1
                If month <= 12 Then
                    callput = "C"
                Else
                    callput = "P"
                    month = month - 12
                End If
            End If
            fcode = "HKFE_" & callput
            Dim buysell As Integer
            ' Calls and futures pass buy straight through as the flag. Puts invert it, so buying a
            ' put sends 0 and selling a put sends 1.
            If callput = "C" Then
                If buy = 1 Then
                    buysell = 1
                Else
                    buysell = 0
                End If
            ElseIf callput = "P" Then
                If buy = 1 Then
                    buysell = 0
                Else
                    buysell = 1
                End If
            Else
                'futures
                If buy = 1 Then
                    buysell = 1
                Else
                    buysell = 0
                End If
            End If
            Dim retOrderNo As Long
            ' Test and live servers use different DDESws entry points. Only the live ones receive
            ' AHFT, and on either path each call takes a fresh key from createUniqueKey.
            If TORRITO_Test_Server Then
                If reinput Then
                    retOrderNo = DDESws.GFATS_ReInputOrder(UCase(accountCode), contract, month, year, fcode, buy, price, quantity, AECode, dealer, inputBy, buysell, password, orderType, createUniqueKey, inputSource)
                Else
                    retOrderNo = DDESws.GFATS_InputOrder(UCase(accountCode), contract, month, year, fcode, buy, price, quantity, AECode, dealer, inputBy, buysell, password, orderType, createUniqueKey, inputSource)
                End If
            Else
                If reinput Then
                    retOrderNo = DDESws.FATS_ReInputOrder_MultiCurr_AHFT(UCase(accountCode), contract, month, year, fcode, buy, price, quantity, AECode, dealer, inputBy, buysell, password, orderType, createUniqueKey, inputSource, AHFT)
                Else
                    retOrderNo = DDESws.FATS_InputOrder_MultiCurr_AHFT(UCase(accountCode), contract, month, year, fcode, buy, price, quantity, AECode, dealer, inputBy, buysell, password, orderType, createUniqueKey, inputSource, AHFT)
                End If
            End If

            ' The duplicate order below is recorded on both outcomes, with the raw returned number
            ' even when it is zero or negative. A throw before that point skips the record.
            If retOrderNo > 0 Then
                submitTorriToOrder = CStr(retOrderNo)
            Else
                submitTorriToOrder = "SUBMIT_ERROR"
            End If

            'Backup order, for future dealing purpose, SIGMA#2763
            'Add duplicate DDE order
            clsFutOrders.setDuplicateOrder(UCase(accountCode), contract, buy, price, quantity, retOrderNo)
            'End Backup order feature
        Catch ex As Exception
            ' Any exception, including a Substring out of range on a short contract code, gives
            ' the same "SUBMIT_ERROR" as a rejected order.
            submitTorriToOrder = "SUBMIT_ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Sends a foreign futures order through the DDE entry point and returns the backend result as
    ''' an Integer, or 0 when anything throws. The duplicate order is recorded with order number 0,
    ''' not with the returned value.
    ''' </summary>
    Private Function submitFFuturesOrder(ByVal accountCode As String, ByVal raw_contract_code As String, _
    ByVal order_type As Integer, ByVal buysellFlag As Integer, ByVal orderprice As Double, ByVal stopprice As Double, _
    ByVal quantity As Long, ByVal aecode As String) As Integer
        Try
            ' The last character of the raw contract code is taken as the year code, and the year
            ' it maps to must convert with CInt for the call to go through.
            Dim raw_year As String = getYearFromCode(raw_contract_code.Substring(raw_contract_code.Length - 1))
            submitFFuturesOrder = DDESws.FFATS_FFInputOrder_DDE(accountCode, raw_contract_code, CInt(raw_year), order_type, buysellFlag, orderprice, stopprice, quantity, _
            13, aecode, 1, FATSUserID)

            'Backup order, for future dealing purpose, SIGMA#2763
            'Add duplicate DDE order
            clsFutOrders.setDuplicateOrder(UCase(accountCode), raw_contract_code, buysellFlag, orderprice, quantity, 0)
            'End Backup order feature
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Advances the shared FATSuniqueKeyLargestOrderNumber before building the key, so each call
    ''' gives a new key and also changes the counter for later calls.
    ''' </summary>
    Private Function createUniqueKey() As String
        'Used for increment Unique Key of the order
        FATSuniqueKeyLargestOrderNumber = FATSuniqueKeyLargestOrderNumber + 1
        Dim DDEUniqueKey As String
        ' Left turns the counter into text and keeps at most ten characters of it and of the user
        ' ID. For example, user "U1" with the counter moving from 41 to 42 gives "U1DDE42".
        DDEUniqueKey = Left(FATSUserID, 10) & "DDE" & Left(FATSuniqueKeyLargestOrderNumber, 10)
        Return DDEUniqueKey
    End Function

    ''' <summary>
    ''' DDE command that places a foreign futures order. It replies with ORDER_SUBMITTED and the
    ''' order number on success, or COMMAND_FAIL with a reason code followed by the original value.
    ''' </summary>
    Private Sub DDE_TRADEFFUTURES(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param As String())

        Dim paramMap As Hashtable = mapParamToHash(param)

        'To store the parameters
        Dim accode As String
        Dim code As String, price As String, qty As String, side As String
        Dim cmd As clsFutOrders
        Dim futureMarket As String
        Dim ret_orderNo As Object

        ' The checks run in a fixed order, so a caller who is not logged in gets NOT_LOGIN even
        ' when the parameters are also bad.
        If Not isDDETradeLogin Then
            'The Quote Server is not started
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & _
            DELIMITER & value)
            Exit Sub
        ElseIf Not haveFFutures Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_FOREIGN_FUTURES_PERMISSION" & _
            DELIMITER & value)
            Exit Sub
        ElseIf FATSUserID = "" Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & _
                 DELIMITER & value)
            Exit Sub

        ElseIf paramMap.ContainsKey("Accode") And paramMap.ContainsKey("Code") And paramMap.ContainsKey("Side") And _
                paramMap.ContainsKey("Qty") And paramMap.ContainsKey("Price") Then

            ' All five keys must be present, because the And test above fails otherwise. Values
            ' may still be empty; only Code is checked for that here.
            accode = CStr(paramMap("Accode"))
            code = CStr(paramMap("Code"))
            side = CStr(paramMap("Side"))
            qty = CStr(paramMap("Qty"))
            price = CStr(paramMap("Price"))

            If code = "" Then
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                DELIMITER & value)
                Exit Sub
            Else
                Dim marketName As String
                ' An empty market name means the code is unknown to the default contract list, and
                ' the order is rejected before the account tradability check.
                marketName = ForeignFuturesDefaultContract.GetMarketByCodes(code)
                If marketName = "" Then
                    Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_CODE" & _
                    DELIMITER & value)
                    Exit Sub
                End If
            End If


            If Not FATSisFFTradable Then
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & _
                    DELIMITER & value)
                Exit Sub
            End If

            'Start order input 
            Dim futureCode As String = ForeignFuturesDefaultContract.RawToCyrirelForm(code)
            cmd = New clsFutOrders

            futureMarket = ""
            ' Validation of the account, code, price and quantity comes from checkFFEnterOrder.
            ' Any answer other than "STATUS_OK" is sent back unchanged as the failure reason.
            Dim FFQueryCode As String = checkFFEnterOrder(accode, code, price, qty)
            If FFQueryCode = "STATUS_OK" Then
                'Foreign futures submit
                With cmd

                    .futuresType = "F"
                    .contractCode = code
                    .orderType = 2      'PO

                    ' FF-style account names are used as given; other accounts are mapped to their
                    ' FF account name before the order is built.
                    If clsFutAccountInformation.isAccountNameKindOfFF(accode) Then
                        .accountNo = accode
                    Else
                        'get appropriate FF account name like FU0001, F00001
                        .accountNo = clsFutAccountInformation.getAppropriateFFAccountName(accode)
                    End If

                    Try
                        futureMarket = ForeignFuturesDefaultContract.GetMarketByCodes(code)
                    Catch ex As Exception
                        futureMarket = ""
                    End Try

                    ' Only an exact "B" buys. Any other side value, including "S" or lowercase
                    ' "b", becomes a sell.
                    If side = "B" Then
                        .buy = 1
                    Else
                        .buy = 0
                    End If
                    ' Price and quantity are converted only after checkFFEnterOrder has accepted
                    ' them. Quantity goes through CInt, so fractional text is rounded.
                    .price = CDbl(price)
                    .orderQuantity = CInt(qty)
                End With
                ret_orderNo = sendFuturesOrder(False, cmd, "NC")

                ' A numeric result above zero is an order number. A numeric result of zero or less
                ' becomes SUBMIT_ERROR, and non-numeric text is passed back as the reason.
                If IsNumeric(ret_orderNo) Then
                    If ret_orderNo > 0 Then

                        'Excel + FF + DDE, also modified for the algo protocol.
                        Response(hWnd, item,
                                     CStr(cmdID) & DELIMITER & "COMMAND_SUCCESS" & DELIMITER _
                                     & "ORDER_SUBMITTED" & DELIMITER _
                                     & "ORDER_NO=" & ret_orderNo)
                        Exit Sub
                    Else
                        Response(hWnd, item,
                                 CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER _
                                 & "SUBMIT_ERROR" & DELIMITER _
                                 & value)
                        Exit Sub
                    End If

                Else
                    Response(hWnd, item,
                                 CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER _
                                 & ret_orderNo & DELIMITER _
                                 & value)
                    Exit Sub
                End If
            Else
                Response(hWnd, item,
                            CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER _
                            & FFQueryCode & DELIMITER _
                                 & value)
            End If

        Else
            ' Reached when any of Accode, Code, Side, Qty or Price is missing from the parameters.
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                DELIMITER & value)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' DDE command that reduces an existing stock order by a quantity. It picks the CCOG or the
    ''' regular cancel path from the optional Code parameter and echoes the order number and
    ''' quantity on success.
    ''' </summary>
    Private Sub DDE_REDUCESTOCK(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param As String())

        Dim paramMap As Hashtable = mapParamToHash(param)

        'To store the parameters
        Dim orderNo As String, qty As String, ret_msg As String, isCCOGCode As Boolean

        If Not isDDETradeLogin Then
            'The Quote Server is not started
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & _
            DELIMITER & value)
            Exit Sub
        ElseIf Not haveStock Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & _
            DELIMITER & value)
            Exit Sub
        ElseIf SATSUserID = "" Then
            'Alert that the user have no SATS account to trade.
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & _
                 DELIMITER & value)
            Exit Sub

        ElseIf paramMap.ContainsKey("OrderNo") And paramMap.ContainsKey("Qty") Then
            orderNo = CStr(paramMap("OrderNo"))
            qty = CStr(paramMap("Qty"))

            isCCOGCode = False
            ' Codes of exactly six digits, or digits followed by ".SZ", go to the CCOG cancel. A
            ' missing or other Code uses the regular stock cancel.
            If paramMap.ContainsKey("Code") AndAlso System.Text.RegularExpressions.Regex.IsMatch(paramMap("Code"), "^(\d{6}|\d+\.SZ)$") Then
                isCCOGCode = True
            End If

            ' Empty and non-numeric values get the same INVALID_PARAM reply, so callers cannot
            ' tell the two cases apart.
            If orderNo = "" Or qty = "" Then
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                 DELIMITER & value)
                Exit Sub

            ElseIf Not (IsNumeric(orderNo)) Or Not (IsNumeric(qty)) Then
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                 DELIMITER & value)
                Exit Sub
            Else

                If isCCOGCode Then
                    ret_msg = cancelCCOGStockOrder(CLng(orderNo), CLng(qty), SATSUserID)
                Else
                    ret_msg = cancelStockOrder(CLng(orderNo), CLng(qty), SATSUserID)
                End If

                ' The echoed quantity is normalised through CLng, so a Qty of "0500" is reported
                ' as 500. The success word is spelled "ORDER_RECUCED" in the reply.
                If ret_msg = "STATUS_OK" Then
                    Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & _
                    "ORDER_RECUCED" & DELIMITER & "OrderNo=" & orderNo & DELIMITER & "Qty=" & CStr(CLng(qty)))
                Else
                    Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & _
                    ret_msg & DELIMITER & value)
                End If

                Exit Sub
            End If

        Else
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                DELIMITER & value)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Passes the backend reply string through unchanged, so "STATUS_OK" or the backend's own error
    ''' text reaches the DDE caller. Only an empty reply is turned into ORDER_NOT_FOUND.
    ''' </summary>
    Private Function cancelStockOrder(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String) As String

        Dim cancelStockOrderRet_DDE As String
        cancelStockOrderRet_DDE = DDESws.SATS_CancelOrder_DDE(order_no, reduceQty, withdrawby, _
                                                                 CLng(0), CLng(0), _
                                                                 "EX.RT")
        If cancelStockOrderRet_DDE = "" Then
            Return "ORDER_NOT_FOUND"
        End If

        Return cancelStockOrderRet_DDE

    End Function

    ''' <summary>
    ''' The CCOG backend returns only True or False. This maps it into the same "STATUS_OK" /
    ''' "ORDER_NOT_FOUND" codes that DDE_REDUCESTOCK checks, so a False always reads as not found.
    ''' </summary>
    Private Function cancelCCOGStockOrder(ByVal order_no As Long, ByVal reduceQty As Long, ByVal withdrawby As String) As String
        Dim cancelStockOrderRet As Boolean

        cancelStockOrderRet = DDESws.SATS_CCOG_CancelOrder(order_no, reduceQty, withdrawby,
                            CLng(0), CLng(0), "EX.RT")

        If cancelStockOrderRet Then
            Return "STATUS_OK"
        Else
            Return "ORDER_NOT_FOUND"
        End If

    End Function

    ''' <summary>
    ''' DDE command that reduces a stock-option order. It has the same checks and reply format as
    ''' DDE_REDUCESTOCK, but uses the options permission and the OATS user ID.
    ''' </summary>
    Private Sub DDE_REDUCESTOCKOPTIONS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param As String())
        Dim paramMap As Hashtable = mapParamToHash(param)

        'To store the parameters
        Dim orderNo As String, qty As String

        If Not isDDETradeLogin Then
            'The Quote Server is not started
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & _
            DELIMITER & value)
            Exit Sub
        ElseIf Not haveOptions Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OPTIONS_PERMISSION" & _
            DELIMITER & value)
            Exit Sub
        ElseIf OATSUserID = "" Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OATS_ACCOUNT_NOT_AVAIL" & _
                 DELIMITER & value)
            Exit Sub

        ElseIf paramMap.ContainsKey("OrderNo") And paramMap.ContainsKey("Qty") Then
            orderNo = CStr(paramMap("OrderNo"))
            qty = CStr(paramMap("Qty"))

            If orderNo = "" Or qty = "" Then
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                 DELIMITER & value)
                Exit Sub

            ElseIf Not (IsNumeric(orderNo)) Or Not (IsNumeric(qty)) Then
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                 DELIMITER & value)
                Exit Sub
            Else

                Dim cancelOptionsOrderRet As Boolean

                ' Quantity goes through CInt here, not CLng as on the stock path, so values beyond
                ' Integer range throw instead of being sent.
                cancelOptionsOrderRet = DDESws.OATS_ReduceOrder(CLng(orderNo), CInt(qty), OATSUserID)

                ' The backend reports only success or failure, so every failure is replied to as
                ' ORDER_NOT_FOUND.
                If cancelOptionsOrderRet Then
                    Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & _
                    "ORDER_RECUCED" & DELIMITER & "OrderNo=" & orderNo & DELIMITER & "Qty=" & CStr(CInt(qty)))

                Else

                    'the current order is not found
                    Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ORDER_NOT_FOUND" & _
                    DELIMITER & value)

                End If

                Exit Sub
            End If

        Else
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & _
                DELIMITER & value)
            Exit Sub
        End If

    End Sub
#End Region

End Module
