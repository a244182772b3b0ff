' Stand-in for the PMPClientAPILib client (the PMP price-feed client library, COM on Windows), written
' for this project from the calls in ExcelRT/src/PMPmgr.vb; it is not the maker's code and the wire
' protocol below is this stand-in's own, spoken by the feed side of stubs/BrokerServer (FeedServer.vb).
'
' Protocol: one line a message, ending in LF. Fields are split by "|". Every field is escaped: a byte
' outside "!".."~", and the bytes "%", "|" and "=", are written as %XX (hex), so a line is plain ASCII
' and a value may carry any bytes (values come in their feed's code page, see FieldValueByEncoding).
'   client -> server   OPEN|<ssl 0/1>|<TCP or HTTP>             first line of a connection
'                      SUB|<topic>|<fid JSON>                   subscribe (or add fields to a subscription)
'                      UNSUB|<topic>|<fid JSON>                 unsubscribe those fields
'                      QUERY|<topic>|<dayNum>|<pageIdx>|<fid JSON>   one answer, no subscription
'                      CLOSE
'   server -> client   OPENED|<session id>|<connection id>      answer to OPEN
'                      MSG|<topic>|<error code name or empty>|<fid>=<value>|...
'                          one topic's fields; the error code is set on the answer to SUB and QUERY
'                          (ERRORCODE_SUCCESS, ERRORCODE_DUPLICATED_SUBSCRIBE, ERRORCODE_TOPIC_NOT_FOUND)
'                          and empty on pushed changes.
' The fid JSON is {"fids":["P1",...]} or {"fids":null} for all fields.
' A connection lost without Close raises OnCloseRecieved, then the client reconnects every 3 seconds and
' raises OnOpenRecieved once it is back; subscriptions are not renewed by the client (its owner does it).

Public Enum ConnectionType
    CONNTYPE_TCP
    CONNTYPE_HTTP
End Enum

Public Enum ErrorCodeValue
    ERRORCODE_SUCCESS
    ERRORCODE_DUPLICATED_SUBSCRIBE
    ERRORCODE_ALREADY_OPENNED
    ERRORCODE_NOT_OPENNED
    ERRORCODE_CONNECT_FAILED
    ERRORCODE_CONNECTION_LOST
    ERRORCODE_TOPIC_NOT_FOUND
End Enum

Public Class ErrorCode
    Private ReadOnly _value As ErrorCodeValue

    Friend Sub New(ByVal value As ErrorCodeValue)
        _value = value
    End Sub

    Public ReadOnly Property Value As ErrorCodeValue
        Get
            Return _value
        End Get
    End Property
End Class

Public Class OpenParam
    Public Property ServerAddress As String = ""
    Public Property EnableSSL As Boolean
    Public Property ConnectionType As ConnectionType = ConnectionType.CONNTYPE_TCP
    Friend _sessionID As String = ""
    Friend _connectionID As String = "0"

    Public ReadOnly Property SessionID As String
        Get
            Return _sessionID
        End Get
    End Property

    Public ReadOnly Property ConnectionID As String
        Get
            Return _connectionID
        End Get
    End Property
End Class

