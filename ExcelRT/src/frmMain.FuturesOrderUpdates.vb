' Two handlers turn a pipe-separated futures order update message into status callbacks. Each one
' splits the message into positional fields, normalises dates and numbers, and passes them to a
' static update on clsFutOrders (UpdateTrade or UpdateFFTrade), which returns the affected orders
' as an ArrayList. For each returned order, the handler maps the short status code to a word and
' builds a key=value record joined by "|". It writes the full record to a per-handler log file,
' cuts it to 254 characters and sends it through cDCr2dde.StatusCallBack on the FUTADV or FFADV
' topic. One StringBuilder is reused across the loop and emptied after every send.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Text
Imports ExcelRT.com.selranex.pers
Imports ExcelRT.com.selranex.utilities


Partial Public Class frmMain
    Inherits ExcelRT.frmTransparentMoveResize
    Implements iSetText
    Implements iRequester

    ''' <summary>
    ''' Fields are read by index 0 to 18 with no count check, so a message with fewer than 19 fields
    ''' raises an index exception out of this method. CInt/CDbl on fields 4 to 7, 11, 12 and 18
    ''' throw on non-numeric text.
    ''' </summary>
    Private Sub processFUTUpdate(ByVal value As String)
        Dim aryValue() As String
        Dim accode As String
        Dim transa As String
        Dim invtype As Integer
        Dim contractCode As String
        Dim price As Double
        Dim round_lot As String
        Dim unit As String
        Dim condition As String
        Dim exp_date As String
        Dim trade_type As String
        Dim ton_lot As String
        Dim reqTime As String
        Dim tradeCode As String
        Dim rc As ArrayList
        Dim order_code As String
        Dim quantity As Integer
        Dim minQuantity As Integer
        Dim validity As Integer
        Dim stopPrice As Double
        Dim sessionFlag As Integer
        Dim strbuilSend As New StringBuilder
        Dim ordType As Integer
        Dim DELIMITER As String = "|" ' This handler's own separator: the shared DELIMITER stays "~:~" for the replies that other threads build meanwhile.

        aryValue = Split(value, "|")
        order_code = aryValue(0)
        accode = aryValue(1)
        contractCode = aryValue(2)
        reqTime = ""
        If (aryValue(3).Trim.Length > 0) Then
            Try
                ' The 12-hour request time is rewritten as zero-padded 24-hour time, so "3:4:5 PM"
                ' in the time part becomes "15:04:05". If the text does not fit the pattern, the
                ' raw field is kept instead.
                reqTime = Date.ParseExact(aryValue(3), "MM/d/yyyy  h\:m\:s tt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("MM/d/yyyy HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Catch ex As Exception
                reqTime = aryValue(3)
            End Try
        Else
            ' Empty or whitespace-only text is passed through unchanged, so reqTime may be blank
            ' or spaces.
            reqTime = aryValue(3)
        End If
        invtype = CInt(aryValue(4))
        price = CDbl(aryValue(5))
        quantity = CInt(aryValue(6))
        minQuantity = CInt(aryValue(7))
        exp_date = ""
        If (aryValue(8).Trim.Length > 0) Then
            Try
                exp_date = Date.ParseExact(aryValue(8), "MM/d/yyyy  h\:m\:s tt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("MM/d/yyyy HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            Catch ex As Exception
                exp_date = aryValue(8)
            End Try

            ' Date.Parse reads the normalised text with the current thread culture. When the year
            ' comes out as 1900, the expiry is replaced by "-". Unparsable text is left as it is
            ' because the Catch is empty.
            Try
                Dim d1 As Date = Date.Parse(exp_date)
                Dim kk As Integer = d1.Year
                If (d1.Year = 1900) Then
                    exp_date = "-"
                End If
            Catch ex As Exception

            End Try
        Else
            exp_date = aryValue(8)
        End If

        transa = aryValue(9)
        unit = aryValue(10)
        validity = CInt(aryValue(11))
        stopPrice = CDbl(aryValue(12))
        round_lot = aryValue(13)
        trade_type = aryValue(14)
        ton_lot = aryValue(15)
        ' The session flag falls back to 2 whenever field 16 is not numeric.
        sessionFlag = 2
        If (IsNumeric(aryValue(16))) Then
            sessionFlag = CInt(aryValue(16))
        Else
            sessionFlag = 2
        End If
        condition = aryValue(17)
        ordType = CInt(aryValue(18))

        ' The trade code is plain concatenation of fields 9 and 13, so "X" and "Y" give "XY".
        tradeCode = transa & round_lot
        ' Numeric fields go back to text through CStr, which follows the current culture. A price
        ' of 1234.5 becomes "1234,5" where the comma is the decimal separator.
        rc = clsFutOrders.UpdateTrade(CLng(order_code), accode, contractCode, reqTime, invtype, _
                CStr(price), CStr(quantity), CStr(minQuantity), exp_date, unit, _
                CStr(validity), CStr(stopPrice), tradeCode, trade_type, _
                ton_lot, sessionFlag, condition, ordType, False)

        ' An empty result list sends nothing.
        If (rc.Count > 0) Then
            Dim tOrder As clsFutOrders
            For Each tOrder In rc
                Dim statusF As String = ""
                ' A status code not listed here leaves statusF empty, and the record then carries
                ' "Status=" with no value.
                Select Case tOrder.status
                    Case "OPNO"
                        statusF = "ORDER_RECEIVED"
                    Case "PANO"
                        statusF = "PENDING_APPROVE"
                    Case "OPOG"
                        statusF = "PENDING"
                    Case "OSOG"
                        statusF = "OUTSTANDING"
                    Case "RJOG"
                        statusF = "REJECTED"
                    Case "PWNO"
                        statusF = "PENDING_WITHDRAW"
                    Case "WDOG"
                        statusF = "WITHDRAW"
                    Case "DNOG"
                        statusF = "DONE"
                    Case "PDOG"
                        statusF = "PARTIAL_DONE"
                    Case "RM"
                        statusF = "FINISH"
                End Select
                Dim buySell As String = ""
                ' Any buy value other than 1 is reported as "A".
                If (tOrder.buy = 1) Then
                    buySell = "B"
                Else
                    buySell = "A"
                End If
                Dim typeOrder As String = ""
                ' Only order type 2 is LIMIT_ORDER here; every other value is reported as
                ' AUCTION_ORDER.
                If (tOrder.orderType = 2) Then
                    typeOrder = "LIMIT_ORDER"
                Else
                    typeOrder = "AUCTION_ORDER"
                End If
                ' The separator is reset on each pass because it is set to "~:~" after the record
                ' is built. Without this, the second and later records would be joined with "~:~".
                DELIMITER = "|"

                strbuilSend.Append(String.Concat("ONo=", tOrder.orderNo, DELIMITER, "AC=", tOrder.accountNo, DELIMITER, _
                    "CtCode=", tOrder.contractCode, DELIMITER, "OrdTime=", tOrder.orderTime, DELIMITER, _
                    "Side=", buySell, DELIMITER, "Price=", tOrder.price, DELIMITER, "OrdQty=", tOrder.orderQuantity, DELIMITER, _
                    "PtQty=", tOrder.partialQuantity, DELIMITER))

                strbuilSend.Append(String.Concat("ExeTime=", tOrder.executedTime, DELIMITER, "RefNo=", tOrder.referenceNo, DELIMITER, _
                    "ExePrice=", tOrder.executedPrice, DELIMITER, "Status=", statusF, DELIMITER, _
                    "InBy=", tOrder.inputBy, DELIMITER, "WDBy=", tOrder.withdrawnBy, DELIMITER))

                ' The T1Ord flag comes from the incoming field 18, not from the order object, so
                ' every record from one message gets the same flag: 512 gives "T+1", anything else
                ' "T".
                strbuilSend.Append("OrdType=" & typeOrder & DELIMITER & "Msg=" & tOrder.message & DELIMITER & "T1Ord=" & IIf(ordType = 512, "T+1", "T"))

                DELIMITER = "~:~"

                ' Logging happens before truncation, so the file keeps the complete record.
                writeCallBackLog(strbuilSend.ToString, False, "FutCBMsg.txt")

                ' The record is capped at 254 characters before sending. A 300-character record
                ' loses its last 46 characters, which drops trailing fields such as Msg and T1Ord.
                If (strbuilSend.Length > 254) Then
                    strbuilSend.Length = 254
                End If
                cDCr2dde.StatusCallBack(FUTADV, "FUT_CB", "CB", strbuilSend.ToString)
                ' Clearing the builder lets the next order start from an empty record.
                strbuilSend.Length = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fields 0 to 21 are read by index, so at least 22 are needed. Most numeric fields are checked
    ''' with IsNumeric and fall back to 0 (2 for order type), but field 1 goes through CInt
    ''' unchecked.
    ''' </summary>
    Private Sub processFFUpdate(ByVal value As String)
        Dim accode As String
        Dim invtype As String
        Dim contractName As String
        Dim contractCode As String
        Dim refNo As String
        Dim qty As Double
        Dim price As Double
        Dim status As String
        Dim trade_date As String
        Dim order_code As String
        Dim messageDate As String
        Dim tradeCode As String
        Dim rc As ArrayList
        Dim beID As Integer
        Dim cstype As Integer
        Dim exe_date As String
        Dim ton_lot As String
        Dim mth As Integer
        Dim withdrawTime As String
        Dim orderType As Integer
        Dim strbuilSend As New StringBuilder
        Dim ordNo As String
        Dim str1 As String
        Dim str2 As String
        Dim DELIMITER As String = "|" ' This handler's own separator: the shared DELIMITER stays "~:~" for the replies that other threads build meanwhile.

        Dim strList() As String = Split(value, "|")
        order_code = strList(0)
        ordNo = strList(1)
        ' An order number of 0 in field 1 is replaced by the order code from field 0.
        If (CInt(strList(1)) = 0) Then
            ordNo = order_code
        End If
        tradeCode = CStr(strList(2))
        contractName = CStr(strList(3))
        refNo = "0"
        If (IsNumeric(strList(4))) Then
            ' The CStr(CInt()) round trip normalises the text: "00123" becomes "123", and "12.6"
            ' rounds to "13".
            refNo = CStr(CInt(strList(4)))
        End If
        accode = "0"
        If (IsNumeric(strList(5))) Then
            accode = CStr(CInt(strList(5)))
        End If

        ' The investor type is upper-cased before it is stored, so "abc" arrives as "ABC".
        invtype = strList(6).ToUpper
        contractCode = strList(7)
        beID = 0
        If (IsNumeric(strList(8))) Then
            beID = CInt(strList(8))
        End If
        cstype = 0
        If (IsNumeric(strList(9))) Then
            cstype = CInt(strList(9))
        End If
        mth = 0
        If (IsNumeric(strList(10))) Then
            mth = CInt(strList(10))
        End If
        price = 0
        If (IsNumeric(strList(11))) Then
            price = CDbl(strList(11))
        End If
        qty = 0
        If (IsNumeric(strList(12))) Then
            qty = CDbl(strList(12))
        End If
        orderType = 2
        If (IsNumeric(strList(13))) Then
            orderType = CInt(strList(13))
        Else
            orderType = 2
        End If

        exe_date = ""
        Try
            If (strList(14).Trim.Length > 0) Then
                Try
                    ' An exact match on the "MMM d yyyy h:mtt" shape keeps only the time, so
                    ' "3:7PM" becomes "03:07:00 PM" and the date is dropped. If that fails, a
                    ' general invariant parse keeps the date as "yyyy-MM-dd HH:mm:ss". The outer
                    ' Catch keeps the raw text when both parses fail, so ExeTime can arrive in any
                    ' of three shapes.
                    exe_date = Date.ParseExact(strList(14), "MMM d yyyy  h\:mtt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("hh\:mm\:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Catch
                    exe_date = Date.Parse(strList(14), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("yyyy-MM-dd HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                End Try
            Else
                exe_date = strList(14)
            End If
        Catch ex As Exception
            exe_date = strList(14)
        End Try

        ' The trade date goes through the same three-step parse as the execution date, with the
        ' same output shapes.
        trade_date = ""
        Try
            If (strList(15).Trim.Length > 0) Then
                Try
                    trade_date = Date.ParseExact(strList(15), "MMM d yyyy  h\:mtt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("hh\:mm\:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Catch
                    trade_date = Date.Parse(strList(15), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("yyyy-MM-dd HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                End Try
            Else
                trade_date = strList(15)
            End If
        Catch ex As Exception
            trade_date = strList(15)
        End Try

        ' The withdraw time uses the same three-step parse. An empty field stays empty.
        withdrawTime = ""
        Try
            If (strList(16).Trim.Length > 0) Then
                Try
                    withdrawTime = Date.ParseExact(strList(16), "MMM d yyyy  h\:mtt", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("hh\:mm\:ss tt", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                Catch
                    withdrawTime = Date.Parse(strList(16), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces).ToString("yyyy-MM-dd HH\:mm\:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                End Try
            Else
                withdrawTime = strList(16)
            End If
        Catch ex As Exception
            withdrawTime = strList(16)
        End Try

        status = strList(17)
        messageDate = strList(18)
        str1 = strList(19)
        str2 = strList(20)
        ton_lot = strList(21)

        ' The state, month, price and quantity values are passed back as text via CStr, so the
        ' culture-dependent conversion noted for the FUT handler also applies here.
        rc = clsFutOrders.UpdateFFTrade(order_code, ordNo, tradeCode, contractName, _
                refNo, accode, invtype, contractCode, beID, CStr(cstype), CStr(mth), _
                CStr(price), CStr(qty), orderType, exe_date, _
                trade_date, withdrawTime, status, messageDate, str1, str2, ton_lot, False)

        If (rc.Count > 0) Then
            Dim tOrder As clsFutOrders
            For Each tOrder In rc
                Dim statusF As String = ""
                ' "PW" and "WP" both map to PENDING_WITHDRAW. A code not listed leaves statusF
                ' empty.
                Select Case tOrder.status
                    Case "PE"
                        statusF = "PENDING_APPROVE"
                    Case "OP"
                        statusF = "PENDING"
                    Case "OR"
                        statusF = "OUTSTANDING"
                    Case "PD"
                        statusF = "PARTIAL_DONE"
                    Case "DN"
                        statusF = "DONE"
                    Case "PW"
                        statusF = "PENDING_WITHDRAW"
                    Case "WP"
                        statusF = "PENDING_WITHDRAW"
                    Case "WD"
                        statusF = "WITHDRAW"
                    Case "RJ"
                        statusF = "REJECTED"
                    Case "RM"
                        statusF = "FINISH"
                End Select
                Dim buySell As String = ""
                If (tOrder.buy = 1) Then
                    buySell = "B"
                Else
                    buySell = "A"
                End If
                Dim typeOrder As String = ""
                ' An order type outside the seven listed values leaves typeOrder empty in the
                ' record.
                Select Case tOrder.orderType
                    Case 2
                        typeOrder = "LIMIT_ORDER"
                    Case 1
                        typeOrder = "MARKET_ORDER"
                    Case 5
                        typeOrder = "STOP_ORDER"
                    Case 16
                        typeOrder = "STOP_LIMIT_ORDER"
                    Case 50
                        typeOrder = "GTC_STOP_LIMIT_ORDER"
                    Case 51
                        typeOrder = "GTC_LIMIT_ORDER"
                    Case 52
                        typeOrder = "GTC_STOP_ORDER"
                End Select
                Dim nBQty As Long = 0
                Dim nAQty As Long = 0
                ' For live states, the order's side shows the unfilled remainder: a buy of 10 with
                ' 3 filled under "PD" gives BQty=7 and AQty=0. For rejected, withdrawn, done or
                ' pending-withdraw states, the full order quantity is shown. "RM" or an unknown
                ' code leaves both at 0.
                Select Case tOrder.status
                    Case "PE", "OP", "OR", "PD"
                        If tOrder.buy = 1 Then
                            nBQty = tOrder.orderQuantity - tOrder.partialQuantity
                            nAQty = 0
                        Else
                            nAQty = tOrder.orderQuantity - tOrder.partialQuantity
                            nBQty = 0
                        End If
                    Case "RJ", "WD", "DN", "PW", "WP"
                        If tOrder.buy = 1 Then
                            nBQty = tOrder.orderQuantity
                            nAQty = 0
                        Else
                            nAQty = tOrder.orderQuantity
                            nBQty = 0
                        End If
                End Select

                ' The separator is reset to "|" for the same reason as in the FUT handler: it is
                ' switched to "~:~" once the record is built.
                DELIMITER = "|"

                strbuilSend.Append(String.Concat("ONo=", tOrder.orderNo, DELIMITER, "RefNo=", tOrder.referenceNo, DELIMITER, _
                    "Name=", tOrder.contractName, DELIMITER, "TrCode=", tOrder.tradeCode, DELIMITER, _
                    "Mth=", tOrder.contractMonth, DELIMITER, "Yr=", tOrder.contractYear, DELIMITER, _
                    "CtCode=", tOrder.contractCode, DELIMITER))

                strbuilSend.Append(String.Concat("Status=", statusF, DELIMITER, "BQty=", nBQty, DELIMITER, _
                                                 "AQty=", nAQty, DELIMITER))

                ' ExeTime uses the exe_date parsed from this message, not a field of the order, so
                ' every record sent for one message carries the same execution time.
                strbuilSend.Append(String.Concat("Price=", tOrder.price, DELIMITER, "ExePrice=", tOrder.executedPrice, DELIMITER, _
                    "OrdType=", typeOrder, DELIMITER, "ExeTime=", exe_date, DELIMITER, _
                    "WDTime=", tOrder.withdrawnRequestTime, DELIMITER, "OrdTime=", tOrder.orderTime, DELIMITER))

                ' WDBy is the last field and gets no trailing separator.
                strbuilSend.Append(String.Concat("Msg=", tOrder.message, DELIMITER, _
                    "Accode=", tOrder.accountNo, DELIMITER, "InBy=", tOrder.inputBy, DELIMITER, _
                    "WDBy=", tOrder.withdrawnBy))
                DELIMITER = "~:~"

                ' The full untruncated record goes to FFCBMsg.txt.
                writeCallBackLog(strbuilSend.ToString, False, "FFCBMsg.txt")

                ' The 254-character cap can cut off WDBy, InBy or Accode from the end of a long
                ' record.
                If (strbuilSend.Length > 254) Then
                    strbuilSend.Length = 254
                End If
                ' The callback goes out on the FFADV topic with item "FF_CB". The builder is then
                ' cleared for the next order.
                cDCr2dde.StatusCallBack(FFADV, "FF_CB", "CB", strbuilSend.ToString)
                strbuilSend.Length = 0
            Next
        End If
    End Sub

End Class
