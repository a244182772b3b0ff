' Answers DDE balance queries for three account kinds: local futures, foreign futures and stock
' options. Each handler turns the raw parameter array into a hashtable with mapParamToHash. It
' then checks login, product permission, the back-office user ID and the "Accode" parameter, in
' that order, and queries DDESws. Every returned field is pushed to the sheet through
' cDCr2dde.StatusCallBack, and each record is logged and sent as one delimited line. The handler
' closes with a FINISH line carrying a SHA-1 digest from GetSha1Hash and a timestamp, and only
' then replies COMMAND_SUCCESS. Every failure replies COMMAND_FAIL with a reason code and echoes
' the caller's value.
Option Strict Off
Option Explicit On
Imports System.Security.Cryptography
Imports System.Text
Module modDDECmdProceed



    ''' <summary>
    ''' Local futures balances: the FATS result is read as consecutive 8-field records separated by
    ''' "~:~", with one record per currency.
    ''' </summary>
    Private Sub DDE_TORRITOGETBALANCEBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)

        Dim paramHash As Hashtable = mapParamToHash(param)
        Dim accCode As String
        Dim bal As Double
        Dim resp As String
        Dim b As StringBuilder

        If isDDETradeLogin = False Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If haveTorriTo = False Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If FATSUserID = "" Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' Hashtable keys compare case-sensitively, so a parameter spelled differently from
        ' "Accode" falls through to INVALID_PARAM.
        If paramHash.ContainsKey("Accode") Then
            Dim balancestr As String
            Dim i, ii, iii As Integer
            Dim tempstr As String()

            ' Option Strict Off lets the Object taken from the hashtable be assigned to a String
            ' without a cast.
            accCode = paramHash("Accode")
            ' "NA" is what the status callbacks receive on the early-exit paths below, and it is
            ' replaced by "" once validation passes.
            resp = "NA"
            b = New StringBuilder
            ' The log call with an empty string and True runs before validation, so even a
            ' rejected account reaches FutBal.txt.
            writeCallBackLog("", True, "FutBal.txt")
            If Len(accCode) = 0 Then
                cDCr2dde.StatusCallBack("Report", "Balance", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_ACCT" & DELIMITER & value)
                Exit Sub
            End If
            If Not clsFutAccountInformation.isAccountValid(accCode) Then
                cDCr2dde.StatusCallBack("Report", "Balance", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
                Exit Sub
            End If

            resp = ""
            'SET TO "" so that empty account will return blank string
            If TORRITO_Test_Server Then
                ' TORRITO_Test_Server picks the GFATS query over the FATS query, and both take the
                ' same account code and return the same layout.
                balancestr = DDESws.GFATS_GetAllBalance_MultiCurr(accCode)
            Else
                balancestr = DDESws.FATS_GetAllBalance_MultiCurr(accCode)
            End If
            'Response for each currency record found
            tempstr = Split(balancestr, "~:~")
            ' i is the last index, so the loop below runs for the largest iii with 8*iii+7 <= i,
            ' and every index it reads exists. With 16 fields, i=15 and Int(8/8)=1, giving two
            ' records. With fewer than 8 fields, e.g. i=3, Int(-0.5)=-1 and nothing is reported.
            i = UBound(tempstr)
            ii = 0
            If balancestr <> "" Then
                For iii = 0 To Int((i - 7) / 8)
                    ' Balance is cheque + fund transfer + the field at offset 3, which is not
                    ' reported by itself. For example, 100 + 20 + 5 gives 125. CDbl raises an
                    ' exception on a non-numeric field, and nothing here catches it.
                    bal = CDbl(tempstr(8 * iii + 1)) + CDbl(tempstr(8 * iii + 2)) + CDbl(tempstr(8 * iii + 3))
                    ' ii always equals iii, so sheet items are numbered from zero: Curr0, Cheque0
                    ' and so on for the first record.
                    cDCr2dde.StatusCallBack("Report", "FutBal", "Curr" & CStr(ii), tempstr(8 * iii))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "Cheque" & CStr(ii), tempstr(8 * iii + 1))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "FundTrf" & CStr(ii), tempstr(8 * iii + 2))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "Balance" & CStr(ii), CStr(bal))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "Unrealised" & CStr(ii), tempstr(8 * iii + 4))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "Allowance" & CStr(ii), tempstr(8 * iii + 5))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "DTFactor" & CStr(ii), tempstr(8 * iii + 6))
                    cDCr2dde.StatusCallBack("Report", "FutBal", "Margin" & CStr(ii), tempstr(8 * iii + 7))
                    ii = ii + 1

                    b.Append("Curr=").Append(tempstr(8 * iii))
                    b.Append(DELIMITER).Append("Cheque=").Append(tempstr(8 * iii + 1))
                    b.Append(DELIMITER).Append("FundTrf=").Append(tempstr(8 * iii + 2))
                    ' Appending the Double formats it with the current culture, not as the raw
                    ' service text.
                    b.Append(DELIMITER).Append("Balance=").Append(bal)
                    b.Append(DELIMITER).Append("Unrealised=").Append(tempstr(8 * iii + 4))
                    b.Append(DELIMITER).Append("Allowance=").Append(tempstr(8 * iii + 5))
                    b.Append(DELIMITER).Append("DTFactor=").Append(tempstr(8 * iii + 6))
                    b.Append(DELIMITER).Append("Margin=").Append(tempstr(8 * iii + 7))
                    ' The log gets the full line before truncation, while the sheet and the digest
                    ' get the possibly shortened one.
                    writeCallBackLog(b.ToString, False, "FutBal.txt")
                    'Added truncation for large number of  currency in string...Win10 & Office 2013 has problem in accept data  >255 chars due to excelDDE last call estimated size calculate as shorter than reality
                    If b.Length > 254 Then b.Length = 254
                    cDCr2dde.StatusCallBack("Report", "Balance", "Fut", b.ToString)
                    resp = resp & b.ToString
                    ' Clearing the builder keeps each record's line separate, because the same
                    ' builder is reused on every pass.
                    b.Length = 0
                Next
            End If
            cDCr2dde.StatusCallBack("Report", "FutBal", "UpdateTime", DateTime.Now.ToString("HH:mm:ss"))
            ' resp is every sent line joined with no separator. An account with no records hashes
            ' the empty string, so the FINISH line always carries a digest.
            resp = GetSha1Hash(resp)
            cDCr2dde.StatusCallBack("Report", "Balance", "Fut", "FINISH" & DELIMITER & resp & DELIMITER & DateTime.Now.ToString("HHmmssfff")) 'Unable to use as item for cDCr2dde.StatusCallBack because item cannot be more than 10 char
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_SUCCESS")
        Else
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub
    ''' <summary>
    ''' Foreign futures balances: the account is found in two broker lists, checked for type "A",
    ''' and may be renamed before querying FFATS. Rejections here report under the "Positions"
    ''' topic, not "Balance".
    ''' </summary>
    Private Sub DDE_FFUTURESGETBALANCEBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)

        Dim paramHash As Hashtable = mapParamToHash(param)
        Dim accCode As String
        Dim acc As clsFutAccountInformation
        Dim resp As String
        Dim b As StringBuilder

        If isDDETradeLogin = False Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If haveFFutures = False Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_FOREIGN_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If FATSUserID = "" Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        If paramHash.ContainsKey("Accode") Then
            Dim balancestr As String
            Dim i, ii, iii As Integer
            Dim tempstr As String()

            accCode = paramHash("Accode")
            resp = "NA"
            b = New StringBuilder
            writeCallBackLog("", True, "FFBal.txt")

            'Since 20190703, we have added Aspire accounts into the logic
            acc = clsFutAccountInformation.getAccount(IB_Enum.ELNOZA_ENUM_BROKER.ELNOZA_ASPIRE, accCode)

            If IsNothing(acc) Then
                acc = clsFutAccountInformation.getAccount(IB_Enum.ELNOZA_ENUM_BROKER.ELNOZA_NSC, accCode)
            End If

            If Len(accCode) = 0 Then
                cDCr2dde.StatusCallBack("Report", "Positions", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_ACCT" & DELIMITER & value)
                Exit Sub
            End If
            ' A found account with an empty accountCodeFF counts as not found. Any accountFFType
            ' other than "A" yields ACCT_NOT_AVAIL instead.
            If IsNothing(acc) OrElse acc.accountCodeFF = "" Then
                cDCr2dde.StatusCallBack("Report", "Positions", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_FOUND" & DELIMITER & value)
                Exit Sub
            End If
            If Not acc.accountFFType = "A" Then
                cDCr2dde.StatusCallBack("Report", "Positions", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
                Exit Sub
            End If

            ' The service may be queried under a name different from the one the caller passed,
            ' since only non-FF-style names are converted.
            If Not clsFutAccountInformation.isAccountNameKindOfFF(accCode) Then
                accCode = clsFutAccountInformation.getAppropriateFFAccountName(accCode)
            End If


            resp = ""
            'SET TO "" so that empty account will return blank string
            'Remark: SWS server has no HK related function.
            balancestr = DDESws.FFATS_FFGetEquity(accCode)
            tempstr = Split(balancestr, "~:~")
            i = UBound(tempstr)
            ii = 0
            If balancestr <> "" Then

                ' Records are 12 fields wide, but only offsets 1 to 7 are read, so offset 0 and
                ' offsets 8 to 11 are skipped. The bound keeps 12*iii+7 <= i. For example, 24
                ' fields give i=23 and Int(16/12)=1, so two records are read. A trailing partial
                ' record of at least 8 fields is also read.
                For iii = 0 To Int((i - 7) / 12)
                    cDCr2dde.StatusCallBack("Report", "FFBal", "Curr" & CStr(ii), tempstr(12 * iii + 1))
                    cDCr2dde.StatusCallBack("Report", "FFBal", "LedgerCf" & CStr(ii), tempstr(12 * iii + 2))
                    cDCr2dde.StatusCallBack("Report", "FFBal", "PL" & CStr(ii), tempstr(12 * iii + 3))
                    cDCr2dde.StatusCallBack("Report", "FFBal", "Equity" & CStr(ii), tempstr(12 * iii + 4))
                    cDCr2dde.StatusCallBack("Report", "FFBal", "IMargin" & CStr(ii), tempstr(12 * iii + 5))
                    cDCr2dde.StatusCallBack("Report", "FFBal", "MMargin" & CStr(ii), tempstr(12 * iii + 6))
                    cDCr2dde.StatusCallBack("Report", "FFBal", "MarginAva" & CStr(ii), tempstr(12 * iii + 7))
                    ii = ii + 1

                    b.Append("Curr=").Append(tempstr(12 * iii + 1))
                    b.Append(DELIMITER).Append("LedgerCf=").Append(tempstr(12 * iii + 2))
                    b.Append(DELIMITER).Append("PL=").Append(tempstr(12 * iii + 3))
                    b.Append(DELIMITER).Append("Equity=").Append(tempstr(12 * iii + 4))
                    b.Append(DELIMITER).Append("IMargin=").Append(tempstr(12 * iii + 5))
                    b.Append(DELIMITER).Append("MMargin=").Append(tempstr(12 * iii + 6))
                    b.Append(DELIMITER).Append("MarginAva=").Append(tempstr(12 * iii + 7))
                    writeCallBackLog(b.ToString, False, "FFBal.txt")
                    'Added truncation for large number of  currency in string...Win10 & Office 2013 has problem in accept data  >255 chars due to excelDDE last call estimated size calculate as shorter than reality
                    If b.Length > 254 Then b.Length = 254
                    cDCr2dde.StatusCallBack("Report", "Balance", "FF", b.ToString)
                    resp = resp & b.ToString
                    b.Length = 0
                Next
            End If
            cDCr2dde.StatusCallBack("Report", "FFBal", "UpdateTime", DateTime.Now.ToString("HH:mm:ss"))
            resp = GetSha1Hash(resp)
            cDCr2dde.StatusCallBack("Report", "Balance", "FF", "FINISH" & DELIMITER & resp & DELIMITER & DateTime.Now.ToString("HHmmssfff")) 'Unable to use as item for cDCr2dde.StatusCallBack because item cannot be more than 10 char
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_SUCCESS")
        Else
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub


    ''' <summary>
    ''' Stock options balances: one comma-separated record from OATS_GetAllBalance2 is reported
    ''' field by field. Balance, equity, available balance and both margins are derived from it,
    ''' then sent as a single line.
    ''' </summary>
    Private Sub DDE_STOCKOPTIONSGETBALANCEBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim paramHash As Hashtable = mapParamToHash(param)
        Dim accCode As String
        Dim resp As String
        Dim b As StringBuilder

        Dim curBal, availBal, balance, MVal As Double
        Dim balStr As String
        Dim resultArr As String()
        If isDDETradeLogin = False Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If haveOptions = False Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OPTIONS_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If OATSUserID = "" Then
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If


        If paramHash.ContainsKey("Accode") Then
            accCode = paramHash("Accode")
            resp = "NA"
            b = New StringBuilder
            writeCallBackLog("", True, "OptBal.txt")
            If Len(accCode) = 0 Then
                cDCr2dde.StatusCallBack("Report", "Positions", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_ACCT" & DELIMITER & value)
                Exit Sub
            End If

            ' OrElse makes sure the acctList indexer only runs when the key exists. An account
            ' whose Status is "F" is treated as unavailable.
            If Not clsOptAccount.acctList.ContainsKey(accCode) OrElse clsOptAccount.acctList(accCode).Status = "F" Then
                cDCr2dde.StatusCallBack("Report", "Positions", accCode, resp)
                Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
                Exit Sub
            End If


            resp = ""
            'SET TO "" so that empty account will return blank string

            balStr = DDESws.OATS_GetAllBalance2(accCode)

            resultArr = Split(balStr, ",")
            'The resultAtr returned from OATS_GetAllBalance2 has actually already covered all the required results by GVO
            'However, they are not the values which are provided by GVO, they are all calculated by SWS based on the value from OATS_GetAllBalance2
            '***********************************************
            'get all data except accTotalCary
            '     resultArr(0) = dtaChq
            '     resultArr(1) = dtaftr
            '     resultArr(2) = dtaCash
            '     resultArr(3) = dtaOTo
            '     resultArr(4) = dtaMLeva
            '     resultArr(5) = dtaMVal
            '     resultArr(6) = dtaAlw
            '     resultArr(7) = dtaDTFactor
            '     resultArr(8) = dataMargin
            '***************************************************

            cDCr2dde.StatusCallBack("Report", "StkOptBal", "Cheque", resultArr(0))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "FundTrf", resultArr(1))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "Cash", resultArr(2))

            ' Balance is the negated field 3. For example, a field value of 500 is reported as
            ' -500.
            curBal = -1 * CDbl(resultArr(3)) 'Fix response to DC minus Overdraft so same as GUI
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "Balance", CStr(curBal))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "StockVal", resultArr(5))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "Allowance", resultArr(6))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "DTFactor", resultArr(7))
            MVal = CDbl(resultArr(8))
            ' Both margins scale field 8: MMargin by OATSIM and IMargin by OATSMM. The OATSMM
            ' product is also what gets subtracted for the available balance.
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "MMargin", CStr(MVal * OATSIM))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "IMargin", CStr(MVal * OATSMM))


            ' Equity is balance + fund transfer + cash + stock value. Field 0 (cheque) and field 4
            ' are not included. For example, -500 + 200 + 1000 + 300 = 1000.
            balance = curBal + CDbl(resultArr(1)) + CDbl(resultArr(2)) + CDbl(resultArr(5))

            ' Stock value and the OATSMM margin are taken back out of equity. Continuing the
            ' example with field 8 = 400 and OATSMM = 0.5, availBal = 1000 - 300 - 200 = 500.
            availBal = balance - CDbl(resultArr(5)) - CDbl(OATSMM * MVal)
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "Equity", CStr(balance))
            cDCr2dde.StatusCallBack("Report", "StkOptBal", "AvaBal", CStr(availBal))

            cDCr2dde.StatusCallBack("Report", "StkOptBal", "UpdateTime", DateTime.Now.ToString("HH:mm:ss"))


            ' The line repeats the eleven values sent above, using the computed Double values for
            ' Balance, margins, Equity and AvaBal.
            b.Append("Cheque=").Append(resultArr(0))
            b.Append(DELIMITER).Append("FundTrf=").Append(resultArr(1))
            b.Append(DELIMITER).Append("Cash=").Append(resultArr(2))
            b.Append(DELIMITER).Append("Balance=").Append(curBal)
            b.Append(DELIMITER).Append("StockVal=").Append(resultArr(5))
            b.Append(DELIMITER).Append("Allowance=").Append(resultArr(6))
            b.Append(DELIMITER).Append("DTFactor=").Append(resultArr(7))
            b.Append(DELIMITER).Append("MMargin=").Append(MVal * OATSIM)
            b.Append(DELIMITER).Append("IMargin=").Append(MVal * OATSMM)
            b.Append(DELIMITER).Append("Equity=").Append(balance)
            b.Append(DELIMITER).Append("AvaBal=").Append(availBal)

            writeCallBackLog(b.ToString, False, "OptBal.txt")
            'Added truncation for large number of  currency in string...Win10 & Office 2013 has problem in accept data  >255 chars due to excelDDE last call estimated size calculate as shorter than reality
            If b.Length > 254 Then b.Length = 254
            cDCr2dde.StatusCallBack("Report", "Balance", "StkOpt", b.ToString) 'Avoid concatenate same value multiple time with delimiter
            ' Only one record exists, so the digest covers just this line after truncation.
            resp = resp & b.ToString
            b.Length = 0
            resp = GetSha1Hash(resp)


            cDCr2dde.StatusCallBack("Report", "Balance", "StkOpt", "FINISH" & DELIMITER & resp & DELIMITER & DateTime.Now.ToString("HHmmssfff")) 'Avoid concatenate same value multiple time with delimiter
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_SUCCESS")
        Else
            Response(hWnd, item, CStr(cmdID) & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub

    ''' <summary>
    ''' Turns entries from index 2 onward into name/value pairs split at "=". The first two entries
    ''' are never mapped. A later duplicate name overwrites an earlier one, and a value keeps only
    ''' the text up to any second "=".
    ''' </summary>
    Private Function mapParamToHash(ByVal param() As String) As Hashtable
        Dim paramHash As New Hashtable
        Dim ii As Integer
        Dim paramNameValue() As String
        Dim paramItem As String
        Try
            If param.Length > 2 Then
                For ii = 2 To param.Length - 1
                    paramItem = Trim(param(ii))
                    paramNameValue = paramItem.Split("=")
                    ' An entry with no "=" makes index 1 fail. The empty Catch then ends mapping
                    ' and returns the pairs gathered so far, and a Nothing array likewise yields
                    ' an empty table.
                    paramHash(paramNameValue(0)) = paramNameValue(1)
                Next
            End If
        Catch ex As Exception
        End Try
        mapParamToHash = paramHash
    End Function 'READY to call function with input paramater mapping with parameter  name



    Private Function GetSha1Hash(ByVal plainText As String) As String
        Dim enc As New SHA1CryptoServiceProvider
        Dim byteArray() As Byte
        ' ASCII encoding turns every non-ASCII character into "?" before hashing, so texts that
        ' differ only in those characters give the same digest.
        byteArray = System.Text.Encoding.ASCII.GetBytes(plainText)

        byteArray = enc.ComputeHash(byteArray)
        Dim hashString As String
        Dim b As Byte
        hashString = ""
        For Each b In byteArray
            ' Each of the 20 digest bytes becomes two lowercase hex digits, for example 10 becomes
            ' "0a", so the result is always 40 characters long.
            hashString &= CStr(b.ToString("x2"))
        Next
        Return hashString
    End Function

End Module
