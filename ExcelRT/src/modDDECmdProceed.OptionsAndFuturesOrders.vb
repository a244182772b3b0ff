' Handles DDE trade commands for stock options and local futures, replying to the caller through
' Response as cmdID, COMMAND_SUCCESS or COMMAND_FAIL, a reason code and either the order number or
' the original request value, all joined by DELIMITER. Each handler checks the shared login and
' permission state, reads named parameters through mapParamToHash, and runs a validator that
' returns "STATUS_OK" or a failure code. Only after that does it call a submitter. Options go
' DDE_TRADESTOCKOPTIONS, CheckOptionEnterOrder, SendOptionsOrder, then DDESws.OATS_InputOrder;
' futures go DDE_TRADETORRITO, checkEnterOrder, getLFContractTradeType, sendFuturesOrder, then
' submitTorriToOrder. The submitters convert the raw strings with CDbl and CLng, which relies on
' the validators having passed first.
Partial Module modDDECmdProceed

    ''' <summary>
    ''' Places a stock options order from a DDE request, replying with a specific reason code for
    ''' the first check that fails.
    ''' </summary>
    Private Sub DDE_TRADESTOCKOPTIONS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim ht As Hashtable = mapParamToHash(param)
        Dim orderCodeF As Long
        Dim orderCallPut As Integer
        Dim openCloseStr As String
        Dim accode As String
        Dim code As String
        Dim buySell As String
        Dim qty As String
        Dim price As String
        Dim openClose As String
        Dim submitret As String

        ' Checks the DDE trade login first, then options permission, then that an OATS user ID is
        ' present, so the reply names the earliest missing prerequisite.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        ElseIf Not haveOptions Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OPTIONS_PERMISSION" & DELIMITER & value)
            Exit Sub    'no permission
        ElseIf OATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub    'not login, no permission
        End If

        ' All six keys are required; if any is missing no field is validated and the reply is
        ' INVALID_PARAM.
        If ht.ContainsKey("Accode") And ht.ContainsKey("Code") And ht.ContainsKey("Side") And ht.ContainsKey("Qty") And ht.ContainsKey("Price") And ht.ContainsKey("OpenClose") Then
            accode = ht("Accode")
            code = ht("Code")
            buySell = ht("Side")
            qty = ht("Qty")
            price = ht("Price")
            openClose = ht("OpenClose")

            ' Any non-"STATUS_OK" result from the validator is passed back to the caller unchanged
            ' as the failure reason.
            openCloseStr = CheckOptionEnterOrder(accode, code, price, qty, openClose)

            If openCloseStr = "STATUS_OK" Then
                ' The validator has already limited openClose to OPEN or CLOSE in any case, so
                ' anything that is not OPEN here is CLOSE and maps to 2.
                If openClose.ToUpper() = "OPEN" Then
                    orderCodeF = 1
                Else
                    orderCodeF = 2
                End If

                ' Side is case-sensitive: only an upper-case "B" is a buy (1), and every other
                ' value is sent as 0.
                If buySell = "B" Then orderCallPut = 1 Else orderCallPut = 0
                ' CDbl and CLng cannot fail here because the validator already parsed both
                ' strings; the AE code comes from the same account entry the validator found in
                ' acctList, and the dealer is fixed at 1.
                submitret = SendOptionsOrder(accode, code, orderCallPut, CDbl(price), CLng(qty), clsOptAccount.acctList(accode).AECode, 1, OATSUserID, password, orderCodeF)

                If submitret = "SUBMIT_SUCCESS" Then 'submit ok
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & "ORDER_SUBMITTED" & DELIMITER & "ORDER_NO=" & submitret)
                Else
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & submitret & DELIMITER & value)
                End If
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & openCloseStr & DELIMITER & value)
            End If
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub


    'check the data input to Options Order before submitting
    Private Function CheckOptionEnterOrder(ByVal accode As String, ByVal code As String, ByVal price As String, ByVal qty As String, ByVal openClose As String) As String
        ' Checks run in a fixed order (code, price, quantity, account, open/close), and the first
        ' failure's code is returned.
        Dim dblprice As Double

        Try
            If Len(code) = 0 Then
                CheckOptionEnterOrder = "INVALID_CODE"
                Exit Function
            End If
            ' The code must already be in OptionsList; an empty code was caught above, so code(0)
            ' below always has a character to read.
            If Not OptionsList.Contains(code) Then
                CheckOptionEnterOrder = "CODE_NOT_FOUND"
                Exit Function
            End If
            'goto call below if exit
            If Len(price) = 0 OrElse Not Double.TryParse(price, Globalization.NumberStyles.Float, Nothing, dblprice) Then
                CheckOptionEnterOrder = "INVALID_PRICE"
                Exit Function
            Else    'cert put warrant
                ' dblprice was parsed with Float style and the current culture. Codes starting
                ' with "X" allow three decimals and a minimum of 0.001, others two decimals and
                ' 0.01. For example, 1.255 on a non-X code rounds to 1.25 after scaling by 100,
                ' which differs, so it is INVALID_PRICE; 1.25 passes.
                If code(0) = "X" Then
                    If dblprice >= 0.001 AndAlso Math.Round(dblprice * 1000) / 1000 = dblprice Then
                        'gor next
                    Else
                        CheckOptionEnterOrder = "INVALID_PRICE"
                        Exit Function
                    End If
                Else
                    If dblprice >= 0.01 AndAlso Math.Round(dblprice * 100) / 100 = dblprice Then
                        'gor next
                    Else
                        CheckOptionEnterOrder = "INVALID_PRICE"
                        Exit Function
                    End If
                End If

            End If

            'goto call below if exit
            If Len(qty) = 0 OrElse CInt(qty) <= 0 Then
                ' A non-numeric qty makes CInt throw, which ends in the Catch as INVALID_INPUT
                ' rather than here; zero and negative values land here.
                CheckOptionEnterOrder = "INVALID_QTY"
                Exit Function
            End If
            ' Quantities above OATSMaxContract are refused, so a qty equal to the limit still
            ' passes.
            If CInt(qty) > OATSMaxContract Then
                CheckOptionEnterOrder = "QTY_GREATER_THAN_MAX_DEFAULT_QTY"
                Exit Function
            End If
            'goto call below if exit
            If Len(accode) = 0 Then
                CheckOptionEnterOrder = "INVALID_ACCT"
                Exit Function
            End If
            'goto call below if exit
            If (Not clsOptAccount.acctList.ContainsKey(accode)) OrElse (clsOptAccount.acctList(accode).Status = "F") Then
                ' An account missing from clsOptAccount.acctList, or one whose Status is "F", is
                ' reported the same way.
                CheckOptionEnterOrder = "ACCT_NOT_AVAIL"
                Exit Function
            End If
            ' Open/close is compared case-insensitively, so "open" and "Close" are both accepted.
            If Not openClose.ToUpper() = "OPEN" AndAlso Not openClose.ToUpper() = "CLOSE" Then
                CheckOptionEnterOrder = "INVALID_OPENCLOSE"
                Exit Function
            End If
            CheckOptionEnterOrder = "STATUS_OK"
        Catch ex As Exception
            ' Any conversion or lookup exception during validation is reported as INVALID_INPUT.
            CheckOptionEnterOrder = "INVALID_INPUT"
        End Try
    End Function

    'Option Submit
    Private Function SendOptionsOrder(ByVal Accode As String, _
                                      ByVal Contract As String, _
                                      ByVal buy As Integer, _
                                      ByVal Price As Double, _
                                      ByVal Qty As Long, _
                                      ByVal AE As String, _
                                      ByVal Dealer As Integer, _
                                      ByVal InputBy As String, _
                                      ByVal Pwd As String, _
                                      ByVal OpenClose As Integer) As String
        ' Any runtime error in the date parsing or the submit call jumps to err_handler, so the
        ' caller only ever sees SUBMIT_SUCCESS or SUBMIT_ERROR.
        On Error GoTo err_handler
        Dim o_c As String
        Dim callput As Integer
        Dim m As String
        Dim y As String
        Dim contracttype As String
        Dim cpwarr As Char
        Dim m_i As Integer
        Dim thisyear As Integer

        thisyear = Now.Year
        ' The last character of the contract code is a year digit placed in the current decade and
        ' moved forward ten years if already past. For a current year Y ending in 7, digit 5 gives
        ' Y−2, which is less, so the result is Y+8.
        y = thisyear - (thisyear Mod 10) + CInt(Right(Contract, 1))
        If y < thisyear Then y = y + 10
        y = CStr(y)

        ' The second-to-last character carries both month and call/put. Month indexes below 12
        ' mean call, and 12 or more mean put.
        cpwarr = Contract.Substring(Contract.Length - 2, 1)
        m_i = getOptionMonthIndexFromCode(cpwarr)
        If m_i < 12 Then
            o_c = "C"
        Else
            o_c = "P"
        End If
        m_i = getOptionMonthIndexFromCode(cpwarr)
        ' Mod 12 folds call and put indexes onto months 1 to 12; for example, index 14 is a put
        ' for month 3.
        m = m_i Mod 12 + 1
        m = CStr(m)

        ' The contract type passed to OATS is "HKFE_C" or "HKFE_P".
        contracttype = "HKFE_" & o_c

        ' callput equals the buy flag for calls and its inverse for puts, so a put buy sends 0 and
        ' a put sell sends 1.
        If o_c = "C" Then
            If buy = 1 Then callput = 1 Else callput = 0
        ElseIf o_c = "P" Then
            If buy = 1 Then callput = 0 Else callput = 1
        Else
            If buy = 1 Then callput = 1 Else callput = 0
        End If

        'submit result return
        If DDESws.OATS_InputOrder(UCase(Accode), Contract, CInt(m), CInt(y), contracttype, buy, Price, Qty, AE, Dealer, InputBy, callput, Pwd, OpenClose) Then
            ' Success only means OATS_InputOrder returned True; no order number is returned by
            ' this function.
            Return "SUBMIT_SUCCESS"
        Else
            Return "SUBMIT_ERROR"
        End If

