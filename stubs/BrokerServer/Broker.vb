' Stand-in for the broker's web service DDERM, part of BrokerServer (not the broker's code): each web
' method the two programs call, answered from the request, the data folder (BrokerData) and the orders
' this server keeps. An entered order gets the next number; modify, reduce, cancel and withdraw change
' it; each change is published on the order feed (FeedServer.Publish) in the layout the order-update
' handlers read; recover calls return the orders; positions and balances follow from data and orders.
' Replies are in the formats the callers parse; GFATS_* serve as FATS_*.
Imports System.Globalization
Imports System.Xml

Public Class Order
    Public Product As String            ' SATS, SATSCC (China Connect), FATS, FF, OATS
    Public No As Long
    Public Seq As Integer
    Public Account, Code, InputBy, AE, WithdrawnBy, LastEvent, SettleCur As String
    Public Msg As String = ""
    Public Buy As Boolean
    Public Qty, Done, Reduced As Long
    Public Price, DonePrice As Double
    Public Entered, DoneTime, WithdrawTime As Date
    Public OrderType As Integer = 2
    Public T1, OpenClose As Integer
    Public Game As Boolean

    Public ReadOnly Property Outstanding As Long
        Get
            Return Qty - Done - Reduced
        End Get
    End Property
End Class

Public Class Broker
    Private Const D As String = "~:~"
    Private Const D2 As String = "~%~"
    Private Const MonthCodes As String = "FGHJKMNQUVXZ"
    Private Shared ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture

    Private ReadOnly data As BrokerData
    Private ReadOnly webPort, feedPort As Integer
    Private ReadOnly orders As New List(Of Order)
    Private ReadOnly loggedIn As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly gate As New Object
    Private nextNo As Long

    Public Sub New(ByVal data As BrokerData, ByVal webPort As Integer, ByVal feedPort As Integer)
        Me.data = data
        Me.webPort = webPort
        Me.feedPort = feedPort
        nextNo = CLng(BrokerData.Num(data.Setting("firstorder", "1001")))
    End Sub

    ' The guidance page: web service address, user location, blocked user prefixes.
    Public Function GuidancePage() As String
        Return "DDES" & D & "http://127.0.0.1:" & webPort & "/DDEws/DDERM.asmx" & vbCrLf &
               data.Setting("location", "H") & vbCrLf &
               String.Join(D, data.Setting("blocked").Split(","c)) & vbCrLf
    End Function

    ' The full path of an update file named in the request, or Nothing.
    Public Function UpdateFile(ByVal name As String) As String
        Dim file As String = Path.Combine(data.Folder, "update", Path.GetFileName(name))
        Return If(IO.File.Exists(file), file, Nothing)
    End Function

    Public Function Invoke(ByVal op As String, ByVal a As Dictionary(Of String, String)) As String
        Dim game As Boolean = op.StartsWith("GFATS_")
        If game Then op = "FATS_" & op.Substring(6)
        Dim p As Func(Of String, String) = Function(n) If(a.ContainsKey(n), a(n), "")
        SyncLock gate
            Select Case op
                ' ---- login, session, updates
                Case "GetDDEAccount2" : Return DDEAccount(p("userid"), p("channel"))
                Case "CheckLoginNoPwd" : Return CheckLogin(p("userid"))
                Case "LogOut" : loggedIn.Remove(p("userid")) : Return ""
                Case "UpdateVersion" : Console.WriteLine("UpdateVersion " & p("userid") & " " & p("version")) : Return ""
                Case "ChangePwd" : Return ChangePassword(p("userid"), p("Opwd"), p("Npwd"))
                Case "GetMessage" : Return String.Join(D, data.Setting("message").Split("|"c))
                Case "GetAgreement" : Return String.Join(D, data.Setting("agreement").Split("|"c))
                Case "GetHeartBeat" : Return Now.ToString("yyyy-MM-dd HH:mm:ss", inv)
                Case "GetLatestInfo" : Return LatestInfo(p("Product"))
                Case "WriteErrorLog" : Console.WriteLine("ErrorLog " & p("userid") & ": " & p("msg")) : Return Nothing
                Case "LogRequestContract" : Return "T"
                ' ---- permissions and mapping
                Case "GetPermission" : Return String.Join(D, Field(UserRow(p("userID")), 6).Split(","c))
                Case "GetAcctMatch2" : Return AcctMatch(p("userID"))
                Case "SATS_GetUserType" : Return UserType(p("userid"))
                Case "FATS_GetUserType", "OATS_GetUserType" : Return UserType(p("UserID"))
                Case "SATS_GetPermission" : Return Perm(p("userid"), 1, D)
                Case "FATS_GetPermission" : Return Perm(p("UserID"), 2, D)
                Case "FATS_GetMaxDContract" : Return CStr(CInt(BrokerData.Num(Perm(p("UserID"), 3, ","))))
                Case "OATS_GetMaxDContract" : Return CStr(CInt(BrokerData.Num(Perm(p("userid"), 4, ","))))
                Case "GetMaxSymbol" : Return Perm(p("userID"), 5, D)
                Case "FATS_FFGetCMESubscription" : Return String.Join(D2, data.Setting("ffmarkets").Split(","c).Select(Function(m) m.Replace(":", D)))
                ' ---- accounts
                Case "SATS_GetAcct" : Return AccountList("SATS", p("userid"))
                Case "FATS_GetAcct" : Return AccountList("FATS", p("UserID"))
                Case "FFATS_FFGetAcct" : Return AccountList("FF", p("Userid"))
                Case "OATS_GetAcctAdvanced3" : Return AccountList("OATS", p("userid"))
                Case "SATS_GetAcctDetails" : Return StockAccountDetails(p("accode"))
                ' ---- reference data
                Case "SATS_GetSctyInfo" : Return StockList(Function(r) {r(1), r(4), r(5), r(6), r(7), r(8)})
                Case "SATS_GetChineseName" : Return StockList(Function(r) {r(2)})
                Case "SATS_GetStockName" : Return StockList(Function(r) {r(1)})
                Case "SATS_GetStockCCMarketLUT" : Return String.Join(D2, data.Table("stocks").Where(Function(r) IsCC(r)).Select(Function(r) r(0) & D & r(10)))
                Case "SATS_GetBrokerName" : Return String.Join(D, data.Table("brokers").Select(Function(r) r(0) & D & Field(r, 1) & D & Field(r, 2)))
                Case "SATS_GetWarrantIssuer" : Return String.Join(D, data.Setting("warrantissuers").Split(","c))
                Case "SATS_GetMarketinfo" : Return MarketInfo(p("securities"))
                Case "SATS_GetLastPrice" : Return LastPriceInfo(p("stockcode"))
                Case "FATS_GetContracts" : Return String.Join(D, data.Table("futures").Select(Function(r) r(0) & D & r(2) & D & r(3)))
                Case "FATS_GetStockFutureName" : Return String.Join(D, data.Table("stocks").Where(Function(r) Field(r, 11) <> "").Select(Function(r) r(11) & D & r(2) & D & r(3) & D & r(1)))
                Case "FFATS_FFGetContractInfo" : Return String.Join(D, data.Table("ffutures").Select(Function(r) Prefix(r(1)) & D & r(2) & D & r(3) & D & r(4) & D & r(5)))
                Case "FFATS_FFGetTradableContract" : Return String.Join(D, data.Table("ffutures").Select(Function(r) r(1)))
                Case "FFATS_FFGetDefaultContract" : Return String.Join(D, data.Table("ffutures").Select(Function(r) "[" & r(0) & "]" & r(1) & "R"))
                Case "OATS_NewgetContracts" : Return String.Join(D, data.Table("options").Select(Function(r) r(0) & D & r(2) & D & r(3) & D & r(4) & D & r(5)))
                Case "OATS_NewGetStockInfo" : Return String.Join(D, data.Table("stocks").Where(Function(r) Field(r, 11) <> "").Select(Function(r) r(0) & D & r(1) & D & r(2) & D & r(3) & D & r(11) & D & r(9) & D & r(4) & D & ""))
                Case "OATS_GetMarginFactor" : Return data.Setting("marginfactor", "1,1.5")
                Case "OATS_QuoteRequest" : Return If(data.Find("options", 0, p("contract")) IsNot Nothing, "T", "F")
                ' ---- feed addresses and order-feed keys
                Case "GetPMPIP", "GetWDSIP", "FATS_GetWDSIP" : Return "127.0.0.1:" & feedPort
                Case "SATS_RequestList" : Return String.Join(D, Accounts("SATS", p("userid")).Select(Function(r) r(1)))
                Case "FATS_RequestList" : Return KeyList("FATS", p("UserID"), D)
                Case "FFATS_FFRequestList" : Return KeyList("FF", p("UserID"), D)
                Case "OATS_RequestList" : Return KeyList("OATS", p("userid"), ",")
                ' ---- time and history
                Case "FATS_SynTime" : Return DateTime.UtcNow.AddSeconds(BrokerData.Num(data.Setting("clockoffset"))).ToString("M/d/yyyy h:mm:ss tt", inv)
                Case "GetLFHistMkHours" : Return String.Join(D2, data.Setting("hours").Split(","c).Select(Function(h) String.Join(D, h.Split("-"c).Select(Function(t) TimeSpan.Parse(t.Trim(), inv).ToString()))))
                Case "FATS_GetMinHisData" : Return MinuteBars(p("ContCode"), XmlConvert.ToDateTime(p("StartTime"), XmlDateTimeSerializationMode.Local), XmlConvert.ToDateTime(p("EndTime"), XmlDateTimeSerializationMode.Local), CLng(BrokerData.Num(p("StartSeq"))))
                Case "GetHistoryByDate" : Return DayBars(p("contract"), CInt(BrokerData.Num(p("numOfDay"))))
                ' ---- stock orders
                Case "SATS_InputOrder" : Return StockInput(False, a)
                Case "SATS_CCOG_InputOrderCNY" : Return StockInput(True, a)
                Case "SATS_ModifyOrder_DDE" : Return StockModify(CLng(p("order_no")), BrokerData.Num(p("newPrice")), CLng(p("newQty")), p("ModifyBy"))
                Case "SATS_CancelOrder_DDE" : Return StockCancel("SATS", CLng(p("order_no")), CLng(p("reduceQty")), p("withdrawby"))
                Case "SATS_CCOG_CancelOrder" : Return Bool(StockCancel("SATSCC", CLng(p("order_no")), CLng(p("reduceQty")), p("withdrawby")) = "STATUS_OK")
                Case "SATS_RecoverAllOrdersWithShortSell" : Return StockRecover("SATS", p("userid"), CLng(p("inputNo")))
                Case "SATS_CCOG_M_RecoverAllOrdersWithShortSell" : Return StockRecover("SATSCC", p("userid"), CLng(p("inputNo")))
                Case "SATS_GetNetQuantity", "SATS_CCOG_GetNetQuantity" : Return CStr(NetQuantity(p("accode"), p("Sctycode")))
                Case "SATS_GetPositionsWithAVGPrice_Market" : Return StockPositions(p("accode"))
                ' ---- local futures orders
                Case "FATS_InputOrder_MultiCurr_AHFT", "FATS_ReInputOrder_MultiCurr_AHFT", "FATS_InputOrder", "FATS_ReInputOrder"
                    Return CStr(FuturesInput(a, game))
                Case "FATS_ReduceOrder_DDE" : Return FuturesReduce(CLng(p("order_no")), CLng(p("reduceQty")), p("withdrawBy"))
                Case "FATS_RecoverOrders" : Return FuturesRecover(p("accode"), game)
                Case "FATS_GetAvgPrice" : Return FuturesPositions(p("accode"))
                Case "FATS_GetAllBalance_MultiCurr" : Return FuturesBalance(p("accode"))
                ' ---- foreign futures orders
                Case "FFATS_FFInputOrder_DDE" : Return CStr(FFInput(a))
                Case "FFATS_FFWithdrawOrder_DDE" : Return CStr(FFWithdraw(p("accode"), CLng(p("order_no"))))
                Case "FFATS_FFAllOrder" : Return String.Join(D, orders.Where(Function(o) o.Product = "FF" AndAlso Same(o.Account, p("accode"))).Select(Function(o) String.Join(D, FFRecord(o))))
                Case "FFATS_FFGetOpenPosition_WithLME" : Return FFPositions(p("client_no"))
                Case "FFATS_FFGetEquity" : Return FFEquity(p("client_no"))
                ' ---- stock options orders
                Case "OATS_InputOrder" : Return Bool(OptionInput(a))
                Case "OATS_ReduceOrder" : Return Bool(Reduce("OATS", CLng(p("order_no")), CLng(p("reduceQty")), p("withdrawby")) = "")
                Case "OATS_RecoverAllOrders" : Return String.Join(",", orders.Where(Function(o) o.Product = "OATS" AndAlso Visible("OATS", p("userid"), o)).Select(Function(o) String.Join(",", OptionFields(o))))
                Case "OATS_GetAvgPrice3" : Return OptionPositions(p("accode"))
                Case "OATS_GetAvgPriceFinal" : Return OptionAverages(p("accode"), p("contract"))
                Case "OATS_GetAllBalance2" : Return OptionBalance(p("accode"))
                Case Else
                    Throw New NotSupportedException("BrokerServer does not serve web method " & op)
            End Select
        End SyncLock
    End Function

#Region "Data look-ups"
    Private Shared Function Field(ByVal row As String(), ByVal i As Integer) As String
        If row Is Nothing OrElse i >= row.Length Then Return ""
        Return row(i)
    End Function

    Private Shared Function Same(ByVal x As String, ByVal y As String) As Boolean
        Return String.Equals(x, y, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function Bool(ByVal b As Boolean) As String
        Return If(b, "true", "false")
    End Function

    Private Shared Function N(ByVal d As Double) As String
        Return Math.Round(d, 4).ToString(inv)
    End Function

    ' users.txt: 0 login ID, 1 DDE user, 2 programs, 3 user type, 4 status, 5 password, 6 products,
    ' 7 SATS user, 8 FATS user, 9 OATS user, 10 SELF account. An ATS user ID is a login ID or a mapped ID.
    Private Function UserRow(ByVal id As String) As String()
        Dim row As String() = data.Find("users", 0, id)
        If row Is Nothing Then row = data.Find("users", 1, id)
        For col As Integer = 7 To 9
            If row Is Nothing Then row = data.Find("users", col, id)
        Next
        Return row
    End Function

    Private Function UserType(ByVal id As String) As String
        Dim row As String() = UserRow(id)
        Return If(row Is Nothing, "", row(3))
    End Function

    ' permissions.txt: 0 ATS user, 1 SATS, 2 FATS, 3 FATS max contracts, 4 OATS max contracts, 5 max symbols.
    Private Function Perm(ByVal id As String, ByVal col As Integer, ByVal sep As String) As String
        Dim row As String() = data.Find("permissions", 0, id)
        If row Is Nothing Then Return ""
        Return String.Join(sep, Field(row, col).Split(","c))
    End Function

    ' accounts.txt: 0 product, 1 account, 2 owner, 3 name, 4 AE, 5 status, 6 balance, 7 allowance,
    ' 8 phone, 9 currency. A user sees the accounts it owns or serves as AE; types 0 and 3 see all.
    Private Function Accounts(ByVal product As String, ByVal user As String) As List(Of String())
        Dim all As Boolean = UserType(user) = "0" OrElse UserType(user) = "3"
        Return data.Table("accounts").Where(Function(r) r(0) = product AndAlso (all OrElse Same(r(2), user) OrElse Same(r(4), user))).ToList()
    End Function

    Private Function Account(ByVal product As String, ByVal code As String) As String()
        Return data.Table("accounts").FirstOrDefault(Function(r) r(0) = product AndAlso Same(r(1), code))
    End Function

    Private Function Visible(ByVal product As String, ByVal user As String, ByVal o As Order) As Boolean
        Return Same(o.InputBy, user) OrElse Accounts(product, user).Any(Function(r) Same(r(1), o.Account))
    End Function

    ' stocks.txt: 0 code, 1 English, 2 Traditional, 3 Simplified, 4 lot, 5 high, 6 low, 7 EPS,
    ' 8 dividend, 9 last, 10 market, 11 HKATS code. Codes match as sent, without ".SZ", or by number.
    Private Function StockRow(ByVal code As String) As String()
        code = code.Replace(".SZ", "")
        Dim n As Long
        Dim numeric As Boolean = Long.TryParse(code, n)
        Return data.Table("stocks").FirstOrDefault(Function(r) Same(r(0), code) OrElse (numeric AndAlso CLng(BrokerData.Num(r(0))) = n AndAlso r(0) <> ""))
    End Function

    Private Shared Function IsCC(ByVal stock As String()) As Boolean
        Return stock(10) = "ASHR" OrElse stock(10) = "ASZR"
    End Function

    ' The code the client lists a stock by: Shenzhen China Connect codes carry ".SZ".
    Private Function StockList(ByVal fields As Func(Of String(), String())) As String
        Return String.Join(D, data.Table("stocks").Select(Function(r) String.Join(D, {r(0) & If(r(10) = "ASZR", ".SZ", "")}.Concat(fields(r)))))
    End Function

    Private Shared Function Prefix(ByVal code As String) As String
        Return code.Substring(0, code.Length - 2)
    End Function

    ' The last price: the feed's when it has one, else the data's.
    Private Function LastPrice(ByVal product As String, ByVal code As String) As Double
        Dim fid As String = "P11", row As String() = Nothing, col As Integer = 4
        Select Case product
            Case "SATS", "SATSCC" : fid = "P5" : row = StockRow(code) : col = 9
            Case "FATS" : row = data.Find("futures", 0, code)
            Case "FF" : fid = "F009" : row = data.Find("ffutures", 1, code) : col = 6
            Case "OATS" : row = data.Find("options", 0, code)
        End Select
        Try
            Dim live As String = FeedServer.Price(code, fid)
            If live IsNot Nothing AndAlso BrokerData.Num(live) > 0 Then Return BrokerData.Num(live)
        Catch ex As Exception
        End Try
        Return BrokerData.Num(Field(row, col))
    End Function

    Private Function KeyList(ByVal product As String, ByVal user As String, ByVal sep As String) As String
        Dim parts As New List(Of String) From {user}
        For Each r As String() In Accounts(product, user)
            parts.Add(r(1))
            parts.Add("T")
        Next
        Return String.Join(sep, parts)
    End Function
#End Region

#Region "Login, updates, accounts"
    Private Function DDEAccount(ByVal id As String, ByVal channel As String) As String
        Dim row As String() = data.Find("users", 0, id)
        If row Is Nothing OrElse Not row(2).Split(","c).Any(Function(c) Same(c, channel)) Then Return ""
        Return row(1)
    End Function

    Private Function CheckLogin(ByVal id As String) As String
        Dim row As String() = UserRow(id)
        If row Is Nothing OrElse row(5) = "" Then Return "F" ' no password on file to log in with
        If row(4) = "S" Then Return "S"
        If loggedIn.Contains(row(1)) Then Return "X"
        loggedIn.Add(row(1))
        Return row(3)
    End Function

    Private Function ChangePassword(ByVal id As String, ByVal oldPwd As String, ByVal newPwd As String) As String
        Dim row As String() = UserRow(id)
        If row Is Nothing OrElse row(5) <> oldPwd OrElse newPwd = "" Then Return Bool(False)
        row(5) = newPwd
        Return Bool(True)
    End Function

    Private Function AcctMatch(ByVal id As String) As String
        Dim row As String() = UserRow(id)
        If row Is Nothing Then Return ""
        Dim parts As New List(Of String)
        Dim names As String() = {"SATS:", "FATS:", "OATS:"}
        For i As Integer = 0 To 2
            Dim mapped As String = Field(row, 7 + i)
            If mapped <> "" Then
                Dim m As String() = UserRow(mapped)
                parts.Add(names(i) & If(m IsNot Nothing AndAlso m(4) = "S", "AC_SUSPENDED", mapped))
            End If
        Next
        If Field(row, 10) <> "" Then parts.Add("SELF:" & row(10))
        Return String.Join(D, parts)
    End Function

    ' updates.txt: 0 product, 1 version, 2 files under update/ (comma list).
    Private Function LatestInfo(ByVal product As String) As String
        Dim row As String() = data.Find("updates", 0, product)
        If row Is Nothing Then Return ""
        Dim parts As New List(Of String) From {row(1)}
        For Each name As String In Field(row, 2).Split(","c).Select(Function(f) f.Trim()).Where(Function(f) f <> "")
            Dim file As String = UpdateFile(name)
            If file IsNot Nothing Then
                parts.Add("http://127.0.0.1:" & webPort & "/update/" & name)
                parts.Add(CStr(New FileInfo(file).Length))
            End If
        Next
        Return String.Join(D, parts)
    End Function

    Private Function AccountList(ByVal product As String, ByVal user As String) As String
        Dim parts As New List(Of String)
        For Each r As String() In Accounts(product, user)
            Dim haveOrder As String = If(orders.Any(Function(o) Same(o.Account, r(1))), "T", "F")
            Select Case product
                Case "SATS" : parts.AddRange({r(1), r(5), r(3), r(4), r(6), r(7), r(8)})
                Case "FATS" : parts.AddRange({r(1) & r(5) & haveOrder, r(3), r(4)})
                Case "FF" : parts.AddRange({r(1), r(3), r(4), r(5) & haveOrder})
                Case "OATS" : parts.AddRange({r(1), r(5), haveOrder, r(3), r(4), r(6), r(8), "F"})
            End Select
        Next
        Return String.Join(D, parts)
    End Function

    Private Function MarketInfo(ByVal code As String) As String
        Dim s As String() = StockRow(code)
        If s Is Nothing Then Return ""
        Return String.Join(D, {s(0), s(1), s(10), data.Setting("session", "CT")})
    End Function

    Private Function LastPriceInfo(ByVal code As String) As String
        Dim s As String() = StockRow(code)
        If s Is Nothing Then Return ""
        Return N(LastPrice("SATS", s(0))) & D & s(4)
    End Function
#End Region

#Region "History"
    ' bars.txt: 0 contract, 1 days back, 2 time, 3 open, 4 high, 5 low, 6 close, 7 volume.
    Private Function Bars(ByVal contract As String) As List(Of KeyValuePair(Of Date, String()))
        Return data.Table("bars").Where(Function(r) Same(r(0), contract)).
            Select(Function(r) New KeyValuePair(Of Date, String())(Date.Today.AddDays(-CInt(BrokerData.Num(r(1)))).Add(TimeSpan.Parse(r(2), inv)), r)).
            OrderBy(Function(b) b.Key).ToList()
    End Function

    ' A 10-digit cursor (0 = last page), then bars open~high~low~close~volume~time, 20 a page.
    Private Function MinuteBars(ByVal contract As String, ByVal startTime As Date, ByVal endTime As Date, ByVal startSeq As Long) As String
        Dim found = Bars(contract).Where(Function(b) b.Key >= startTime AndAlso b.Key <= endTime).ToList()
        Dim page = found.Skip(CInt(startSeq)).Take(20).ToList()
        Dim nextSeq As Long = If(startSeq + page.Count < found.Count, startSeq + page.Count, 0)
        Return nextSeq.ToString("0000000000") & String.Join("~", page.Select(Function(b) String.Join("~", {b.Value(3), b.Value(4), b.Value(5), b.Value(6), b.Value(7), b.Key.ToString("yyyy-MM-dd HH:mm:ss", inv)})))
    End Function

    Private Function DayBars(ByVal contract As String, ByVal days As Integer) As String
        Return String.Join(D2, Bars(contract).Where(Function(b) b.Key >= Date.Today.AddDays(-days)).
            Select(Function(b) String.Join(D, {b.Key.ToString("yyyy-MM-dd HH:mm:ss", inv), b.Value(3), b.Value(4), b.Value(5), b.Value(6), b.Value(7)})))
    End Function
#End Region

#Region "Orders"
    Private Function NewOrder(ByVal product As String, ByVal acct As String, ByVal code As String, ByVal buy As Boolean, ByVal qty As Long, ByVal price As Double, ByVal inputBy As String, ByVal ae As String) As Order
        Dim o As New Order With {.Product = product, .No = nextNo, .Account = acct.ToUpper(), .Code = code, .Buy = buy, .Qty = qty,
                                 .Price = price, .InputBy = inputBy, .AE = ae, .Entered = Now, .LastEvent = "INPUT_OK", .WithdrawnBy = "", .SettleCur = ""}
        nextNo += 1
        orders.Add(o)
        Return o
    End Function

    ' An order at the market (price 0) or through the last price is done at once at the last price.
    Private Sub Match(ByVal o As Order)
        Dim last As Double = LastPrice(o.Product, o.Code)
        If o.Outstanding > 0 AndAlso last > 0 AndAlso (o.Price = 0 OrElse (o.Buy AndAlso o.Price >= last) OrElse (Not o.Buy AndAlso o.Price <= last)) Then
            Dim qty As Long = o.Outstanding
            o.DonePrice = last
            o.Done += qty
            o.DoneTime = Now
            o.LastEvent = "TRADE"
            PublishEvent(o, qty)
        End If
    End Sub

    Private Function Find(ByVal product As String, ByVal no As Long) As Order
        Return orders.FirstOrDefault(Function(o) o.No = no AndAlso (o.Product = product OrElse (product = "SATS" AndAlso o.Product = "SATSCC")))
    End Function

    ' Reduces an order by qty (0 or at least the outstanding quantity withdraws the rest).
    ' Returns "" when done, else the reason.
    Private Function Reduce(ByVal product As String, ByVal no As Long, ByVal qty As Long, ByVal by As String) As String
        Dim o As Order = Find(product, no)
        If o Is Nothing Then Return "ORDER_NOT_FOUND"
        If o.Outstanding <= 0 Then Return "ORDER_COMPLETED"
        If qty <= 0 OrElse qty > o.Outstanding Then qty = o.Outstanding
        o.Reduced += qty
        o.WithdrawnBy = by
        o.LastEvent = "CANCEL_OK"
        If o.Outstanding = 0 Then o.WithdrawTime = Now
        o.Seq += 1
        PublishEvent(o, qty)
        Return ""
    End Function

    ' The two-part status of futures and options orders.
    Private Shared Function Status(ByVal o As Order) As String()
        If o.Outstanding > 0 Then Return {If(o.Done > 0, "PD", "OS"), "OG"}
        Return {If(o.LastEvent = "TRADE", "DN", "WD"), "OG"}
    End Function

    ' A fill or withdrawal of qty: stock orders go out whole with qty as this event's done or reduced
    ' quantity, foreign futures orders whole again; local futures and stock options orders get a
    ' message of its own, as their order books (clsFutOrders, clsOptOrders) book it on the parent: its
    ' own number, status DN or WD, fields 6 and 7 the quantity of this event, field 11 the parent's
    ' number.
    Private Sub PublishEvent(ByVal o As Order, ByVal qty As Long)
        If o.Product.StartsWith("SATS") Then
            Publish(o, String.Join(D, StockFields(o, qty)))
            Return
        End If
        If o.Product <> "FATS" AndAlso o.Product <> "OATS" Then
            Publish(o)
            Return
        End If
        Dim trade As Boolean = o.LastEvent = "TRADE"
        Dim f As List(Of String) = If(o.Product = "FATS", FuturesFields(o), OptionFields(o))
        f(0) = CStr(nextNo)
        nextNo += 1
        f(6) = CStr(qty)
        f(7) = CStr(qty)
        f(8) = If(o.Product = "FATS", FutTime(Now), Now.ToString("M/d/yyyy h:mm:ss tt", inv))
        f(9) = If(trade, "DN", "WD")
        f(11) = CStr(o.No)
        f(12) = If(trade, N(o.DonePrice), "0")
        f(13) = "OG"
        Publish(o, String.Join("|", f))
    End Sub

    ' Publishes the order's whole record, or the message given, on its order feed.
    Private Sub Publish(ByVal o As Order, Optional ByVal message As String = Nothing)
        Dim feeder As String, record As String
        Dim keys As New List(Of String) From {o.Account}
        Select Case o.Product
            Case "SATS" : feeder = "\RealTime\STKADVNET\STKADV25\" : record = String.Join(D, StockFields(o, 0))
            Case "SATSCC" : feeder = "\RealTime\STKADVNET\STKADVCC\" : record = String.Join(D, StockFields(o, 0))
            Case "FATS" : feeder = If(o.Game, "\RealTime\FUTADVGAM\", "\RealTime\FUTADVNET\") : record = String.Join("|", FuturesFields(o))
            Case "FF" : feeder = "\RealTime\FFADVNET\" : record = String.Join("|", FFFeedFields(o))
            Case Else : feeder = "\RealTime\OPTADV\" : record = String.Join("|", OptionFields(o)) : keys.Add("ALL")
        End Select
        If message IsNot Nothing Then record = message
        For Each key As String In keys
            Try
                FeedServer.Publish(feeder & key, New Dictionary(Of String, String) From {{"P1", record}})
            Catch ex As Exception
                Console.WriteLine("BrokerServer: publish " & feeder & key & " failed: " & ex.Message)
            End Try
        Next
    End Sub
#End Region

#Region "Stock orders"
    Private Function StockInput(ByVal cc As Boolean, ByVal a As Dictionary(Of String, String)) As String
        Dim acct As String() = Account("SATS", a("accode"))
        If acct Is Nothing Then Return "accode_err"
        If UserRow(a("inputer")) Is Nothing Then Return "inputer_err"
        Dim s As String() = StockRow(a("sctycode"))
        If s Is Nothing Then Return "sctycode_err"
        If cc <> IsCC(s) Then Return "market_err"
        If acct(5) <> "A" Then Return "status_err"
        If a("orderside") <> "B" AndAlso a("orderside") <> "A" Then Return "side_err"
        Dim qty As Long = CLng(a("orderqty"))
        Dim lot As Long = CLng(BrokerData.Num(s(4)))
        If qty <= 0 OrElse (lot > 0 AndAlso qty Mod lot <> 0) Then Return "Quantity " & qty & " is not a multiple of the lot size " & lot
        Dim o As Order = NewOrder(If(cc, "SATSCC", "SATS"), acct(1), s(0), a("orderside") = "B", qty, BrokerData.Num(a("orderprice")), a("inputer"), a("aecode"))
        If cc Then o.SettleCur = If(a.ContainsKey("SettleCur"), a("SettleCur"), "")
        Publish(o)
        Match(o)
        Return CStr(o.No)
    End Function

    Private Function StockModify(ByVal no As Long, ByVal price As Double, ByVal qty As Long, ByVal by As String) As String
        Dim o As Order = Find("SATS", no)
        If o Is Nothing Then Return "ORDER_NOT_FOUND"
        If o.Outstanding <= 0 Then Return "ORDER_COMPLETED"
        If qty < o.Done + o.Reduced OrElse price < 0 Then Return "INVALID_QTY_OR_PRICE"
        o.Qty = qty
        o.Price = price
        o.LastEvent = "MODIFY_OK"
        o.Seq += 1
        Publish(o)
        Match(o)
        Return "STATUS_OK"
    End Function

    Private Function StockCancel(ByVal product As String, ByVal no As Long, ByVal qty As Long, ByVal by As String) As String
        Dim reason As String = Reduce(product, no, qty, by)
        If reason = "ORDER_NOT_FOUND" Then Return ""
        Return If(reason = "", "STATUS_OK", reason)
    End Function

    ' 25 fields as the STKADV feed and the recover call carry them (31 for China Connect recovery). On
    ' the feed the done and reduced quantities are those of this event (eventQty), which the client
    ' adds up; the recover call (eventQty -1) carries the order's totals.
    Private Function StockFields(ByVal o As Order, Optional ByVal eventQty As Long = -1) As List(Of String)
        Dim bkr As String = If(o.Product = "SATSCC", data.Setting("ccbroker", "6824"), data.Setting("broker", "6825"))
        Return New List(Of String) From {o.LastEvent, CStr(o.No), CStr(o.No), CStr(o.Seq), o.Account, o.Code, If(o.Buy, "B", "A"),
            CStr(o.Qty), N(o.Price), If(o.Outstanding = 0 AndAlso o.Done > 0, "F", "P"), o.Entered.ToString("yyyy/M/d h:mm:ss tt", inv),
            N(o.DonePrice), CStr(If(eventQty < 0, o.Done, If(o.LastEvent = "TRADE", eventQty, 0))), CStr(If(eventQty < 0, o.Reduced, If(o.LastEvent = "CANCEL_OK", eventQty, 0))), "0", o.Msg, o.AE, o.InputBy, If(o.Buy, bkr, ""), If(o.Buy, "", bkr),
            CStr(o.Outstanding), o.WithdrawnBy, CStr(o.No), bkr, o.No & "-" & o.Seq}
    End Function

    ' Paged by input number: the orders after inputNo, 20 a page; "" when none are left.
    Private Function StockRecover(ByVal product As String, ByVal user As String, ByVal inputNo As Long) As String
        Dim page = orders.Where(Function(o) o.Product = product AndAlso o.No > inputNo AndAlso Visible("SATS", user, o)).OrderBy(Function(o) o.No).Take(20)
        Return String.Join(D, page.Select(Function(o)
                                              Dim f As List(Of String) = StockFields(o)
                                              If product = "SATSCC" Then f.AddRange({"", "", "", "", "", o.SettleCur})
                                              Return String.Join(D, f)
                                          End Function))
    End Function
#End Region

#Region "Positions"
    Private Class Holding
        Public Code As String
        Public Bought, Sold As Long
        Public BuyValue, SellValue As Double
        Public ReadOnly Property Net As Long
            Get
                Return Bought - Sold
            End Get
        End Property
        Public Function AvgBuy() As Double
            Return If(Bought > 0, BuyValue / Bought, 0)
        End Function
        Public Function AvgSell() As Double
            Return If(Sold > 0, SellValue / Sold, 0)
        End Function
    End Class

    ' The starting positions of positions.txt (0 product, 1 account, 2 code, 3 quantity, 4 average
    ' price) plus what the account's orders have done.
    Private Function Holdings(ByVal product As String, ByVal acct As String) As List(Of Holding)
        Dim map As New Dictionary(Of String, Holding)(StringComparer.OrdinalIgnoreCase)
        Dim add = Sub(code As String, qty As Long, price As Double)
                      If Not map.ContainsKey(code) Then map(code) = New Holding With {.Code = code}
                      Dim h As Holding = map(code)
                      If qty > 0 Then h.Bought += qty : h.BuyValue += qty * price Else h.Sold -= qty : h.SellValue -= qty * price
                  End Sub
        For Each r As String() In data.Table("positions").Where(Function(x) x(0) = product AndAlso Same(x(1), acct))
            add(r(2), CLng(BrokerData.Num(r(3))), BrokerData.Num(r(4)))
        Next
        For Each o As Order In orders.Where(Function(x) x.Done > 0 AndAlso Same(x.Account, acct) AndAlso (x.Product = product OrElse (product = "SATS" AndAlso x.Product = "SATSCC")))
            add(o.Code, If(o.Buy, o.Done, -o.Done), o.DonePrice)
        Next
        Return map.Values.ToList()
    End Function

    Private Function NetQuantity(ByVal acct As String, ByVal code As String) As Long
        Dim s As String() = StockRow(code)
        If s Is Nothing Then Return 0
        Dim h As Holding = Holdings("SATS", acct).FirstOrDefault(Function(x) Same(x.Code, s(0)))
        Dim selling As Long = orders.Where(Function(o) Not o.Buy AndAlso o.Product.StartsWith("SATS") AndAlso Same(o.Account, acct) AndAlso o.Code = s(0)).Sum(Function(o) o.Outstanding)
        Return If(h Is Nothing, 0, h.Net) - selling
    End Function

    Private Function StockPositions(ByVal acct As String) As String
        Dim ratio As Double = BrokerData.Num(data.Setting("stockmargin", "0.5"))
        Dim parts As New List(Of String)
        For Each h As Holding In Holdings("SATS", acct).Where(Function(x) x.Net <> 0)
            Dim s As String() = StockRow(h.Code)
            Dim last As Double = LastPrice("SATS", h.Code)
            parts.AddRange({h.Code, CStr(h.Net), N(Math.Abs(h.Net) * last * ratio), N(If(h.Net > 0, h.AvgBuy(), h.AvgSell())), Field(s, 10)})
        Next
        Return String.Join(D, parts)
    End Function

    ' name, AE, balance, status, allowance, loan limit, uncleared cheque, cheque D/W, fund transfer,
    ' then cash flow, margin and market value excluding (e) and including (i) the outstanding orders,
    ' these counted as if done at their price.
    Private Function StockAccountDetails(ByVal acct As String) As String
        Dim r As String() = Account("SATS", acct)
        If r Is Nothing Then Return ""
        Dim ratio As Double = BrokerData.Num(data.Setting("stockmargin", "0.5"))
        Dim eCash, eValue, iCash, iValue As Double
        For Each h As Holding In Holdings("SATS", acct)
            eValue += h.Net * LastPrice("SATS", h.Code)
        Next
        For Each o As Order In orders.Where(Function(x) x.Product.StartsWith("SATS") AndAlso Same(x.Account, acct))
            Dim sign As Integer = If(o.Buy, 1, -1) ' a buy adds shares and spends cash
            eCash -= sign * o.Done * o.DonePrice
            iCash -= sign * o.Outstanding * o.Price
            iValue += sign * o.Outstanding * LastPrice("SATS", o.Code)
        Next
        iCash += eCash
        iValue += eValue
        Return String.Join(D, {r(3), r(4), r(6), r(5), r(7), "0", "0", "0", "0", N(eCash), N(Math.Abs(eValue) * ratio), N(eValue), N(iCash), N(Math.Abs(iValue) * ratio), N(iValue)})
    End Function
#End Region

#Region "Local futures"
    Private Function FuturesInput(ByVal a As Dictionary(Of String, String), ByVal game As Boolean) As Long
        Dim acct As String() = Account("FATS", a("accode"))
        Dim qty As Long = CLng(a("qty"))
        Dim max As Double = BrokerData.Num(Perm(a("inputby"), 3, ","))
        If acct Is Nothing OrElse acct(5) <> "A" OrElse data.Find("futures", 0, a("contract")) Is Nothing OrElse qty <= 0 OrElse (max > 0 AndAlso qty > max) Then Return -1
        Dim o As Order = NewOrder("FATS", acct(1), a("contract"), a("buy") = "1", qty, BrokerData.Num(a("price")), a("inputby"), a("ae"))
        o.Game = game
        o.OrderType = CInt(BrokerData.Num(a("ordertype")))
        o.T1 = If(a.ContainsKey("AHFT"), CInt(BrokerData.Num(a("AHFT"))), 0)
        Publish(o)
        Match(o)
        Return o.No
    End Function

    Private Function FuturesReduce(ByVal no As Long, ByVal qty As Long, ByVal by As String) As String
        Dim reason As String = Reduce("FATS", no, qty, by)
        Return no & D & If(reason = "", "1", "0") & D & If(reason = "", "OK", reason)
    End Function

    Private Shared Function FutTime(ByVal t As Date) As String
        Return t.ToString("MM/d/yyyy  h:mm:ss tt", inv)
    End Function

    ' 19 fields: order no, account, contract, time, buy, price, qty (less what was reduced), done qty,
    ' execution time, status (first half), message, reference, execution price, status (second half),
    ' input by, approved by, order type, withdrawn by, T+1 (512).
    Private Function FuturesFields(ByVal o As Order) As List(Of String)
        Dim st As String() = Status(o)
        Return New List(Of String) From {CStr(o.No), o.Account, o.Code, FutTime(o.Entered), If(o.Buy, "1", "0"), N(o.Price), CStr(o.Qty - o.Reduced),
            CStr(o.Done), If(o.Done > 0, FutTime(o.DoneTime), "1/1/1900  12:00:00 AM"), st(0), o.Msg, CStr(o.No),
            N(o.DonePrice), st(1), o.InputBy, "", CStr(o.OrderType), o.WithdrawnBy, CStr(o.T1)}
    End Function

    Private Function FuturesRecover(ByVal acct As String, ByVal game As Boolean) As String
        Return String.Join(D, orders.Where(Function(o) o.Product = "FATS" AndAlso o.Game = game AndAlso Same(o.Account, acct)).
            Select(Function(o) String.Join(D, FuturesFields(o).Take(If(game, 18, 19)))))
    End Function

    ' futures.txt: 0 contract, 1 name, 2 previous close, 3 delta, 4 last, 5 margin, 6 multiplier.
    ' Per contract: code, bought, sold, net, average buy, average sell, last, P/L.
    Private Function FuturesPositions(ByVal acct As String) As String
        Dim parts As New List(Of String)
        For Each h As Holding In Holdings("FATS", acct)
            Dim last As Double = LastPrice("FATS", h.Code)
            Dim mult As Double = BrokerData.Num(Field(data.Find("futures", 0, h.Code), 6))
            parts.AddRange({h.Code, CStr(h.Bought), CStr(h.Sold), CStr(h.Net), N(h.AvgBuy()), N(h.AvgSell()), N(last), N((h.SellValue - h.BuyValue + h.Net * last) * mult)})
        Next
        Return String.Join(D, parts)
    End Function

    ' currency, cheque, fund transfer, cash flow, unrealised P/L, allowance, day-trade factor, margin.
    Private Function FuturesBalance(ByVal acct As String) As String
        Dim r As String() = Account("FATS", acct)
        If r Is Nothing Then Return ""
        Dim pl, margin As Double
        For Each h As Holding In Holdings("FATS", acct)
            Dim f As String() = data.Find("futures", 0, h.Code)
            pl += (h.SellValue - h.BuyValue + h.Net * LastPrice("FATS", h.Code)) * BrokerData.Num(Field(f, 6))
            margin += Math.Abs(h.Net) * BrokerData.Num(Field(f, 5))
        Next
        Return String.Join(D, {Field(r, 9), r(6), "0", "0", N(pl), r(7), "1", N(margin)})
    End Function
#End Region

#Region "Foreign futures"
    ' ffutures.txt: 0 market, 1 contract, 2-4 names, 5 link ID, 6 last, 7 multiplier, 8 margin.
    Private Function FFInput(ByVal a As Dictionary(Of String, String)) As Integer
        Dim acct As String() = Account("FF", a("accode"))
        Dim qty As Long = CLng(a("qty"))
        If acct Is Nothing OrElse acct(5) <> "A" OrElse data.Find("ffutures", 1, a("raw_contract_code")) Is Nothing OrElse qty <= 0 Then Return -1
        Dim o As Order = NewOrder("FF", acct(1), a("raw_contract_code"), a("buy") = "1", qty, BrokerData.Num(a("price")), a("Submitted_by"), a("ae"))
        o.OrderType = CInt(BrokerData.Num(a("order_type")))
        Publish(o)
        Match(o)
        Return CInt(o.No)
    End Function

    ' The caller names its FATS user (or the account): the order must be one it entered or owns.
    Private Function FFWithdraw(ByVal who As String, ByVal no As Long) As Integer
        Dim o As Order = Find("FF", no)
        If o Is Nothing OrElse Not (Same(o.InputBy, who) OrElse Same(o.Account, who) OrElse Visible("FF", who, o)) Then Return -1
        Return If(Reduce("FF", no, 0, who) = "", CInt(no), -1)
    End Function

    Private Shared Function FFTime(ByVal t As Date) As String
        Return If(t = Date.MinValue, "", t.ToString("MMM d yyyy  h:mmtt", inv))
    End Function

    Private Shared Function FFStatus(ByVal o As Order) As String
        If o.Outstanding > 0 Then Return If(o.Done > 0, "PD", "OR")
        Return If(o.LastEvent = "TRADE", "DN", "WD")
    End Function

    ' 22 fields of the FFADV feed: order code, order no, side, contract, reference, account number,
    ' side, contract, done qty, contract type, month, price, qty (less what was reduced), order type,
    ' execution time, entry time, withdrawal time, status, message, input by, withdrawn by, ref code.
    Private Function FFFeedFields(ByVal o As Order) As List(Of String)
        Dim digits As String = New String(o.Account.Where(Function(c) Char.IsDigit(c)).ToArray())
        Return New List(Of String) From {CStr(o.No), CStr(o.No), If(o.Buy, "B", "S"), o.Code, CStr(o.No), digits, If(o.Buy, "B", "S"), o.Code, CStr(o.Done), "F",
            CStr(MonthCodes.IndexOf(o.Code(o.Code.Length - 2)) + 1), N(o.Price), CStr(o.Qty - o.Reduced), CStr(o.OrderType),
            FFTime(o.DoneTime), FFTime(o.Entered), FFTime(o.WithdrawTime), FFStatus(o), o.Msg, o.InputBy, o.WithdrawnBy, ""}
    End Function

    ' 22 fields of FFAllOrder, as RECOVERALLFFUTURESORDERS passes them on to UpdateFFTrade: the FFADV
    ' feed's fields with the account inserted at index 2 and the feed's message left out, so that
    ' 18 is the status and 19-21 are input by, withdrawn by and the reference code.
    Private Function FFRecord(ByVal o As Order) As List(Of String)
        Dim r As List(Of String) = FFFeedFields(o)
        r.Insert(2, o.Account)
        r.RemoveAt(19)
        Return r
    End Function

    ' exchange, contract, year, month, bought, sold, net, average buy, average sell, last, P/L, -.
    Private Function FFPositions(ByVal acct As String) As String
        Dim parts As New List(Of String)
        For Each h As Holding In Holdings("FF", acct)
            Dim f As String() = data.Find("ffutures", 1, h.Code)
            Dim last As Double = LastPrice("FF", h.Code)
            Dim yearDigit As Integer = CInt(Val(h.Code.Substring(h.Code.Length - 1)))
            Dim year As Integer = Date.Today.Year - Date.Today.Year Mod 10 + yearDigit
            If year < Date.Today.Year - 1 Then year += 10
            parts.AddRange({Field(f, 0), Prefix(h.Code), CStr(year), CStr(MonthCodes.IndexOf(h.Code(h.Code.Length - 2)) + 1), CStr(h.Bought), CStr(h.Sold), CStr(h.Net),
                            N(h.AvgBuy()), N(h.AvgSell()), N(last), N((h.SellValue - h.BuyValue + h.Net * last) * BrokerData.Num(Field(f, 7))), ""})
        Next
        Return String.Join(D, parts)
    End Function

    ' -, currency, ledger balance, P/L, equity, initial margin, maintenance margin, margin available, 4 unused.
    Private Function FFEquity(ByVal acct As String) As String
        Dim r As String() = Account("FF", acct)
        If r Is Nothing Then Return ""
        Dim pl, margin As Double
        For Each h As Holding In Holdings("FF", acct)
            Dim f As String() = data.Find("ffutures", 1, h.Code)
            pl += (h.SellValue - h.BuyValue + h.Net * LastPrice("FF", h.Code)) * BrokerData.Num(Field(f, 7))
            margin += Math.Abs(h.Net) * BrokerData.Num(Field(f, 8))
        Next
        Dim balance As Double = BrokerData.Num(r(6))
        Return String.Join(D, {"", Field(r, 9), N(balance), N(pl), N(balance + pl), N(margin), N(margin * 0.75), N(balance + pl - margin), "0", "0", "0", "0"})
    End Function
#End Region

#Region "Stock options"
    ' options.txt: 0 contract, 1 underlying, 2 settlement, 3 max risk, 4 last, 5 delta, 6 contract size.
    Private Function OptionInput(ByVal a As Dictionary(Of String, String)) As Boolean
        Dim acct As String() = Account("OATS", a("accode"))
        Dim qty As Long = CLng(a("Qty"))
        Dim max As Double = BrokerData.Num(Perm(a("inputby"), 4, ","))
        If acct Is Nothing OrElse acct(5) <> "A" OrElse data.Find("options", 0, a("contract")) Is Nothing OrElse qty <= 0 OrElse (max > 0 AndAlso qty > max) Then Return False
        Dim o As Order = NewOrder("OATS", acct(1), a("contract"), a("buy") = "1", qty, BrokerData.Num(a("price")), a("inputby"), a("ae"))
        o.OpenClose = CInt(BrokerData.Num(a("openclose")))
        Publish(o)
        Match(o)
        Return True
    End Function

    ' 17 fields: order no, account, contract, time, buy, price, qty (less what was reduced), done qty, execution time, status
    ' (first half), AE, reference, execution price, status (second half), input by, withdrawn by, open/close.
    Private Function OptionFields(ByVal o As Order) As List(Of String)
        Dim st As String() = Status(o)
        Return New List(Of String) From {CStr(o.No), o.Account, o.Code, o.Entered.ToString("M/d/yyyy h:mm:ss tt", inv), If(o.Buy, "1", "0"), N(o.Price),
            CStr(o.Qty - o.Reduced), CStr(o.Done), If(o.Done > 0, o.DoneTime.ToString("M/d/yyyy h:mm:ss tt", inv), ""), st(0), o.AE, CStr(o.No),
            N(o.DonePrice), st(1), o.InputBy, o.WithdrawnBy, CStr(o.OpenClose)}
    End Function

    ' Per contract: code, bought, sold, net, last, settlement, market value, margin, cover, -, -, size.
    Private Function OptionPositions(ByVal acct As String) As String
        Dim parts As New List(Of String)
        For Each h As Holding In Holdings("OATS", acct)
            Dim f As String() = data.Find("options", 0, h.Code)
            Dim size As Double = BrokerData.Num(Field(f, 6))
            Dim last As Double = LastPrice("OATS", h.Code)
            Dim settle As Double = BrokerData.Num(Field(f, 2))
            parts.AddRange({h.Code, CStr(h.Bought), CStr(h.Sold), CStr(h.Net), N(last), N(settle), N(h.Net * last * size),
                            N(If(h.Net < 0, -h.Net * settle * size, 0)), "0", "0", "0", N(size)})
        Next
        Return String.Join(",", parts)
    End Function

    Private Function OptionAverages(ByVal acct As String, ByVal contract As String) As String
        Dim h As Holding = Holdings("OATS", acct).FirstOrDefault(Function(x) Same(x.Code, contract))
        If h Is Nothing Then Return contract & ",0,0"
        Return contract & "," & N(h.AvgBuy()) & "," & N(h.AvgSell())
    End Function

    ' cheque, fund transfer, cash, overdraft (minus the balance), leverage, market value, allowance,
    ' day-trade factor, margin value.
    Private Function OptionBalance(ByVal acct As String) As String
        Dim r As String() = Account("OATS", acct)
        If r Is Nothing Then Return ""
        Dim value, margin As Double
        For Each h As Holding In Holdings("OATS", acct)
            Dim f As String() = data.Find("options", 0, h.Code)
            Dim size As Double = BrokerData.Num(Field(f, 6))
            value += h.Net * LastPrice("OATS", h.Code) * size
            If h.Net < 0 Then margin += -h.Net * BrokerData.Num(Field(f, 2)) * size
        Next
        Return String.Join(",", {"0", "0", "0", N(-BrokerData.Num(r(6))), "0", N(value), r(7), "1", N(margin)})
    End Function
#End Region
End Class
