Imports System.Threading

Partial Module modDDECmdProceed
    ''' <summary>
    ''' Guards cmdBuffer and the moment blockUpdate is cleared, so a caller that sees blockUpdate
    ''' set under this mutex can queue its command knowing ResumeBuffer will still drain it.
    ''' </summary>
    Public muxProcessBuffer As New System.Threading.Mutex
    ''' <summary>
    ''' Guards responseBuffer and blockResponse; the same thread may take it again inside
    ''' proceedResponse, because a Mutex can be acquired repeatedly by its owner.
    ''' </summary>
    Public muxResponseBuffer As New System.Threading.Mutex
    Private cmdBuffer As New clsCmdBuffer
    Private responseBuffer As New clsCmdBuffer
    ''' <summary>
    ''' True while a command is being run; ProcessCommand then queues new commands instead of
    ''' running them alongside it.
    ''' </summary>
    Private blockUpdate As Boolean = False
    Private blockResponse As Boolean = False
    Private lsTrInterval As New TimeSpan(0, 0, 0, 0, 500) 'delay interval for trade submit - .5 sec
    Private lastCCOGTrSubmitTime As New DateTime
    Private lastOGDBTrSubmitTime As New DateTime
    Public muxAccts As New System.Threading.Mutex
    Public quoteReqList As New Hashtable

    ''' <summary>
    ''' Only the "COMMAND" item, in any letter case, is handled. blockUpdate is first read without
    ''' the mutex, then read again under it, because ResumeBuffer may clear the flag between the two
    ''' reads. If it is still set, the command is queued and the sub returns. Otherwise it falls
    ''' through and the command runs on this thread.
    ''' </summary>
    Public Sub ProcessCommand(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String)
        If item.ToUpper <> "COMMAND" Then Return
        Try
            Dim busy = Volatile.Read(blockUpdate)
            If busy Then
                Try
                    muxProcessBuffer.WaitOne()
                    busy = Volatile.Read(blockUpdate)
                    If busy Then cmdBuffer.Add(hWnd, item, value)
                Catch ex As Exception
                    writeError("modDDECmdProceed - addBuffer - " & ex.Message, False)
                Finally
                    muxProcessBuffer.ReleaseMutex()
                End Try
                If busy Then Exit Sub
            End If
            proceedCmd(hWnd, item, value)
        Catch ex As Exception
            writeError("modDDECmdProceed - processCommand - " & ex.Message, False)
        End Try

    End Sub


    ''' <summary>
    ''' Sets blockUpdate before anything else so that commands arriving meanwhile are buffered; the
    ''' Finally block drains them. Invalid and expired commands get cmdID -1 because the ID may not
    ''' be parseable.
    ''' </summary>
    Private Sub proceedCmd(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, Optional ByVal isResume As Boolean = False)
        Thread.VolatileWrite(blockUpdate, True)
        Try
            ' Validation must come first: it guarantees at least two fields and an Integer first
            ' field, so the CInt and strSplit(1) below cannot fail.
            If Not validateCommand(value) Then
                Response(hWnd, item, "-1" & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_COMMAND" & DELIMITER & value)
                Exit Sub
            End If
            Dim tempTime As Object = Date.Now
            If tempTime > sessionExpTime Then
                Response(hWnd, item, "-1" & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SESSION_EXPIRED" & DELIMITER & value)
                Exit Sub
            End If
            ' Every command that passes the expiry check pushes the session expiry forward.
            ExtendSession()


            Dim str1 As String = value
            ' Mapping DELIMITER to Chr(4) lets a single-character Split work even when DELIMITER
            ' is several characters long; for example "7" & DELIMITER & "LOGIN" splits to {"7",
            ' "LOGIN"}, giving cmdID 7.
            str1 = str1.Replace(DELIMITER, Chr(4))
            Dim strSplit() As String = str1.Split(Chr(4))
            Dim cmdID As Integer = CInt(strSplit(0))
            Dim ddeCmd As String = Trim(strSplit(1))
            Select Case ddeCmd
                Case "LOGIN" : DDE_LOGIN(hWnd, item, value, cmdID, strSplit)
                Case "TRADESTOCK" : DDE_TRADESTOCK(hWnd, item, value, cmdID, strSplit)
                Case "TRADESTOCKOPTIONS" : DDE_TRADESTOCKOPTIONS(hWnd, item, value, cmdID, strSplit)
                Case "TRADETORRITO" : DDE_TRADETORRITO(hWnd, item, value, cmdID, strSplit)
                Case "TRADEFFUTURES" : DDE_TRADEFFUTURES(hWnd, item, value, cmdID, strSplit)
                Case "REDUCESTOCK" : DDE_REDUCESTOCK(hWnd, item, value, cmdID, strSplit)
                Case "REDUCESTOCKOPTIONS" : DDE_REDUCESTOCKOPTIONS(hWnd, item, value, cmdID, strSplit)
                Case "REDUCETORRITO" : DDE_REDUCETORRITO(hWnd, item, value, cmdID, strSplit)
                Case "WITHDRAWFFUTURES" : DDE_WITHDRAWFFUTURES(hWnd, item, value, cmdID, strSplit)
                Case "MODIFYSTOCK" : DDE_MODIFYSTOCK(hWnd, item, value, cmdID, strSplit)
                Case "RECOVERALLSTOCKORDERS" : DDE_RECOVERALLSTOCKORDERS(hWnd, item, value, cmdID, strSplit)
                Case "RECOVERALLSTOCKCCORDERS" : DDE_RECOVERALLSTOCKCCORDERS(hWnd, item, value, cmdID, strSplit)
                Case "RECOVERALLTORRITOORDERS" : DDE_RECOVERALLTORRITOORDERS(hWnd, item, value, cmdID, strSplit)
                Case "RECOVERALLFFUTURESORDERS" : DDE_RECOVERALLFFUTURESORDERS(hWnd, item, value, cmdID, strSplit)
                Case "STOCKGETPOSITIONBYACCT" : DDE_STOCKGETPOSITIONBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "REFRESHDATA" : DDE_REFRESHDATA(hWnd, item, value, cmdID, strSplit)
                Case "GETMINUTEHISTTORRITO" : DDE_GETHISTMINUTETORRITO(hWnd, item, value, cmdID, strSplit)
                Case "QUOTEREQUESTSTOCKOPTIONS" : DDE_QUOTEREQUESTSTOCKOPTIONS(hWnd, item, value, cmdID, strSplit)
                Case "RECOVERALLSTOCKOPTIONSORDERS" : DDE_RECOVERALLSTOCKOPTIONSORDERS(hWnd, item, value, cmdID, strSplit)
                Case "STOCKOPTIONSGETPOSITIONBYACCT" : DDE_STOCKOPTIONSGETPOSITIONBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "TORRITOGETPOSITIONBYACCT" : DDE_TORRITOGETPOSITIONBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "FFUTURESGETPOSITIONBYACCT" : DDE_FFUTURESGETPOSITIONBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "MONITORCODE" : DDE_MONITORCODE(hWnd, item, value, cmdID, strSplit)
                Case "STOCKGETBALANCEBYACCT" : DDE_STOCKGETBALANCEBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "TORRITOGETBALANCEBYACCT" : DDE_TORRITOGETBALANCEBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "FFUTURESGETBALANCEBYACCT" : DDE_FFUTURESGETBALANCEBYACCT(hWnd, item, value, cmdID, strSplit)
                Case "STOCKOPTIONSGETBALANCEBYACCT" : DDE_STOCKOPTIONSGETBALANCEBYACCT(hWnd, item, value, cmdID, strSplit)
                ' Only reachable if validateCommand accepts a name with no case here; the two
                ' lists must be kept in step.
                Case Else : Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_COMMAND" & DELIMITER & value)
            End Select
        Catch ex As Exception
            writeError("modDDECmdProceed - proceedCmd - " & ex.Message, False)
        Finally
            ' Buffered commands replayed by ResumeBuffer pass isResume = True so they do not start
            ' a nested drain; the outer ResumeBuffer loop does that.
            If Not isResume Then
                ResumeBuffer()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Drains queued commands in batches. Each pass swaps cmdBuffer for an empty one under the
    ''' mutex, then runs the taken batch without holding it, so new arrivals can still queue.
    ''' </summary>
    Private Sub ResumeBuffer()
        Dim tmpBuffer As clsCmdBuffer
        Dim pending As Boolean = False
        Dim hasCommand As Object = False
        Do
            Try
                muxProcessBuffer.WaitOne()
                ' Reading the count and swapping happen together under the mutex so that no
                ' command is added to a buffer that has already been taken.
                pending = (cmdBuffer.Count > 0)
                If pending Then
                    tmpBuffer = cmdBuffer
                    cmdBuffer = New clsCmdBuffer
                End If
            Catch ex As Exception
                writeError("ResumeBuffer: failed : [" & ex.Message & "]", False)
            Finally
                muxProcessBuffer.ReleaseMutex()
            End Try
            Try
                If pending Then
                    For i As Integer = 0 To tmpBuffer.Count - 1
                        proceedCmd(tmpBuffer.hWnd(i), tmpBuffer.DDEItem(i), tmpBuffer.Value(i), True)
                    Next
                End If
            Catch ex As Exception
                writeError("ResumeBuffer: failed : [" & ex.Message & "]", False)
            Finally
                If pending Then
                    tmpBuffer.Clear()
                    tmpBuffer = Nothing
                End If
                Try
                    muxProcessBuffer.WaitOne()
                    ' After a batch, the buffer is checked again under the mutex. blockUpdate is
                    ' cleared only when the buffer is empty and the mutex is still held, so
                    ' ProcessCommand's second check either queues for another pass of this loop or
                    ' finds the flag cleared and runs the command itself.
                    hasCommand = (cmdBuffer.Count > 0)
                Catch ex As Exception
                    writeError("ResumeBuffer: failed : [" & ex.Message & "]", False)
                Finally
                    If Not hasCommand Then Volatile.Write(blockUpdate, False)
                    muxProcessBuffer.ReleaseMutex()
                End Try
            End Try

        Loop While hasCommand
    End Sub


    Private Delegate Sub _ProcessResposne(ByVal hWnd As IntPtr, ByVal item As String, ByVal msg As String)

    ''' <summary>
    ''' Logs every response. Failure messages naming a product family also go to CMD_Fail_Log.txt,
    ''' and delivery is handed off asynchronously, so the command thread returns without waiting for
    ''' the post.
    ''' </summary>
    Private Sub Response(ByVal hWnd As IntPtr, ByVal item As String, ByVal msg As String)
        writeDDEResponse("Target Handle: " & hWnd.ToString & " Item: " & item & " Message: " & msg)
        ' LastIndexOf > 0 requires the word after the first character; since messages start with
        ' the command ID, it matches anywhere after the ID.
        If msg.LastIndexOf("COMMAND_FAIL") > 0 Then
            If msg.LastIndexOf("STOCK") > 0 Or msg.LastIndexOf("TORRITO") > 0 Or msg.LastIndexOf("FFUTURES") > 0 Then
                ' Changes the culture of the calling thread for the rest of its life, not only for
                ' this timestamp.
                Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
                Dim currDatetime As Date = Now
                writeCallBackLog(currDatetime.ToLongTimeString + " - " + msg, False, "CMD_Fail_Log.txt")
            End If
        End If
        Dim ab As _ProcessResposne = AddressOf ProcessResposne
        ' BeginInvoke runs ProcessResposne on a thread-pool thread; no EndInvoke is called, so
        ' exceptions are only seen through its own Catch block.
        ab.BeginInvoke(hWnd, item, msg, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Runs under muxResponseBuffer. While blockResponse is set, messages are parked in
    ''' responseBuffer; otherwise the message is posted at once while the mutex is still held.
    ''' </summary>
    Private Sub ProcessResposne(ByVal hWnd As IntPtr, ByVal item As String, ByVal msg As String)
        Try
            muxResponseBuffer.WaitOne()
            If blockResponse Then
                responseBuffer.Add(hWnd, item, msg)
            Else
                proceedResponse(hWnd, item, msg)
            End If
        Catch ex As Exception
            writeError("modDDECmdProceed - processResponse - " & ex.Message, False)
        Finally
            muxResponseBuffer.ReleaseMutex()
        End Try
    End Sub
    ''' <summary>
    ''' Posts the message to topic "Trade", item "Status". Product-related failures are also posted
    ''' to "Err". blockResponse is set first so that ProcessResposne calls made meanwhile queue
    ''' behind it.
    ''' </summary>
    Private Sub proceedResponse(ByVal hWnd As IntPtr, ByVal item As String, ByVal msg As String)
        blockResponse = True
        Try
            cDCr2dde.PostDATA(hWnd, "Trade", "Status", msg)
            If msg.LastIndexOf("COMMAND_FAIL") > 0 Then
                If msg.LastIndexOf("STOCK") > 0 Or msg.LastIndexOf("TORRITO") > 0 Or msg.LastIndexOf("FFUTURES") > 0 Then
                    cDCr2dde.PostDATA(hWnd, "Trade", "Err", msg)
                End If
            End If
        Catch ex As Exception
            writeError("modDDECmdProceed - proceedResponse - " & ex.Message, False)
        Finally
            ' The Finally block ensures blockResponse is reset and the mutex count is matched even
            ' when PostDATA throws.
            ResumeResponseBuffer()
        End Try
    End Sub
    ''' <summary>
    ''' Takes the mutex again (recursively, when called from within ProcessResposne) and replays
    ''' parked messages. Afterwards it clears the buffer, resets blockResponse and releases once,
    ''' matching its own WaitOne.
    ''' </summary>
    Private Sub ResumeResponseBuffer()
        Try
            muxResponseBuffer.WaitOne()
            For i As Integer = 0 To responseBuffer.Count - 1
                proceedResponse(responseBuffer.hWnd(i), responseBuffer(i), responseBuffer.Value(i))
            Next
        Catch ex As Exception
            writeError("ResumeResponseBuffer: failed : [" & ex.Message & "]", False)
        Finally
            responseBuffer.Clear()
            blockResponse = False
            muxResponseBuffer.ReleaseMutex()
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a command only if it has at least two fields, the first of which is numeric and fits
    ''' in an Integer, and the second of which is a known command name.
    ''' </summary>
    Private Function validateCommand(ByVal cmd As String) As Boolean
        Dim cmdid As Integer
        Dim ddeCmd As String
        Dim str1 As String = cmd
        str1 = str1.Replace(DELIMITER, Chr(4))
        Dim strSplit() As String = str1.Split(Chr(4))
        If strSplit.Length < 2 Then Return False
        ' IsNumeric alone is not enough: "99999999999" passes it, but CInt overflows, which the
        ' Try below turns into False.
        If Not IsNumeric(Trim(strSplit(0))) Then Return False
        Try
            cmdid = CInt(Trim(strSplit(0)))
        Catch ex As Exception : Return False
        End Try
        ddeCmd = Trim(strSplit(1))
        ' Matching is case-sensitive after trimming, so "login" is rejected.
        Select Case ddeCmd
            Case "LOGIN" : Return True
            Case "TRADESTOCK" : Return True
            Case "TRADESTOCKOPTIONS" : Return True
            Case "TRADETORRITO" : Return True
            Case "TRADEFFUTURES" : Return True
            Case "REDUCESTOCK" : Return True
            Case "REDUCESTOCKOPTIONS" : Return True
            Case "REDUCETORRITO" : Return True
            Case "WITHDRAWFFUTURES" : Return True
            Case "MODIFYSTOCK" : Return True
            Case "RECOVERALLSTOCKORDERS" : Return True
            Case "RECOVERALLTORRITOORDERS" : Return True
            Case "RECOVERALLFFUTURESORDERS" : Return True
            Case "STOCKGETPOSITIONBYACCT" : Return True
            Case "REFRESHDATA" : Return True
            Case "RECOVERALLSTOCKCCORDERS" : Return True
            Case "GETMINUTEHISTTORRITO" : Return True
            Case "RECOVERALLSTOCKOPTIONSORDERS" : Return True
            Case "QUOTEREQUESTSTOCKOPTIONS" : Return True
            Case "STOCKOPTIONSGETPOSITIONBYACCT" : Return True
            Case "TORRITOGETPOSITIONBYACCT" : Return True
            Case "FFUTURESGETPOSITIONBYACCT" : Return True
            Case "MONITORCODE" : Return True
            Case "STOCKGETBALANCEBYACCT" : Return True
            Case "TORRITOGETBALANCEBYACCT" : Return True
            Case "FFUTURESGETBALANCEBYACCT" : Return True
            Case "STOCKOPTIONSGETBALANCEBYACCT" : Return True
            Case Else : Return False
        End Select
    End Function
#Region "LOGIN"
    ''' <summary>
    ''' Checks the ID and CH parameters against refUserID and refProgram, ignoring case. On a match
    ''' it marks the DDE trade session as logged in, recovers stock orders and starts recovery for
    ''' each order feed before replying COMMAND_SUCCESS.
    ''' </summary>
    Private Sub DDE_LOGIN(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String,
                                 ByVal cmdID As Integer, ByVal param() As String)
        Dim paramList As Hashtable = mapParamToHash(param)
        ' Missing either key clears isDDETradeLogin. A wrong ID or CH with both keys present
        ' replies LOGIN_FAIL but leaves the flag as it was.
        If paramList.ContainsKey("ID") And paramList.ContainsKey("CH") Then
            Dim id, ch As String
            id = paramList("ID")
            ch = paramList("CH")
            If id.ToUpper = refUserID.ToUpper And ch.ToUpper = refProgram.ToUpper Then
                isDDETradeLogin = True


                ' Stock orders are recovered synchronously before the feed recoveries are started.
                Call RecoverStkOrders()


                '---------------   Recovery call for all orders - both Stock and Futures Orders. --------------'
                fMain.startWDSRecover(STKADV)
                fMain.startWDSRecover(STKADVCC)
                fMain.startWDSRecover(OPTADV)
                ' The futures feed recovered depends on whether TORRITO_Test_Server is set:
                ' FUTADVGAME when it is, FUTADV otherwise.
                If TORRITO_Test_Server Then
                    fMain.startWDSRecover(FUTADVGAME)
                Else
                    fMain.startWDSRecover(FUTADV)
                End If
                fMain.startWDSRecover(FFADV)
                '---------------------------------End---------------------------------'

                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER _
                                               & "LOGIN_FAIL" & DELIMITER & value)
            End If
        Else
            isDDETradeLogin = False
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER _
                                               & "INVALID_PARAM" & DELIMITER & value)

        End If
    End Sub
#End Region

End Module
