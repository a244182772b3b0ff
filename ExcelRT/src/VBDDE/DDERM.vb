Namespace VBDDE

    ''' <summary>
    ''' The DDE server window of one topic of application appName (clsDC2DDE keeps one per topic).
    ''' It keeps the last value of each item; on Windows it answers WM_DDE_INITIATE, REQUEST,
    ''' ADVISE, UNADVISE, POKE and TERMINATE, posts each new value to the clients advising that
    ''' item, and hands each poke to OnPoke. Where Windows has no DDE calls (Mono), the window,
    ''' the kept values and their readers work as before and the calls are skipped. The client-side
    ''' members (SendInitiate, PostRequest, ...) talk to another program's server.
    ''' </summary>
    Public Class DDERM
        Inherits NativeWindow
        Implements iDDEhWnd

        Public Event OnError(ByVal errMsg As String)
        Public Event RaiseMessage(ByVal msg As String)
        Public Event OnPoke(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String)

        Private Class clsLink
            Public client As IntPtr
            Public item As String
            Public deferUpd As Boolean
            Public ackReq As Boolean
        End Class

        Private appName As String
        Private topicName As String
        Private values As New Hashtable
        Private links As New ArrayList
        Private clients As New ArrayList
        Private _serverhWnd As IntPtr = IntPtr.Zero
        Private initiating As Boolean = False

        Public Sub New(ByVal appName As String, ByVal topic As String)
            Me.appName = appName
            topicName = topic
            Try
                ' A hidden top-level window: a message-only window would not get the broadcast
                ' initiate. Mono wants a caption.
                Dim cp As New CreateParams
                cp.Caption = appName & "|" & topic
                CreateHandle(cp)
            Catch ex As Exception
                ' Without a window system only the kept values serve.
            End Try
        End Sub

        ''' <summary>
        ''' The server window found by SendInitiate; zero when there is none.
        ''' </summary>
        Public ReadOnly Property ServerhWnd() As IntPtr
            Get
                Return _serverhWnd
            End Get
        End Property

        ''' <summary>
        ''' Keeps the value and posts it to every client advising the item. Called from any thread.
        ''' </summary>
        Public Sub updateCallback(ByVal Topic As String, ByVal Item As String, ByVal Value As String) Implements iDDEhWnd.updateCallback
            Dim targets As New ArrayList
            SyncLock values
                values(Item) = Value
            End SyncLock
            SyncLock links
                For Each link As clsLink In links
                    If String.Compare(link.item, Item, True) = 0 Then targets.Add(link)
                Next
            End SyncLock
            For Each link As clsLink In targets
                postData(link.client, Item, IIf(link.deferUpd, Nothing, Value), False, link.ackReq)
            Next
        End Sub

        ''' <summary>
        ''' A command reply: kept and posted like any value, and also posted to the client that sent
        ''' the command (hWnd) when it has no advise link on the item.
        ''' </summary>
        Public Sub PostDATAResponse(ByVal hWnd As IntPtr, ByVal Topic As String, ByVal Item As String, ByVal Value As String)
            updateCallback(Topic, Item, Value)
            If Not isLinked(hWnd, Item) Then postData(hWnd, Item, Value, False, False)
        End Sub

        Public Sub Close()
            Dim targets As ArrayList
            SyncLock links
                targets = New ArrayList(clients)
                clients.Clear()
                links.Clear()
            End SyncLock
            If Not IntPtr.Zero.Equals(_serverhWnd) Then targets.Add(_serverhWnd)
            _serverhWnd = IntPtr.Zero
            For Each client As IntPtr In targets
                post(client, vbDDE.WM_DDE_TERMINATE, IntPtr.Zero)
            Next
            Try
                DestroyHandle()
            Catch ex As Exception
            End Try
        End Sub

        Private Function isLinked(ByVal client As IntPtr, ByVal item As String) As Boolean
            SyncLock links
                For Each link As clsLink In links
                    If link.client.Equals(client) AndAlso String.Compare(link.item, item, True) = 0 Then Return True
                Next
            End SyncLock
            Return False
        End Function

        ''' <summary>
        ''' Posts a message with this window as sender. A failed or impossible post (no user32) is
        ''' dropped.
        ''' </summary>
        Private Function post(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal lParam As IntPtr) As Boolean
            Try
                Return vbDDE.PostMessage(hWnd, msg, Me.Handle, lParam)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Sub postData(ByVal client As IntPtr, ByVal item As String, ByVal value As String, ByVal fResponse As Boolean, ByVal ackReq As Boolean)
            Try
                Dim flags As Integer = vbDDE.F_RELEASE
                If fResponse Then flags = flags Or vbDDE.F_RESPONSE
                If ackReq Then flags = flags Or vbDDE.F_ACKREQ
                Dim hData As IntPtr = IntPtr.Zero
                ' A deferred link gets a notice without data.
                If Not IsNothing(value) Then hData = vbDDE.AllocData(flags, vbDDE.CF_TEXT, value)
                Dim atom As IntPtr = vbDDE.AddAtom(item)
                Dim lParam As IntPtr = vbDDE.PackDDElParam(vbDDE.WM_DDE_DATA, hData, atom)
                If Not post(client, vbDDE.WM_DDE_DATA, lParam) Then
                    vbDDE.FreeDDElParam(vbDDE.WM_DDE_DATA, lParam)
                    If Not IntPtr.Zero.Equals(hData) Then vbDDE.GlobalFree(hData)
                    vbDDE.GlobalDeleteAtom(CUShort(atom.ToInt32))
                End If
            Catch ex As Exception
                ' no DDE on this system
            End Try
        End Sub

        Private Sub postAck(ByVal client As IntPtr, ByVal positive As Boolean, ByVal atom As IntPtr)
            Dim status As Integer = IIf(positive, vbDDE.F_ACK, 0)
            post(client, vbDDE.WM_DDE_ACK, vbDDE.PackDDElParam(vbDDE.WM_DDE_ACK, New IntPtr(status), atom))
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            Try
                Select Case m.Msg
                    Case vbDDE.WM_DDE_INITIATE
                        onInitiate(m.WParam, vbDDE.LoWord(m.LParam), vbDDE.HiWord(m.LParam))
                    Case vbDDE.WM_DDE_REQUEST
                        onRequest(m.WParam, vbDDE.LoWord(m.LParam), vbDDE.HiWord(m.LParam))
                    Case vbDDE.WM_DDE_ADVISE
                        onAdvise(m.WParam, m.LParam)
                    Case vbDDE.WM_DDE_UNADVISE
                        onUnadvise(m.WParam, vbDDE.HiWord(m.LParam))
                    Case vbDDE.WM_DDE_POKE
                        onPokeMsg(m.WParam, m.LParam)
                    Case vbDDE.WM_DDE_DATA
                        onData(m.WParam, m.LParam)
                    Case vbDDE.WM_DDE_ACK
                        onAck(m.WParam, m.LParam)
                    Case vbDDE.WM_DDE_TERMINATE
                        onTerminate(m.WParam)
                    Case Else
                        MyBase.WndProc(m)
                End Select
            Catch ex As Exception
                RaiseEvent OnError("DDERM " & topicName & " - message " & Hex(m.Msg) & ": " & ex.Message)
            End Try
        End Sub

        Private Sub onInitiate(ByVal client As IntPtr, ByVal aApp As Integer, ByVal aTopic As Integer)
            If client.Equals(Me.Handle) Then Exit Sub
            ' A zero atom matches any application or topic.
            If (aApp = 0 OrElse String.Compare(vbDDE.AtomName(aApp), appName, True) = 0) AndAlso _
               (aTopic = 0 OrElse String.Compare(vbDDE.AtomName(aTopic), topicName, True) = 0) Then
                SyncLock links
                    If Not clients.Contains(client) Then clients.Add(client)
                End SyncLock
                ' The reply carries new atoms, which the client deletes.
                vbDDE.SendMessage(client, vbDDE.WM_DDE_ACK, Me.Handle, _
                                  vbDDE.MakeLParam(vbDDE.AddAtom(appName).ToInt32, vbDDE.AddAtom(topicName).ToInt32))
            End If
        End Sub

        Private Sub onRequest(ByVal client As IntPtr, ByVal cf As Integer, ByVal aItem As Integer)
            Dim name As String = vbDDE.AtomName(aItem)
            Dim value As String
            SyncLock values
                value = CStr(values(name))
            End SyncLock
            If cf = vbDDE.CF_TEXT AndAlso Not IsNothing(value) Then
                vbDDE.GlobalDeleteAtom(CUShort(aItem))
                postData(client, name, value, True, False)
            Else
                postAck(client, False, New IntPtr(aItem))
            End If
        End Sub

        Private Sub onAdvise(ByVal client As IntPtr, ByVal lParam As IntPtr)
            Dim hOptions, aItem As IntPtr
            Dim flags, cf As Integer
            vbDDE.UnpackDDElParam(vbDDE.WM_DDE_ADVISE, lParam, hOptions, aItem)
            vbDDE.FreeDDElParam(vbDDE.WM_DDE_ADVISE, lParam)
            vbDDE.ReadData(hOptions, flags, cf, False)
            If cf = vbDDE.CF_TEXT Then
                Dim link As New clsLink
                link.client = client
                link.item = vbDDE.AtomName(aItem.ToInt32)
                link.deferUpd = (flags And vbDDE.F_DEFERUPD) <> 0
                link.ackReq = (flags And vbDDE.F_ACKREQ) <> 0
                SyncLock links
                    links.Add(link)
                End SyncLock
                vbDDE.GlobalFree(hOptions)
                postAck(client, True, aItem)
            Else
                ' On a negative reply the client frees the options.
                postAck(client, False, aItem)
            End If
        End Sub

        Private Sub onUnadvise(ByVal client As IntPtr, ByVal aItem As Integer)
            Dim name As String = vbDDE.AtomName(aItem)
            SyncLock links
                For i As Integer = links.Count - 1 To 0 Step -1
                    Dim link As clsLink = links(i)
                    ' A zero atom ends every link of the client.
                    If link.client.Equals(client) AndAlso (aItem = 0 OrElse String.Compare(link.item, name, True) = 0) Then links.RemoveAt(i)
                Next
            End SyncLock
            postAck(client, True, New IntPtr(aItem))
        End Sub

        Private Sub onPokeMsg(ByVal client As IntPtr, ByVal lParam As IntPtr)
            Dim hData, aItem As IntPtr
            Dim flags, cf As Integer
            vbDDE.UnpackDDElParam(vbDDE.WM_DDE_POKE, lParam, hData, aItem)
            vbDDE.FreeDDElParam(vbDDE.WM_DDE_POKE, lParam)
            Dim value As String = vbDDE.ReadData(hData, flags, cf, True)
            Dim name As String = vbDDE.AtomName(aItem.ToInt32)
            If cf <> vbDDE.CF_TEXT Then
                postAck(client, False, aItem)
                Exit Sub
            End If
            If (flags And vbDDE.F_RELEASE) <> 0 Then vbDDE.GlobalFree(hData)
            postAck(client, True, aItem)
            RaiseEvent OnPoke(client, name, value)
        End Sub

        ''' <summary>
        ''' Data from a server this window talks to as a client: kept as the item's value.
        ''' </summary>
        Private Sub onData(ByVal server As IntPtr, ByVal lParam As IntPtr)
            Dim hData, aItem As IntPtr
            Dim flags, cf As Integer
            Dim value As String = Nothing
            vbDDE.UnpackDDElParam(vbDDE.WM_DDE_DATA, lParam, hData, aItem)
            vbDDE.FreeDDElParam(vbDDE.WM_DDE_DATA, lParam)
            Dim name As String = vbDDE.AtomName(aItem.ToInt32)
            If Not IntPtr.Zero.Equals(hData) Then
                value = vbDDE.ReadData(hData, flags, cf, True)
                SyncLock values
                    values(name) = value
                End SyncLock
            End If
            RaiseEvent RaiseMessage(topicName & "|" & name & "=" & value)
            If (flags And vbDDE.F_ACKREQ) <> 0 Then
                postAck(server, True, aItem)
            Else
                vbDDE.GlobalDeleteAtom(CUShort(aItem.ToInt32))
            End If
            If (flags And vbDDE.F_RELEASE) <> 0 AndAlso Not IntPtr.Zero.Equals(hData) Then vbDDE.GlobalFree(hData)
        End Sub

        Private Sub onAck(ByVal sender As IntPtr, ByVal lParam As IntPtr)
            If initiating Then
                ' Replies to SendInitiate: the first server is kept, any other is ended.
                vbDDE.GlobalDeleteAtom(CUShort(vbDDE.LoWord(lParam)))
                vbDDE.GlobalDeleteAtom(CUShort(vbDDE.HiWord(lParam)))
                If IntPtr.Zero.Equals(_serverhWnd) Then
                    _serverhWnd = sender
                Else
                    post(sender, vbDDE.WM_DDE_TERMINATE, IntPtr.Zero)
                End If
            Else
                Dim status, aItem As IntPtr
                vbDDE.UnpackDDElParam(vbDDE.WM_DDE_ACK, lParam, status, aItem)
                vbDDE.FreeDDElParam(vbDDE.WM_DDE_ACK, lParam)
                If (status.ToInt32 And vbDDE.F_ACK) = 0 Then RaiseEvent RaiseMessage(topicName & "|" & vbDDE.AtomName(aItem.ToInt32) & " refused by " & sender.ToString)
                vbDDE.GlobalDeleteAtom(CUShort(aItem.ToInt32))
            End If
        End Sub

        Private Sub onTerminate(ByVal other As IntPtr)
            Dim known As Boolean
            SyncLock links
                known = clients.Contains(other)
                clients.Remove(other)
                For i As Integer = links.Count - 1 To 0 Step -1
                    If CType(links(i), clsLink).client.Equals(other) Then links.RemoveAt(i)
                Next
            End SyncLock
            If other.Equals(_serverhWnd) Then
                known = True
                _serverhWnd = IntPtr.Zero
            End If
            ' Only a conversation still open is answered; the reply to our own terminate is not.
            If known Then post(other, vbDDE.WM_DDE_TERMINATE, IntPtr.Zero)
        End Sub

        ' ---- client side: this window talking to another program's DDE server ----

        Public Sub SendInitiate(ByVal hWnd As IntPtr, ByVal App As String, ByVal Topic As String)
            Try
                Dim aApp As IntPtr = vbDDE.AddAtom(App)
                Dim aTopic As IntPtr = vbDDE.AddAtom(Topic)
                initiating = True
                Try
                    vbDDE.SendMessage(hWnd, vbDDE.WM_DDE_INITIATE, Me.Handle, vbDDE.MakeLParam(aApp.ToInt32, aTopic.ToInt32))
                Finally
                    initiating = False
                End Try
                vbDDE.GlobalDeleteAtom(CUShort(aApp.ToInt32))
                vbDDE.GlobalDeleteAtom(CUShort(aTopic.ToInt32))
            Catch ex As Exception
                ' no DDE on this system: ServerhWnd stays zero
            End Try
        End Sub

        Public Sub PostRequest(ByVal Item As String, ByVal cf As UInt16)
            Try
                post(_serverhWnd, vbDDE.WM_DDE_REQUEST, vbDDE.MakeLParam(cf, vbDDE.AddAtom(Item).ToInt32))
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' hOptions asks the server to want an acknowledgement of each data message.
        ''' </summary>
        Public Sub PostAdvice(ByVal Item As String, ByVal hOptions As Boolean, ByVal cf As UInt16)
            Try
                Dim hMem As IntPtr = vbDDE.AllocData(IIf(hOptions, vbDDE.F_ACKREQ, 0), cf, "")
                post(_serverhWnd, vbDDE.WM_DDE_ADVISE, vbDDE.PackDDElParam(vbDDE.WM_DDE_ADVISE, hMem, vbDDE.AddAtom(Item)))
            Catch ex As Exception
            End Try
        End Sub

        Public Sub PostUnAdvice(ByVal Item As String, ByVal cf As UInt16)
            Try
                post(_serverhWnd, vbDDE.WM_DDE_UNADVISE, vbDDE.MakeLParam(cf, vbDDE.AddAtom(Item).ToInt32))
            Catch ex As Exception
            End Try
        End Sub

        Public Sub PostTerminate(ByVal hWnd As IntPtr)
            If hWnd.Equals(_serverhWnd) Then _serverhWnd = IntPtr.Zero
            SyncLock links
                clients.Remove(hWnd)
            End SyncLock
            post(hWnd, vbDDE.WM_DDE_TERMINATE, IntPtr.Zero)
        End Sub

        Public Sub PostPoke(ByVal hWnd As IntPtr, ByVal Item As String, ByVal fmt As DataFormats.Format, ByVal Value As String, ByVal fRelease As Boolean)
            Try
                Dim hData As IntPtr = vbDDE.AllocData(IIf(fRelease, vbDDE.F_RELEASE, 0), fmt.Id, Value)
                post(hWnd, vbDDE.WM_DDE_POKE, vbDDE.PackDDElParam(vbDDE.WM_DDE_POKE, hData, vbDDE.AddAtom(Item)))
            Catch ex As Exception
            End Try
        End Sub

    End Class

End Namespace
