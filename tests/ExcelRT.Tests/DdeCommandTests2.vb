Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports ExcelRT

' Spreadsheet commands, part two, as a spreadsheet pokes them (modDDECmdProceed.ProcessCommand) into
' the program started as a user starts it, after the spreadsheet's LOGIN, against the broker
' stand-in: local futures and options, foreign futures and stock options orders with their live
' updates from the order feeds, positions, balances, minute bars and quote requests. Replies are read
' from Trade!Status and the DDE response log; pushed rows from the topics' items as they change.
Public Class DdeCommandTests2
    ''' <summary>
    ''' The same separator as in part one, for commands and for replies.
    ''' </summary>
    Private Const D As String = "~:~"
    ''' <summary>
    ''' Ids of this class start at 2001 and rise by one per Run.
    ''' </summary>
    Private Shared lastId As Integer = 2000
    ''' <summary>
    ''' Counter behind UniquePrice. It is never reset, so each price is handed out once per run.
    ''' </summary>
    Private Shared lastPrice As Integer = 0

    ' One shared start of the program (user USER01), its main window loaded, and the LOGIN that opens
    ' the order feeds.
    Public Sub New()
        ' A program started for another user is stopped first, so the one used here belongs to
        ' USER01. Stop is bracketed because it is a keyword.
        If Running AndAlso refUserID <> "USER01" Then [Stop]()
        EnsureMainWindow()
        ' xUnit builds a new instance for each test, so this runs before every test, before any
        ' command is sent.
        For Each topic As String In {"Trade", "FUT_CB", "FF_CB", "OPT_CB", "Positions", "Balance"}
            DdeHistory(topic) ' from now on, every value they take is kept
        Next
        ' The login is sent only if the spreadsheet is logged out or a feed is down, so most tests
        ' reuse the open session.
        If Not isDDETradeLogin OrElse Not FeedsConnected() Then
            ' The login waits until System!Status ends with "~:~Ready".
            Assert.True(WaitFor(Function() DdeValue("System", "Status").EndsWith("~:~Ready"), 60), "the main window did not finish loading")
            Assert.Equal("COMMAND_SUCCESS", Run("LOGIN~:~ID=USER01~:~CH=" & refProgram))
            Assert.True(WaitFor(AddressOf FeedsConnected), "the order feeds are not connected")
        End If
    End Sub

    Private Shared Function FeedsConnected() As Boolean
        ' The three order feeds whose connection a login opens: local futures, foreign futures and
        ' stock options.
        Return {"LFO_Status", "FFO_Status", "OPO_Status"}.All(Function(i) DdeValue("System", i) = "connected")
    End Function

    ' Pokes a command with a fresh command ID; returns the reply (Trade!Status) without that ID,
    ' after checking that the DDE response log has it too.
    Private Shared Function Run(ByVal command As String) As String
        Dim id As String = CStr(Interlocked.Increment(lastId)) & D
        ProcessCommand(IntPtr.Zero, "COMMAND", id & command)
        Dim reply As String = Nothing
        ' Trade!Status keeps the previous reply until the new one arrives. Only a reply starting
        ' with this command's id ends the wait.
        Assert.True(WaitFor(Function()
                                reply = DdeValue("Trade", "Status")
                                Return reply IsNot Nothing AndAlso reply.StartsWith(id)
                            End Function, 20), "no reply to " & command & " (last: " & reply & ")")
        Dim log As String = Path.Combine(Application.StartupPath, "Log", "DDE_Response_" & Today.DayOfWeek.ToString() & ".log")
        ' FileShare.ReadWrite lets the log be read while the program still has it open for
        ' writing.
        Using r As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            ' The reply must also be in the DDE response log.
            Assert.Contains("Message: " & reply, r.ReadToEnd())
        End Using
        Return reply.Substring(id.Length)
    End Function

    Private Shared Function OrderNo(ByVal reply As String) As String
        ' Anchored and digits only, so the stock options reply "ORDER_NO=SUBMIT_SUCCESS" would
        ' fail here. Options orders are found by price instead.
        Dim m As Match = Regex.Match(reply, "^COMMAND_SUCCESS~:~ORDER_SUBMITTED~:~ORDER_NO=(\d+)$")
        Assert.True(m.Success, reply)
        Return m.Groups(1).Value
    End Function

    ' A price no other order of this run has: options orders are told apart by it.
    Private Shared Function UniquePrice(ByVal from As Double) As String
        ' Starting from 5, the first call gives "5.01" and the next "5.02". InvariantCulture and
        ' "0.00" make the text match the pushed Price field character for character.
        Return (from + Interlocked.Increment(lastPrice) * 0.01).ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    ' "A=1<sep>B=2" as a table.
    Private Shared Function Fields(ByVal row As String, ByVal sep As String) As Dictionary(Of String, String)
        Dim f As New Dictionary(Of String, String)
        For Each part As String In row.Split({sep}, StringSplitOptions.None)
            Dim i As Integer = part.IndexOf("="c)
            ' A part without "=", or starting with "=", is skipped. Only the first "=" splits, so
            ' a value may itself contain "=". A key given twice keeps its last value.
            If i > 0 Then f(part.Substring(0, i)) = part.Substring(i + 1)
        Next
        Return f
    End Function

    ' The first row pushed to topic!item (fields split by sep) that matches, waiting for it.
    Private Shared Function Pushed(ByVal topic As String, ByVal item As String, ByVal sep As String, ByVal match As Func(Of Dictionary(Of String, String), Boolean)) As Dictionary(Of String, String)
        Dim found As Dictionary(Of String, String) = Nothing
        WaitFor(Function()
                    ' The whole history of the item is searched, not just what came after the
                    ' command. Tests therefore match on unique order numbers or prices.
                    found = DdeHistory(topic).ValuesOf(item).Select(Function(v) Fields(v, sep)).FirstOrDefault(match)
                    Return found IsNot Nothing
                End Function, 10)
        ' The failure message shows at most the last five values of the item.
        Assert.True(found IsNot Nothing, "nothing pushed to " & topic & "!" & item & " that fits: " & String.Join(" / ", DdeHistory(topic).ValuesOf(item).Skip(Math.Max(0, DdeHistory(topic).ValuesOf(item).Count - 5))))
        Return found
    End Function

    Private Shared Function HashOf(ByVal rows As String) As String
        ' Lower-case hex SHA-1 of the ASCII bytes: always 40 characters.
        Return String.Concat(SHA1.Create().ComputeHash(Encoding.ASCII.GetBytes(rows)).Select(Function(b) b.ToString("x2")))
    End Function

    ' The rows a command pushes to topic!item, and its FINISH line, whose hash covers the rows.
    Private Shared Function RowsOf(ByVal topic As String, ByVal item As String, ByVal command As String) As List(Of String)
        ' The count before the command marks where this command's rows begin.
        Dim before As Integer = DdeHistory(topic).ValuesOf(item).Count
        Assert.Equal("COMMAND_SUCCESS", Run(command))
        Dim rows As List(Of String) = DdeHistory(topic).ValuesOf(item).Skip(before).ToList()
        ' The last row is "FINISH~:~<hash>".
        Dim finish As String() = rows.Last().Split({D}, StringSplitOptions.None)
        Assert.Equal("FINISH", finish(0))
        rows.RemoveAt(rows.Count - 1)
        ' The hash covers the data rows joined with nothing between them, without the FINISH row.
        Assert.Equal(HashOf(String.Concat(rows)), finish(1))
        Return rows
    End Function

#Region "Local futures and options"
    <Fact>
    Public Sub TradeTorrito_LimitOrder_IsOutstandingOnFutCB()
        Dim no As String = OrderNo(Run("TRADETORRITO~:~Accode=880001~:~Code=HSIZ6~:~Side=B~:~Qty=2~:~Price=20000"))
        Dim row = Pushed("FUT_CB", "CB", "|", Function(r) r("ONo") = no)
        ' PtQty 0: nothing of the limit order has been processed yet. T1Ord is "T" for an order
        ' not marked T+1.
        Assert.Equal({"880001", "HSIZ6", "B", "20000", "2", "0", "OUTSTANDING", "USER01", "LIMIT_ORDER", "T"},
                     {row("AC"), row("CtCode"), row("Side"), row("Price"), row("OrdQty"), row("PtQty"), row("Status"), row("InBy"), row("OrdType"), row("T1Ord")})
    End Sub

    ' An auction order (price 0) for T+1 is filled at once: the fill comes as a message of its own
    ' and finishes the order.
    <Fact>
    Public Sub TradeTorrito_AuctionOrderForTPlus1_IsFilledOnFutCB()
        Dim no As String = OrderNo(Run("TRADETORRITO~:~Accode=880001~:~Code=MHIZ6~:~Side=A~:~Qty=3~:~Price=0~:~Type=AUCTION~:~T1Order=Y"))
        ' The fill is told apart by carrying the order's number as RefNo while having an ONo of
        ' its own.
        Dim fill = Pushed("FUT_CB", "CB", "|", Function(r) r("RefNo") = no AndAlso r("ONo") <> no)
        Assert.Equal({"DONE", "A", "3", "AUCTION_ORDER", "T+1"}, {fill("Status"), fill("Side"), fill("OrdQty"), fill("OrdType"), fill("T1Ord")})
        Assert.InRange(Val(fill("ExePrice")), 25000, 27000)
        ' The order itself ends as FINISH with all 3 lots processed.
        Dim order = Pushed("FUT_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "FINISH")
        Assert.Equal({"3", "3", "T+1"}, {order("OrdQty"), order("PtQty"), order("T1Ord")})
    End Sub

    <Fact>
    Public Sub ReduceTorrito_ReducesPartThenTheRest_ThenTheOrderIsCompleted()
        Dim no As String = OrderNo(Run("TRADETORRITO~:~Accode=880001~:~Code=HHIZ6~:~Side=B~:~Qty=3~:~Price=8000"))
        ' Waiting for the order to be outstanding before reducing it.
        Pushed("FUT_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "OUTSTANDING")
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_RECUCED~:~OrderNo=" & no & "~:~Qty=1", Run("REDUCETORRITO~:~OrderNo=" & no & "~:~Qty=1"))
        ' The reduction comes as its own WITHDRAW row referring to the order, covering 1 lot.
        Dim withdrawal = Pushed("FUT_CB", "CB", "|", Function(r) r("RefNo") = no AndAlso r("Status") = "WITHDRAW")
        Assert.Equal("1", withdrawal("PtQty"))
        ' The order stays outstanding with 1 of its 3 lots processed.
        Pushed("FUT_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "OUTSTANDING" AndAlso r("PtQty") = "1")
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_RECUCED~:~OrderNo=" & no & "~:~Qty=2", Run("REDUCETORRITO~:~OrderNo=" & no & "~:~Qty=2"))
        ' 1 + 2 = 3 of 3 lots processed, so the order is FINISH.
        Pushed("FUT_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "FINISH" AndAlso r("PtQty") = "3")
        ' A finished order cannot be reduced again.
        Assert.StartsWith("COMMAND_FAIL~:~ORDER_COMPLETED~:~", Run("REDUCETORRITO~:~OrderNo=" & no & "~:~Qty=1"))
    End Sub

    <Fact>
    Public Sub RecoverAllTorritoOrders_PushesEveryOrderOfTheAccounts_ThenFinished()
        ' A T+1 sell left outstanding at 30000.
        Dim waiting As String = OrderNo(Run("TRADETORRITO~:~Accode=880001~:~Code=HSIF7~:~Side=A~:~Qty=1~:~Price=30000~:~T1Order=Y"))
        ' A buy at the same price, which the recovery is expected to show as DONE.
        Dim done As String = OrderNo(Run("TRADETORRITO~:~Accode=880001~:~Code=HSIF7~:~Side=B~:~Qty=1~:~Price=30000"))
        Dim before As Integer = DdeHistory("Trade").ValuesOf("TORRITO_ORDER_CB").Count
        Assert.Equal("COMMAND_SUCCESS", Run("RECOVERALLTORRITOORDERS"))
        Dim rows As List(Of String) = DdeHistory("Trade").ValuesOf("TORRITO_ORDER_CB").Skip(before).ToList()
        Assert.Equal("FINISHED", rows.Last())
        Dim recovered = rows.Select(Function(v) Fields(v, D)).ToList()
        ' Single also proves each order is pushed exactly once. Rows without OrderNo, such as
        ' FINISHED, are passed over.
        Dim w = recovered.Single(Function(r) r.ContainsKey("OrderNo") AndAlso r("OrderNo") = waiting)
        Assert.Equal({"880001", "HSIF7", "A", "30000", "OUTSTANDING"}, {w("Accode"), w("ContractCode"), w("Side"), w("Price"), w("Status")})
        Assert.Equal("DONE", recovered.Single(Function(r) r.ContainsKey("OrderNo") AndAlso r("OrderNo") = done)("Status"))
        ' Rows without Accode, such as FINISHED, pass. Every other row must belong to 880001.
        Assert.True(recovered.All(Function(r) Not r.ContainsKey("Accode") OrElse r("Accode") = "880001"))
    End Sub
#End Region

#Region "Foreign futures"
    <Fact>
    Public Sub TradeFFutures_IsOutstandingOnFFCB_AndAnOrderThroughTheMarketIsDone()
        Dim no As String = OrderNo(Run("TRADEFFUTURES~:~Accode=F880001~:~Code=ESZ6~:~Side=B~:~Qty=2~:~Price=6000"))
        Dim row = Pushed("FF_CB", "CB", "|", Function(r) r("ONo") = no)
        ' A buy shows its quantity in BQty and 0 in AQty. Accode is 880001 here, while the command
        ' gave F880001.
        Assert.Equal({"OUTSTANDING", "2", "0", "6000", "ESZ6", "880001", "LIMIT_ORDER", "USER01"},
                     {row("Status"), row("BQty"), row("AQty"), row("Price"), row("CtCode"), row("Accode"), row("OrdType"), row("InBy")})
        ' A sell of 1 at 1000 goes through the market, so its row turns DONE, with the quantity in
        ' AQty.
        Dim filled As String = OrderNo(Run("TRADEFFUTURES~:~Accode=F880001~:~Code=NQZ6~:~Side=A~:~Qty=1~:~Price=1000"))
        Dim done = Pushed("FF_CB", "CB", "|", Function(r) r("ONo") = filled AndAlso r("Status") = "DONE")
        Assert.Equal({"0", "1"}, {done("BQty"), done("AQty")})
    End Sub

    <Fact>
    Public Sub WithdrawFFutures_WithdrawsTheOrder_OnlyOnce()
        Dim no As String = OrderNo(Run("TRADEFFUTURES~:~Accode=F880001~:~Code=GCG7~:~Side=B~:~Qty=1~:~Price=2000"))
        Pushed("FF_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "OUTSTANDING")
        ' The reply carries the withdrawn order's number.
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_WITHDRAW~:~OrderNo=" & no, Run("WITHDRAWFFUTURES~:~OrderNo=" & no))
        Dim row = Pushed("FF_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "WITHDRAW")
        ' WDBy names the user who withdrew the order.
        Assert.Equal("USER01", row("WDBy"))
        ' A second withdrawal of the same order fails.
        Assert.StartsWith("COMMAND_FAIL~:~REDUCE_ORDER_FAIL~:~", Run("WITHDRAWFFUTURES~:~OrderNo=" & no))
    End Sub

    ' A recovered order as its live FF_CB row shows it.
    <Fact>
    Public Sub RecoverAllFFuturesOrders_PushesTheOrdersAsTheirLiveRows_ThenFinished()
        Dim no As String = OrderNo(Run("TRADEFFUTURES~:~Accode=F880001~:~Code=ZBH7~:~Side=A~:~Qty=2~:~Price=200"))
        ' The order's live row on FF_CB. The recovered row below must agree with it.
        Dim live = Pushed("FF_CB", "CB", "|", Function(f) f("ONo") = no)
        Dim before As Integer = DdeHistory("Trade").ValuesOf("FFUTURES_ORDER_CB").Count
        Assert.Equal("COMMAND_SUCCESS", Run("RECOVERALLFFUTURESORDERS"))
        Dim rows As List(Of String) = DdeHistory("Trade").ValuesOf("FFUTURES_ORDER_CB").Skip(before).ToList()
        Assert.Equal("FINISHED", rows.Last())
        ' Single proves the order is recovered exactly once.
        Dim r = rows.Select(Function(v) Fields(v, D)).Single(Function(f) f.ContainsKey("OrderNo") AndAlso f("OrderNo") = no)
        ' The year digit 7 is taken in this decade, or the next where that is five or more years off.
        Dim year As Integer = Today.Year - Today.Year Mod 10 + 7
        Assert.Equal({live("CtCode"), live("TrCode"), live("Status"), live("BQty"), live("AQty"), live("Price"), "LIMIT_ORDER", "3", CStr(If(Math.Abs(Today.Year - year) < 5, year, year + 10))},
                     {r("ContractCode"), r("TradeCode"), r("Status"), r("BQty"), r("AQty"), r("Price"), r("OrderType"), r("Month"), r("Year")})
        ' The pushed row is cut at 254 characters before its input-by; the recovery log has the short row.
        Dim logged = Fields(File.ReadAllLines(Path.Combine(Application.StartupPath, "Log", "RecoverFFOrderMsg.txt")).Last(Function(l) l.StartsWith("ONo=" & no & "|")), "|")
        Assert.Equal({live("InBy"), live("WDBy")}, {logged("InBy"), logged("WDBy")})
    End Sub
#End Region

#Region "Stock options"
    <Theory>
    <InlineData("OPEN", "O")>
    <InlineData("close", "C")>
    Public Sub TradeStockOptions_OpenOrClose_IsOutstandingOnOptCB(ByVal openClose As String, ByVal shown As String)
        ' The reply gives no order number, only SUBMIT_SUCCESS. The pushed row is found by its
        ' unique price.
        Dim price As String = UniquePrice(5)
        ' The case "close" shows that OpenClose is accepted regardless of case. It is pushed as C.
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_SUBMITTED~:~ORDER_NO=SUBMIT_SUCCESS", Run("TRADESTOCKOPTIONS~:~Accode=O10001~:~Code=TCH400.00L6~:~Side=B~:~Qty=2~:~Price=" & price & "~:~OpenClose=" & openClose))
        Dim row = Pushed("OPT_CB", "CB", "|", Function(r) r("Price") = price)
        Assert.Equal({"O10001", "TCH400.00L6", "2", "0", shown, "OUTSTANDING", "USER01"},
                     {row("AC"), row("CtCode"), row("BQty"), row("AQty"), row("OpCl"), row("Status"), row("InBy")})
    End Sub

    ' A sell below the market is filled: the fill is a message of its own that finishes the order.
    <Fact>
    Public Sub TradeStockOptions_ThroughTheMarket_IsFilledOnOptCB()
        Dim price As String = UniquePrice(1)
        Assert.EndsWith("ORDER_NO=SUBMIT_SUCCESS", Run("TRADESTOCKOPTIONS~:~Accode=O10001~:~Code=TCH420.00L6~:~Side=A~:~Qty=1~:~Price=" & price & "~:~OpenClose=CLOSE"))
        ' The order row turns FINISH once it is filled.
        Dim order = Pushed("OPT_CB", "CB", "|", Function(r) r("Price") = price AndAlso r("Status") = "FINISH")
        ' The fill refers to the order by RefNo and has an ONo of its own.
        Dim fill = Pushed("OPT_CB", "CB", "|", Function(r) r("RefNo") = order("ONo") AndAlso r("ONo") <> order("ONo"))
        Assert.Equal({"DONE", "1", "C"}, {fill("Status"), fill("AQty"), fill("OpCl")})
        ' The execution price is written with exactly two decimals.
        Assert.Matches("^\d+\.\d\d$", fill("ExePrice"))
        Assert.InRange(Val(fill("ExePrice")), 5.0, 8.0)
    End Sub

    <Fact>
    Public Sub ReduceStockOptions_ReducesPartOfTheOrder()
        ' For example "0.53". The order number is read from the row that has this price.
        Dim price As String = UniquePrice(0.5)
        Run("TRADESTOCKOPTIONS~:~Accode=O10001~:~Code=HKB65.00L6~:~Side=B~:~Qty=3~:~Price=" & price & "~:~OpenClose=OPEN")
        Dim no As String = Pushed("OPT_CB", "CB", "|", Function(r) r("Price") = price)("ONo")
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_RECUCED~:~OrderNo=" & no & "~:~Qty=1", Run("REDUCESTOCKOPTIONS~:~OrderNo=" & no & "~:~Qty=1"))
        ' Reducing 1 of the 3 comes as a WITHDRAW row with BQty 1.
        Pushed("OPT_CB", "CB", "|", Function(r) r("RefNo") = no AndAlso r("Status") = "WITHDRAW" AndAlso r("BQty") = "1")
        ' The order stays outstanding with the other 2.
        Pushed("OPT_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "OUTSTANDING" AndAlso r("BQty") = "2")
    End Sub

    <Fact>
    Public Sub RecoverAllStockOptionsOrders_PushesTheOrders_ThenFinished()
        Dim price As String = UniquePrice(20)
        Run("TRADESTOCKOPTIONS~:~Accode=O10001~:~Code=HEX330.00X6~:~Side=A~:~Qty=4~:~Price=" & price & "~:~OpenClose=CLOSE")
        ' The order feed's row of the new order first: one the feed books while the recovery runs is
        ' already in the fresh order book, and the recovery leaves it out.
        Pushed("OPT_CB", "CB", "|", Function(f) f("Price") = price)
        Dim before As Integer = DdeHistory("Trade").ValuesOf("STOCKOPTIONS_ORDER_CB").Count
        Assert.Equal("COMMAND_SUCCESS", Run("RECOVERALLSTOCKOPTIONSORDERS"))
        Dim rows As List(Of String) = DdeHistory("Trade").ValuesOf("STOCKOPTIONS_ORDER_CB").Skip(before).ToList()
        Assert.Equal("FINISHED", rows.Last())
        ' Recovered stock options rows are split at "|", not at the command separator.
        Dim r = rows.Select(Function(v) Fields(v, "|")).Single(Function(f) f.ContainsKey("Price") AndAlso f("Price") = price)
        Assert.Equal({"O10001", "HEX330.00X6", "0", "4", "C", "OUTSTANDING"}, {r("AC"), r("CtCode"), r("BQty"), r("AQty"), r("OpCl"), r("Status")})
    End Sub

    ' At most one request a code in seven seconds; other codes are not held back; the service's
    ' refusal is SUBMIT_ERROR.
    <Fact>
    Public Sub QuoteRequestStockOptions_OncePerCodeInSevenSeconds()
        Assert.Equal("COMMAND_SUCCESS", Run("QUOTEREQUESTSTOCKOPTIONS~:~Code=TCH380.00X6"))
        ' The same code again straight away is refused as OVERUSE.
        Assert.StartsWith("COMMAND_FAIL~:~OVERUSE~:~", Run("QUOTEREQUESTSTOCKOPTIONS~:~Code=TCH380.00X6"))
        ' A different code is served at once.
        Assert.Equal("COMMAND_SUCCESS", Run("QUOTEREQUESTSTOCKOPTIONS~:~Code=HEX330.00X6"))
        ' The last request time of the code is moved 8 seconds back instead of waiting out the 7
        ' seconds.
        CType(quoteReqList("TCH380.00X6"), clsOptQuoteReq).LReqTime = Now.AddSeconds(-8)
        Assert.Equal("COMMAND_SUCCESS", Run("QUOTEREQUESTSTOCKOPTIONS~:~Code=TCH380.00X6"))
        ' An unknown code is passed to the service, which refuses it.
        Assert.StartsWith("COMMAND_FAIL~:~SUBMIT_ERROR~:~", Run("QUOTEREQUESTSTOCKOPTIONS~:~Code=ZZZ99L6"))
    End Sub
#End Region

#Region "Positions and balances"
    <Fact>
    Public Sub StockGetPositionByAcct_PushesEachHolding()
        ' Each holding is a row of "name=value" fields joined by the separator.
        Dim rows = RowsOf("Positions", "Stk", "STOCKGETPOSITIONBYACCT~:~Accode=C10001").Select(Function(v) Fields(v, D)).ToList()
        Dim hsbc = rows.Single(Function(r) r("Code") = "00005")
        Assert.Equal("SEHK", hsbc("Mk"))
        Dim i As Integer = rows.IndexOf(hsbc)
        ' The StkPos topic numbers its items from 0 in row order, so the holding at row i is in
        ' Code i, Qty i and so on.
        Assert.Equal({"00005", hsbc("Qty"), hsbc("Margin"), hsbc("AvgPrice")}, {DdeValue("StkPos", "Code" & i), DdeValue("StkPos", "Qty" & i), DdeValue("StkPos", "Margin" & i), DdeValue("StkPos", "AvgPrice" & i)})
        ' The item just after the last row holds "0", marking the end of the list.
        Assert.Equal("0", DdeValue("StkPos", "Code" & rows.Count))
    End Sub

    ' The profit and loss of each option position is computed by the program from the position and
    ' the average prices.
    <Fact>
    Public Sub StockOptionsGetPositionByAcct_ComputesTheProfitAndLoss()
        Dim rows = RowsOf("Positions", "StkOpt", "STOCKOPTIONSGETPOSITIONBYACCT~:~Accode=O10001").Select(Function(v) Fields(v, D)).ToList()
        Dim r = rows.Single(Function(x) x("Code") = "TCH400.00L6")
        ' Parsed with InvariantCulture so "." is the decimal point.
        Dim n = Function(k As String) Double.Parse(r(k), Globalization.CultureInfo.InvariantCulture)
        Assert.True(n("Bid") >= 5 AndAlso n("AvgBid") > 0, String.Join(" ", r))
        ' The average prices are compared with LPrice, or with SPrice when LPrice is 0.
        Dim price As Double = If(n("LPrice") = 0, n("SPrice"), n("LPrice"))
        ' PL = (Ask × AvgAsk - Bid × AvgBid + (Bid - Ask) × price) × LotSize, checked to 6
        ' decimals. For Bid 5, AvgBid 2, Ask 0, price 2.5 and LotSize 100: (0 - 10 + 12.5) × 100 =
        ' 250.
        Assert.Equal((n("Ask") * n("AvgAsk") - n("Bid") * n("AvgBid") + (n("Bid") - n("Ask")) * price) * n("LotSize"), n("PL"), 6)
        ' The same PL text reaches StkOptPos at the row's index.
        Assert.Equal(r("PL"), DdeValue("StkOptPos", "PL" & rows.IndexOf(r)))
    End Sub

    <Fact>
    Public Sub TorritoGetPositionByAcct_PushesEachContract()
        Dim rows = RowsOf("Positions", "Fut", "TORRITOGETPOSITIONBYACCT~:~Accode=880001").Select(Function(v) Fields(v, D)).ToList()
        Dim r = rows.Single(Function(x) x("Code") = "HSIZ6")
        Assert.True(Val(r("Bid")) >= 2, String.Join(" ", r))
        ' Net is bought minus sold: Bid 3 and Ask 1 give Net 2.
        Assert.Equal(Val(r("Bid")) - Val(r("Ask")), Val(r("Net")))
        Assert.Equal(r("PL"), DdeValue("FutPos", "PL" & rows.IndexOf(r)))
    End Sub

    ' The futures account name is taken for its foreign futures account (880001 -> F880001).
    <Fact>
    Public Sub FFuturesGetPositionByAcct_ByTheFuturesAccountName()
        Dim rows = RowsOf("Positions", "FF", "FFUTURESGETPOSITIONBYACCT~:~Accode=880001").Select(Function(v) Fields(v, D)).ToList()
        ' Foreign futures rows are keyed by contract (Cont), exchange and month, not by Code.
        Dim r = rows.Single(Function(x) x("Cont") = "ES")
        ' Exchange CME, month 12.
        Assert.Equal({"CME", "12"}, {r("Exch"), r("Mth")})
        Assert.True(Val(r("BidQ")) >= 1, String.Join(" ", r))
        Assert.Equal("ES", DdeValue("FFPos", "Cont" & rows.IndexOf(r)))
    End Sub

    <Theory>
    <InlineData("STOCKGETPOSITIONBYACCT", "C99999", "Stk", "ACCT_NOT_AVAIL")>
    <InlineData("STOCKOPTIONSGETPOSITIONBYACCT", "O99999", "O99999", "ACCT_NOT_AVAIL")>
    <InlineData("TORRITOGETPOSITIONBYACCT", "889999", "889999", "ACCT_NOT_AVAIL")>
    <InlineData("FFUTURESGETPOSITIONBYACCT", "F889999", "F889999", "ACCT_NOT_FOUND")>
    Public Sub GetPositionByAcct_UnknownAccount_GetsNA(ByVal command As String, ByVal account As String, ByVal item As String, ByVal reason As String)
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run(command & "~:~Accode=" & account))
        ' Positions!item is set to NA. For stock the item is Stk; for the others it is named after
        ' the account given.
        Assert.Equal("NA", DdeValue("Positions", item))
    End Sub

    ' Each balance command pushes its row (or rows, one a currency) and then FINISH to Balance, and
    ' the fields to its own topic.
    <Theory>
    <InlineData("STOCKGETBALANCEBYACCT", "C10001", "Stk", "StkBal", "PrevBal", "500000")>
    <InlineData("TORRITOGETBALANCEBYACCT", "880001", "Fut", "FutBal", "Curr0", "HKD")>
    <InlineData("FFUTURESGETBALANCEBYACCT", "F880001", "FF", "FFBal", "LedgerCf0", "50000")>
    <InlineData("STOCKOPTIONSGETBALANCEBYACCT", "O10001", "StkOpt", "StkOptBal", "Balance", "400000")>
    Public Sub GetBalanceByAcct_PushesToBalance(ByVal command As String, ByVal account As String, ByVal item As String, ByVal detailTopic As String, ByVal field As String, ByVal expected As String)
        Dim before As Integer = DdeHistory("Balance").ValuesOf(item).Count
        Assert.Equal("COMMAND_SUCCESS", Run(command & "~:~Accode=" & account))
        Dim pushed As List(Of String) = DdeHistory("Balance").ValuesOf(item).Skip(before).ToList()
        ' The FINISH row is told apart from the data rows by its prefix.
        Dim rows As List(Of String) = pushed.Where(Function(v) Not v.StartsWith("FINISH" & D)).ToList()
        Assert.NotEmpty(rows)
        ' "FINISH~:~" is 9 characters and the hash 40, so the first 49 characters are compared.
        ' Anything after them is ignored. The stock balance's FINISH row is not checked.
        If item <> "Stk" Then Assert.Equal("FINISH" & D & HashOf(String.Concat(rows)), pushed.Last().Substring(0, 49))
        Assert.Equal(expected, DdeValue(detailTopic, field))
        ' Each detail topic stamps its update with a time of the form HH:mm:ss.
        Assert.Matches("^\d\d:\d\d:\d\d$", DdeValue(detailTopic, "UpdateTime"))
    End Sub

    ' The stock balance shown includes the outstanding orders: a fill takes its amount off the cash
    ' flow, and so does an order left outstanding, at its price.
    <Fact>
    Public Sub StockGetBalanceByAcct_CashFlowCountsFillsAndOutstandingOrders()
        ' Recording of STK_CB starts here, so the fill below can be found in its history.
        DdeHistory("STK_CB")
        Dim cashFlow = Function() As Double
                           Assert.Equal("COMMAND_SUCCESS", Run("STOCKGETBALANCEBYACCT~:~Accode=C10001"))
                           Return Val(DdeValue("StkBal", "CashFlow"))
                       End Function
        Dim before As Double = cashFlow()
        Dim no As String = OrderNo(Run("TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=400~:~Price=100"))
        ' The fill takes 400 × its done price (DnPrice) off the cash flow.
        Dim fill As Double = 400 * Val(Pushed("STK_CB", "CB", "|", Function(r) r("ONo") = no AndAlso r("Status") = "DONE")("DnPrice"))
        Assert.Equal(before - fill, cashFlow(), 6)
        ' A buy at 50 stays outstanding and still counts: 400 × 50 = 20000 more off the cash flow.
        OrderNo(Run("TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=400~:~Price=50"))
        Assert.Equal(before - fill - 20000, cashFlow(), 6)
    End Sub

    ' Equity and the available balance of a stock options account are computed by the program.
    <Fact>
    Public Sub StockOptionsGetBalanceByAcct_ComputesEquityAndAvailableBalance()
        Dim before As Integer = DdeHistory("Balance").ValuesOf("StkOpt").Count
        Assert.Equal("COMMAND_SUCCESS", Run("STOCKOPTIONSGETBALANCEBYACCT~:~Accode=O10001"))
        ' The first row pushed to Balance!StkOpt after the command.
        Dim r = Fields(DdeHistory("Balance").ValuesOf("StkOpt").Skip(before).First(), D)
        Dim n = Function(k As String) Double.Parse(r(k), Globalization.CultureInfo.InvariantCulture)
        ' Equity = Balance + FundTrf + Cash + StockVal. For 400000 + 0 + 0 + 10000, Equity is
        ' 410000.
        Assert.Equal(n("Balance") + n("FundTrf") + n("Cash") + n("StockVal"), n("Equity"), 6)
        ' AvaBal = Equity - StockVal - IMargin. With the numbers above and IMargin 5000, AvaBal is
        ' 395000.
        Assert.Equal(n("Equity") - n("StockVal") - n("IMargin"), n("AvaBal"), 6)
        Assert.Equal(r("AvaBal"), DdeValue("StkOptBal", "AvaBal"))
    End Sub

    <Theory>
    <InlineData("STOCKGETBALANCEBYACCT", "C99999", "ACCT_NOT_AVAIL")>
    <InlineData("TORRITOGETBALANCEBYACCT", "889999", "ACCT_NOT_AVAIL")>
    <InlineData("FFUTURESGETBALANCEBYACCT", "F889999", "ACCT_NOT_FOUND")>
    <InlineData("STOCKOPTIONSGETBALANCEBYACCT", "O99999", "ACCT_NOT_AVAIL")>
    <InlineData("TORRITOGETBALANCEBYACCT", "", "INVALID_ACCT")>
    Public Sub GetBalanceByAcct_UnknownAccount_Fails(ByVal command As String, ByVal account As String, ByVal reason As String)
        ' An empty account gives INVALID_ACCT, not one of the account-not-found reasons.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run(command & "~:~Accode=" & account))
    End Sub
#End Region

#Region "Minute bars"
    ' Historical bars: those of the stand-in's data for the days asked, each stamped one minute
    ' earlier, then FINISHED.
    <Fact>
    Public Sub GetMinuteHistTorrito_Historical_PushesTheDaysBars()
        Dim expected As New List(Of String)
        ' Lines of bars.txt starting with "#" are skipped. The fields are code, days back, time,
        ' open, high, low, close and volume.
        For Each line As String In File.ReadAllLines(Path.Combine(Broker.DataDir, "bars.txt")).Where(Function(l) Not l.StartsWith("#"))
            Dim f As String() = line.Split("|"c)
            ' Days back are counted from today: a line with 1 and 09:15 stands for yesterday at
            ' 09:15.
            Dim t As Date = Today.AddDays(-CInt(f(1))).Add(TimeSpan.Parse(f(2)))
            ' Days=1 covers today and yesterday (days back 0 and 1). Each bar is stamped one
            ' minute earlier, so 09:15 is expected as 09:14:00.
            If f(0) = "HSIZ6" AndAlso CInt(f(1)) <= 1 Then expected.Add(t.AddMinutes(-1).ToString("dd/MM/yyyy HH:mm:ss") & "|Open=" & f(3) & "|High=" & f(4) & "|Low=" & f(5) & "|Close=" & f(6) & "|Vol=" & f(7))
        Next
        Dim before As Integer = DdeHistory("Trade").ValuesOf("TORRITO_HIST").Count
        ' The code is given in lower case and matched regardless of case.
        Assert.Equal("COMMAND_SUCCESS", Run("GETMINUTEHISTTORRITO~:~Code=hsiz6~:~Type=HISTORICAL~:~Days=1"))
        Dim rows As List(Of String) = DdeHistory("Trade").ValuesOf("TORRITO_HIST").Skip(before).ToList()
        ' The expected bars are sorted by their stamp, each prefixed "Time=", followed by
        ' FINISHED.
        Assert.Equal(expected.OrderBy(Function(x) Date.ParseExact(x.Substring(0, 19), "dd/MM/yyyy HH:mm:ss", Nothing)).Select(Function(x) "Time=" & x).Concat({"FINISHED"}), rows)
    End Sub

    ' Intraday bars: every minute from the first bar on, the minutes without a trade filled with the
    ' last close and no volume, then FINISHED. The day's bars are asked for at 10:00 of the
    ' broker's clock (its clock offset set so), whatever the time of this run.
    <Fact>
    Public Sub GetMinuteHistTorrito_Intraday_FillsTheMinutesWithoutTrades()
        Dim settings As String = Path.Combine(Broker.DataDir, "settings.txt")
        Dim saved As String = File.ReadAllText(settings)
        Dim rows As List(Of String)
        Try
            ' The offset is 10:00 today minus now in seconds. A run at 14:30 writes -16200.
            File.WriteAllText(settings, saved & vbLf & "clockoffset=" & CLng((Today.AddHours(10) - Now).TotalSeconds) & vbLf)
            ' The write time is moved ahead so that it differs from any earlier write. On restore
            ' it is moved further, to 10 seconds ahead.
            File.SetLastWriteTimeUtc(settings, Date.UtcNow.AddSeconds(5))
            Dim before As Integer = DdeHistory("Trade").ValuesOf("TORRITO_HIST").Count
            Assert.Equal("COMMAND_SUCCESS", Run("GETMINUTEHISTTORRITO~:~Code=HSIZ6~:~Type=INTRADAY"))
            rows = DdeHistory("Trade").ValuesOf("TORRITO_HIST").Skip(before).ToList()
        Finally
            File.WriteAllText(settings, saved)
            File.SetLastWriteTimeUtc(settings, Date.UtcNow.AddSeconds(10))
        End Try
        Assert.Equal("FINISHED", rows.Last())
        Dim bars = rows.Take(rows.Count - 1).Select(Function(v) Fields(v, "|")).ToList()
        Assert.Equal({"25800", "25830", "25790", "25820", "1520"}, {bars(0)("Open"), bars(0)("High"), bars(0)("Low"), bars(0)("Close"), bars(0)("Vol")})
        ' The first bar is stamped 09:14:00.
        Assert.EndsWith(" 09:14:00", bars(0)("Time"))
        ' The first minute without a trade repeats the last close, 25855, in all four prices.
        Dim filler = bars.First(Function(b) b("Vol") = "0")
        Assert.Equal({"25855", "25855", "25855", "25855"}, {filler("Open"), filler("High"), filler("Low"), filler("Close")})
        For i As Integer = 1 To bars.Count - 1
            ' The stamps must be strictly increasing: no minute is repeated and none is out of
            ' order.
            Assert.True(Date.ParseExact(bars(i)("Time"), "dd/MM/yyyy HH:mm:ss", Nothing) > Date.ParseExact(bars(i - 1)("Time"), "dd/MM/yyyy HH:mm:ss", Nothing), bars(i)("Time"))
        Next
    End Sub
#End Region

#Region "Rules and error paths"
    ' A LOGIN without its program logs the spreadsheet out; until it logs in again, no order command
    ' is served.
    <Fact>
    Public Sub Commands_BeforeLogin_AreRefused()
        ' A LOGIN without CH fails with INVALID_PARAM and also logs the spreadsheet out.
        Assert.StartsWith("COMMAND_FAIL~:~INVALID_PARAM~:~", Run("LOGIN~:~ID=USER01"))
        Try
            Dim command As String = "TRADETORRITO~:~Accode=880001~:~Code=HSIZ6~:~Side=B~:~Qty=1~:~Price=20000"
            ' Run raises lastId before it pokes, so lastId + 1 is the id this command will get.
            ' The + is worked out before the &.
            Assert.Equal("COMMAND_FAIL~:~NOT_LOGIN~:~" & lastId + 1 & D & command, Run(command))
        Finally
            ' Logging back in inside Finally leaves later tests logged in, even if the assertion
            ' above failed.
            Assert.Equal("COMMAND_SUCCESS", Run("LOGIN~:~ID=USER01~:~CH=" & refProgram))
        End Try
    End Sub

    <Theory>
    <InlineData("Code=HSIZ9~:~Side=B~:~Qty=1~:~Price=20000", "CODE_NOT_FOUND")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=1~:~Price=20000~:~Type=MARKET", "INVALID_TYPE")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=1~:~Price=20000~:~Type=AUCTION", "INVALID_PRICE")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=1~:~Price=0", "INVALID_PRICE")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=51~:~Price=20000", "QTY_GREATER_THAN_MAX_DEFAULT_QTY")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=0~:~Price=20000", "INVALID_QTY")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=x~:~Price=20000", "INVALID_INPUT")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=1", "INVALID_PARAM")>
    <InlineData("Code=HSIZ6~:~Side=B~:~Qty=1~:~Price=20000~:~Accode=880002", "ACCT_NOT_AVAIL")>
    Public Sub TradeTorrito_InvalidOrder_IsRefused(ByVal order As String, ByVal reason As String)
        ' In the last case the command carries Accode twice. The expected ACCT_NOT_AVAIL shows
        ' that the later one, 880002, is the one checked.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run("TRADETORRITO~:~Accode=880001~:~" & order))
    End Sub

    <Theory>
    <InlineData("Accode=F880001~:~Code=XXZ6~:~Side=B~:~Qty=1~:~Price=6000", "INVALID_CODE")>
    <InlineData("Accode=F880001~:~Code=ESZ6~:~Side=B~:~Qty=1~:~Price=0", "INVALID_PRICE")>
    <InlineData("Accode=F880001~:~Code=ESZ6~:~Side=B~:~Qty=51~:~Price=6000", "QTY_GREATER_THAN_MAX_DEFAULT_QTY")>
    <InlineData("Accode=F880002~:~Code=ESZ6~:~Side=B~:~Qty=1~:~Price=6000", "ACCT_NOT_FOUND")>
    <InlineData("Accode=F880001~:~Code=ESZ6~:~Side=B~:~Qty=1", "INVALID_PARAM")>
    Public Sub TradeFFutures_InvalidOrder_IsRefused(ByVal order As String, ByVal reason As String)
        ' An unknown foreign futures account is ACCT_NOT_FOUND here, not ACCT_NOT_AVAIL as for the
        ' other products.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run("TRADEFFUTURES~:~" & order))
    End Sub

    <Theory>
    <InlineData("Code=TCH999.00L6~:~Side=B~:~Qty=1~:~Price=5~:~OpenClose=OPEN", "CODE_NOT_FOUND")>
    <InlineData("Code=TCH400.00L6~:~Side=B~:~Qty=1~:~Price=5.005~:~OpenClose=OPEN", "INVALID_PRICE")>
    <InlineData("Code=TCH400.00L6~:~Side=B~:~Qty=31~:~Price=5~:~OpenClose=OPEN", "QTY_GREATER_THAN_MAX_DEFAULT_QTY")>
    <InlineData("Code=TCH400.00L6~:~Side=B~:~Qty=1~:~Price=5~:~OpenClose=HOLD", "INVALID_OPENCLOSE")>
    <InlineData("Code=TCH400.00L6~:~Side=B~:~Qty=1~:~Price=5", "INVALID_PARAM")>
    Public Sub TradeStockOptions_InvalidOrder_IsRefused(ByVal order As String, ByVal reason As String)
        ' A price with three decimals (5.005) is refused as INVALID_PRICE.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run("TRADESTOCKOPTIONS~:~Accode=O10001~:~" & order))
    End Sub

    <Theory>
    <InlineData("REDUCETORRITO~:~OrderNo=1001~:~Qty=0", "INVALID_REDUCE_QUANTITY")>
    <InlineData("REDUCETORRITO~:~OrderNo=abc~:~Qty=1", "INVALID_PARAM")>
    <InlineData("REDUCETORRITO~:~OrderNo=999999~:~Qty=1", "ORDER_NOT_FOUND")>
    <InlineData("REDUCESTOCKOPTIONS~:~OrderNo=999999~:~Qty=1", "ORDER_NOT_FOUND")>
    <InlineData("REDUCESTOCKOPTIONS~:~OrderNo=1~:~Qty=", "INVALID_PARAM")>
    Public Sub ReduceOrWithdraw_OrderThatCannotBe_IsRefused(ByVal command As String, ByVal reason As String)
        ' A reduce of 0 and a non-numeric order number are refused before any order is looked up.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run(command))
    End Sub

    <Fact>
    Public Sub GetMinuteHistTorrito_UnknownType_IsRefused()
        ' Only the historical and intraday types are served. Any other type is refused.
        Assert.StartsWith("COMMAND_FAIL~:~INVALID_TYPE~:~", Run("GETMINUTEHISTTORRITO~:~Code=HSIZ6~:~Type=WEEKLY"))
    End Sub
#End Region
End Class
