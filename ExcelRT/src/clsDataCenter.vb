' Caches real-time field values per feeder, key and field, and routes them to registered
' iRequester objects, opening one PMPmgr connection per feeder on demand. request and getRecord
' register a requester with a per-field reference count and subscribe only fields nobody was
' watching yet, while release decrements those counts and unsubscribes fields left with no
' watchers. Incoming messages reach putRecord through the handler GetPmpMgr attaches; putRecord
' stores the value in buffer and fans it out through pushRecord. Connection events flow through
' StatusCallBack and ConnectedCallBack, the latter scheduling a feeder recovery on the thread
' pool. buffer, requesters, fcIDmap and pmpMap are shared by all of these paths without locking.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Class clsDataCenter
    ''' <summary>
    ''' Initial capacities for the nested Hashtables: FeederNum sizes the top level, KeyNum each
    ''' feeder's key table, FidsNum each key's field table and RequesterNum each field's requester
    ''' table, whose values count how many times that requester asked for the field.
    ''' </summary>
    Private FeederNum As Integer = 1
    Private KeyNum As Integer = 1
    Private FidsNum As Integer = 1
    Private RequesterNum As Integer = 1

    '/* data buffer */
    ' FEEDER | KEY | FIDNAME | FIDVALUE
    Private buffer As Hashtable

    '/* contain all requestor, when data is change notify all requestor */
    ' feederName | key | fids -> set of requestor
    Private requesters As Hashtable

    ' (feeder<->cID) hashtable
    Private fcIDmap As clsFCIDMap

    ''' <summary>
    ''' pmpMap must be created here because GetPmpMgr, reached from request, release, Resubscribe
    ''' and ReleaseAllAndStop, reads it without a Nothing check; a failure here is only logged.
    ''' </summary>
    Sub New()
        buffer = New Hashtable(Me.FeederNum)
        fcIDmap = New clsFCIDMap
        requesters = New Hashtable(Me.FeederNum)
        Try
            pmpMap = New Hashtable
        Catch ex As Exception
            writeError("clsDataCenter - " & ex.Message, False)
        End Try

    End Sub

    '///////////////////////////////////////////////////////////////////////
#Region "PMP Manager related code"
    ''' <summary>
    ''' Collects every requester watching any key or field of the feeder behind conID into
    ''' requestSet, which is keyed by the requester itself so each one is notified once. It then
    ''' sends each a STATUS update carrying the raw State number. Example: a requester holding two
    ''' fields on two keys of that feeder gets a single callback.
    ''' </summary>
    Public Sub StatusCallBack(conID As String, State As Integer)
        Dim feeder As String = Me.fcIDmap.getFeeder(conID)
        Dim request As iRequester
        Dim requestSet As New Hashtable

        'Get requests from all stocks of the feeder that went down
        For Each feederName As String In requesters.Keys
            If feederName = feeder Then

                For Each key As String In requesters(feederName).Keys

                    For Each reqFid As String In requesters(feederName)(key).Keys

                        For Each request In requesters(feederName)(key)(reqFid).Keys
                            requestSet(request) = request
                        Next

                    Next
                Next

            End If
        Next

        'Update status
        For Each request In requestSet.Keys
            request.updateCallback(Me.fcIDmap.getFeeder(conID), "STATUS", State.ToString(), "")
        Next
        ' States above 1 are logged as disconnects, with the \RealTime\ segment and backslashes
        ' stripped from the feeder name.
        If State > 1 Then
            If cIdFeederNameMap.ContainsKey(conID) Then
                writeError("Disconnect - Feeder: " & cIdFeederNameMap(conID).Replace("\RealTime\", "").Replace("\", ""), False)
            Else
                writeError("Disconnect - uId is not found in the mapping", False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Logs the reconnection, then hands recovery to a thread-pool worker so the connection's event
    ''' handler returns at once.
    ''' </summary>
    Public Sub ConnectedCallBack(serAddr As String, connID As String)
        'Try to resubscribe all subscribed keys of this feeder

        If cIdFeederNameMap.ContainsKey(connID) Then
            writeError("Reconnect - connect to PMP:" & serAddr & " | Feeder: " & cIdFeederNameMap(connID).Replace("\RealTime\", "").Replace("\", ""), False)
        Else
            writeError("Reconnect - connect to PMP:" & serAddr, False)
        End If

        Threading.ThreadPool.QueueUserWorkItem(AddressOf Me.RecoverThreadProc, connID)

    End Sub

    ''' <summary>
    ''' Waits half a second before asking fMain to recover the feeder mapped to this connection ID,
    ''' which request or Resubscribe added to cIdFeederNameMap when the connection was started.
    ''' </summary>
    Private Sub RecoverThreadProc(state As Object)
        Dim connID As String = state
        Threading.Thread.Sleep(500)
        fMain.RecoverByFeeder(cIdFeederNameMap(connID))
    End Sub

    Public Sub SubscribeCallBack(uID As String, topic As String, success As Boolean)
        If cIdFeederNameMap.ContainsKey(uID) Then
            If Not success Then
            End If
        End If
    End Sub

#End Region
    '///////////////////////////////////////////////////////////////////////

    ' request <feeder> <key> <fids>
    Public Function request(iReq As iRequester, feeder As String, key As String, fids As String()) As String()
        ' Returns fids unchanged; values come back through iReq.updateCallback, either at once
        ' from buffer or later when the feed delivers them.
        Dim cID As String
        ' The three index keys are always served by MAINIndex, whatever feeder the caller passed;
        ' feeder_WAN below is taken after this substitution and only feeds the log lines.
        If key = "HSI_INDEX" Or key = "HHI_INDEX" OrElse key = "VHS_INDEX" Then
            feeder = MAINIndex
        End If
        Dim feeder_WAN As String = feeder.Replace("\RealTime\", "").Replace("\", "")

        Dim feederToUpdate As String = feeder
        ' On SEHKFeed, a six-digit key or a digits.SZ key is subscribed under CCSEHKFeed, e.g.
        ' 600000 or 000001.SZ, while buffer and requesters still use the caller's feeder and full
        ' key.
        If String.Equals(feeder, SEHKFeed) AndAlso Regex.IsMatch(key, "^(\d{6}|\d+\.SZ)$") Then
            feederToUpdate = CCSEHKFeed
        End If

        ' Stock option requesters share one connection and cache under StockOptionAlias;
        ' pushRecord reports that alias back as HKFEFeed.
        If TypeOf iReq Is ctlStockOptions Then
            feeder = StockOptionAlias
        End If

        ' A feeder with no connection ID gets one started now. On success the handlers are
        ' attached and the ID is recorded in fcIDmap and cIdFeederNameMap, so this branch succeeds
        ' once per feeder. A failed start returns "0", which is not recorded, so the next request
        ' tries again.
        Dim PMPm As PMPmgr = GetPmpMgr(feeder)
        If fcIDmap.containsFeeder(feeder) Then
            cID = fcIDmap.getConID(feeder)
        Else
            Dim ipAddress As String = GetWDSipByFeederName(feeder)
            If PMPm Is Nothing Then
                cID = "0"
            Else
                Dim isSSL As Boolean = False
                If PMP_Is_SSL Then
                    ' With SSL on, only the host part of the configured address is kept and the
                    ' port is forced to 443, e.g. host:8080 becomes host:443.
                    ipAddress = ipAddress.Split(":")(0) & ":443"
                    isSSL = True
                End If
                cID = PMPm.StartConnect(ipAddress, isSSL)
            End If
            If cID <> "0" Then
                fcIDmap.add(feeder, cID)
                AddHandler PMPm.OnClosed, AddressOf StatusCallBack
                AddHandler PMPm.OnConnected, AddressOf ConnectedCallBack
                AddHandler PMPm.OnSubscribeReceived, AddressOf SubscribeCallBack
                writeError("StartConnect - connect to PMP:" & ipAddress & " | Feeder: " & feeder_WAN, False)
                cIdFeederNameMap.Add(cID, feeder)
            Else
                writeError("StartConnect - Cannot connect to PMP:" & ipAddress & " | Feeder: " & feeder_WAN, False)
            End If
        End If
        ' The requester is told the connection state right away, 1 for active and 3 for failure,
        ' judged by the manager's current ConnID rather than the cID found above.
        If PMPm.ConnID <> "0" Then
            iReq.updateCallback(feeder, "STATUS", "1", "Connection Active")
        Else
            iReq.updateCallback(feeder, "STATUS", "3", "Connection Failure")
        End If

        ' Both trees get their feeder and key nodes before the field loop, so the indexing below
        ' never reaches a missing level.
        If Not buffer.ContainsKey(feeder) Then
            buffer(feeder) = New Hashtable(KeyNum)
        End If
        If Not buffer(feeder).ContainsKey(key) Then
            buffer(feeder)(key) = New Hashtable(FidsNum)
        End If

        If Not requesters.ContainsKey(feeder) Then
            requesters(feeder) = New Hashtable(KeyNum)
        End If
        If Not requesters(feeder).ContainsKey(key) Then
            requesters(feeder)(key) = New Hashtable(FidsNum)
        End If

        Dim nonBFFidList As New ArrayList

        For i As Integer = 0 To fids.Length - 1

            If Not IsNothing(fids(i)) Then
                If Not requesters(feeder)(key).ContainsKey(fids(i)) Then
                    requesters(feeder)(key)(fids(i)) = New Hashtable(RequesterNum)
                End If
                ' If field is not in BF then need to Request field in BF
                ' if BF has no key yet Or Fid is not a desired Fids(i)
                ' then Create list of not found  BF need to Request.

                Dim Q As Boolean = (requesters(feeder)(key)(fids(i)).count > 0) OrElse fids(i) > "Z300"
                ' Q is decided before this requester is counted. It is true when someone already
                ' watches the field, so the feed is already subscribed, or when the field id sorts
                ' above "Z300", which is never subscribed and only read from buffer. Example: the
                ' first request for a field sees count 0 and Q False, so the field is subscribed;
                ' a second requester sees Q True and gets the buffered value.
                If Not requesters(feeder)(key)(fids(i)).ContainsKey(iReq) Then
                    requesters(feeder)(key)(fids(i))(iReq) = 0
                End If
                requesters(feeder)(key)(fids(i))(iReq) += 1
                ' pushRecord ignores a Nothing value, so a field not yet received produces no
                ' callback here and arrives later through putRecord.
                If Q Then
                    Me.pushRecord(feeder, key, fids(i), buffer(feeder)(key)(fids(i)))
                Else
                    nonBFFidList.Add(fids(i))

                End If
            End If
        Next

        ' The .SZ suffix is dropped only for the topic name, after buffer and requesters were
        ' keyed by the full key; putRecord adds it back for CCSEHKFeed keys marked ASZR.
        If System.Text.RegularExpressions.Regex.IsMatch(key, "^\d+\.SZ$") Then
            key = key.Substring(0, key.Length - 3)
        End If

        ' One topic carries all newly needed fields of this key as a single JSON field list.
        If nonBFFidList.Count > 0 Then
            Dim pmpTopicObj As PMPtopic
            Dim pmpTopicList As ArrayList
            pmpTopicObj = New PMPtopic
            pmpTopicList = New ArrayList
            pmpTopicObj.topicName = feederToUpdate & key
            pmpTopicObj.fidJson = FieldIdTools.CreateFidJSON(nonBFFidList)
            pmpTopicList.Add(pmpTopicObj)
            PMPm.SubscribeList(pmpTopicList)
        End If

        Return fids
    End Function

    ' release <feeder> <key> <fids>
    Public Sub release(iReq As iRequester, feeder As String, key As String, fids As String(), Optional unMonitor As Boolean = True)

        ' Any runtime error moves on to the next statement instead of stopping, so one bad entry
        ' does not abort the rest of the release.
        On Error Resume Next

        ' Index keys were requested on MAINIndex whatever feeder the caller passed.
        If key = "HSI_INDEX" Or key = "HHI_INDEX" OrElse key = "VHS_INDEX" Then feeder = MAINIndex
        ' feeder_WAN keeps the feeder from before the stock option alias, which is what request
        ' used to build the topic name.
        Dim feeder_WAN = feeder
        If TypeOf iReq Is ctlStockOptions Then
            feeder = StockOptionAlias
        End If

        ' There is nothing to release when the feeder never got a connection or the key was never
        ' requested.
        If Not fcIDmap.containsFeeder(feeder) Then
            Exit Sub
        End If

        If Not requesters.ContainsKey(feeder) Then
            Exit Sub
        ElseIf Not requesters(feeder).ContainsKey(key) Then
            Exit Sub
        End If

        Dim unMonitorFidList As New ArrayList
        Dim PMPm As PMPmgr = GetPmpMgr(feeder)

        ' Each call removes one reference per listed field for this requester. A count of 1
        ' removes the requester from the field's table, e.g. after two requests the first release
        ' leaves 1 and the second removes the requester.
        For i As Integer = 0 To fids.Length - 1
            If requesters(feeder)(key).ContainsKey(fids(i)) Then
                If requesters(feeder)(key)(fids(i)).ContainsKey(iReq) Then
                    Dim count As Integer = CInt(requesters(feeder)(key)(fids(i))(iReq))
                    Select Case count
                        Case 1
                            'Exit: this request is unique meaning no one is looking for this field
                            'And we can remove this request from requesters 
                            requesters(feeder)(key)(fids(i)).remove(iReq)
                        Case Else
                            'This request is not unique and we simply reduce the count
                            requesters(feeder)(key)(fids(i))(iReq) = count - 1
                    End Select
                End If

                ' Empty tables stay in the tree, so a later request sees count 0 and subscribes
                ' again. Fields above "Z300" are never unsubscribed, matching request, which never
                ' subscribes them; unMonitor False keeps the feed alive with no watchers.
                If requesters(feeder)(key)(fids(i)).Count = 0 Then
                    If unMonitor AndAlso fids(i) <= "Z300" Then
                        unMonitorFidList.Add(fids(i))
                    End If
                End If
            End If
        Next

        If unMonitorFidList.Count > 0 Then
            Dim pmpTopicObj As PMPtopic
            Dim pmpTopicList As ArrayList
            pmpTopicObj = New PMPtopic
            pmpTopicList = New ArrayList
            ' The topic is built the same way request builds it, before the stock option alias
            ' is substituted.
            Dim topicKey As String = key
            If String.Equals(feeder_WAN, SEHKFeed) AndAlso Regex.IsMatch(key, "^(\d{6}|\d+\.SZ)$") Then
                feeder_WAN = CCSEHKFeed
            End If
            If Regex.IsMatch(key, "^\d+\.SZ$") Then
                topicKey = key.Substring(0, key.Length - 3)
            End If
            pmpTopicObj.topicName = feeder_WAN & topicKey
            pmpTopicObj.fidJson = FieldIdTools.CreateFidJSON(unMonitorFidList)
            pmpTopicList.Add(pmpTopicObj)
            PMPm.UnsubscribeList(pmpTopicList)
        End If

    End Sub

    ' pushRecord <feeder> <key> <tfidvalue> <requesters>
    Public Sub pushRecord(feeder As String, key As String, fid As String, value As String)

        ' Sends value to every requester registered on this feeder, key and fid with a positive
        ' count; a "-" value is sent as "0".
        Try
            If value Is Nothing Then
                Exit Sub
            ElseIf value = "-" Then
                value = "0"
            End If

            If Not requesters.ContainsKey(feeder) Then
                Exit Sub
            ElseIf Not requesters(feeder).ContainsKey(key) Then
                Exit Sub
            ElseIf Not requesters(feeder)(key).ContainsKey(fid) Then
                Exit Sub
            Else
                ' The requester keys are copied into an array first, so a callback that requests
                ' or releases, and so changes this table, cannot invalidate the enumeration.
                Dim requesterArr(requesters(feeder)(key)(fid).Keys.Count - 1) As iRequester
                requesters(feeder)(key)(fid).Keys.CopyTo(requesterArr, 0)
                For Each requester As iRequester In requesterArr
                    If Not IsNothing(requester) Then
                        If requesters(feeder)(key)(fid)(requester) > 0 Then
                            Dim callbackFeeder As String = feeder
                            If feeder = StockOptionAlias Then
                                callbackFeeder = HKFEFeed
                            End If
                            requester.updateCallback(callbackFeeder, key, fid, value)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' An exception from any callback is logged here and also stops notification of the
            ' remaining requesters.
            writeError("Null point exception error in pricefeed - " & ex.Message, False)
        End Try

    End Sub

    ' putRecord <cID> <feeder> <key> <fids>
    Public Sub putRecord(cID As String, feeder As String, Key As String, Fid As String, Value As String)
        ' GetPmpMgr attaches whichever putRecord overload matches the OnMsgReceived delegate.
        ' CCSEHKFeed keys whose market lookup is ASZR get .SZ appended, restoring the key request
        ' used before stripping it, e.g. 000001 becomes 000001.SZ.
        If String.Equals(feeder, CCSEHKFeed) _
            AndAlso Object.Equals(ccStockMarketLUT(Key), "ASZR") Then
            Key &= ".SZ"
        End If
        If IsNothing(Value) Then
            Exit Sub
        End If

        ' A non-zero connection ID replaces the message's feeder with the feeder that opened that
        ' connection, so a CCSEHKFeed topic subscribed for SEHKFeed is cached and delivered under
        ' SEHKFeed, where request registered its requesters.
        If cID <> "0" Then
            feeder = fcIDmap.getFeeder(cID)
        End If

        'write in buffer {Feeder->key->fids->value}
        If Not buffer.ContainsKey(feeder) Then
            buffer(feeder) = New Hashtable(KeyNum)

        End If
        If Not buffer(feeder).ContainsKey(Key) Then
            buffer(feeder)(Key) = New Hashtable(FidsNum)

        End If

        ' The value is cached before pushing, so later requesters get it from buffer; errors from
        ' the push are swallowed.
        buffer(feeder)(Key)(Fid) = Value

        Try
            pushRecord(feeder, Key, Fid, Value)
        Catch ex As Exception

        End Try

    End Sub


    ' putRecord <cID> <feeder> <key> <fids>
    Public Sub putRecord(cID As String, feeder As String, Key As String, Fid As String, Value As String, State As Short, Offset As Short, Flags As Integer)

        ' Only records with State 0 and a value are taken. Unlike the other overload, the feeder
        ' is used as given and a "-" value becomes an empty string.
        If State <> 0 Then
            Exit Sub
        ElseIf Value Is Nothing Then
            Exit Sub
        End If

        If Value = "-" Then
            Value = ""

        End If
        'write in buffer {Feeder->key->fids->value}
        If Not buffer.ContainsKey(feeder) Then
            buffer(feeder) = New Hashtable(KeyNum)
        End If
        If Not buffer(feeder).ContainsKey(Key) Then
            buffer(feeder)(Key) = New Hashtable(FidsNum)
        End If

        buffer(feeder)(Key)(Fid) = Value

        pushRecord(feeder, Key, Fid, Value)

    End Sub

    ' getRecord <feeder> <key> <fid>
    Public Function getRecord(iReq As iRequester, feeder As String, key As String, fid As String)
        ' An empty key returns Nothing without registering anything.
        If key.Equals("") Then Return Nothing
        If TypeOf iReq Is ctlStockOptions Then
            feeder = StockOptionAlias
        End If

        ' When the field is cached and a requester is given, it is counted as request would count
        ' it, without a subscription or push, and the cached value is returned; a matching release
        ' removes that count.
        If buffer.ContainsKey(feeder) AndAlso buffer(feeder).containskey(key) AndAlso buffer(feeder)(key).containskey(fid) Then
            If Not IsNothing(iReq) Then
                ' track requests
                If Not requesters.ContainsKey(feeder) Then
                    requesters(feeder) = New Hashtable(KeyNum)
                End If
                If Not requesters(feeder).ContainsKey(key) Then
                    requesters(feeder)(key) = New Hashtable(FidsNum)
                End If
                If Not requesters(feeder)(key).ContainsKey(fid) Then
                    requesters(feeder)(key)(fid) = New Hashtable(RequesterNum)
                End If
                If Not requesters(feeder)(key)(fid).ContainsKey(iReq) Then
                    requesters(feeder)(key)(fid)(iReq) = 0
                End If

                requesters(feeder)(key)(fid)(iReq) += 1
            End If
            Return buffer(feeder)(key)(fid)
        Else
            ' An uncached field is handed to request, which counts the requester and subscribes
            ' when needed. The caller gets Nothing now and the value later through updateCallback;
            ' with no requester nothing is requested.
            If Not IsNothing(iReq) Then
                Dim Fids() As String = New String() {fid}
                Call request(iReq, feeder, key, Fids)
            End If
            Return Nothing
        End If
    End Function
    Public Sub ReleaseAllAndStop()
        ' The JSON built from an empty list is sent with a topic for every key ever registered on
        ' each feeder. Topics are unsubscribed one feeder at a time through that feeder's manager,
        ' and the shared list is cleared between feeders.
        Dim allTopic As String = FieldIdTools.CreateFidJSON(New ArrayList)
        Dim PMPm As PMPmgr
        Dim pmpTopicList As New ArrayList
        For Each feeder As String In requesters.Keys
            PMPm = GetPmpMgr(feeder)
            For Each Key As String In requesters(feeder).Keys
                Dim pmpTopicObj As PMPtopic
                pmpTopicObj = New PMPtopic
                pmpTopicObj.topicName = feeder & Key
                pmpTopicObj.fidJson = allTopic
                pmpTopicList.Add(pmpTopicObj)
            Next
            PMPm.UnsubscribeList(pmpTopicList)
            pmpTopicList.Clear()
        Next
        ' Managers are disposed only after every feeder has been unsubscribed, and only those
        ' still connected.
        For Each feeder As String In requesters.Keys
            PMPm = GetPmpMgr(feeder)
            If PMPm.Connected Then
                PMPm.Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Subscribes fids again without touching buffer or the requester counts. Connection setup
    ''' matches request except that the subscribe handler is not attached, and every non-Nothing fid
    ''' is subscribed, including those above "Z300" and those already watched.
    ''' </summary>
    Public Function Resubscribe(iReq As iRequester, feeder As String, key As String, fids As String()) As String()
        Dim cID As String
        ' Unlike in request, feeder_WAN is taken before the index-key substitution, so log lines
        ' show the caller's feeder.
        Dim feeder_WAN As String = feeder.Replace("\RealTime\", "").Replace("\", "")
        If key = "HSI_INDEX" Or key = "HHI_INDEX" OrElse key = "VHS_INDEX" Then
            feeder = MAINIndex
        End If


        Dim feederToUpdate As String = feeder
        If String.Equals(feeder, SEHKFeed) AndAlso Regex.IsMatch(key, "^(\d{6}|\d+\.SZ)$") Then
            feederToUpdate = CCSEHKFeed
        End If

        If TypeOf iReq Is ctlStockOptions Then
            feeder = StockOptionAlias
        End If

        Dim PMPm As PMPmgr = GetPmpMgr(feeder)
        If fcIDmap.containsFeeder(feeder) Then
            cID = fcIDmap.getConID(feeder)
        Else
            Dim ipAddress As String = GetWDSipByFeederName(feeder)
            If PMPm Is Nothing Then
                cID = "0"

            Else
                Dim isSSL As Boolean = False
                If PMP_Is_SSL Then
                    ipAddress = ipAddress.Split(":")(0) & ":443"
                    isSSL = True
                End If
                cID = PMPm.StartConnect(ipAddress, isSSL)
            End If

            If cID <> "0" Then
                fcIDmap.add(feeder, cID)
                AddHandler PMPm.OnClosed, AddressOf StatusCallBack
                AddHandler PMPm.OnConnected, AddressOf ConnectedCallBack

                writeError("StartConnect - connect to PMP:" & ipAddress & " | Feeder: " & feeder_WAN & " | ConID : " & cID, False)
                cIdFeederNameMap.Add(cID, feeder)
            Else
                writeError("StartConnect - Cannot connect to PMP:" & ipAddress & " | Feeder: " & feeder_WAN, False)
            End If
        End If
        If PMPm.ConnID <> "0" Then
            iReq.updateCallback(feeder, "STATUS", "1", "Connection Active")
        Else
            iReq.updateCallback(feeder, "STATUS", "3", "Connection Failure")
        End If

        Dim nonBFFidList As New ArrayList

        For i As Integer = 0 To fids.Length - 1

            If Not IsNothing(fids(i)) Then

                nonBFFidList.Add(fids(i))

            End If
        Next

        ' As in request, the .SZ suffix is removed for the topic name only.
        If System.Text.RegularExpressions.Regex.IsMatch(key, "^\d+\.SZ$") Then
            key = key.Substring(0, key.Length - 3)
        End If

        If nonBFFidList.Count > 0 Then
            Dim pmpTopicObj As PMPtopic
            Dim pmpTopicList As ArrayList
            pmpTopicObj = New PMPtopic
            pmpTopicList = New ArrayList
            pmpTopicObj.topicName = feederToUpdate & key
            pmpTopicObj.fidJson = FieldIdTools.CreateFidJSON(nonBFFidList)
            pmpTopicList.Add(pmpTopicObj)
            PMPm.SubscribeList(pmpTopicList)
        End If

        Return fids
    End Function

    Private pmpMap As Hashtable
    Private pmpUser As String = "excelRtUser"
    Private pmpPW As String = ""

    ''' <summary>
    ''' Returns the cached manager for the feeder or creates one, wiring its messages to putRecord
    ''' and its log output to WritePMPLog. Caching means these handlers are attached once per
    ''' feeder, and this function never returns Nothing; request and Resubscribe attach the
    ''' connection handlers separately when they start a connection.
    ''' </summary>
    Private Function GetPmpMgr(feeder As String) As PMPmgr
        If pmpMap.ContainsKey(feeder) Then
            Return CType(pmpMap(feeder), PMPmgr)
        End If

        Dim pmpMgr As New PMPmgr(pmpUser, pmpPW)
        AddHandler pmpMgr.OnMsgReceived, AddressOf putRecord
        AddHandler pmpMgr.OnLogging, AddressOf WritePMPLog
        pmpMap.Add(feeder, pmpMgr)
        Return pmpMgr
    End Function
    Private Sub WritePMPLog(msg As String)
        modFiles.writeError(msg, False)
    End Sub


End Class
