' Serves two DDE commands: one streams minute bars for a local futures code back through status
' callbacks, and the other submits stock option quote requests with a per-code rate limit. Each
' command checks login, permission and account id in that order, then answers through Response
' with COMMAND_SUCCESS or COMMAND_FAIL plus a reason. The minute-bar command either relays
' day-back history record by record or, for intraday, pages the day's bars from the server, fills
' empty minutes with flat zero-volume bars and writes each line to a recover log. The quote
' command keeps quoteReqList, a map from code to last request time, which OATS_QReqChkSend and
' OATS_QReqUpdate stamp and OATS_QReqRmvOld prunes after each request.
Imports System.Globalization
Imports System.Text

Partial Module modDDECmdProceed

    ''' <summary>
    ''' Needs Code and Type (INTRADAY or HISTORICAL, any case) in param. Each bar goes out as one
    ''' TORRITO_HIST status line of the form Time=..|Open=..|High=..|Low=..|Close=..|Vol=.., cut to
    ''' 254 characters, and the stream ends with a FINISHED line and a success reply.
    ''' </summary>
    Private Sub DDE_GETHISTMINUTETORRITO(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim hTable As Hashtable = mapParamToHash(param)

        ' The checks run in a fixed order, and only the first failing one is reported.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If
        If Not haveTorriTo Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If
        If FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' recover log
        If hTable.ContainsKey("Type") AndAlso CStr(hTable("Type")).ToUpper() = "HISTORICAL" Then
            ' This runs before Code and Type are validated, so a request that is later rejected
            ' still makes this log call. Any Type other than HISTORICAL, including a missing or
            ' invalid one, picks LFHist.txt.
            writeFullRecoverLog("", True, "LFDayBackHist.txt")
        Else
            writeFullRecoverLog("", True, "LFHist.txt")
        End If
        ' end of recover log

        If hTable.ContainsKey("Code") AndAlso hTable.ContainsKey("Type") Then

            Dim code As String = CStr(hTable("Code"))
            Dim tType As String = CStr(hTable("Type"))
            Dim bHistorical As Boolean = False
            ' 14 is both the default and the upper bound of the day count. Days=20 is clamped to
            ' 14, Days=3 stays 3, and a zero or negative value keeps 14. A non-numeric Days makes
            ' CInt throw.
            Dim HistDiff As Integer = 14
            If String.Equals(tType.ToUpper(), "INTRADAY") Then
                ' default parameter

            ElseIf String.Equals(tType.ToUpper(), "HISTORICAL") Then
                bHistorical = True
                If hTable.ContainsKey("Days") Then
                    If CInt(hTable("Days")) > 0 Then
                        HistDiff = CInt(hTable("Days"))
                        If HistDiff > 14 Then HistDiff = 14
                    End If
                End If
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_TYPE" & DELIMITER & value)
                Exit Sub
            End If

            If bHistorical Then
                Dim sBld As New StringBuilder
                Dim vDel As Object = "|"
                ' The reply holds records separated by ~%~, each with fields separated by ~:~ in
                ' the order time, open, high, low, close, volume. Records with fewer than six
                ' fields are skipped.
                Dim sHist As String = DDESws.GetHistoryByDate(code.ToUpper(), HistDiff)

                Dim odata() As String = Split(sHist, "~%~")
                Dim oBlock() As Object
                Dim recoverBld As New StringBuilder
                For Each line As String In odata
                    oBlock = Split(line, "~:~")
                    If oBlock.Length > 5 Then
                        Dim aDTTM As DateTime = DateTime.Parse(CStr(oBlock(0)))

                        ' The sent time is one minute before the record's time, so 10:31 goes out
                        ' as 10:30:00, the same shift the intraday path applies.
                        sBld.Append("Time=").Append(aDTTM.AddMinutes(-1).ToString("dd/MM/yyyy HH:mm:ss")).Append(vDel).Append("Open=").Append(oBlock(1)).Append(vDel).Append("High=").Append(oBlock(2)).Append(vDel) _
                        .Append("Low=").Append(oBlock(3)).Append(vDel).Append("Close=").Append(oBlock(4)).Append(vDel).Append("Vol=").Append(oBlock(5))

                        ' The recover log gets the full line, before the 254-character cut applied
                        ' for the callback.
                        recoverBld.Append(sBld.ToString()).Append(Environment.NewLine)
                        If sBld.Length > 254 Then
                            sBld.Length = 254
                        End If
                        cDCr2dde.StatusCallBack(FUTADV, "Trade", "TORRITO_HIST", sBld.ToString())
                        sBld.Length = 0
                    End If
                Next

                ' Drops the newline after the last line. With no usable records the builder is
                ' empty and nothing is trimmed.
                If recoverBld.Length - Environment.NewLine.Length > 0 Then
                    recoverBld.Length = recoverBld.Length - Environment.NewLine.Length
                End If
                writeFullRecoverLog(recoverBld.ToString(), False, "LFDayBackHist.txt")
                recoverBld.Length = 0

            Else
                ' Each intraday bar spans six ~-separated fields in ah: open, high, low, close,
                ' volume and time. HistDiff2 is that stride.
                Dim HistDiff2 As Integer = 6
                Dim startPos As Long = 0
                Dim TS_s As TimeSpan, TS_e As TimeSpan

                Dim listLocalTime As New ArrayList     ' between 0900 ~ 0600, store all the starting and ending local time for each trading section
                Dim listServerTime As New ArrayList     ' convert the local time to time as appeared on server for data query

                ' An empty market-hours reply fails with INVALID_WS_RES before any bar is sent.
                Dim sTradeTime As String = DDESws.GetLFHistMkHours()
                If sTradeTime = String.Empty Then
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_WS_RES" & DELIMITER & value)
                    Exit Sub
                End If
                Dim sArray() As String = Split(sTradeTime, "~%~")

                ' A market-hours entry is kept only if it has exactly two ~:~ fields. Both fields
                ' are parsed as TimeSpan and stored as a pair in their original order.
                For Each trad As String In sArray
                    Dim sTArray() As String = Split(trad, "~:~")
                    If sTArray.Length = 2 Then
                        TS_e = TimeSpan.Parse(sTArray(0))
                        TS_s = TimeSpan.Parse(sTArray(1))
                        listLocalTime.Add(New TimeSpan() {TS_e, TS_s})
                    End If
                Next

                Dim sResp As String, serverTime As String
                Dim DTTM_ST As DateTime

                ' find all the start and ending time on server
                Dim cTS_s As TimeSpan
                Dim cTS_e As TimeSpan
                ' Builds one pair per section for the gap after it. The gap runs from the
                ' section's second value plus one minute to the next section's first value. For
                ' the last section it runs from its second value plus two minutes to 1.06:00.
                ' Times after midnight are later compared as a day plus the hour, so this timeline
                ' runs from 09:00 to 30:00.
                For i As Integer = 0 To listLocalTime.Count - 1
                    If Not i = listLocalTime.Count - 1 Then
                        cTS_s = CType(CType(listLocalTime(i), TimeSpan())(1), TimeSpan)
                        ' add a grace period to cover up any incomplete data period
                        cTS_s = cTS_s.Add(TimeSpan.FromMinutes(1))

                        cTS_e = CType(CType(listLocalTime(i + 1), TimeSpan())(0), TimeSpan)
                    Else
                        cTS_s = CType(CType(listLocalTime(i), TimeSpan())(1), TimeSpan)
                        ' add a grace period to cover up any incomplete data period
                        cTS_s = cTS_s.Add(TimeSpan.FromMinutes(2))

                        cTS_e = New TimeSpan(1, 6, 0, 0)
                    End If

                    listServerTime.Add(New TimeSpan() {cTS_s, cTS_e})
                Next

                ' Get server time of now
                serverTime = DDESws.FATS_SynTime()

                Try
                    ' Server time is parsed as month/day with AM/PM. Any other form falls back to
                    ' CDate under the current culture, which throws if that also fails.
                    DTTM_ST = DateTime.ParseExact(serverTime, "M/d/yyyy h:mm:ss tt", CultureInfo.InvariantCulture)
                Catch ex As Exception
                    DTTM_ST = CDate(serverTime)
                End Try

                ' try to be more accurate, by synchronizing with local time
                DTTM_ST = DTTM_ST.Add(DateTime.Now.Subtract(DateTime.UtcNow))

                ' By this point DTTM_ST holds server time shifted by the local UTC offset. Times
                ' from 00:00 to 06:00 belong to the trading day that began at 09:00 the day
                ' before. For example, 02:30 on the 5th gives ST 1.02:30 and ET 09:00 on the 4th,
                ' while 14:00 gives ET 09:00 the same day.
                Dim ST As TimeSpan = DTTM_ST.TimeOfDay()
                Dim ET As DateTime

                ' figure out starting time to query, based on the time of day
                If (ST.CompareTo(TimeSpan.FromHours(0)) >= 0) AndAlso (ST.CompareTo(TimeSpan.FromHours(6)) <= 0) Then
                    ST = ST.Add(TimeSpan.FromDays(1))
                    ET = DTTM_ST.Date().AddDays(-1).AddHours(9)
                Else
                    ET = DTTM_ST.Date().AddHours(9)
                End If

                ' If now falls strictly inside a gap, the query end is pulled back to that gap's
                ' start on the trading day, so no minutes after the last session are requested.
                For Each secTime As TimeSpan() In listServerTime
                    If (ST.CompareTo(secTime(0)) > 0) And (ST.CompareTo(secTime(1)) < 0) Then
                        DTTM_ST = ET.Date().AddDays(secTime(0).Days).AddHours(secTime(0).Hours).AddMinutes(secTime(0).Minutes)
                    End If
                Next

                Dim ET_B As DateTime = DTTM_ST.Date().AddHours(DTTM_ST.Hour).AddMinutes(DTTM_ST.Minute)
                ' turns out got problem on last time section (ending of DLH), use last section's ending time to solve
                sResp = DDESws.FATS_GetMinHisData(code, ET_B.AddMinutes(-1), ET_B.AddMinutes(1), startPos)
                ' Replies start with a 10-character next-page position, followed by data. A reply
                ' longer than 10 characters therefore means the two-minute window around ET_B
                ' already holds a bar, and checkEndTime decides below whether a closing bar is
                ' synthesized.
                Dim checkEndTime As Boolean = (sResp.Length > 10)
                ' Pages through the whole day from ET. The first 10 characters of each reply give
                ' the next start position, and fetching stops when it is 0. Each page's data is
                ' joined with ~ so the six-field stride stays aligned.
                sResp = DDESws.FATS_GetMinHisData(code, ET, ET_B.AddMinutes(1), startPos)
                startPos = CLng(sResp.Substring(0, 10))
                Dim lastLine As String
                If sResp.Length > 10 Then
                    lastLine = sResp.Substring(10)
                Else
                    lastLine = String.Empty
                End If
                Dim sMoreData As String
                Do Until startPos = 0
                    sResp = DDESws.FATS_GetMinHisData(code, ET, ET_B.AddMinutes(1), startPos)
                    startPos = CLng(sResp.Substring(0, 10))
                    sMoreData = sResp.Substring(10)
                    If sMoreData.Length > 0 Then
                        lastLine &= "~" & sMoreData
                    End If
                Loop
                ' split the string into minute data
                ' output, time, open, high, low, close, volume
                Dim ah As String() = Split(lastLine, "~")
                Dim lastIndex As Integer = UBound(ah)
                ' When there is data but no bar at ET_B, a flat closing bar is appended, unless
                ' the query end lies between 06:00 and 09:15. Index lastIndex - 2 is the last
                ' bar's close (with 12 fields, lastIndex is 11 and the index is 9). It is reused
                ' as open, high, low and close, with volume 0 and time ET_B.
                If Not checkEndTime AndAlso lastIndex > 0 Then
                    If Not ((DTTM_ST.TimeOfDay < New TimeSpan(9, 14, 59)) _
                        AndAlso (DTTM_ST.TimeOfDay > New TimeSpan(5, 59, 59))) Then
                        sMoreData = ah(lastIndex - HistDiff2 + 1 + 3)
                        lastLine = lastLine & "~" & sMoreData & "~" & sMoreData & "~" & sMoreData & "~" & sMoreData & "~0~" & ET_B.ToString()
                        ah = Split(lastLine, "~")
                        lastIndex = UBound(ah)
                    End If
                End If

                Dim sBld As New StringBuilder

                Dim provider As New CultureInfo("zh-TW")
                Dim sTime As String, sOpen As String, sHigh As String
                Dim sLow As String, sClose As String, sVol As String
                Dim lastClose As String = ""
                Dim dTTM As DateTime, pTTM As DateTime = DateTime.MinValue
                ' Bar i occupies ah(6i) to ah(6i+5). For 12 fields the bound CInt((11 - 5) / 6) is
                ' 1, giving bars 0 and 1. An empty lastLine splits into one empty field, which
                ' makes the bound CInt(-5/6) = -1, so no bar is sent.
                For i As Integer = 0 To CInt((lastIndex - HistDiff2 + 1) / HistDiff2)
                    sTime = "" : sOpen = "" : sHigh = "" : sLow = "" : sClose = "" : sVol = ""
                    dTTM = DateTime.MinValue
                    sTime = ah(CInt(HistDiff2 * i + 5))
                    ' A time that fails under the current culture is retried as zh-TW. If both
                    ' attempts fail, dTTM stays DateTime.MinValue.
                    Try
                        dTTM = DateTime.Parse(sTime)
                    Catch ex As Exception
                        Try
                            dTTM = DateTime.Parse(sTime, provider)
                        Catch ex1 As Exception

                        End Try
                    End Try

                    ' Filling starts from 09:14 on the first bar's date. A first bar at 09:17 is
                    ' therefore preceded by fillers stamped 09:15 and 09:16 (sent as 09:14 and
                    ' 09:15), which carry empty prices because lastClose is still empty.
                    If i = 0 Then pTTM = dTTM.Date().Add(New TimeSpan(9, 14, 0))

                    Dim dCheck As Boolean = False

                    ' A bar whose time, shifted past midnight as before, lies strictly inside any
                    ' gap except the last is dropped: it is not sent, and lastClose and pTTM keep
                    ' their values. With only one market-hours section this check is skipped.
                    If listServerTime.Count > 1 Then
                        ST = dTTM.TimeOfDay
                        If (ST.CompareTo(New TimeSpan(0, 0, 0)) >= 0) AndAlso (ST.CompareTo(New TimeSpan(6, 0, 0)) <= 0) Then
                            ST = ST.Add(New TimeSpan(1, 0, 0, 0))
                        End If

                        For listCount As Integer = 0 To listServerTime.Count - 2
                            Dim secT() As TimeSpan = CType(listServerTime(listCount), TimeSpan())
                            If dCheck = False AndAlso ST > secT(0) AndAlso ST < secT(1) Then
                                dCheck = True
                            End If
                        Next
                    End If

                    If dCheck = False Then
                        ' start the padding
                        Do Until dTTM <= pTTM.AddMinutes(1)
                            ' Each missing minute between the previous bar and this one gets a
                            ' zero-volume bar at lastClose. With a bar at 09:15 and the next at
                            ' 09:18, pTTM steps to 09:16 and 09:17, and two fillers go out before
                            ' the real bar.
                            pTTM = pTTM.AddMinutes(1)
                            Dim dCheck2 As Boolean = False

                            ST = pTTM.TimeOfDay
                            If (ST.CompareTo(New TimeSpan(0, 0, 0)) >= 0) AndAlso (ST.CompareTo(New TimeSpan(6, 0, 0)) <= 0) Then
                                ST = ST.Add(New TimeSpan(1, 0, 0, 0))
                            End If

                            For listCount As Integer = 0 To listServerTime.Count - 2
                                Dim secT() As TimeSpan = CType(listServerTime(listCount), TimeSpan())
                                ' When pTTM reaches one minute after a gap's start, it jumps to
                                ' one minute before the gap's end without sending anything. For a
                                ' gap of 13:46 to 14:30, pTTM goes from 13:47 to 14:29, so the
                                ' next step resumes at 14:30.
                                If dCheck2 = False AndAlso ST = secT(0).Add(New TimeSpan(0, 1, 0)) Then
                                    pTTM = pTTM.AddMinutes(secT(1).Subtract(secT(0)).TotalMinutes - 2)
                                    dCheck2 = True
                                End If
                            Next
                            If dCheck2 = False Then
                                sTime = pTTM.AddMinutes(-1).ToString("dd/MM/yyyy HH:mm:ss")
                                sOpen = lastClose
                                sHigh = lastClose
                                sLow = lastClose
                                sClose = lastClose
                                sVol = "0"

                                ' DELIMITER is shared module state. It is switched to | to build
                                ' the bar and set back to ~:~ afterwards, because Response builds
                                ' its replies with it.
                                DELIMITER = "|"

                                sBld.Append("Time=").Append(sTime).Append(DELIMITER).Append("Open=").Append(sOpen).Append(DELIMITER).Append("High=").Append(sHigh).Append(DELIMITER) _
                                .Append("Low=").Append(sLow).Append(DELIMITER).Append("Close=").Append(sClose).Append(DELIMITER).Append("Vol=").Append(sVol)

                                ' Like the real bars, each filler is logged in full before the
                                ' 254-character cut.
                                writeFullRecoverLog(sBld.ToString(), False, "LFHist.txt")

                                If sBld.Length > 254 Then
                                    sBld.Length = 254
                                End If
                                cDCr2dde.StatusCallBack(FUTADV, "Trade", "TORRITO_HIST", sBld.ToString())
                                DELIMITER = "~:~"
                                sBld.Length = 0
                            End If
                        Loop

                        ' send out the current data 
                        sTime = dTTM.AddMinutes(-1).ToString("dd/MM/yyyy HH:mm:ss")
                        ' Open through volume come from the first five of the bar's six fields.
                        sOpen = ah(HistDiff2 * i)
                        sHigh = ah(HistDiff2 * i + 1)
                        sLow = ah(HistDiff2 * i + 2)
                        sClose = ah(HistDiff2 * i + 3)
                        sVol = ah(HistDiff2 * i + 4)

                        DELIMITER = "|"

                        sBld.Append("Time=").Append(sTime).Append(DELIMITER).Append("Open=").Append(sOpen).Append(DELIMITER).Append("High=").Append(sHigh).Append(DELIMITER) _
                            .Append("Low=").Append(sLow).Append(DELIMITER).Append("Close=").Append(sClose).Append(DELIMITER).Append("Vol=").Append(sVol)

                        writeFullRecoverLog(sBld.ToString(), False, "LFHist.txt")

                        If sBld.Length > 254 Then
                            sBld.Length = 254
                        End If
                        cDCr2dde.StatusCallBack(FUTADV, "Trade", "TORRITO_HIST", sBld.ToString())

                        ' The sent close and this bar's time become the base for filling later
                        ' gaps.
                        lastClose = sClose
                        pTTM = dTTM
                    End If

                    ' This reset also runs for dropped bars, so DELIMITER is ~:~ when the final
                    ' reply is built.
                    DELIMITER = "~:~"
                    sBld.Length = 0
                Next
            End If
            ' FINISHED marks the end of the TORRITO_HIST stream for both types.
            cDCr2dde.StatusCallBack(FUTADV, "Trade", "TORRITO_HIST", "FINISHED")
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' DDE_QUOTEREQUESTSTOCKOPTIONS quote request for stock options
    ''' </summary>
    Private Sub DDE_QUOTEREQUESTSTOCKOPTIONS(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, ByVal cmdID As Integer, ByVal param() As String)
        Dim hTable As Hashtable = mapParamToHash(param)

        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
            Exit Sub
        End If

        If Not haveOptions Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OPTIONS_PERMISSION" & DELIMITER & value)
            Exit Sub
        End If

        If OATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
            Exit Sub
        End If

        ' check parameters 
        If hTable.ContainsKey("Code") Then
            Dim sCode As String = CStr(hTable("Code"))
            If sCode.Length > 0 Then
                ' check if quote is requested 
                If (OATS_QReqChkSend(sCode)) Then
                    ' The service answers T on success, and anything else is reported as
                    ' SUBMIT_ERROR. The throttle check before this call has already stamped this
                    ' code's time, so even a failed submit blocks the same code until more than
                    ' seven seconds pass.
                    Dim bSuccess As String = DDESws.OATS_QuoteRequest(sCode, OATSUserID)
                    If String.Equals(bSuccess, "T") Then
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
                    Else
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SUBMIT_ERROR" & DELIMITER & value)
                    End If
                Else
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "OVERUSE" & DELIMITER & value)
                End If

                ' Pruning runs after every request with a non-empty code, whatever the outcome, so
                ' quoteReqList only holds codes requested within the last seven seconds.
                OATS_QReqRmvOld()
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_CODE" & DELIMITER & value)
            End If
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the code has no entry, or when its last request was more than 7 whole
    ''' seconds ago by DateDiff, and refreshes the stored time in that case. For example, a request
    ''' at 10:00:00 followed by one at 10:00:05 gives 5 and is refused without touching the stored
    ''' time, while one at 10:00:08 gives 8 and passes.
    ''' </summary>
    Private Function OATS_QReqChkSend(ByVal iCont As String) As Boolean
        Dim oQuoteReq As Object
        Dim sendReq As Boolean

        If quoteReqList.ContainsKey(iCont) Then
            oQuoteReq = quoteReqList.Item(iCont)
            If DateDiff(DateInterval.Second, CType(oQuoteReq.LReqTime, DateTime), Now) > 7 Then
                sendReq = True
                OATS_QReqUpdate(iCont)
            Else
                sendReq = False
            End If
            oQuoteReq = Nothing
        Else
            ' no request for this code has been submitted before
            sendReq = True
            OATS_QReqUpdate(iCont)
        End If

        Return sendReq
    End Function

    ''' <summary>
    ''' Stamps Now on an existing entry through late binding, or adds a new clsOptQuoteReq keyed by
    ''' its ContCode.
    ''' </summary>
    Private Sub OATS_QReqUpdate(ByVal iCont As String)
        Dim tOptQuoteReq As clsOptQuoteReq

        If quoteReqList.ContainsKey(iCont) Then
            Dim oQuoteReq As Object
            oQuoteReq = quoteReqList.Item(iCont)
            oQuoteReq.LReqTime = Now
            oQuoteReq = Nothing
        Else
            ' no request for this code has been submitted before
            tOptQuoteReq = New clsOptQuoteReq(iCont, Now)
            quoteReqList.Add(tOptQuoteReq.ContCode, tOptQuoteReq)
        End If
    End Sub

    ''' <summary>
    ''' Collects the ContCode of each entry older than 7 seconds during the walk and removes them
    ''' only afterwards, so quoteReqList is not changed while its enumerator is in use.
    ''' </summary>
    Private Sub OATS_QReqRmvOld()
        Dim removeCount As ArrayList = New ArrayList
        Dim quoteReqListEnum As IDictionaryEnumerator
        Dim oQuoteReq As Object

        quoteReqListEnum = quoteReqList.GetEnumerator()

        Do While quoteReqListEnum.MoveNext
            oQuoteReq = quoteReqListEnum.Value
            If DateDiff(DateInterval.Second, CType(oQuoteReq.LReqTime, DateTime), Now) > 7 Then
                removeCount.Add(quoteReqListEnum.Value.ContCode)
            End If
            oQuoteReq = Nothing
        Loop

        For removeIndex As Integer = 0 To removeCount.Count - 1
            quoteReqList.Remove(removeCount.Item(removeIndex))
        Next
    End Sub
End Module
