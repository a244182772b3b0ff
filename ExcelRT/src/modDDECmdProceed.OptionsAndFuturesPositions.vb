' Handles two DDE position requests: one for stock options and one for local futures. Each checks
' login, permission and a back-end user ID before it reads an account code from the parameters. It
' then fetches a flat delimited list of positions from DDESws and walks it in fixed-size records
' of 12 fields for options and 8 for futures. Each field goes to a numbered report cell through
' cDCr2dde.StatusCallBack, and each position also gets one summary line. Rows up to 49 that got no
' position are reset to "0", and a SHA-1 digest of all summary lines is sent with a FINISH marker.
' With Option Strict Off, the String fields convert implicitly to Double in the options P/L
' arithmetic.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Collections
Imports ExcelRT.clsFutAccountInformation

Partial Module modDDECmdProceed
    ''' <summary>
    ''' Reports every stock-option position of one account as numbered StkOptPos cells plus one
    ''' summary line per position on the Positions topic, computing P/L locally from the average
    ''' prices fetched per contract.
    ''' </summary>
    Private Sub DDE_STOCKOPTIONSGETPOSITIONBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim h As Hashtable = mapParamToHash(param)
        Dim Accode As String
        Dim final As String
        Dim result As String
        Dim price() As String
        Dim SOPriceUB As Integer
        Dim Line As Integer
        Dim count As Integer
        Dim noLine As Integer
        Dim SOStr As New System.Text.StringBuilder
        Dim bidQty As Double
        Dim askQty As Double
        Dim avgBid As Double
        Dim avgAsk As Double
        Dim getPriceFinal() As String

        ' The checks run in a fixed order, so a caller who is logged out and also lacks permission
        ' gets NOT_LOGIN. A missing Accode key falls through to INVALID_PARAM only after all three
        ' checks pass.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value) ' Return Login Fail
        ElseIf Not haveOptions Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OPTIONS_PERMISSION" & DELIMITER & value) ' Return No Permission
        ElseIf OATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value) ' OATS Account Not Available
        ElseIf h.ContainsKey("Accode") Then
            Accode = CStr(h("Accode"))
            ' "NA" is what the early failure paths send on the Positions topic under the account
            ' code itself. It is cleared to an empty string once the account passes its checks.
            final = "NA"
            writeCallBackLog("", True, "OptPos.txt") 'initial the log file, AUG 12, 2011 Urgent
            If Len(Accode) = 0 Then
                cDCr2dde.StatusCallBack("Report", "Positions", Accode, final)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_ACCT" & DELIMITER & value)
                Exit Sub
            End If

            ' OrElse keeps the Status lookup from running when the key is absent.
            If Not clsOptAccount.acctList.ContainsKey(Accode) OrElse clsOptAccount.acctList(Accode).Status = "F" Then
                cDCr2dde.StatusCallBack("Report", "Positions", Accode, final)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
                Exit Sub
            End If

            final = ""
            ' The reply is one comma-separated list with 12 fields per position. Fields 9 and 10
            ' of each record are never read.
            result = DDESws.OATS_GetAvgPrice3(Accode, "F")
            price = Split(result, ",")
            SOPriceUB = UBound(price)
            Line = 0

            ' An empty reply would Split into one empty element, so this guard skips the loop and
            ' every row is zeroed below.
            If result <> "" Then
                ' The bound counts complete records. For 30 fields, UBound is 29 and Int(18/12)=1,
                ' giving records 0 and 1 and dropping the trailing 6 fields. For fewer than 12
                ' fields, Int gives -1 and the loop does not run.
                For count = 0 To Int((SOPriceUB - 11) / 12)
                    'marked for improvement
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Code" & Line, price(12 * count))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Bid" & Line, price(12 * count + 1))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Ask" & Line, price(12 * count + 2))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Net" & Line, price(12 * count + 3))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "LPrice" & Line, price(12 * count + 4))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "SPrice" & Line, price(12 * count + 5))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "MV" & Line, price(12 * count + 6))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Margin" & Line, price(12 * count + 7))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Cover" & Line, price(12 * count + 8))
                    SOStr.Append("Code=").Append(price(12 * count))
                    SOStr.Append(DELIMITER).Append("Bid=").Append(price(12 * count + 1))
                    ' Assigning the text field to a Double relies on implicit conversion, so a
                    ' non-numeric Bid, Ask, price or lot size field throws here.
                    bidQty = price(12 * count + 1) 'bidQty
                    SOStr.Append(DELIMITER).Append("Ask=").Append(price(12 * count + 2))
                    askQty = price(12 * count + 2) 'askQty
                    SOStr.Append(DELIMITER).Append("Net=").Append(price(12 * count + 3))
                    SOStr.Append(DELIMITER).Append("LPrice=").Append(price(12 * count + 4))
                    Dim fPrice As Double = price(12 * count + 4) 'fPrice
                    SOStr.Append(DELIMITER).Append("SPrice=").Append(price(12 * count + 5))
                    Dim sPrice As Double = price(12 * count + 5) 'sPrice
                    SOStr.Append(DELIMITER).Append("MV=").Append(price(12 * count + 6))
                    SOStr.Append(DELIMITER).Append("Margin=").Append(price(12 * count + 7))
                    SOStr.Append(DELIMITER).Append("Cover=").Append(price(12 * count + 8))
                    ' Reusing result does not change the loop, whose bound was fixed on entry.
                    ' Indexes 1 and 2 of this reply are read as average bid and ask, so it needs
                    ' at least three comma fields; non-numeric values become 0.
                    result = DDESws.OATS_GetAvgPriceFinal(Accode, price(12 * count), "F")
                    getPriceFinal = Split(result, ",")
                    SOStr.Append(DELIMITER).Append("AvgBid=").Append(IIf(IsNumeric(getPriceFinal(1)), getPriceFinal(1), 0))
                    avgBid = IIf(IsNumeric(getPriceFinal(1)), getPriceFinal(1), 0) 'avgBid
                    SOStr.Append(DELIMITER).Append("AvgAsk=").Append(IIf(IsNumeric(getPriceFinal(2)), getPriceFinal(2), 0))
                    avgAsk = IIf(IsNumeric(getPriceFinal(2)), getPriceFinal(2), 0) 'avgAsk
                    Dim lotSize As Double = price(12 * count + 11) 'lotSize
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "AvgBid" & Line, _
                                            IIf(IsNumeric(getPriceFinal(1)), getPriceFinal(1), 0))
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "AvgAsk" & Line, _
                                            IIf(IsNumeric(getPriceFinal(2)), getPriceFinal(2), 0))
                    ' P/L = (askQty*avgAsk - bidQty*avgBid + (bidQty-askQty)*price) * lotSize,
                    ' where price is LPrice unless that is 0, in which case SPrice is used.
                    ' Example: ask 2 at 3, bid 5 at 2, LPrice 4, lot 100 gives (6 - 10 + 3*4)*100
                    ' = 800.
                    If fPrice = 0 Then
                        cDCr2dde.StatusCallBack("Report", "StkOptPos", "PL" & Line, ((askQty * avgAsk) - (bidQty * avgBid) + ((bidQty - askQty) * sPrice)) * lotSize)
                        SOStr.Append(DELIMITER).Append("PL=").Append(((askQty * avgAsk) - (bidQty * avgBid) + ((bidQty - askQty) * sPrice)) * lotSize)
                    Else
                        cDCr2dde.StatusCallBack("Report", "StkOptPos", "PL" & Line, ((askQty * avgAsk) - (bidQty * avgBid) + ((bidQty - askQty) * fPrice)) * lotSize)
                        SOStr.Append(DELIMITER).Append("PL=").Append(((askQty * avgAsk) - (bidQty * avgBid) + ((bidQty - askQty) * fPrice)) * lotSize)
                    End If
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "LotSize" & Line, price(12 * count + 11))
                    SOStr.Append(DELIMITER).Append("LotSize=").Append(price(12 * count + 11))

                    ' The log gets the full line before truncation.
                    writeCallBackLog(SOStr.ToString, False, "OptPos.txt")

                    ' The 254-character cut applies to both the DDE message and the digest input,
                    ' so the digest matches what was actually sent.
                    If SOStr.Length > 254 Then SOStr.Length = 254
                    cDCr2dde.StatusCallBack("Report", "Positions", "StkOpt", SOStr.ToString)
                    final = final & SOStr.ToString
                    SOStr.Length = 0
                    ' Line counts rows written and becomes the first row to zero.
                    Line += 1
                Next
            End If

            ' Rows 0 to 49 form a fixed grid. Zeroing from Line upward clears values left by an
            ' earlier, longer report. Rows at 50 and above are written but never cleared.
            If Line <= 49 Then
                For noLine = Line To 49
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Code" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Bid" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Ask" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Net" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "LPrice" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "SPrice" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "MV" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Margin" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "Cover" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "AvgBid" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "AvgAsk" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "PL" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "StkOptPos", "LotSize" & noLine, "0")
                Next noLine
            End If

            ' The digest covers the sent lines concatenated in order. When there are no positions,
            ' it covers an empty string.
            final = GetSha1Hash(final)

            ' The FINISH message carries the digest and the time of day to milliseconds, followed
            ' by the success response to the caller.
            cDCr2dde.StatusCallBack("Report", "Positions", "StkOpt", "FINISH" & DELIMITER & final & DELIMITER & Now.ToString("HHmmssfff"))
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value) 'Account or other invalid key of parameter
        End If
    End Sub

    ''' <summary>
    ''' Reports every local futures position of one account as numbered FutPos cells plus one
    ''' summary line per position, passing the server's values through unchanged.
    ''' </summary>
    Private Sub DDE_TORRITOGETPOSITIONBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim h As Hashtable = mapParamToHash(param)
        Dim Accode As String
        Dim final As String
        Dim result As String
        Dim price() As String
        Dim SOPriceUB As Integer
        Dim Line As Integer
        Dim count As Integer
        Dim noLine As Integer
        Dim LFutStr As New System.Text.StringBuilder

        ' Uses the same guard order as the options path, but with the futures permission flag and
        ' FATSUserID.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value) ' Return Login Fail
        ElseIf Not haveTorriTo Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value) ' Return No Permission
        ElseIf FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value) ' FATS Account Not Available
        ElseIf h.ContainsKey("Accode") Then
            Accode = CStr(h("Accode"))
            final = "NA"
            writeCallBackLog("", True, "FutPos.txt") 'initial the log file, AUG 12, 2011 Urgent
            If Len(Accode) = 0 Then
                cDCr2dde.StatusCallBack("Report", "Positions", Accode, final)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_ACCT" & DELIMITER & value)
                Exit Sub
            End If

            ' Account validity here comes from isAccountValid rather than from the options account
            ' list.
            If Not isAccountValid(Accode) Then
                cDCr2dde.StatusCallBack("Report", "Positions", Accode, final)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
                Exit Sub
            End If

            final = ""

            ' TORRITO_Test_Server selects which DDESws call supplies the data. Both replies are
            ' parsed the same way.
            If TORRITO_Test_Server Then
                result = DDESws.GFATS_GetAvgPrice(Accode, "F")
            Else
                result = DDESws.FATS_GetAvgPrice(Accode, "F")
            End If
            ' Records are separated by "~:~" with 8 fields each. No arithmetic is done, so the
            ' fields are never converted to numbers.
            price = Split(result, "~:~")
            SOPriceUB = UBound(price)
            Line = 0

            If result <> "" Then
                ' For 16 fields, UBound is 15 and Int(8/8)=1, giving records 0 and 1. A trailing
                ' partial record is dropped.
                For count = 0 To Int((SOPriceUB - 7) / 8)
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Code" & Line, price(8 * count))
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Bid" & Line, price(8 * count + 1))
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Ask" & Line, price(8 * count + 2))
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Net" & Line, price(8 * count + 3))

                    cDCr2dde.StatusCallBack("Report", "FutPos", "Bought" & Line, price(8 * count + 4))
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Sold" & Line, price(8 * count + 5))
                    cDCr2dde.StatusCallBack("Report", "FutPos", "NetP" & Line, price(8 * count + 6))
                    cDCr2dde.StatusCallBack("Report", "FutPos", "PL" & Line, price(8 * count + 7))
                    ' Line is raised before the summary line is built. This is harmless because
                    ' the cell names for this row were already formed.
                    Line += 1

                    LFutStr.Append("Code=").Append(price(8 * count))
                    LFutStr.Append(DELIMITER).Append("Bid=").Append(price(8 * count + 1))
                    LFutStr.Append(DELIMITER).Append("Ask=").Append(price(8 * count + 2))
                    LFutStr.Append(DELIMITER).Append("Net=").Append(price(8 * count + 3))

                    LFutStr.Append(DELIMITER).Append("Bought=").Append(price(8 * count + 4))
                    LFutStr.Append(DELIMITER).Append("Sold=").Append(price(8 * count + 5))
                    LFutStr.Append(DELIMITER).Append("NetP=").Append(price(8 * count + 6))
                    LFutStr.Append(DELIMITER).Append("PL=").Append(price(8 * count + 7))

                    writeCallBackLog(LFutStr.ToString, False, "FutPos.txt")

                    ' Truncation happens after logging and before sending and hashing, as in the
                    ' options path.
                    If LFutStr.Length > 254 Then LFutStr.Length = 254
                    cDCr2dde.StatusCallBack("Report", "Positions", "Fut", LFutStr.ToString)
                    final = final & LFutStr.ToString
                    LFutStr.Length = 0
                Next
            End If

            ' Clears the 8 FutPos cells of each unused row up to 49, so stale positions from an
            ' earlier call disappear.
            If Line <= 49 Then
                For noLine = Line To 49
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Code" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Bid" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Ask" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Net" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Bought" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "Sold" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "NetP" & noLine, "0")
                    cDCr2dde.StatusCallBack("Report", "FutPos", "PL" & noLine, "0")
                Next noLine
            End If

            ' The digest covers the concatenated truncated lines in the order they were sent.
            final = GetSha1Hash(final)

            ' Marks the end of the futures report with the digest and a millisecond timestamp.
            cDCr2dde.StatusCallBack("Report", "Positions", "Fut", "FINISH" & DELIMITER & final & DELIMITER & Now.ToString("HHmmssfff"))
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value) 'Account or other invalid key of parameter
        End If
    End Sub

End Module
