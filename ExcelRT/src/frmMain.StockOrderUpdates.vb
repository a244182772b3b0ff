' Receives order-update pushes from the stock, futures, FF and options feeds on the main form and
' republishes stock order updates as items through cDCr2dde. updateCallback keeps one connection
' flag per market, set from STATUS pushes and from any data arrival. It sends each P1 payload
' either into that market's buffer, when the market's blocked flag is set, or straight to its
' process routine, always while holding that market's mutex. startWDSRecover re-subscribes every
' key of a feed whose flag is down. processSTKUpdate parses a stock record, normalises its time,
' filters it by account and broker, updates the order store and publishes several formatted views
' plus running field lists.
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32
Imports System.Threading
Imports System.Text

Partial Public Class frmMain
    Inherits frmTransparentMoveResize
    Implements iSetText
    Implements iRequester


    ''' <summary>
    ''' Walks every descendant of container depth-first, but not container itself, and calls setText
    ''' on each control that implements iSetText. The failed cast on other controls throws and is
    ''' swallowed. Recursion still continues into that control's children, so an iSetText control
    ''' nested inside a plain panel is reached.
    ''' </summary>
    Private Sub setAllUserCtrlTextInCtrl(ByVal container As Control)
        Dim C As Control
        For Each C In container.Controls
            Try
                Dim iC As iSetText = CType(C, iSetText)
                iC.setText()
            Catch ex As Exception
            End Try
            setAllUserCtrlTextInCtrl(C)
        Next
    End Sub

    ''' <summary>
    ''' Re-subscribes a feed only when its connection flag is false. Each key in that market's list
    ''' is released, with True as the last argument, and then requested again with the market's FID
    ''' list. When the flag is true, or the feeder matches no case, nothing is done.
    ''' </summary>
    Public Sub startWDSRecover(ByVal feeder As String)
        Try
            Select Case feeder
                Case STKADV
                    If Not isSTKWDSconnected Then
                        For Each requestKey As String In requestSTKKeys
                            Call cDCr.release(Me, STKADV, requestKey, requestingSTKFIDs, True)
                            Call cDCr.request(Me, STKADV, requestKey, requestingSTKFIDs)
                            writeError("startWDSRecover (STKADV) : " & requestKey, False)
                        Next
                    End If
                ' STKADVCC is gated by its own isSTKCCPMPSconnected flag, which only its STATUS
                ' push sets. It shares the stock key and FID lists with STKADV.
                Case STKADVCC
                    If Not isSTKCCPMPSconnected Then
                        For Each requestKey As String In requestSTKKeys
                            Call cDCr.release(Me, STKADVCC, requestKey, requestingSTKFIDs, True)
                            Call cDCr.request(Me, STKADVCC, requestKey, requestingSTKFIDs)
                            writeError("startWDSRecover (STKADVCC) : " & requestKey, False)
                        Next
                    End If
                Case FUTADV
                    If Not isFUTWDSconnected Then
                        For Each requestKey As String In requestFUTKeys
                            Call cDCr.release(Me, FUTADV, requestKey, requestingFUTFIDs, True)
                            Call cDCr.request(Me, FUTADV, requestKey, requestingFUTFIDs)
                        Next
                    End If
                ' FUTADV and FUTADVGAME share isFUTWDSconnected and requestFUTKeys. While futures
                ' are down, recovering either feeder re-subscribes the same keys on that feeder.
                Case FUTADVGAME
                    If Not isFUTWDSconnected Then
                        For Each requestKey As String In requestFUTKeys
                            Call cDCr.release(Me, FUTADVGAME, requestKey, requestingFUTFIDs, True)
                            Call cDCr.request(Me, FUTADVGAME, requestKey, requestingFUTFIDs)
                        Next
                    End If
                Case FFADV
                    If Not isFFWDSconnected Then
                        For Each requestKey As String In requestFFKeys
                            Call cDCr.release(Me, FFADV, requestKey, requestingFFFIDs, True)
                            Call cDCr.request(Me, FFADV, requestKey, requestingFFFIDs)
                        Next
                    End If
                Case OPTADV
                    If Not isOPTPMPconnected Then
                        For Each requestKey As String In requestOPTKeys
                            Call cDCr.release(Me, OPTADV, requestKey, requestingOPTIDs, True)
                            Call cDCr.request(Me, OPTADV, requestKey, requestingOPTIDs)
                        Next
                    End If
            End Select
        Catch ex As Exception
            ' An exception from release or request ends the loop, so the remaining keys of that
            ' feed wait for the next recovery call; only the message is logged.
            writeError("Refresh - Request WDS: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Handles every feed push with one of three outcomes. The push is ignored when the form is
    ''' disposed or value is "-" or "0". A STATUS key changes the connection state. Any other key is
    ''' a data update, which is queued or processed under the market's mutex. The outer Catch
    ''' swallows anything that escapes, so the feeder never sees an exception.
    ''' </summary>
    Public Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String) Implements iRequester.updateCallback
        Try
            If IsDisposed Then Return
            If IsNothing(Me.Handle) Then Return

            ' This filter runs before the STATUS check, so a STATUS push carrying "0" or "-"
            ' leaves the flags unchanged. For example, feeder STKADV, key STATUS, fid "0", value
            ' "0" is dropped rather than marking the stock feed disconnected.
            If value = "-" OrElse value = "0" Then Return

            If key = "STATUS" _
            AndAlso feeder = STKADV Then

                ' fid "1" means up and any other fid means down. The flag drives startWDSRecover,
                ' the System item (SO_Status here) informs DDE clients, and the status bar is
                ' repainted.
                If fid = "1" Then
                    isSTKWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "SO_Status", "connected")
                Else
                    isSTKWDSconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "SO_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()

            ElseIf key = "STATUS" AndAlso feeder = STKADVCC Then
                ' The China Connect feed's link, which its recovery (startWDSRecover) reads.
                isSTKCCPMPSconnected = (fid = "1")

            ElseIf key = "STATUS" _
            AndAlso (feeder = FUTADV _
            Or feeder = FUTADVGAME) Then

                ' Both futures feeders report into one flag and one LFO_Status item, so the last
                ' status from either one decides what is shown.
                If fid = "1" Then
                    isFUTWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "LFO_Status", "connected")
                Else
                    isFUTWDSconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "LFO_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()

            ElseIf key = "STATUS" _
            AndAlso feeder = FFADV Then

                If fid = "1" Then
                    isFFWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "FFO_Status", "connected")
                Else
                    isFFWDSconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "FFO_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()

            ElseIf key = "STATUS" _
            AndAlso feeder = OPTADV Then

                If fid = "1" Then
                    isOPTPMPconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "OPO_Status", "connected")
                Else
                    isOPTPMPconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "OPO_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()

            Else
                ' Any non-STATUS push shows the feed is alive, so each branch first raises the
                ' market's flag and announces connected if it was down. Data on STKADVCC raises
                ' isSTKWDSconnected and SO_Status, not its own CC flag.
                Try
                    Select Case feeder
                        Case STKADV, STKADVCC
                            If Not isSTKWDSconnected Then
                                isSTKWDSconnected = True
                                fMain.sbMain.Refresh()
                                cDCr2dde.StatusCallBack(Nothing, "System", "SO_Status", "connected")
                            End If

                            ' The mutex is held while updateSTKBlocked is read and the value is
                            ' buffered or processed, so that choice and its effect happen as one
                            ' step per callback on this market. The Finally below releases it.
                            muxUpdateSTKBuffer.WaitOne()

                            ' Only fid P1 carries an order record. Other fids still take and
                            ' release the mutex but do nothing else.
                            Select Case fid
                                Case "P1"
                                    ' While updateSTKBlocked is set, raw values are appended to
                                    ' updateSTKBuffer in arrival order instead of being processed.
                                    If updateSTKBlocked Then
                                        updateSTKBuffer.Add(value)
                                        writeError("2) updateCallback - updateSTKBuffer ", False)
                                    Else
                                        processSTKUpdate(value)
                                        writeError("2) updateCallback - processSTKUpdate(value) ", False)
                                    End If
                            End Select

                        Case FUTADV
                            If Not isFUTWDSconnected Then
                                isFUTWDSconnected = True
                                fMain.sbMain.Refresh()
                                cDCr2dde.StatusCallBack(Nothing, "System", "LFO_Status", "connected")
                            End If

                            ' Futures follow the same pattern, with muxUpdateFUTBuffer guarding
                            ' updateFUTBlocked and updateFUTBuffer.
                            muxUpdateFUTBuffer.WaitOne()

                            Select Case fid
                                Case "P1"
                                    If updateFUTBlocked Then
                                        updateFUTBuffer.Add(value)
                                    Else
                                        processFUTUpdate(value)
                                    End If
                            End Select

                        Case FUTADVGAME
                            If Not isFUTWDSconnected Then
                                isFUTWDSconnected = True
                                fMain.sbMain.Refresh()
                                cDCr2dde.StatusCallBack(Nothing, "System", "LFO_Status", "connected")
                            End If

                            ' FUTADVGAME uses the same mutex, flag and buffer as FUTADV, so
                            ' updates from both feeders are serialised together and land in one
                            ' buffer.
                            muxUpdateFUTBuffer.WaitOne()

                            Select Case fid
                                Case "P1"
                                    If updateFUTBlocked Then
                                        updateFUTBuffer.Add(value)
                                    Else
                                        processFUTUpdate(value)
                                    End If
                            End Select

                        Case FFADV
                            If Not isFFWDSconnected Then
                                isFFWDSconnected = True
                                fMain.sbMain.Refresh()
                                cDCr2dde.StatusCallBack(Nothing, "System", "FFO_Status", "connected")
                            End If

                            ' FF and options each have their own mutex, blocked flag and buffer,
                            ' following the same pattern.
                            muxUpdateFFBuffer.WaitOne()

                            Select Case fid
                                Case "P1"
                                    If updateFFBlocked Then
                                        updateFFBuffer.Add(value)
                                    Else
                                        processFFUpdate(value)
                                    End If
                            End Select


                        Case OPTADV
                            If Not isOPTPMPconnected Then
                                isOPTPMPconnected = True
                                fMain.sbMain.Refresh()
                                cDCr2dde.StatusCallBack(Nothing, "System", "OPO_Status", "connected")
                            End If

                            muxUpdateOPTBuffer.WaitOne()

                            Select Case fid
                                Case "P1"
                                    If updateOPTBlocked Then
                                        updateOPTBuffer.Add(value)
                                    Else
                                        processOPTUpdate(value)
                                    End If
                            End Select

                    End Select

                Catch exin As Exception
                    writeError("updateCallback:in - " & exin.Message, False)
                Finally
                    ' Only the mutex of this feeder's market was taken.
                    Select Case feeder
                        ' Each release matches the WaitOne taken for the same feeder above. A
                        ' feeder that matches none of these cases took no mutex and releases none.
                        Case STKADV, STKADVCC : muxUpdateSTKBuffer.ReleaseMutex()
                        Case FUTADV, FUTADVGAME : muxUpdateFUTBuffer.ReleaseMutex()
                        Case FFADV : muxUpdateFFBuffer.ReleaseMutex()
                        Case OPTADV : muxUpdateOPTBuffer.ReleaseMutex()
                    End Select
                End Try
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns one P1 stock record, with fields separated by "~:~", into DDE items. It drops a record
    ''' whose order number is not positive, that a SATS user may not see, or whose broker is neither
    ''' brokerID nor ccBrokerID. Surviving records update the order store and are published on topic
    ''' STK_CB or STKCC_CB. A non-numeric ONo or DnPrice throws and is swallowed. For DnPrice this
    ''' happens after UpdateStatus has run, so the store changes but nothing is published.
    ''' </summary>
    Private Sub processSTKUpdate(ByVal value As String)
        Try
            Dim OrdTime As String
            Dim AC, orderRef, orderSeq, key, OutQty As String
            Dim DnPrice, DnQty, RedQty, RejQty As String
            Dim Msg As String
            Dim APIK, Bkr As String
            Dim ONo As String
            Dim BBkr As String
            Dim ABkr As String
            Dim sts, StkCode, Side As String
            Dim InMsgRef As String
            Dim InNum As String
            Dim WDBy As String
            Dim InputBy As String
            Dim OTime As String

            Dim ccSettlementCbs As Boolean
            Dim ccSettCur As String
            Dim bidPriceStr As String
            Dim ordPrice As String

            Dim sb As New StringBuilder
            ' This handler's own separator ("~:~" for the record, "|" for the message): the shared
            ' DELIMITER stays "~:~" for the replies that other threads build meanwhile.
            Dim DELIMITER As String = "~:~"

            writeError("1) inside - processSTKUpdate", False)

            Dim updates() As String = Split(value, DELIMITER)
            ' At least 25 fields (indices 0 to 24) are required. A record with 20 separators has
            ' UBound 20 and is ignored. Fields beyond index 24 appear only in the raw D item.
            If UBound(updates) < 24 Then Return

            APIK = updates(0)
            ONo = updates(1)
            orderRef = updates(2)
            orderSeq = updates(3)
            AC = updates(4)
            StkCode = updates(5)
            Side = updates(6)
            Dim orderQty As String = updates(7)
            ordPrice = updates(8)
            bidPriceStr = updates(9)

            Dim orderTime As String = String.Empty
            Dim milli As String = String.Empty
            Try
                ' Field 10 is split on spaces. The token containing a colon is taken as the clock
                ' time, and a token containing 午 or an M in any case is taken as the AM/PM marker.
                ' A later token overrides an earlier one.
                Dim fullTimeStr() As String = Split(updates(10), " ")
                Dim i As Integer = 0
                While i <= fullTimeStr.Length - 1
                    If fullTimeStr(i).IndexOf(":") <> -1 Then
                        orderTime = fullTimeStr(i)
                    ElseIf fullTimeStr(i).IndexOf("午") <> -1 OrElse fullTimeStr(i).ToUpper.IndexOf("M") <> -1 Then
                        milli = fullTimeStr(i)
                    End If

                    i += 1
                End While

                Dim strHour() As String = Split(orderTime, ":")
                Dim Hour As Integer = CInt(strHour(0))
                ' Converts to 24-hour time. "3:05:10 PM" has hour 3 and becomes "15:05:10".
                ' "12:30:00 AM" becomes "00:30:00". "12:30:00 PM" stays as it is. Any other time
                ' with an hour below 10 is padded, so "9:05:10 AM" becomes "09:05:10". 下午 and 上午
                ' are treated like PM and AM.
                If milli = "PM" OrElse milli = "下午" Then
                    If Hour < 12 Then
                        Hour += 12
                        orderTime = CInt(Hour) & orderTime.Substring(orderTime.IndexOf(":"))
                    End If
                ElseIf (milli = "AM" OrElse milli = "上午") AndAlso Hour = 12 Then
                    orderTime = "00" & orderTime.Substring(orderTime.IndexOf(":"))
                Else
                    If Hour < 10 Then
                        orderTime = "0" & orderTime
                    End If
                End If

                If orderTime = "" Then orderTime = updates(10)
            Catch ex As Exception
                writeError("Stock split time - " & ex.Message, False)
                ' If there is no colon token, CInt on the empty hour throws, so this fallback
                ' keeps the raw field 10 text. The same happens for a non-numeric hour.
                orderTime = updates(10)
            End Try
            OrdTime = orderTime

            DnPrice = updates(11)
            DnQty = updates(12)
            RedQty = updates(13)
            RejQty = updates(14)
            Msg = updates(15)
            key = updates(16)
            InputBy = updates(17).Trim
            ' OTime repeats the normalised time, which is published in both the B and C parts.
            OTime = OrdTime
            BBkr = updates(18)
            ABkr = updates(19)
            OutQty = updates(20)
            WDBy = updates(21).Trim

            InNum = updates(22)
            Bkr = updates(23)
            InMsgRef = updates(24)

            writeError("2) inside - processSTKUpdate", False)
            ' CDbl on a non-numeric ONo throws and is swallowed below. Zero or a negative number
            ' skips publishing entirely.
            If CDbl(ONo) > 0 Then
                If SATSuserType Then
                    ' For a SATS user, a record whose account getAccount does not return is shown
                    ' only if this user entered the order; a returned account passes.
                    If IsNothing(SATScAct.getAccount(AC)) Then
                        If InputBy <> SATSUserID Then Return
                    End If
                End If
                writeError("3) inside - processSTKUpdate", False)
                ' A Bkr equal to ccBrokerID selects the China Connect path. Otherwise the record
                ' must belong to brokerID or it is dropped.
                ccSettlementCbs = (ccBrokerID = Bkr)
                If ccSettlementCbs = False _
                   AndAlso brokerID <> Bkr Then
                    Return
                End If
                Dim C As String = IIf(ccSettlementCbs = True, "STKCC_CB", "STK_CB")

                If ccSettlementCbs = True Then
                    ' ccSettCur is only ever set to empty here, so SettleCur is published without
                    ' a value.
                    ccSettCur = String.Empty

                    ' For a CC record whose code maps to "ASZR" in ccStockMarketLUT, ".SZ" is
                    ' appended. The suffixed code is what A, C_, the CB message and the Code list
                    ' carry.
                    If Object.Equals(ccStockMarketLUT(StkCode), "ASZR") Then StkCode = StkCode & ".SZ"
                End If

                ' sts starts empty and is passed to UpdateStatus. Whatever it holds afterwards is
                ' published as Status and appended to the status list.
                sts = ""
                If ccSettlementCbs = True Then
                    stockCCOrders.UpdateStatus(ONo, orderRef, APIK, OutQty, bidPriceStr, sts, orderQty, DnQty, DnPrice, RedQty)
                Else
                    stockOrders.UpdateStatus(ONo, orderRef, APIK, OutQty, bidPriceStr, sts, orderQty, DnQty, DnPrice, RedQty)
                End If

                DELIMITER = "|"
                ' A, B and C_ split one update into three "key=value|" messages. A and B end with
                ' a trailing "|", and C_ adds SettleCur for CC records. B carries DnPrice
                ' unformatted.
                Dim A As String = "ONo=" & ONo & DELIMITER & _
                                  "ORef=" & orderRef & DELIMITER & _
                                  "OSeq=" & orderSeq & DELIMITER & _
                                  "AC=" & AC & DELIMITER & _
                                  "StkCode=" & StkCode & DELIMITER & _
                                  "Side=" & Side & DELIMITER & _
                                  "Qty=" & orderQty & DELIMITER

                Dim B As String = "OTime=" & OrdTime & DELIMITER & _
                                  "DnPrice=" & DnPrice & DELIMITER & _
                                  "DnQty=" & DnQty & DELIMITER & _
                                  "RedQty=" & RedQty & DELIMITER & _
                                  "RJQty=" & RejQty & DELIMITER & _
                                  "Msg=" & Msg & DELIMITER & _
                                  "AE=" & key & DELIMITER

                Dim C_ As String
                If ccSettlementCbs = True Then
                    C_ = "InputBy=" & InputBy & DELIMITER & _
                              "OTime=" & OTime & DELIMITER & _
                              "BBkr=" & BBkr & DELIMITER & _
                              "ABkr=" & ABkr & DELIMITER & _
                              "OSQty=" & OutQty & DELIMITER & _
                              "WDBy=" & WDBy & DELIMITER & _
                              "InNum=" & InNum & DELIMITER & _
                              "BkID=" & Bkr & DELIMITER & _
                              "InMsgRef=" & InMsgRef & DELIMITER & _
                              "Status=" & sts & DELIMITER & _
                              "SettleCur=" & ccSettCur
                Else
                    C_ = "InputBy=" & InputBy & DELIMITER & _
                              "OTime=" & OTime & DELIMITER & _
                              "BBkr=" & BBkr & DELIMITER & _
                              "ABkr=" & ABkr & DELIMITER & _
                              "OSQty=" & OutQty & DELIMITER & _
                              "WDBy=" & WDBy & DELIMITER & _
                              "InNum=" & InNum & DELIMITER & _
                              "BkID=" & Bkr & DELIMITER & _
                              "InMsgRef=" & InMsgRef & DELIMITER & _
                              "Status=" & sts
                End If

                ' The CB message is a condensed form. It adds OrdPrice and drops OSeq, OTime, AE,
                ' InputBy and the broker fields.
                sb.Append("ONo=" & ONo & DELIMITER & _
                              "ORef=" & orderRef & DELIMITER & _
                              "AC=" & AC & DELIMITER & _
                              "StkCode=" & StkCode & DELIMITER & _
                              "Side=" & Side & DELIMITER & _
                              "Qty=" & orderQty & DELIMITER & _
                              "OrdPrice=" & ordPrice & DELIMITER)

                ' Only this message formats DnPrice to three decimals, so "12.5" becomes "12.500".
                ' CDec throws on non-numeric text before anything is published.
                sb.Append("DnPrice=" & String.Format("{0:0.000}", CDec(DnPrice)) & DELIMITER & _
                            "DnQty=" & DnQty & DELIMITER & _
                            "RedQty=" & RedQty & DELIMITER & _
                            "RJQty=" & RejQty & DELIMITER & _
                            "Msg=" & Msg & DELIMITER)

                If ccSettlementCbs = True Then
                    sb.Append("OSQty=" & OutQty & DELIMITER & _
                            "WDBy=" & WDBy & DELIMITER & _
                            "Status=" & sts & DELIMITER & _
                            "SettleCur=" & ccSettCur)
                Else
                    sb.Append("OSQty=" & OutQty & DELIMITER & _
                            "WDBy=" & WDBy & DELIMITER & _
                            "Status=" & sts)
                End If

                ' Restores "~:~" so the running lists below use the record separator rather than
                ' "|".
                DELIMITER = "~:~"

                writeError("3.5) inside - processSTKUpdate : " & sb.ToString, False)
                ' Publishes CB, then A to E, all with feeder STKADV even for CC records; only
                ' topic C tells the two apart. D is the raw record and E is fixed text.
                cDCr2dde.StatusCallBack(STKADV, C, "CB", sb.ToString)

                cDCr2dde.StatusCallBack(STKADV, C, "A", A)
                cDCr2dde.StatusCallBack(STKADV, C, "B", B)
                cDCr2dde.StatusCallBack(STKADV, C, "C", C_)
                cDCr2dde.StatusCallBack(STKADV, C, "D", value)
                cDCr2dde.StatusCallBack(STKADV, C, "E", "INPUT_OK_Testing_Ixbelio")

                ' CC records are logged to CcCBMsg.txt, and the rest to writeCallBackLog's default
                ' file.
                If ccSettlementCbs = True Then
                    writeCallBackLog(sb.ToString, False, "CcCBMsg.txt")
                Else
                    writeCallBackLog(sb.ToString, False)
                End If


                writeError("4) inside - processSTKUpdate", False)
                ' The STK_CB_ builders persist across calls and are not cleared here, so each item
                ' republishes the whole history. After orders R1 and then R2, OrderRef is
                ' "R1~:~R2~:~". Entries appended by one call line up by position across the lists.
                ' CC and non-CC records share these lists.
                STK_CB_OrderRef.Append(orderRef & DELIMITER)
                STK_CB_Status.Append(sts & DELIMITER)

                cDCr2dde.StatusCallBack(STKADV, C, "OrderRef", STK_CB_OrderRef.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "Status", STK_CB_Status.ToString)

                STK_CB_OutQty.Append(OutQty & DELIMITER)
                STK_CB_DNQty.Append(DnQty & DELIMITER)
                STK_CB_DNPrice.Append(DnPrice & DELIMITER)
                STK_CB_ReduceQty.Append(RedQty & DELIMITER)
                STK_CB_RJQty.Append(RejQty & DELIMITER)
                STK_CB_StkCode.Append(StkCode & DELIMITER)
                STK_CB_Side.Append(Side & DELIMITER)

                ' Each list item is republished in full under the current topic C, so both topics
                ' receive the same combined history.
                cDCr2dde.StatusCallBack(STKADV, C, "OutQty", STK_CB_OutQty.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "DnQty", STK_CB_DNQty.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "DnPrc", STK_CB_DNPrice.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "RedQty", STK_CB_ReduceQty.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "RejQty", STK_CB_RJQty.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "Code", STK_CB_StkCode.ToString)
                cDCr2dde.StatusCallBack(STKADV, C, "Side", STK_CB_Side.ToString)


                writeError("5) inside - processSTKUpdate", False)
            End If
        Catch ex As Exception
        End Try
    End Sub


End Class
