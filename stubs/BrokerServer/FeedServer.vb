' Stand-in for the broker's PMP feed servers, for runs and tests on this machine (not the broker's code):
' one TCP listener on 127.0.0.1 serving every price feed and order feed to the PMPClientAPILib stand-in
' (stubs/PMPClientAPILib), in that stand-in's own line protocol (described in its Client.vb).
' Prices come from <data>/prices.txt (its format is in its first lines); every 1.5 s each price moves by
' one tick up or down and the fields that follow it (change, high, low, bid/ask, volume, time) are pushed
' to the connections subscribed to them. Order feeds (STKADV, STKADVCC, FUTADV, FUTADVGAM, FFADV, OPTADV)
' take any key; the web side pushes order records on them through Publish.
Public Module FeedServer
    Private Class Record
        Public Feeds As String()
        Public Code As String
        Public Tick As Decimal
        Public Decimals As Integer
        Public PrevClose As Decimal
        Public Fields As New Dictionary(Of String, String)
    End Class

    Private Class Session
        Public Id As Integer
        Public Writer As StreamWriter
        ' topic -> fids subscribed (Nothing: all fields)
        Public Subs As New Dictionary(Of String, HashSet(Of String))
    End Class

    Private ReadOnly OrderFeeds As String() = {"\RealTime\STKADVNET\STKADV25\", "\RealTime\STKADVNET\STKADVCC\", "\RealTime\FUTADVNET\", "\RealTime\FUTADVGAM\", "\RealTime\FFADVNET\", "\RealTime\OPTADV\"}
    Private ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private ReadOnly lockObj As New Object
    Private ReadOnly records As New List(Of Record)
    Private ReadOnly sessions As New List(Of Session)
    Private ReadOnly rnd As New Random()
    Private listener As Net.Sockets.TcpListener
    Private moveTimer As Threading.Timer
    Private lastSession As Integer

    Public Sub Start(ByVal port As Integer, ByVal dataDir As String)
        For Each line As String In File.ReadAllLines(Path.Combine(dataDir, "prices.txt"), Encoding.UTF8)
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            Dim f As String() = line.Split("|"c)
            Dim r As New Record With {.Feeds = f(0).Split(","c), .Code = f(1), .Tick = Decimal.Parse(f(2), Inv), .PrevClose = Decimal.Parse(f(3), Inv)}
            r.Decimals = If(f(2).Contains("."), f(2).Length - f(2).IndexOf("."c) - 1, 0)
            For i As Integer = 4 To f.Length - 1
                Dim p As Integer = f(i).IndexOf("="c)
                r.Fields(f(i).Substring(0, p)) = f(i).Substring(p + 1)
            Next
            ' An option's expiry given as days from today (expiry=+15) is sent as P4, P5 and P6.
            If r.Fields.ContainsKey("expiry") Then
                Dim d As Date = Date.Today.AddDays(CInt(r.Fields("expiry")))
                r.Fields("P4") = CStr(d.Year) : r.Fields("P5") = CStr(d.Month) : r.Fields("P6") = CStr(d.Day)
                r.Fields.Remove("expiry")
            End If
            records.Add(r)
        Next
        listener = New Net.Sockets.TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Threading.Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
        moveTimer = New Threading.Timer(AddressOf MovePrices, Nothing, 1500, 1500)
    End Sub

    ' Pushes a record to every connection subscribed to exactly this topic (the fields it asked for).
    Public Sub Publish(ByVal topic As String, ByVal fields As IDictionary(Of String, String))
        SyncLock lockObj
            For Each s As Session In sessions.ToArray()
                If s.Subs.ContainsKey(topic) Then Send(s, topic, "", FeedOf(topic), fields, s.Subs(topic))
            Next
        End SyncLock
    End Sub

    ' The current value of a code's field (the code as in prices.txt), Nothing when unknown.
    Public Function Price(ByVal code As String, ByVal fieldId As String) As String
        SyncLock lockObj
            For Each r As Record In records
                If r.Code = code OrElse r.Code = RawCode(code) Then
                    Return If(r.Fields.ContainsKey(fieldId), r.Fields(fieldId), Nothing)
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    Private Sub AcceptLoop()
        Do
            Dim c As Net.Sockets.TcpClient = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(AddressOf SessionLoop) With {.IsBackground = True}
            t.Start(c)
        Loop
    End Sub

    Private Sub SessionLoop(ByVal state As Object)
        Dim c As Net.Sockets.TcpClient = CType(state, Net.Sockets.TcpClient)
        Dim s As New Session
        Try
            Dim reader As New StreamReader(c.GetStream(), Encoding.ASCII)
            s.Writer = New StreamWriter(c.GetStream(), Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbLf}
            Dim line As String = reader.ReadLine()
            If line Is Nothing OrElse Not line.StartsWith("OPEN|") Then Exit Try
            SyncLock lockObj
                lastSession += 1
                s.Id = lastSession
                sessions.Add(s)
                s.Writer.WriteLine("OPENED|S" & s.Id & "-" & Now.ToString("HHmmss") & "|" & s.Id)
            End SyncLock
            Console.WriteLine("BrokerServer: feed connection " & s.Id & " open (" & line & ")")
            Do
                line = reader.ReadLine()
                If line Is Nothing OrElse line = "CLOSE" Then Exit Do
                Dim f As String() = line.Split("|"c)
                If f.Length < 3 Then Continue Do
                Dim topic As String = UnescapeText(f(1))
                Dim fids As HashSet(Of String) = ParseFids(UnescapeText(f(f.Length - 1)))
                Console.WriteLine("BrokerServer: feed connection " & s.Id & " " & f(0) & " " & topic & " " & UnescapeText(f(f.Length - 1)))
                SyncLock lockObj
                    Select Case f(0)
                        Case "SUB" : Subscribe(s, topic, fids)
                        Case "UNSUB" : Unsubscribe(s, topic, fids)
                        Case "QUERY"
                            Dim r As Record = Find(topic)
                            If r Is Nothing Then
                                Send(s, topic, "ERRORCODE_TOPIC_NOT_FOUND", "", Nothing, Nothing)
                            Else
                                Send(s, topic, "ERRORCODE_SUCCESS", FeedOf(topic), r.Fields, fids)
                            End If
                    End Select
                End SyncLock
            Loop
        Catch ex As Exception
        End Try
        SyncLock lockObj
            sessions.Remove(s)
        End SyncLock
        c.Close()
        If s.Id > 0 Then Console.WriteLine("BrokerServer: feed connection " & s.Id & " closed")
    End Sub

    ' Answers the fields asked for; asking again for fields already subscribed answers DUPLICATED.
    Private Sub Subscribe(ByVal s As Session, ByVal topic As String, ByVal fids As HashSet(Of String))
        Dim r As Record = Find(topic)
        Dim isOrderFeed As Boolean = Array.IndexOf(OrderFeeds, topic.Substring(0, topic.LastIndexOf("\"c) + 1)) >= 0
        If r Is Nothing AndAlso Not isOrderFeed Then
            Send(s, topic, "ERRORCODE_TOPIC_NOT_FOUND", "", Nothing, Nothing)
            Return
        End If
        Dim had As HashSet(Of String) = Nothing
        Dim exists As Boolean = s.Subs.TryGetValue(topic, had)
        Dim duplicated As Boolean = exists AndAlso (had Is Nothing OrElse (fids IsNot Nothing AndAlso fids.IsSubsetOf(had)))
        If Not exists Then
            s.Subs(topic) = If(fids Is Nothing, Nothing, New HashSet(Of String)(fids))
        ElseIf had IsNot Nothing Then
            If fids Is Nothing Then s.Subs(topic) = Nothing Else had.UnionWith(fids)
        End If
        Send(s, topic, If(duplicated, "ERRORCODE_DUPLICATED_SUBSCRIBE", "ERRORCODE_SUCCESS"), FeedOf(topic), If(r Is Nothing, Nothing, r.Fields), fids)
    End Sub

    Private Sub Unsubscribe(ByVal s As Session, ByVal topic As String, ByVal fids As HashSet(Of String))
        If Not s.Subs.ContainsKey(topic) Then Return
        Dim had As HashSet(Of String) = s.Subs(topic)
        Dim r As Record = Find(topic)
        If had Is Nothing AndAlso fids IsNot Nothing AndAlso r IsNot Nothing Then had = New HashSet(Of String)(r.Fields.Keys)
        If fids Is Nothing OrElse had Is Nothing Then
            s.Subs.Remove(topic)
            Return
        End If
        had.ExceptWith(fids)
        If had.Count = 0 Then s.Subs.Remove(topic) Else s.Subs(topic) = had
    End Sub

    ' MSG|<topic>|<error code>|<fid>=<value>|... with the fields in wanted (all when Nothing).
    Private Sub Send(ByVal s As Session, ByVal topic As String, ByVal errorCode As String, ByVal feed As String, ByVal fields As IEnumerable(Of KeyValuePair(Of String, String)), ByVal wanted As HashSet(Of String))
        Dim sb As New StringBuilder("MSG|" & EscapeText(topic) & "|" & errorCode)
        If fields IsNot Nothing Then
            For Each kv As KeyValuePair(Of String, String) In fields
                If wanted Is Nothing OrElse wanted.Contains(kv.Key) Then
                    sb.Append("|").Append(EscapeText(kv.Key)).Append("=").Append(Escape(FieldBytes(feed, kv.Key, kv.Value)))
                End If
            Next
        End If
        Try
            s.Writer.WriteLine(sb.ToString())
        Catch ex As Exception
        End Try
    End Sub

    ' Names on the China Connect feed come in code page 936, everything else in UTF-8.
    Private Function FieldBytes(ByVal feed As String, ByVal fid As String, ByVal value As String) As Byte()
        If feed = "CCSEHKFeed" AndAlso (fid = "P3" OrElse fid = "P4") Then Return Encoding.GetEncoding(936).GetBytes(value)
        Return Encoding.UTF8.GetBytes(value)
    End Function

    ' \RealTime\SEHKFeed\00005 gives SEHKFeed.
    Private Function FeedOf(ByVal topic As String) As String
        Dim p As Integer = topic.LastIndexOf("\"c)
        If p < 0 Then Return ""
        Return topic.Substring(0, p).Replace("\RealTime\", "").Trim("\"c)
    End Function

    Private Function Find(ByVal topic As String) As Record
        Dim feed As String = FeedOf(topic)
        Dim code As String = topic.Substring(topic.LastIndexOf("\"c) + 1)
        For Each r As Record In records
            If Array.IndexOf(r.Feeds, feed) >= 0 AndAlso (r.Code = code OrElse r.Code = RawCode(code)) Then Return r
        Next
        Return Nothing
    End Function

    ' A foreign futures code named [<market>]<code>R gives <code>.
    Private Function RawCode(ByVal code As String) As String
        If code.StartsWith("[") AndAlso code.IndexOf("]"c) > 0 AndAlso code.EndsWith("R") Then
            Dim p As Integer = code.IndexOf("]"c)
            Return code.Substring(p + 1, code.Length - p - 2)
        End If
        Return code
    End Function

    ' {"fids":["P1","P2"]} gives {P1, P2}; {"fids":null} gives Nothing (all fields).
    Private Function ParseFids(ByVal json As String) As HashSet(Of String)
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(json, """fids""\s*:\s*\[(.*?)\]")
        If Not m.Success Then Return Nothing
        Dim fids As New HashSet(Of String)
        For Each q As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(m.Groups(1).Value, """([^""]*)""")
            fids.Add(q.Groups(1).Value)
        Next
        Return fids
    End Function

#Region "Price moves"
    Private Sub MovePrices(ByVal state As Object)
        Try
            SyncLock lockObj
                Dim changed As New Dictionary(Of Record, Dictionary(Of String, String))
                For Each r As Record In records
                    changed(r) = Move(r)
                Next
                For Each s As Session In sessions.ToArray()
                    For Each topic As String In s.Subs.Keys.ToArray()
                        Dim r As Record = Find(topic)
                        If r IsNot Nothing AndAlso changed(r).Count > 0 Then Send(s, topic, "", FeedOf(topic), changed(r), s.Subs(topic))
                    Next
                Next
            End SyncLock
        Catch ex As Exception
            Console.WriteLine("BrokerServer: feed price move failed: " & ex.Message)
        End Try
    End Sub

    ' Moves the last price one tick up or down; returns the fields that changed with their new values.
    Private Function Move(ByVal r As Record) As Dictionary(Of String, String)
        Dim changed As New Dictionary(Of String, String)
        Dim feed As String = r.Feeds(0)
        Dim lastFid As String
        Select Case feed
            Case "SEHKFeed", "CCSEHKFeed" : lastFid = "P5"
            Case "HKFEFeed" : lastFid = "P11"
            Case "MAINIndex" : lastFid = "F011"
            Case "PATSFeeder", "FFFeed" : lastFid = "F009"
            Case Else : Return changed
        End Select
        If Not r.Fields.ContainsKey(lastFid) Then Return changed
        Dim last As Decimal = Decimal.Parse(r.Fields(lastFid), Inv)
        Dim p As Decimal = last + If(rnd.Next(2) = 0, -r.Tick, r.Tick)
        If p <= 0 Then p = last + r.Tick
        Dim n As Integer = 1 + rnd.Next(10)
        SetPrice(r, lastFid, p, changed)
        Select Case lastFid
            Case "P5"
                SetPrice(r, "P8", p - r.PrevClose, changed)
                SetValue(r, "P7", ((p - r.PrevClose) / r.PrevClose * 100).ToString("F2", Inv), changed)
                HighLow(r, "P10", "P11", p, changed)
                Levels(r, {"P400"}, {"P410"}, p, changed)
                Dim qty As Long = n * CLng(Decimal.Parse(r.Fields("P15"), Inv))
                Dim vol As Long = CLng(r.Fields("P1013")) + qty
                Dim turnover As Long = CLng(r.Fields("P1014")) + CLng(qty * p)
                SetValue(r, "P1013", vol.ToString(Inv), changed)
                SetValue(r, "P13", (vol \ 1000).ToString(Inv), changed)
                SetValue(r, "P1014", turnover.ToString(Inv), changed)
                SetValue(r, "P14", (turnover \ 1000).ToString(Inv), changed)
                SetValue(r, "P201", Now.ToString("HH:mm:ss"), changed)
            Case "P11"
                SetPrice(r, "P40", p - r.PrevClose, changed)
                HighLow(r, "P13", "P14", p, changed)
                Levels(r, {"P400", "P401", "P402", "P403", "P404"}, {"P410", "P411", "P412", "P413", "P414"}, p, changed)
                SetValue(r, "P16", n.ToString(Inv), changed)
                SetValue(r, "P17", (CLng(r.Fields("P17")) + n).ToString(Inv), changed)
                SetValue(r, "P201", Now.ToString("HH:mm:ss"), changed)
            Case "F011"
                HighLow(r, "F013", "F041", p, changed)
                SetValue(r, "F017", (CLng(r.Fields("F017")) + n * 1000000L).ToString(Inv), changed)
                SetValue(r, "F201", Now.ToString("HH:mm:ss"), changed)
            Case "F009"
                SetPrice(r, "F011", p - r.PrevClose, changed)
                HighLow(r, "F007", "F008", p, changed)
                Levels(r, {"F005", "F033", "F034", "F056", "F057", "F058", "F059", "F060", "F061", "F062"}, {"F006", "F035", "F036", "F063", "F064", "F065", "F066", "F067", "F068", "F069"}, p, changed)
                SetValue(r, "F051", (CLng(r.Fields("F051")) + n).ToString(Inv), changed)
                SetValue(r, "F047", Now.ToString("HH:mm:ss"), changed)
        End Select
        Return changed
    End Function

    ' Bid level i is the price less i ticks, ask level i the price plus i + 1 ticks (fids the record has).
    Private Sub Levels(ByVal r As Record, ByVal bids As String(), ByVal asks As String(), ByVal p As Decimal, ByVal changed As Dictionary(Of String, String))
        For i As Integer = 0 To bids.Length - 1
            If p - i * r.Tick > 0 Then SetPrice(r, bids(i), p - i * r.Tick, changed)
            SetPrice(r, asks(i), p + (i + 1) * r.Tick, changed)
        Next
    End Sub

    Private Sub HighLow(ByVal r As Record, ByVal highFid As String, ByVal lowFid As String, ByVal p As Decimal, ByVal changed As Dictionary(Of String, String))
        If r.Fields.ContainsKey(highFid) AndAlso p > Decimal.Parse(r.Fields(highFid), Inv) Then SetPrice(r, highFid, p, changed)
        If r.Fields.ContainsKey(lowFid) AndAlso p < Decimal.Parse(r.Fields(lowFid), Inv) Then SetPrice(r, lowFid, p, changed)
    End Sub

    Private Sub SetPrice(ByVal r As Record, ByVal fid As String, ByVal p As Decimal, ByVal changed As Dictionary(Of String, String))
        SetValue(r, fid, p.ToString("F" & r.Decimals, Inv), changed)
    End Sub

    ' Only fields the record has are kept and sent.
    Private Sub SetValue(ByVal r As Record, ByVal fid As String, ByVal value As String, ByVal changed As Dictionary(Of String, String))
        If Not r.Fields.ContainsKey(fid) OrElse r.Fields(fid) = value Then Return
        r.Fields(fid) = value
        changed(fid) = value
    End Sub
#End Region

#Region "Escaping (as in stubs/PMPClientAPILib)"
    Private Function Escape(ByVal bytes As Byte()) As String
        Dim sb As New StringBuilder()
        For Each b As Byte In bytes
            If b < &H21 OrElse b > &H7E OrElse b = AscW("%"c) OrElse b = AscW("|"c) OrElse b = AscW("="c) Then
                sb.Append("%"c).Append(b.ToString("X2"))
            Else
                sb.Append(ChrW(b))
            End If
        Next
        Return sb.ToString()
    End Function

    Private Function EscapeText(ByVal s As String) As String
        Return Escape(Encoding.UTF8.GetBytes(s))
    End Function

    Private Function UnescapeText(ByVal s As String) As String
        Dim bytes As New List(Of Byte)
        Dim i As Integer = 0
        While i < s.Length
            If s(i) = "%"c AndAlso i + 2 < s.Length Then
                bytes.Add(Convert.ToByte(s.Substring(i + 1, 2), 16))
                i += 3
            Else
                bytes.Add(CByte(AscW(s(i)) And &HFF))
                i += 1
            End If
        End While
        Return Encoding.UTF8.GetString(bytes.ToArray())
    End Function
#End Region
End Module
