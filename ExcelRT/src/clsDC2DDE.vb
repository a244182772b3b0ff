''' <summary>
''' Keeps one VBDDE.DDERM window per DDE topic in a hashtable keyed by topic, and re-raises each
''' window's error, message and poke events as its own events. request creates or replaces a topic's
''' window, and release closes and drops it. The Send and Post methods apply the same DDE call to
''' the stored windows in hashtable order. StatusCallBack and PostDATA route data to a single
''' topic's window. Nothing is sent until request has stored at least one window.
''' </summary>
Public Class clsDC2DDE
    Public Event OnError(ByVal errMsg As String)

    Public Event RaiseMessage(ByVal msg As String)
    Private DDEform As Hashtable
    Private APP_NAME As String
    Public Sub New(ByVal appName As String)
        ' The name is upper-cased once here and passed to every window created in request.
        APP_NAME = appName.ToUpper
        DDEform = New Hashtable
    End Sub
    Public Sub StatusCallBack(feeder As String, key As String, fidStr As String, value As String)
        ' Keys are unique in a Hashtable, so at most one window is updated; an unknown key updates
        ' nothing.
        For Each keys As String In DDEform.Keys
            If keys = key Then
                DDEform(keys).updateCallback(key, fidStr, value)
            End If
        Next
    End Sub
    Public Sub request(ByVal Topic As String, Optional ByVal Poke As Boolean = False)
        ' Handlers are detached before Close so that the replaced window can no longer raise
        ' events through this class.
        If DDEform.ContainsKey(Topic) Then
            Dim oldFrm As VBDDE.DDERM = DDEform(Topic)
            RemoveHandler oldFrm.OnError, AddressOf RM_OnError
            RemoveHandler oldFrm.RaiseMessage, AddressOf RM_RaiseMessage
            RemoveHandler oldFrm.OnPoke, AddressOf RM_OnPoke
            oldFrm.Close()
        End If
        Dim frm As New VBDDE.DDERM(APP_NAME, Topic)
        AddHandler frm.OnError, AddressOf RM_OnError
        AddHandler frm.RaiseMessage, AddressOf RM_RaiseMessage
        ' Without Poke, pokes arriving at this window are not forwarded.
        If Poke = True Then
            AddHandler frm.OnPoke, AddressOf RM_OnPoke
        End If
        DDEform(Topic) = frm
    End Sub
    Public Sub release(ByVal Topic As String)
        ' An unknown topic is ignored.
        If DDEform.ContainsKey(Topic) Then
            Dim frm As VBDDE.DDERM = DDEform(Topic)
            frm.Close()
            DDEform.Remove(Topic)
        End If
    End Sub
    Public Function IsRequest(ByVal Topic As String) As Boolean
        Return DDEform.ContainsKey(Topic)
    End Function
    Private Sub RM_OnError(ByVal errMsg As String)
        RaiseEvent OnError(errMsg)
    End Sub
    Private Sub RM_RaiseMessage(ByVal msg As String)
        RaiseEvent RaiseMessage(msg)
    End Sub
    Public Event OnPoke(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String)
    Private Sub RM_OnPoke(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String)
        ' Each poke is reported as text through OnError, then passed on with its raw arguments
        ' through OnPoke.
        RaiseEvent OnError("Poke Message Received from " & hWnd.ToString & ",  ITEM: " & item & ", VALUE: " & value)
        RaiseEvent OnPoke(hWnd, item, value)
    End Sub


    Public Sub SendInitiate(ByVal App As String, ByVal Topic As String)
        For Each keys As String In DDEform.Keys
            DDEform(keys).SendInitiate(VBDDE.vbDDE.BROADCAST, App, Topic)
            ' The loop stops at the first window whose ServerhWnd is still zero after the
            ' broadcast, so windows later in hashtable order get no initiate.
            If IntPtr.Zero.Equals(DDEform(keys).ServerhWnd) Then
                Exit Sub
            End If
        Next
    End Sub
    Public Sub PostRequest(ByVal Item As String)
        For Each keys As String In DDEform.Keys
            ' DDE takes the clipboard format as a 16-bit value, so the Text format id is narrowed
            ' here.
            DDEform(keys).PostRequest(Item, Convert.ToUInt16(DataFormats.GetFormat(DataFormats.Text).Id))
        Next
    End Sub
    Public Sub PostAdvice(ByVal Item As String, ByVal hOptions As Boolean)
        For Each keys As String In DDEform.Keys
            DDEform(keys).PostAdvice(Item, hOptions, Convert.ToUInt16(DataFormats.GetFormat(DataFormats.Text).Id))
        Next
    End Sub
    Public Sub PostUnAdvice(ByVal Item As String)
        For Each keys As String In DDEform.Keys
            DDEform(keys).PostUnAdvice(Item, Convert.ToUInt16(DataFormats.GetFormat(DataFormats.Text).Id))
        Next
    End Sub

    Public Sub PostTerminate()
        For Each keys As String In DDEform.Keys
            ' Each window terminates the conversation with its own server handle.
            DDEform(keys).PostTerminate(DDEform(keys).ServerhWnd)
        Next
    End Sub


    Public Sub PostPoke(ByVal Item As String, ByVal Value As String, ByVal fRelease As Boolean)
        For Each keys As String In DDEform.Keys
            DDEform(keys).PostPoke(DDEform(keys).ServerhWnd, Item, DataFormats.GetFormat(DataFormats.Text), Value, fRelease)
        Next
    End Sub
    Public Sub PostDATA(ByVal hWnd As IntPtr, ByVal Topic As String, ByVal item As String, ByVal Value As String)
        ' Topic must already have been requested. A missing key yields Nothing, and the late-bound
        ' call then throws.
        DDEform(Topic).PostDATAResponse(hWnd, Topic, item, Value)
    End Sub
End Class
