' Wraps one PMPClientAPILib client: it opens a connection, queues subscribe, unsubscribe and query
' requests for PMPtopic lists, submits each batch at once, and turns incoming messages into
' events. _connID holds the connection id while open and "0" otherwise. It is set on a successful
' Open or an open notification and cleared on close, so OnClosed fires only for a connection that
' had an id. A caller constructs the manager, calls StartConnect, subscribes or queries, then
' calls StopPMP and Dispose. PChartPMPmgr replaces the per-field events with one event per topic
' holding all its fields, and adds paged queries.
Imports PMPClientAPILib
Imports System.Runtime.InteropServices

Partial Public Class PMPmgr
    Implements IDisposable

    Public Delegate Sub OnLoggingHandler(ByVal msg As String)
    Public Event OnLogging As OnLoggingHandler

    Public Delegate Sub OnClosedHandler(ByVal uID As String, ByVal state As Integer)
    Public Event OnClosed As OnClosedHandler

    Public Delegate Sub ConnectedHandler(ByVal address As String, ByVal uID As String)
    Public Event OnConnected As ConnectedHandler

    Public Delegate Sub SubscribeReceivedHandler(ByVal uID As String, ByVal topicName As String, ByVal success As Boolean)
    Public Event OnSubscribeReceived As SubscribeReceivedHandler

    ''' <summary>
    ''' Raised once per field of each topic. feeder is the topic path without its last segment, and
    ''' topicName is that last segment.
    ''' </summary>
    Public Delegate Sub MsgReceivedHandler(ByVal uID As String, ByVal feeder As String, ByVal topicName As String, ByVal fidID As String, ByVal val As String)
    Public Event OnMsgReceived As MsgReceivedHandler



    Protected pmpClient As PMPClientAPILib.client
    Private sessionID As String
    Private _connID As String
    Private reconnInterval As Integer
    Private rcwHandle As GCHandle
    Private gettingConn As Boolean
    ''' <summary>
    ''' Serialises Connect, StopPMP and the Connected and ConnID reads; the client's event handlers
    ''' do not take it.
    ''' </summary>
    Private lockObj As New Object
    Protected uID As String  '//id generate by APP

    ''' <summary>
    ''' Creates the client and joins its message, close and open events to the handlers below. uID
    ''' is unique per manager (clsDataCenter maps it to the feeder); rcwHandle keeps the client
    ''' alive until Dispose. The feed takes no login: username begins the uID and password is not used.
    ''' </summary>
    Public Sub New(ByVal username As String, ByVal password As String)
        pmpClient = New PMPClientAPILib.client
        rcwHandle = GCHandle.Alloc(pmpClient)
        AddHandler pmpClient.OnMessageReceived, AddressOf OnMessageReceived
        AddHandler pmpClient.OnCloseRecieved, AddressOf OnCloseRecieved
        AddHandler pmpClient.OnOpenRecieved, AddressOf OnOpenRecieved
        uID = username & "_" & Guid.NewGuid().ToString("N")
        _connID = "0"
    End Sub

    ''' <summary>
    ''' Acts only while the handle is allocated. Free clears IsAllocated, so a second Dispose does
    ''' nothing. The client is terminated before the handle is released.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If rcwHandle.IsAllocated Then
            If Not pmpClient Is Nothing Then
                pmpClient.Terminate()
            End If
            rcwHandle.Free()
        End If
    End Sub


    ''' <summary>
    ''' Returns this manager's uID on success and "0" on failure, the same value ConnID reports when
    ''' there is no connection.
    ''' </summary>
    Public Function StartConnect(ByVal address As String, ByVal ssl As Boolean) As String
        If Connect(address, ssl) Then
            Return Me.uID
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' The tcp flag picks a TCP or HTTP connection type before the address and SSL are set.
    ''' </summary>
    Public Function StartConnect(ByVal address As String, ByVal ssl As Boolean, ByVal tcp As Boolean) As String
        If Connect(address, ssl, tcp) Then
            Return Me.uID
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' OnClosed is raised with state 2 only while a connection id is recorded. The id is then reset
    ''' to "0", so a second call or a later close notification does not raise it again.
    ''' </summary>
    Public Sub StopPMP()

        SyncLock lockObj

            pmpClient.Close()
            If Not OnClosedEvent Is Nothing Then
                If _connID <> "0" Then
                    If Not Me.OnClosedEvent Is Nothing Then
                        RaiseEvent OnClosed(Me.uID, 2)
                    End If
                End If

            End If
            _connID = "0"
        End SyncLock
    End Sub

    Private Function Connect(ByVal address As String, ByVal ssl As Boolean) As Boolean

        pmpClient.OpenParam.ServerAddress = address
        pmpClient.OpenParam.EnableSSL = ssl

        Return Connect()
    End Function

    Private Function Connect(ByVal address As String, ByVal ssl As Boolean, ByVal tcp As Boolean) As Boolean

        ' IIf returns Object, so the chosen value is converted back to the connection type
        ' enumeration on assignment.
        pmpClient.OpenParam.ConnectionType = IIf(tcp, ConnectionType.CONNTYPE_TCP, ConnectionType.CONNTYPE_HTTP)

        Return Connect(address, ssl)
    End Function

    ''' <summary>
    ''' A Nothing error code from Open means success: the session and connection ids are copied from
    ''' the open parameters and OnConnected is raised. An "already opened" code gets one retry after
    ''' 10 ms. Any other code, or a failed retry, returns False. Exceptions are logged and also give
    ''' False.
    ''' </summary>
    Private Function Connect() As Boolean

        Try
            SyncLock lockObj
                gettingConn = True

                Dim err As PMPClientAPILib.ErrorCode = pmpClient.Open()

                If Not err Is Nothing Then
                    If err.Value = PMPClientAPILib.ErrorCodeValue.ERRORCODE_ALREADY_OPENNED Then
                        System.Threading.Thread.Sleep(10)
                        err = pmpClient.Open()
                        If err Is Nothing Then
                            sessionID = pmpClient.OpenParam.SessionID
                            _connID = pmpClient.OpenParam.ConnectionID

                            If Not Me.OnConnectedEvent Is Nothing Then
                                RaiseEvent OnConnected(pmpClient.OpenParam.ServerAddress, Me.uID)
                            End If
                            gettingConn = False
                            Return True
                        End If
                    End If

                    Return False
                Else
                    sessionID = pmpClient.OpenParam.SessionID
                    _connID = pmpClient.OpenParam.ConnectionID
                    If Not Me.OnConnectedEvent Is Nothing Then
                        RaiseEvent OnConnected(pmpClient.OpenParam.ServerAddress, Me.uID)
                    End If
                    gettingConn = False
                    Return True

                End If

            End SyncLock

        Catch ex As Exception
            writeDebugLog("Error on PMPmanager.PMPmgr.Connect(),  Addr: " & pmpClient.OpenParam.ServerAddress & " , error: " & ex.Message)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' The constructor binds this handler through AddressOf. Because the method is overridable, the
    ''' delegate dispatches to a subclass override, so PChartPMPmgr's version runs instead. A
    ''' message with an error code first reports the subscription result: success gives True, while
    ''' a duplicate subscription or any other code gives False.
    ''' </summary>
    Protected Overridable Sub OnMessageReceived(ByVal client As PMPClientAPILib.client, ByVal message As PMPClientAPILib.ClientMessage)

        Try
            Dim ticksd As TopicData = message.GetFirstData

            If Not message.ErrorCode Is Nothing Then
                Select Case message.ErrorCode.Value
                    Case PMPClientAPILib.ErrorCodeValue.ERRORCODE_SUCCESS
                        If Not Me.OnSubscribeReceivedEvent Is Nothing Then

                            RaiseEvent OnSubscribeReceived(Me.uID, message.TopicName, True)

                        End If

                    Case PMPClientAPILib.ErrorCodeValue.ERRORCODE_DUPLICATED_SUBSCRIBE
                        If Not Me.OnSubscribeReceivedEvent Is Nothing Then

                            RaiseEvent OnSubscribeReceived(Me.uID, message.TopicName, False)

                        End If
                    Case Else
                        If Not Me.OnSubscribeReceivedEvent Is Nothing Then

                            RaiseEvent OnSubscribeReceived(Me.uID, message.TopicName, False)

                        End If


                End Select

            End If



            Dim ldx As New ArrayList

            Do While Not ticksd Is Nothing


                Dim fl As FieldList

                fl = ticksd.AsFieldList

                Dim tName As String = ticksd.TopicName
                ' The last backslash segment is the symbol and the rest is the feeder. For
                ' example, "\RealTime\SEHKFeed\00005" gives sc "00005" and feeder
                ' "\RealTime\SEHKFeed\". Replace removes every occurrence of sc, not just the last
                ' one.
                Dim ss() As String = tName.Split("\")
                Dim sc As String = ss(ss.Length - 1)
                Dim feeder As String = ticksd.TopicName.Replace(sc, String.Empty)

                Dim byUTF8 As Boolean = False
                Dim enCodeBy As UInt32 = Convert.ToUInt32(0)

                ' Only these two feeders decode text fields with a code page; all others send the
                ' plain value.
                Select Case feeder
                    Case "\RealTime\SEHKFeed\"
                        byUTF8 = True
                        enCodeBy = Convert.ToUInt32(65001) 'CodePage
                    Case "\RealTime\CCSEHKFeed\"
                        byUTF8 = True
                        enCodeBy = Convert.ToUInt32(936) 'CodePage
                End Select


                Do While Not fl.IsEof
                    If Not Me.OnMsgReceivedEvent Is Nothing Then


                        If byUTF8 Then
                            ' Only fields P3 and P4 are decoded. If decoding throws, the failure
                            ' is logged and the plain value is sent, so the field is still
                            ' reported.
                            If fl.FieldID = "P3" Or fl.FieldID = "P4" Then
                                Try
                                    RaiseEvent OnMsgReceived(Me.uID, feeder, sc, fl.FieldID, fl.FieldValueByEncoding(enCodeBy))
                                Catch ex As Exception
                                    writeDebugLog("ByEncode: " & fl.FieldID & " " & ex.Message & ex.StackTrace)
                                    RaiseEvent OnMsgReceived(Me.uID, feeder, sc, fl.FieldID, fl.FieldValue)
                                End Try

                            Else
                                RaiseEvent OnMsgReceived(Me.uID, feeder, sc, fl.FieldID, fl.FieldValue)

                            End If

                        Else
                            RaiseEvent OnMsgReceived(Me.uID, feeder, sc, fl.FieldID, fl.FieldValue)

                        End If
                    End If


                    ' Advancing the list is what lets the inner loop reach IsEof.
                    fl.Next()

                Loop ''fl only 1 rec

                ' Moves to the next topic block, and the loop ends when none is left. An exception
                ' stops the rest of the message and is logged.
                ticksd = message.GetNextData

            Loop


        Catch ex As Exception
            writeDebugLog("OnMessageReceived: " & ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same rule as StopPMP: OnClosed fires only while a connection id is recorded, and
    ''' the id is then reset.
    ''' </summary>
    Private Sub OnCloseRecieved(ByVal client As PMPClientAPILib.client, ByVal errorCode As PMPClientAPILib.ErrorCode)

        Try

            If Not OnClosedEvent Is Nothing Then
                If _connID <> "0" Then
                    If Not Me.OnClosedEvent Is Nothing Then
                        RaiseEvent OnClosed(Me.uID, 2)
                    End If
                End If

            End If
            _connID = "0"


        Catch ex As Exception
            writeDebugLog("Error on PMPmanager.PMPmgr.OnCloseRecieved, Addr: " & pmpClient.OpenParam.ServerAddress & " Error: " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the session and connection ids from the open parameters and raises OnConnected
    ''' with the server address.
    ''' </summary>
    Private Sub OnOpenRecieved(ByVal client As PMPClientAPILib.client, ByVal address As String)


        Try
            sessionID = pmpClient.OpenParam.SessionID
            _connID = pmpClient.OpenParam.ConnectionID
            If Not Me.OnConnectedEvent Is Nothing Then
                RaiseEvent OnConnected(pmpClient.OpenParam.ServerAddress, Me.uID)
            End If
        Catch ex As Exception
            writeDebugLog("Error on PMPmanager.PMPmgr.OnOpenRecieved, Addr: " & pmpClient.OpenParam.ServerAddress & " Error: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Queues each topic as a subscription (flag True) and sends them all with one SubmitRequest.
    ''' The first queuing error returns False without submitting, leaving earlier topics queued in
    ''' the client. Every list item must be a PMPtopic, or the loop's cast throws.
    ''' </summary>
    Public Function SubscribeList(ByVal topics As ArrayList) As Boolean
        ''-------For Chart Subject
        Dim rt As PMPClientAPILib.ErrorCode
        For Each st As PMPtopic In topics
            rt = pmpClient.AddSubscribeRequest(st.topicName, True, st.fidJson)
            If Not rt Is Nothing Then
                Return False
            End If
        Next
        rt = pmpClient.SubmitRequest()
        If Not rt Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Mirrors SubscribeList with the flag False, queuing removals for the topics and submitting
    ''' them together.
    ''' </summary>
    Public Function UnsubscribeList(ByVal topics As ArrayList) As Boolean
        Dim rt As PMPClientAPILib.ErrorCode
        For Each st As PMPtopic In topics
            rt = pmpClient.AddSubscribeRequest(st.topicName, False, st.fidJson)
            If Not rt Is Nothing Then
                Return False
            End If

        Next
        rt = pmpClient.SubmitRequest()
        If Not rt Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Queues one query with the fixed values 0 and -1 and submits it. A non-Nothing error code
    ''' from either step returns False.
    ''' </summary>
    Public Function Query(ByVal topic As PMPtopic) As Boolean
        Dim rt As PMPClientAPILib.ErrorCode = pmpClient.AddQueryRequest(topic.topicName, 0, -1, topic.fidJson)
        If Not rt Is Nothing Then
            Return False
        End If

        rt = pmpClient.SubmitRequest()

        If Not rt Is Nothing Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Batch form of Query: it queues each topic, returns False on the first queuing error, and
    ''' submits once.
    ''' </summary>
    Public Function Query(ByVal topics As ArrayList) As Boolean
        Dim rt As PMPClientAPILib.ErrorCode
        For Each st As PMPtopic In topics
            rt = pmpClient.AddQueryRequest(st.topicName, 0, -1, st.fidJson)
            If Not rt Is Nothing Then
                Return False
            End If
        Next
        rt = pmpClient.SubmitRequest()
        If Not rt Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reports the client's own open state rather than _connID.
    ''' </summary>
    Public ReadOnly Property Connected() As Boolean
        Get
            SyncLock lockObj
                Return pmpClient.IsOpenned
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Returns "0" when the id is Nothing, so callers always get a string.
    ''' </summary>
    Public ReadOnly Property ConnID() As String
        Get
            SyncLock lockObj
                If Not _connID Is Nothing Then
                    Return _connID
                Else
                    Return "0"
                End If
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Log text is dropped when no OnLogging handler is attached.
    ''' </summary>
    Protected Sub writeDebugLog(ByVal errMsg As String)
        If Not Me.OnLoggingEvent Is Nothing Then

            RaiseEvent OnLogging(errMsg)
        End If

    End Sub
End Class

''' <summary>
''' Receives the same feed as PMPmgr but reports each topic once with all its fields. Its queries
''' can also pass a day count and page index.
''' </summary>
Public Class PChartPMPmgr
    Inherits PMPmgr

    Public Enum ConnType
        HTTP
        TCP
    End Enum

    '------PChart Feeder
    '------SEHK, SEHKCBBC, SEHKCAS

    Public Delegate Sub PChartMsgReceivedHandler(ByVal uID As String, ByVal feeder As String, ByVal topicName As String, ByVal fidValues As Hashtable)
    ''' <summary>
    ''' This class reports subscription results here. The base OnSubscribeReceived is never raised,
    ''' because the override replaces the base handler.
    ''' </summary>
    Public Event OnPChartSubscribeReceived As SubscribeReceivedHandler
    Public Event OnPChartMsgReceived As PChartMsgReceivedHandler

    Public Sub New(ByVal username As String, ByVal password As String)
        MyBase.New(username, password)

    End Sub

    ''' <summary>
    ''' Collects each topic's fields into a Hashtable keyed by field id, decoding P3 and P4 for the
    ''' two code-page feeders as the base does, then raises OnPChartMsgReceived once per topic. A
    ''' field id repeated within one topic makes Hashtable.Add throw; the outer handler logs it, and
    ''' the remaining topics of that message are skipped.
    ''' </summary>
    Protected Overloads Overrides Sub OnMessageReceived(ByVal client As PMPClientAPILib.client, ByVal message As PMPClientAPILib.ClientMessage)

        Try
            Dim ticksd As TopicData = message.GetFirstData

            If Not message.ErrorCode Is Nothing Then
                Select Case message.ErrorCode.Value
                    Case PMPClientAPILib.ErrorCodeValue.ERRORCODE_SUCCESS
                        If Not Me.OnPChartSubscribeReceivedEvent Is Nothing Then

                            RaiseEvent OnPChartSubscribeReceived(Me.uID, message.TopicName, True)

                        End If

                    Case PMPClientAPILib.ErrorCodeValue.ERRORCODE_DUPLICATED_SUBSCRIBE
                        If Not Me.OnPChartSubscribeReceivedEvent Is Nothing Then

                            RaiseEvent OnPChartSubscribeReceived(Me.uID, message.TopicName, False)

                        End If
                    Case Else
                        If Not Me.OnPChartSubscribeReceivedEvent Is Nothing Then

                            RaiseEvent OnPChartSubscribeReceived(Me.uID, message.TopicName, False)

                        End If


                End Select

            End If

            Dim ldx As New ArrayList

            Do While Not ticksd Is Nothing


                Dim fl As FieldList

                fl = ticksd.AsFieldList

                Dim tName As String = ticksd.TopicName
                Dim ss() As String = tName.Split("\")
                Dim sc As String = ss(ss.Length - 1)
                Dim feeder As String = ticksd.TopicName.Replace(sc, String.Empty)


                Dim byUTF8 As Boolean = False
                Dim enCodeBy As UInt32 = Convert.ToUInt32(0)

                Select Case feeder
                    Case "\RealTime\SEHKFeed\"
                        byUTF8 = True
                        enCodeBy = Convert.ToUInt32(65001) 'CodePage
                    Case "\RealTime\CCSEHKFeed\"
                        byUTF8 = True
                        enCodeBy = Convert.ToUInt32(936) 'CodePage
                End Select

                Dim FieldValues As New Hashtable

                Do While Not fl.IsEof
                    If byUTF8 Then
                        If fl.FieldID = "P3" Or fl.FieldID = "P4" Then
                            Try
                                FieldValues.Add(fl.FieldID, fl.FieldValueByEncoding(enCodeBy))
                            Catch ex As Exception
                                writeDebugLog("ByEncode: " & fl.FieldID & " " & ex.Message & ex.StackTrace)
                                FieldValues.Add(fl.FieldID, fl.FieldValue)
                            End Try

                        Else
                            FieldValues.Add(fl.FieldID, fl.FieldValue)

                        End If
                    Else
                        FieldValues.Add(fl.FieldID, fl.FieldValue)
                    End If

                    fl.Next()

                Loop ''fl only 1 rec

                ' Raised even when the topic had no fields, with an empty table.
                If Not Me.OnPChartMsgReceivedEvent Is Nothing Then

                    RaiseEvent OnPChartMsgReceived(Me.uID, feeder, sc, FieldValues)

                End If

                ticksd = message.GetNextData
            Loop


        Catch ex As Exception

            writeDebugLog("OnMessageReceived: " & ex.Message & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Passes dayNum and pageIdx to the query, where the base overloads use 0 and -1. The base
    ''' Query overloads remain callable.
    ''' </summary>
    Public Function Query(ByVal topic As PMPtopic, ByVal dayNum As Integer, ByVal pageIdx As Integer) As Boolean
        Dim rt As PMPClientAPILib.ErrorCode = pmpClient.AddQueryRequest(topic.topicName, dayNum, pageIdx, topic.fidJson)
        If Not rt Is Nothing Then
            Return False
        End If

        rt = pmpClient.SubmitRequest()

        If Not rt Is Nothing Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Batch form using the same dayNum and pageIdx for every topic. It returns False on the first
    ''' queuing error and submits once.
    ''' </summary>
    Public Function Query(ByVal topics As ArrayList, ByVal dayNum As Integer, ByVal pageIdx As Integer) As Boolean
        Dim rt As PMPClientAPILib.ErrorCode
        For Each st As PMPtopic In topics
            rt = pmpClient.AddQueryRequest(st.topicName, dayNum, pageIdx, st.fidJson)
            If Not rt Is Nothing Then
                Return False
            End If
        Next
        rt = pmpClient.SubmitRequest()
        If Not rt Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