Public Class client
    Public Event OnMessageReceived(ByVal sender As client, ByVal message As ClientMessage)
    Public Event OnCloseRecieved(ByVal sender As client, ByVal errorCode As ErrorCode)
    Public Event OnOpenRecieved(ByVal sender As client, ByVal address As String)

    Private Const ReconnectDelay As Integer = 3000

    Private ReadOnly _openParam As New OpenParam
    Private ReadOnly lockObj As New Object
    Private ReadOnly pending As New List(Of String)
    Private conn As TcpClient
    Private reader As StreamReader
    Private writer As StreamWriter
    Private closing As Boolean
    Private terminated As Boolean

    Public ReadOnly Property OpenParam As OpenParam
        Get
            Return _openParam
        End Get
    End Property

    Public ReadOnly Property IsOpenned As Boolean
        Get
            Return conn IsNot Nothing
        End Get
    End Property

    ' Nothing when the connection is open; the OPENED answer gives the session and connection ids.
    Public Function Open() As ErrorCode
        SyncLock lockObj
            If conn IsNot Nothing Then Return New ErrorCode(ErrorCodeValue.ERRORCODE_ALREADY_OPENNED)
            If terminated Then Return New ErrorCode(ErrorCodeValue.ERRORCODE_CONNECT_FAILED)
            closing = False
            Return Connect()
        End SyncLock
    End Function

    ' Closing on request raises no OnCloseRecieved and does not reconnect.
    Public Sub Close()
        SyncLock lockObj
            closing = True
            pending.Clear()
            If conn Is Nothing Then Return
            Try
                writer.WriteLine("CLOSE")
            Catch ex As Exception
            End Try
            conn.Close()
            conn = Nothing
            _openParam._connectionID = "0"
        End SyncLock
    End Sub

    Public Sub Terminate()
        terminated = True
        Close()
    End Sub

    Public Function AddSubscribeRequest(ByVal topicName As String, ByVal subscribe As Boolean, ByVal fidJson As String) As ErrorCode
        SyncLock lockObj
            pending.Add(If(subscribe, "SUB|", "UNSUB|") & Wire.EscapeText(topicName) & "|" & Wire.EscapeText(fidJson))
        End SyncLock
        Return Nothing
    End Function

    Public Function AddQueryRequest(ByVal topicName As String, ByVal dayNum As Integer, ByVal pageIdx As Integer, ByVal fidJson As String) As ErrorCode
        SyncLock lockObj
            pending.Add("QUERY|" & Wire.EscapeText(topicName) & "|" & dayNum & "|" & pageIdx & "|" & Wire.EscapeText(fidJson))
        End SyncLock
        Return Nothing
    End Function

    ' Sends the queued requests; they are dropped when the connection is not open.
    Public Function SubmitRequest() As ErrorCode
        SyncLock lockObj
            Dim lines As String() = pending.ToArray()
            pending.Clear()
            If conn Is Nothing Then Return New ErrorCode(ErrorCodeValue.ERRORCODE_NOT_OPENNED)
            Try
                For Each line As String In lines
                    writer.WriteLine(line)
                Next
            Catch ex As Exception
                Return New ErrorCode(ErrorCodeValue.ERRORCODE_CONNECTION_LOST)
            End Try
            Return Nothing
        End SyncLock
    End Function

    ' Called with lockObj held.
    Private Function Connect() As ErrorCode
        Dim c As New TcpClient()
        Try
            Dim address As String = _openParam.ServerAddress
            Dim p As Integer = address.LastIndexOf(":"c)
            c.Connect(address.Substring(0, p), CInt(address.Substring(p + 1)))
            Dim s As NetworkStream = c.GetStream()
            Dim r As New StreamReader(s, Encoding.ASCII)
            Dim w As New StreamWriter(s, Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbLf}
            w.WriteLine("OPEN|" & If(_openParam.EnableSSL, "1", "0") & "|" & If(_openParam.ConnectionType = ConnectionType.CONNTYPE_TCP, "TCP", "HTTP"))
            s.ReadTimeout = 5000
            Dim answer As String() = If(r.ReadLine(), "").Split("|"c)
            s.ReadTimeout = Timeout.Infinite
            If answer(0) <> "OPENED" OrElse answer.Length < 3 Then
                c.Close()
                Return New ErrorCode(ErrorCodeValue.ERRORCODE_CONNECT_FAILED)
            End If
            _openParam._sessionID = Wire.UnescapeText(answer(1))
            _openParam._connectionID = Wire.UnescapeText(answer(2))
            conn = c
            reader = r
            writer = w
            Dim t As New Thread(AddressOf ReadLoop) With {.IsBackground = True, .Name = "PMP client " & address}
            t.Start(New Object() {c, r})
            Return Nothing
        Catch ex As Exception
            c.Close()
            Return New ErrorCode(ErrorCodeValue.ERRORCODE_CONNECT_FAILED)
        End Try
    End Function

    Private Sub ReadLoop(ByVal state As Object)
        Dim c As TcpClient = CType(state(0), TcpClient)
        Dim r As StreamReader = CType(state(1), StreamReader)
        Try
            Do
                Dim line As String = r.ReadLine()
                If line Is Nothing Then Exit Do
                Dim f As String() = line.Split("|"c)
                If f(0) = "MSG" AndAlso f.Length >= 3 Then
                    Dim message As New ClientMessage(f)
                    Try
                        RaiseEvent OnMessageReceived(Me, message)
                    Catch ex As Exception
                    End Try
                End If
            Loop
        Catch ex As Exception
        End Try

        ' Only a loss of the current connection counts; a Close on request has already let it go.
        SyncLock lockObj
            If Not Object.ReferenceEquals(c, conn) Then Return
            conn.Close()
            conn = Nothing
            _openParam._connectionID = "0"
        End SyncLock
        Try
            RaiseEvent OnCloseRecieved(Me, New ErrorCode(ErrorCodeValue.ERRORCODE_CONNECTION_LOST))
        Catch ex As Exception
        End Try
        Dim t As New Thread(AddressOf ReconnectLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub ReconnectLoop()
        Do
            Thread.Sleep(ReconnectDelay)
            SyncLock lockObj
                If closing OrElse terminated OrElse conn IsNot Nothing Then Return
                If Connect() Is Nothing Then Exit Do
            End SyncLock
        Loop
        Try
            RaiseEvent OnOpenRecieved(Me, _openParam.ServerAddress)
        Catch ex As Exception
        End Try
    End Sub
End Class