err_handler:
        Return "SUBMIT_ERROR"
    End Function

    'DDE Trade Futures
    Private Sub DDE_TRADETORRITO(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        ' Places a local futures order from a DDE request, building a clsFutOrders from the
        ' parameters and replying with the order number on success.
        Dim ht As Hashtable = mapParamToHash(param)
        Dim type As String
        Dim accode As String
        Dim code As String
        Dim side As String
        Dim qty As String
        Dim price As String
        Dim first As String
        Dim futType As clsFutOrders
        Dim checkRes As String
        Dim ft As Object
        Dim ordType As String
        Dim frontBack As String

        ' Same gating as the options handler: login, local futures permission, then a non-empty
        ' FATS user ID.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        ElseIf Not haveTorriTo Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub    'no permission
        ElseIf FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub    'not login, no permission
        End If

        ' Accode, Code, Side, Qty and Price are required; T1Order and Type are optional and
        ' defaulted below.
        If ht.ContainsKey("Accode") And ht.ContainsKey("Code") And ht.ContainsKey("Side") And ht.ContainsKey("Qty") And ht.ContainsKey("Price") Then
            ' frontBack defaults to "N"; only an exact "Y" from T1Order later sets the T1 flag.
            frontBack = "N"
            If ht.ContainsKey("T1Order") Then frontBack = ht("T1Order")

            ' Order type defaults to LIMIT and is upper-cased so the validator's comparisons are
            ' case-insensitive for the caller.
            ordType = "LIMIT"

            If ht.ContainsKey("Type") Then
                ordType = ht("Type")
                ordType = ordType.ToUpper()
            End If

            accode = ht("Accode")
            code = ht("Code")
            side = ht("Side")
            qty = ht("Qty")
            price = ht("Price")
            futType = New clsFutOrders

            first = ""

            ' The validator accepts only LIMIT or AUCTION, so the order type mapping below only
            ' ever sees those two.
            checkRes = checkEnterOrder(accode, code, price, qty, ordType)
            If checkRes = "STATUS_OK" Then
                With futType
                    ' Only types 1 and 3 fill in the contract, futures type and account. Type 1
                    ' codes that are not in LocatorriToList have already been rejected by
                    ' checkEnterOrder.
                    Select Case getLFContractTradeType(code)
                        Case 1  ' locatorrito - hsimhi
                            .contractCode = code : .futuresType = "L" : .accountNo = accode
                            first = ""
                        Case 3  ' locatorrito - mhsi, cny, date, rmb
                            .contractCode = code : .futuresType = "L" : .accountNo = accode
                            first = "SF"
                    End Select

                    ' Only an upper-case "B" is a buy; any other side is sent as a sell.
                    If side = "B" Then
                        .buy = 1
                    Else
                        .buy = 0
                    End If

                    .price = CDbl(price)
                    .orderQuantity = CInt(qty)
                    ' A "Y" T1Order sets the order field to 512, and anything else sets it to 0.
                    If frontBack = "Y" Then
                        .T1Order = 512
                    Else
                        .T1Order = 0
                    End If

                    ' AUCTION maps to order type 3 and LIMIT to 2.
                    If ordType = "AUCTION" Then
                        .orderType = 3
                    ElseIf ordType = "LIMIT" Then
                        .orderType = 2
                    Else
                        .orderType = 2
                    End If
                End With
                ' False is passed as the reinput flag and "NC" as the input source to
                ' sendFuturesOrder.
                ft = sendFuturesOrder(False, futType, "NC")
                ' sendFuturesOrder returns either an order number or a reason code, so a numeric
                ' result is treated as success and anything else as the failure reason.
                If IsNumeric(ft) Then
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS" & DELIMITER & "ORDER_SUBMITTED" & DELIMITER & "ORDER_NO=" & ft)
                Else
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & ft & DELIMITER & value)
                End If
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & checkRes & DELIMITER & value)
            End If
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub

    'trace local & fx types
    Private Function getLFContractTradeType(ByVal name As String) As Integer
        ' Classifies a local futures code. The exact names HSI, HHI, CAL_HSI and CAL_HHI give 2;
        ' codes of five or more characters starting with HSI, MHI, HHI or MCH give 1; any other
        ' code in LocatorriToList gives 3; anything else gives 99. The checks are ordered, so a
        ' prefixed code that is also in the list still gets 1.
        If name = "HSI" OrElse name = "HHI" OrElse _
            name = "CAL_HSI" OrElse name = "CAL_HHI" Then
            getLFContractTradeType = 2  ' locatorrito - callpuls
        ElseIf (name.StartsWith("HSI") OrElse name.StartsWith("MHI") OrElse name.StartsWith("HHI") OrElse name.StartsWith("MCH")) And Len(name) >= 5 Then
            ' The FuturesCodes result in this branch is discarded; the type is decided by the
            ' prefix and length test alone.
            getLFContractTradeType = 1  ' local futures - expiry futures
            LocatorriToList.FuturesCodes()
        ElseIf isFuturesValidCode(name, LocatorriToList) Then
            getLFContractTradeType = 3  ' locatorrito
        Else
            getLFContractTradeType = 99
        End If
    End Function

    'return not a valid code if code not found
    Private Function isFuturesValidCode(ByVal code As String, ByVal list As clsFuturesList) As Boolean
        Dim codes As System.Collections.Specialized.StringCollection
        ' FuturesCodes is called outside the Try, so an exception there reaches the caller; only
        ' failures in the lookup itself give False.
        codes = list.FuturesCodes()
        Try
            If codes.IndexOf(code) = -1 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' enterOrder
    Private Function checkEnterOrder(ByVal accode As String, ByVal code As String, ByVal price As String, ByVal qty As String, ByVal ordType As String) As String
        ' Validates a local futures order in a fixed order and returns the first failure code or
        ' "STATUS_OK"; CDbl and CLng failures on non-numeric text end up as INVALID_INPUT.
        Dim isDate As Boolean

        Try
            isDate = False
            'goto call below if exit
            If Len(code) = 0 Then
                checkEnterOrder = "INVALID_CODE"
                Exit Function
            End If
            'goto call below if exit
            If Not isFuturesValidCode(code, LocatorriToList) Then
                checkEnterOrder = "CODE_NOT_FOUND"
                Exit Function
            End If
            If Len(price) = 0 Then
                checkEnterOrder = "INVALID_PRICE"
                Exit Function
            End If

            ' ordType arrives already upper-cased by DDE_TRADETORRITO, so lower-case input from
            ' the caller still matches here.
            If ordType <> "LIMIT" AndAlso ordType <> "AUCTION" Then
                checkEnterOrder = "INVALID_TYPE"
                Exit Function
            End If

            ' Price sign is checked only for codes without "/". An AUCTION must carry price 0 and
            ' a LIMIT must be above 0; for example, a LIMIT at "0" fails, while a code containing
            ' "/" skips this check.
            If InStr(code, "/") = 0 Then    'expiry futures
                If ordType = "AUCTION" Then
                    If CDbl(price) <> 0 Then
                        checkEnterOrder = "INVALID_PRICE"
                        Exit Function
                    End If
                    'goto next is auction and price=0
                ElseIf CDbl(price) <= 0 Then
                    checkEnterOrder = "INVALID_PRICE"
                    Exit Function
                End If
            End If

            'goto call below if exit
            If Len(qty) = 0 Then
                checkEnterOrder = "INVALID_QTY"
                Exit Function
            End If
            ' The maximum is tested before the lower bound, and both use CLng, so "0" passes the
            ' maximum check and then fails as INVALID_QTY.
            If CLng(qty) > FATSdefaultQuantityMaximum Then
                checkEnterOrder = "QTY_GREATER_THAN_MAX_DEFAULT_QTY"
                Exit Function
            End If
            If CLng(qty) <= 0 Then
                checkEnterOrder = "INVALID_QTY"
                Exit Function
            End If
            'goto call below if exit
            If Len(accode) = 0 Then
                checkEnterOrder = "INVALID_ACCT"
                Exit Function
            End If
            'goto call below if exit
            If isFuturesValidCode(code, LocatorriToList) AndAlso Not clsFutAccountInformation.isAccountValid(accode) Then
                checkEnterOrder = "ACCT_NOT_AVAIL"
                Exit Function
            End If

            checkEnterOrder = "STATUS_OK"
        Catch ex As Exception
            ' Any exception during validation, including failed numeric conversion, is reported as
            ' INVALID_INPUT.
            checkEnterOrder = "INVALID_INPUT"
        End Try
    End Function

    'fast futures
    Private Function checkFFEnterOrder(ByVal accode As String, ByVal code As String, ByVal price As String, ByVal qty As String) As String
        ' Validates a foreign futures order against ForeignFuturesList, using the same price and
        ' quantity rules as checkEnterOrder, but without an order type and with its own account
        ' checks.
        Dim ffAcc As Boolean
        Dim ffAccount As clsFutAccountInformation

        Try
            ffAcc = False
            'goto call below if exit
            If Len(code) = 0 Then
                checkFFEnterOrder = "INVALID_CODE"
                Exit Function
            End If
            ' ff code not found
            If Not isFuturesValidCode(code, ForeignFuturesList) Then
                ' An unknown foreign code is reported as CODE_NOT_TRADE rather than
                ' CODE_NOT_FOUND.
                checkFFEnterOrder = "CODE_NOT_TRADE"
                Exit Function
            End If
            If Len(price) = 0 Then
                checkFFEnterOrder = "INVALID_PRICE"
                Exit Function
            End If


            ' Codes without "/" must have a price above 0; there is no auction exception here.
            If InStr(code, "/") = 0 AndAlso CDbl(price) <= 0 Then    'expiry futures
                checkFFEnterOrder = "INVALID_PRICE"
                Exit Function
            End If
            'goto call below if exit
            If Len(qty) = 0 Then
                checkFFEnterOrder = "INVALID_QTY"
                Exit Function
            End If
            If CLng(qty) > FATSdefaultQuantityMaximum Then
                checkFFEnterOrder = "QTY_GREATER_THAN_MAX_DEFAULT_QTY"
                Exit Function
            End If
            If CLng(qty) <= 0 Then
                checkFFEnterOrder = "INVALID_QTY"
                Exit Function
            End If
            'goto call below if exit
            If Len(accode) = 0 Then
                checkFFEnterOrder = "INVALID_ACCT"
                Exit Function
            End If
            'goto call below if exit
            If isFuturesValidCode(code, ForeignFuturesList) Then  ' ff account
                ' The account is looked up as kind 2 first and falls back to kind 1, and it must
                ' carry a non-empty foreign futures account code.
                ffAccount = clsFutAccountInformation.getAccount(2, accode)
                If IsNothing(ffAccount) Then
                    ffAccount = clsFutAccountInformation.getAccount(1, accode)
                End If
                If IsNothing(ffAccount) OrElse ffAccount.accountCodeFF = "" Then
                    checkFFEnterOrder = "ACCT_NOT_FOUND"
                    Exit Function
                End If
                ' The account's foreign futures type must be exactly "A" to trade.
                If Not ffAccount.accountFFType = "A" Then
                    checkFFEnterOrder = "ACCT_NOT_AVAIL"
                    Exit Function
                End If
            End If
            checkFFEnterOrder = "STATUS_OK"
        Catch ex As Exception
            checkFFEnterOrder = "INVALID_INPUT"
        End Try
    End Function

    'send order to fats
    Private Function sendFuturesOrder(ByVal reinput As Boolean, _
                                      ByVal sndOrder As clsFutOrders, _
                                      ByVal inputSource As String) As String
        ' Routes a clsFutOrders to the local or foreign submitter by futuresType, after user type
        ' and location permission checks. It returns the submitter's result or a reason code.
        Dim accountTemp As clsFutAccountInformation

        Try
            ' User type 0 may only submit from location "H", and user type 2 may not submit from
            ' location "I".
            If FATSuserType = 0 AndAlso Not userLocation = "H" Then
                sendFuturesOrder = "USER_PERMISSION_ERROR"
                Exit Function
            End If
            If FATSuserType = 2 AndAlso userLocation = "I" Then
                sendFuturesOrder = "USER_PERMISSION_ERROR"
                Exit Function
            End If
            If sndOrder.futuresType = "L" Then

                ' Local orders need a kind 1 account and FATSisLFTradable; the account code sent
                ' is the one stored on that account record, not the raw accountNo.
                accountTemp = clsFutAccountInformation.getAccount(1, sndOrder.accountNo)
                If FATSisLFTradable AndAlso Not IsNothing(accountTemp) Then
                    ' The dealer is fixed at 1, and the login password and FATS user ID come from
                    ' module state.
                    Return submitTorriToOrder(reinput, _
                                               accountTemp.accountCode, _
                                               sndOrder.contractCode, _
                                               sndOrder.buy, _
                                               sndOrder.price, _
                                               sndOrder.orderQuantity, _
                                               accountTemp.AECode, _
                                               1, FATSUserID, _
                                               password, _
                                               sndOrder.orderType, _
                                               inputSource, _
                                               sndOrder.T1Order)
                Else
                    Return "ACCT_NOT_AVAIL"
                End If

            ElseIf sndOrder.futuresType = "F" Then  ' ff order
                Dim ffAccountTemp As clsFutAccountInformation

                ' Foreign orders look the account up as kind 2 when isAccountNameKindOfFF says so,
                ' otherwise as kind 1.
                If clsFutAccountInformation.isAccountNameKindOfFF(sndOrder.accountNo) Then
                    ffAccountTemp = clsFutAccountInformation.getAccount(2, sndOrder.accountNo)
                Else
                    ffAccountTemp = clsFutAccountInformation.getAccount(1, sndOrder.accountNo)
                End If

                If Not IsNothing(ffAccountTemp) Then

                    ' Lack of foreign futures permission is reported as ACCT_NOT_AVAIL, while a
                    ' found account without a foreign account code gives ACCT_NOT_PERMITTED.
                    If Not FATSisFFTradable Then    'ff not permission
                        Return "ACCT_NOT_AVAIL"
                    End If
                    If ffAccountTemp.accountCodeFF = "" Then
                        Return "ACCT_NOT_PERMITTED"
                    Else
                        ' The order price is passed twice, once for each of the two price
                        ' parameters of submitFFuturesOrder.
                        Return submitFFuturesOrder(ffAccountTemp.accountCodeFF, _
                                                   sndOrder.contractCode, _
                                                   sndOrder.orderType, _
                                                   sndOrder.buy, _
                                                   sndOrder.price, _
                                                   sndOrder.price, _
                                                   sndOrder.orderQuantity, _
                                                   ffAccountTemp.AECode)
                    End If
                Else        'ff account not found
                    Return "ACCT_NOT_AVAIL"
                End If
            End If
            ' Any futuresType other than "L" or "F" ends here as ACCT_NOT_AVAIL.
            Return "ACCT_NOT_AVAIL"
        Catch ex As Exception
            ' Exceptions from lookups or submitters are reported as SUBMIT_ERROR, which
            ' DDE_TRADETORRITO treats as a failure since it is not numeric.
            Return "SUBMIT_ERROR"
        End Try
    End Function

End Module
