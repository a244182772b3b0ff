Imports System.IO
Imports System.Threading
Imports ExcelRT

' Spreadsheet commands, part one: each poked into Trade!COMMAND and handed on as the Trade topic's
' OnPoke hands it (ProcessCommand), after the program's own start and the user's login, against the
' broker stand-in. Replies are read from Trade!Status and Trade!Err, the DDE response log and the
' topics the program pushes orders to.
Public Class DdeCommandTests
    ''' <summary>
    ''' Separator between the command id, the command name and each parameter, both in what is poked
    ''' and in the replies: "1201~:~LOGIN~:~ID=USER01~:~CH=SATS" is answered with something like
    ''' "1201~:~COMMAND_SUCCESS".
    ''' </summary>
    Private Const D As String = "~:~"
    ''' <summary>
    ''' Shared by every test of this class and raised with Interlocked.Increment before each use, so
    ''' the first id is 1201 and no two commands share one. xUnit runs the tests of one class one
    ''' after another, so right after Run returns, lastId is still the id that Run used.
    ''' </summary>
    Private Shared lastId As Integer = 1200

    ' Pokes value as a spreadsheet does; returns the first Trade!Status that starts with replyStart.
    Private Shared Function Poke(ByVal value As String, ByVal replyStart As String) As String
        ' Nothing is returned here. The reply only shows up later as the value of Trade!Status, so
        ' it has to be waited for.
        ProcessCommand(IntPtr.Zero, "COMMAND", value)
        Dim reply As String = Nothing
        ' Trade!Status still holds the previous command's reply until the new one lands. Matching
        ' on replyStart (normally the fresh id) keeps a stale reply from being taken.
        Assert.True(WaitFor(Function()
                                ' reply is assigned inside the lambda so that, if the wait gives
                                ' up, the failure message shows the last value that was read.
                                reply = DdeValue("Trade", "Status")
                                Return reply IsNot Nothing AndAlso reply.StartsWith(replyStart)
                            End Function, 20), "no reply to " & value & ", Trade!Status: " & reply)
        Return reply
    End Function

    ' Runs a command under a fresh command id; returns the reply after the id.
    Private Shared Function Run(ByVal command As String) As String
        Dim id As String = Interlocked.Increment(lastId) & D
        ' With lastId at 1200 the id is "1201~:~". The reply "1201~:~COMMAND_SUCCESS" then comes
        ' back as "COMMAND_SUCCESS", which is why tests can compare against bare reply texts.
        Return Poke(id & command, id).Substring(id.Length)
    End Function

    ' The program of USER01 in SATS, logged in for spreadsheet commands.
    Private Shared Sub LoggedIn()
        ' If another user or program is the current one, the program is started over. Otherwise
        ' only the main window is made sure of. OrElse stops the second comparison once the user
        ' already differs.
        If refUserID <> "USER01" OrElse refProgram <> "SATS" Then StartToMainWindow() Else EnsureMainWindow()
        ' The login is sent only when the spreadsheet is not logged in yet, so most tests reuse
        ' the session an earlier test opened.
        If Not isDDETradeLogin Then Assert.Equal("COMMAND_SUCCESS", Run("LOGIN~:~ID=USER01~:~CH=SATS"))
    End Sub

    ' Places a stock order; returns its number.
    Private Shared Function Trade(ByVal accode As String, ByVal code As String, ByVal side As String, ByVal qty As Integer, ByVal price As String, Optional ByVal more As String = "") As String
        ' more must start with the separator when it is given: for example "~:~SettleCur=CNY" adds
        ' a settlement currency to the base order
        ' "TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=400~:~Price=50".
        Dim reply As String = Run("TRADESTOCK~:~Accode=" & accode & "~:~Code=" & code & "~:~Side=" & side & "~:~Qty=" & qty & "~:~Price=" & price & more)
        Assert.StartsWith("COMMAND_SUCCESS~:~ORDER_SUBMITTED~:~ORDER_NO=", reply)
        ' The number is everything after the last "=", so "...~:~ORDER_NO=1005" gives "1005".
        Return reply.Substring(reply.LastIndexOf("=") + 1)
    End Function

    ' Waits until topic!CB carries order no with each of the parts; returns it.
    Private Shared Function Callback(ByVal topic As String, ByVal no As String, ByVal ParamArray parts() As String) As String
        Dim cb As String = Nothing
        Assert.True(WaitFor(Function()
                                cb = DdeValue(topic, "CB")
                                ' Both cb and each part are wrapped in "|" so that a part only
                                ' matches a whole field. "|Qty=400|" does not match inside
                                ' "|OSQty=400|", and the first and last fields can still match.
                                ' The StartsWith check ties the row to this order's number.
                                Return cb IsNot Nothing AndAlso cb.StartsWith("ONo=" & no & "|") AndAlso parts.All(Function(p) ("|" & cb & "|").Contains("|" & p & "|"))
                            End Function, 10), topic & "!CB: " & cb)
        Return cb
    End Function

    ' Every value the program pushes to a topic while in use (DdeValue keeps only the last one): a
    ' DDE server window of the program's own kind standing in for the topic's window, which it
    ' gives back on Dispose.
    Private Class TopicRecorder
        Inherits VBDDE.DDERM
        Implements IDisposable
        ''' <summary>
        ''' Each entry is "item=value" in the order the pushes came. Writer and reader both take the
        ''' lock on this list.
        ''' </summary>
        Public ReadOnly Pushed As New List(Of String)
        Private ReadOnly topic As String
        ''' <summary>
        ''' The object the topic table held for this topic before the swap. Dispose puts it back.
        ''' </summary>
        Private ReadOnly original As Object

        Public Sub New(ByVal topic As String)
            MyBase.New("EX.RT", topic)
            Me.topic = topic
            ' The old entry must be read before this instance replaces it. Done the other way
            ' round, original would be Me and Dispose would leave the recorder in the table.
            original = Topics()(topic)
            Topics()(topic) = Me
        End Sub

        Private Shared Function Topics() As Hashtable
            ' The topic table is read by reflection from the private instance field DDEform of
            ' cDCr2dde. If no field has that name, GetField returns Nothing and the GetValue call
            ' throws a NullReferenceException.
            Return CType(GetType(clsDC2DDE).GetField("DDEform", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cDCr2dde), Hashtable)
        End Function

        Public Shadows Sub updateCallback(ByVal topic As String, ByVal item As String, ByVal value As String)
            SyncLock Pushed
                ' The push is recorded before it is handed to the base class, so the topic's value
                ' still changes as it normally would.
                Pushed.Add(item & "=" & value)
            End SyncLock
            MyBase.updateCallback(topic, item, value)
        End Sub

        Public Function Values(ByVal item As String) As List(Of String)
            SyncLock Pushed
                ' The prefix includes "=", so asking for "CB" does not pick up an item such as
                ' "CBX". The entry "CB=ONo=5|..." gives "ONo=5|...". ToList builds the copy while
                ' the lock is still held.
                Return Pushed.Where(Function(p) p.StartsWith(item & "=")).Select(Function(p) p.Substring(item.Length + 1)).ToList()
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The table gets its original entry back before this window closes, so the table never
            ' points at a closed recorder.
            Topics()(topic) = original
            Close()
        End Sub
    End Class

    Private Shared Function Requested(ByVal feeder As String, ByVal key As String) As Boolean
        ' The table is three levels deep, read by reflection from cDCr: feeder, then key, then a
        ' table whose values are themselves tables of requesters.
        Dim requesters As Hashtable = CType(GetType(clsDataCenter).GetField("requesters", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cDCr), Hashtable)
        ' A key stays in the table when it is released; its fields then have no requester left.
        Return requesters.ContainsKey(feeder) AndAlso CType(requesters(feeder), Hashtable).ContainsKey(key) _
            AndAlso CType(requesters(feeder)(key), Hashtable).Values.Cast(Of Hashtable).Any(Function(r) r.Count > 0)
    End Function

    ' ---- one test per command

    <Fact>
    Public Sub Login_AsTheCommandLinesUserAndProgram_StartsTheOrderFeeds()
        LoggedIn()
        ' The flag is cleared so that the assertion after the login proves this login set it
        ' again.
        isDDETradeLogin = False
        ' The id and the program are given in lower case, while the user is USER01 in SATS: the
        ' login has to match them regardless of case.
        Assert.Equal("COMMAND_SUCCESS", Run("LOGIN~:~ID=user01~:~CH=sats"))
        Assert.True(isDDETradeLogin)
        ' The order feeds of the user's accounts: stock, China Connect, local futures, foreign futures
        ' and stock options, each reporting its connection on the System topic.
        For Each fk As String() In {({STKADV, "C10001"}), ({STKADVCC, "C10002"}), ({FUTADV, "880001"}), ({FFADV, "F880001"}), ({OPTADV, "O10001"})}
            Assert.True(Requested(fk(0), fk(1)), fk(0) & fk(1) & " is not requested")
        Next
        For Each item As String In {"SO_Status", "LFO_Status", "FFO_Status", "OPO_Status"}
            Assert.True(WaitFor(Function() DdeValue("System", item) = "connected", 10), "System!" & item & ": " & DdeValue("System", item))
        Next
        ' The options feed down while the foreign futures feed is up: a login asks the options feed again.
        cDCr.release(fMain, OPTADV, "O10001", fMain.requestingOPTIDs, True)
        Assert.False(Requested(OPTADV, "O10001"))
        isOPTPMPconnected = False
        isFFWDSconnected = True
        isDDETradeLogin = False
        Assert.Equal("COMMAND_SUCCESS", Run("LOGIN~:~ID=USER01~:~CH=SATS"))
        Assert.True(Requested(OPTADV, "O10001"), OPTADV & "O10001 is not requested again")
    End Sub

    <Theory>
    <InlineData("STK", "00388", "Nominal")>
    <InlineData("FUT", "HSIF7", "LastPrice")>
    <InlineData("OPT", "TCH420.00L6", "LastPrice")>
    <InlineData("FF", "[CME]NQZ6R", "LastPrice")>
    Public Sub MonitorCode_AddsTheCodeWithItsPrices_AndRemovesIt(ByVal product As String, ByVal code As String, ByVal priceItem As String)
        LoggedIn()
        ' A lambda, so each call reads the list variable as it is after the last command. Any
        ' product other than STK, FUT and OPT falls through to the foreign futures list.
        Dim list As Func(Of ArrayList) = Function() CType(If(product = "STK", defineListStock, If(product = "FUT", defineListLocatorriTo, If(product = "OPT", defineListStockOptions, defineListForeignFutures))), ArrayList)
        Assert.Equal("COMMAND_SUCCESS", Run("MONITORCODE~:~Code=" & code & "~:~Type=Add~:~Product=" & product))
        Assert.Contains(code, list().Cast(Of String))
        ' Passes once the code's own topic shows a positive price, meaning quotes for the added
        ' code are arriving.
        Assert.True(WaitFor(Function() Val(DdeValue(code, priceItem)) > 0, 10), code & "!" & priceItem & ": " & DdeValue(code, priceItem))
        ' The type is given as "REMOVE" here and as "Add" above, so the type is matched regardless
        ' of case.
        Assert.Equal("COMMAND_SUCCESS", Run("MONITORCODE~:~Code=" & code & "~:~Type=REMOVE~:~Product=" & product))
        Assert.DoesNotContain(code, list().Cast(Of String))
        ' After the removal, the code's topic no longer counts as requested.
        Assert.False(cDCr2dde.IsRequest(code))
    End Sub

    <Fact>
    Public Sub RefreshData_LoadsTheSavedList_LeavingOutCodesNotTradable()
        LoggedIn()
        ' A random file name, so runs that share the temp folder do not clash.
        Dim file As String = Path.Combine(Path.GetTempPath(), "excelrt-list-" & Path.GetRandomFileName() & ".lst")
        ' One line per list: the list's name, "=", and its codes joined by "~:~". Nothing after
        ' "=" means an empty list. Code 99999 is the one expected to be left out.
        IO.File.WriteAllLines(file, {"defineListStock=00700~:~99999~:~00941", "defineListLocatorriTo=HSIZ6", "defineListStockOptions=", "defineListForeignFutures="})
        Try
            Assert.Equal("COMMAND_SUCCESS", Run("REFRESHDATA~:~Filename=" & file))
            ' The remaining codes keep their order from the file.
            Assert.Equal({"00700", "00941"}, defineListStock.Cast(Of String).ToArray())
            Assert.Equal({"HSIZ6"}, defineListLocatorriTo.Cast(Of String).ToArray())
            Assert.Empty(defineListStockOptions)
            Assert.True(cDCr2dde.IsRequest("00941"))
            ' The same command with a file that does not exist fails, and the reason is given in
            ' the reply.
            Assert.Equal("COMMAND_FAIL~:~File Not Exists", Run("REFRESHDATA~:~Filename=" & file & ".none"))
        Finally
            ' Removed in Finally so the file does not outlive a failed assertion.
            IO.File.Delete(file)
        End Try
    End Sub

    ' A Shenzhen code that is not monitored takes its last price and lot size from the broker.
    <Theory>
    <InlineData("C10001", "00005", 400, "50", "")>
    <InlineData("C10002", "000001.SZ", 100, "11.2", "~:~SettleCur=CNY")>
    Public Sub TradeStock_RepliesTheOrderNumber_AndAddsItToStkIn(ByVal accode As String, ByVal code As String, ByVal qty As Integer, ByVal price As String, ByVal more As String)
        LoggedIn()
        Dim no As String = Trade(accode, code, "B", qty, price, more)
        ' Putting the separator in front of the value lets the check pass even when this order's
        ' number is the only one in InputNumber. For example, "1005~:~" becomes "~:~1005~:~".
        Assert.EndsWith(D & no & D, D & DdeValue("STK_IN", "InputNumber"))
    End Sub

    <Fact>
    Public Sub ModifyStock_ChangesTheOrder()
        LoggedIn()
        Dim no As String = Trade("C10001", "00005", "B", 400, "50")
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_MODIFIED~:~OrderNo=" & no & "~:~Qty=800~:~Price=51", Run("MODIFYSTOCK~:~OrderNo=" & no & "~:~Qty=800~:~Price=51"))
        ' A fractional quantity is sent rounded, and the reply gives what was sent.
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_MODIFIED~:~OrderNo=" & no & "~:~Qty=800~:~Price=51", Run("MODIFYSTOCK~:~OrderNo=" & no & "~:~Qty=800.4~:~Price=51"))
        ' 999999 is an order number that was never placed.
        Assert.StartsWith("COMMAND_FAIL~:~MODIFY_FAIL~:~", Run("MODIFYSTOCK~:~OrderNo=999999~:~Qty=800~:~Price=51"))
    End Sub

    <Theory>
    <InlineData("C10001", "00005", 400, "50", "")>
    <InlineData("C10002", "600519", 100, "1400", "~:~SettleCur=HKD")>
    Public Sub ReduceStock_ReducesTheOrder(ByVal accode As String, ByVal code As String, ByVal qty As Integer, ByVal price As String, ByVal more As String)
        LoggedIn()
        ' The order is placed for twice qty, so reducing it by qty leaves half outstanding. With
        ' 400, an order of 800 is reduced by 400.
        Dim no As String = Trade(accode, code, "B", qty * 2, price, more)
        Assert.Equal("COMMAND_SUCCESS~:~ORDER_RECUCED~:~OrderNo=" & no & "~:~Qty=" & qty, Run("REDUCESTOCK~:~OrderNo=" & no & "~:~Qty=" & qty & "~:~Code=" & code))
        Assert.StartsWith("COMMAND_FAIL~:~ORDER_NOT_FOUND~:~", Run("REDUCESTOCK~:~OrderNo=999999~:~Qty=" & qty & "~:~Code=" & code))
    End Sub

    <Theory>
    <InlineData("RECOVERALLSTOCKORDERS", "STOCK_ORDER_CB", "C10001", "00005", 400, "50", "")>
    <InlineData("RECOVERALLSTOCKCCORDERS", "STOCKCC_ORDER_CB", "C10002", "600519", 100, "1400", "~:~SettleCur=CNY")>
    Public Sub RecoverStockOrders_PushesEachOrder_ThenFinished(ByVal command As String, ByVal item As String, ByVal accode As String, ByVal code As String, ByVal qty As Integer, ByVal price As String, ByVal more As String)
        LoggedIn()
        Dim no As String = Trade(accode, code, "B", qty, price, more)
        ' The recorder is a window, so it is built through OnUI. Using hands the topic back even
        ' when an assertion fails.
        Using recorder As TopicRecorder = OnUI(Function() New TopicRecorder("Trade"))
            Assert.Equal("COMMAND_SUCCESS", Run(command))
            Dim pushed As List(Of String) = recorder.Values(item)
            Assert.Equal("FINISHED", pushed.Last())
            ' The separators on both sides of each field make the values exact, so "Qty=400"
            ' cannot match "Qty=4000".
            Assert.Contains(pushed, Function(p) p.StartsWith("OrderNo=" & no & D) AndAlso p.Contains(D & "Accode=" & accode & D & "StkCode=" & code & D & "Side=B" & D & "Qty=" & qty & D))
        End Using
    End Sub

    ' ---- live order updates

    <Fact>
    Public Sub OrderEnteredModifiedReducedAndDone_ReachesStkCb()
        LoggedIn()
        Dim no As String = Trade("C10001", "00005", "B", 1200, "50")
        ' A fresh order: all 1200 outstanding at 50.
        Callback("STK_CB", no, "Qty=1200", "OrdPrice=50", "OSQty=1200", "Status=OUTSTANDING")
        Run("MODIFYSTOCK~:~OrderNo=" & no & "~:~Qty=1200~:~Price=51")
        Callback("STK_CB", no, "OrdPrice=51", "Status=OUTSTANDING")
        ' Each reduction adds to what the order has reduced.
        Run("REDUCESTOCK~:~OrderNo=" & no & "~:~Qty=400")
        ' 1200 - 400 reduced = 800 outstanding.
        Callback("STK_CB", no, "RedQty=400", "OSQty=800", "Status=OUTSTANDING")
        Run("REDUCESTOCK~:~OrderNo=" & no & "~:~Qty=400")
        ' The second reduction of 400 brings RedQty to 800, leaving 1200 - 800 = 400 outstanding.
        Callback("STK_CB", no, "RedQty=800", "OSQty=400", "Status=OUTSTANDING")
        ' A price through the market is done at once.
        Run("MODIFYSTOCK~:~OrderNo=" & no & "~:~Qty=1200~:~Price=100")
        ' The 400 still outstanding are done at the new price. Nothing is left: done 400 + reduced
        ' 800 = 1200.
        Dim cb As String = Callback("STK_CB", no, "DnQty=400", "RedQty=800", "OSQty=0", "Status=DONE")
        ' The fields come in this fixed order at the start of the row.
        Assert.StartsWith("ONo=" & no & "|ORef=" & no & "|AC=C10001|StkCode=00005|Side=B|", cb)
        ' The order's status on STK_CB ends with "~:~DONE~:~".
        Assert.EndsWith(D & "DONE" & D, DdeValue("STK_CB", "Status"))
    End Sub

    <Fact>
    Public Sub ChinaConnectOrderCancelled_ReachesStkccCb()
        LoggedIn()
        Dim no As String = Trade("C10002", "600519", "B", 200, "1400", "~:~SettleCur=CNY")
        Callback("STKCC_CB", no, "AC=C10002", "StkCode=600519", "Status=OUTSTANDING")
        Run("REDUCESTOCK~:~OrderNo=" & no & "~:~Qty=200~:~Code=600519")
        ' Reducing a China Connect order by its whole 200 ends it as CANCELLED on STKCC_CB, with
        ' nothing outstanding.
        Callback("STKCC_CB", no, "RedQty=200", "OSQty=0", "Status=CANCELLED")
    End Sub

    <Fact>
    Public Sub UpdatesArrivingDuringARecovery_ArriveAfterIt()
        LoggedIn()
        ' A recovery holds back the updates of its market while it reads the order book.
        fMain.updateSTKBlocked = True
        Try
            Dim no As String = Trade("C10001", "00005", "B", 400, "50")
            ' One second gives the order's update time to arrive, if it were not held back.
            Thread.Sleep(1000)
            ' If turns a Nothing value into "", so a topic that has never had a value also passes.
            Assert.False(If(DdeValue("STK_CB", "CB"), "").StartsWith("ONo=" & no & "|"))
            ' Once the recovery has run, the held-back update reaches STK_CB.
            Assert.Equal("COMMAND_SUCCESS", Run("RECOVERALLSTOCKORDERS"))
            Callback("STK_CB", no, "Qty=400", "Status=OUTSTANDING")
        Finally
            ' Cleared in Finally, because a flag left set would hold back stock updates in every
            ' later test.
            fMain.updateSTKBlocked = False
        End Try
    End Sub

    ' File > New answered Yes leaves the refresh timer, which hands on the held-back updates, running.
    <Fact>
    Public Sub UpdatesArrivingDuringARecovery_ArriveAfterIt_AlsoAfterANewList()
        LoggedIn()
        ' Marking the list as unsaved makes File > New ask a question. Answer, set to Yes, is the
        ' reply that question gets.
        isSaved = False
        Answer = DialogResult.Yes
        Try
            ' The menu item is clicked through OnUI, just as a user's click arrives on the main
            ' window.
            OnUI(Sub() fMain.mnuNewList.PerformClick())
        Finally
            ' Reset, so that later dialogs are not answered automatically.
            Answer = DialogResult.None
        End Try
        ' The same checks as the test above, now after the list has been replaced.
        UpdatesArrivingDuringARecovery_ArriveAfterIt()
    End Sub

    ' ---- rules and error paths

    <Theory>
    <InlineData("~:~Code=99999~:~Side=B~:~Qty=400~:~Price=50", "INVALID_CODE")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=400~:~Price=50~:~Accode=C20001", "ACCT_NOT_AVAIL")>
    <InlineData("~:~Code=600519~:~Side=B~:~Qty=100~:~Price=1400", "INVALID_SETTLE_CURRENCY")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=400~:~Price=abc", "INVALID_PRICE")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=400~:~Price=0~:~Type=E", "PRICE_TOO_SMALL")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=400~:~Price=50~:~Type=A", "PRICE_MUST_ZERO")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=200~:~Price=50", "QTY_TOO_SMALL")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=600~:~Price=50", "QTY_NOT_MULTIPLE_LOT")>
    <InlineData("~:~Code=00005~:~Side=A~:~Qty=4000~:~Price=90", "SHORT_SELL")>
    <InlineData("~:~Code=00005~:~Side=B~:~Qty=400", "INVALID_PARAM")>
    Public Sub TradeStock_RejectsAnOrderThatBreaksARule(ByVal rest As String, ByVal reason As String)
        LoggedIn()
        ' Every case uses account C10001. For 00005 the lot is 400, so 200 is below one lot and
        ' 600 is not a multiple of it. A missing Price gives INVALID_PARAM.
        Dim command As String = "TRADESTOCK~:~Accode=C10001" & rest
        Dim reply As String = Run(command)
        ' The failure reply carries the reason, the command id and the command. With id 1230:
        ' "COMMAND_FAIL~:~QTY_TOO_SMALL~:~1230~:~TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=200~:~Price=50".
        ' lastId here is still the id Run used.
        Assert.Equal("COMMAND_FAIL" & D & reason & D & lastId & D & command, reply)
        ' Trade!Err holds the same reply with the id in front.
        Assert.Equal(lastId & D & reply, DdeValue("Trade", "Err"))
    End Sub

    ' The trading session the broker reports: order input (OI) and continuous trading (CT) take
    ' orders, any other session none.
    <Theory>
    <InlineData("OI", True)>
    <InlineData("CL", False)>
    Public Sub TradeStock_TakesOrdersOnlyInATradingSession(ByVal session As String, ByVal taken As Boolean)
        LoggedIn()
        Dim settings As String = Path.Combine(Broker.DataDir, "settings.txt")
        Dim saved As String = File.ReadAllText(settings)
        Try
            File.WriteAllText(settings, saved & vbLf & "session=" & session & vbLf)
            ' The write time is moved 5 seconds ahead so that it differs from any earlier write,
            ' even one made within the same second.
            File.SetLastWriteTimeUtc(settings, Date.UtcNow.AddSeconds(5))
            Dim reply As String = Run("TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=400~:~Price=50")
            If taken Then Assert.StartsWith("COMMAND_SUCCESS~:~ORDER_SUBMITTED~:~ORDER_NO=", reply) Else Assert.StartsWith("COMMAND_FAIL~:~INVAILD_TRADE_PERIOD~:~", reply)
        Finally
            ' The original text goes back, stamped 10 seconds ahead so its time differs from the
            ' 5-second stamp written above.
            File.WriteAllText(settings, saved)
            File.SetLastWriteTimeUtc(settings, Date.UtcNow.AddSeconds(10))
        End Try
    End Sub

    ' With permission L a large order goes out in slices of the user's maximum lots (100 lots of 400
    ' here), at most SATSmaxOrderSplit of them, and the last slice's number is replied; without L,
    ' whole.
    <Theory>
    <InlineData("L", 80000, 2, 40000, True)>
    <InlineData("", 80000, 1, 80000, True)>
    <InlineData("L", 440000, 10, 40000, False)>
    Public Sub TradeStock_SplitsALargeOrder_ForUsersWithThatPermission(ByVal permission As String, ByVal qty As Integer, ByVal orders As Integer, ByVal slice As Integer, ByVal submitted As Boolean)
        LoggedIn()
        ' Saved and restored in Finally, because the permission is shared by every later test.
        Dim saved As String = SATSpermission
        SATSpermission = permission
        Try
            Using recorder As TopicRecorder = OnUI(Function() New TopicRecorder("STK_CB"))
                ' 80000 shares of 00005 at 400 a lot is 200 lots. That is two slices of 100 lots
                ' (40000 each) with L, or one order of 80000 without it. 440000 would need 11
                ' slices.
                Dim reply As String = Run("TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=" & qty & "~:~Price=50")
                ' Slices are counted as the distinct order numbers (the leading "ONo=..." field)
                ' among the rows pushed to STK_CB.
                Dim slices As Func(Of List(Of String)) = Function() recorder.Values("CB").Select(Function(cb) cb.Split("|"c)(0)).Distinct().ToList()
                ' The wait stops once enough slices are seen. The exact count is asserted after
                ' it, so extra slices still fail the test.
                Assert.True(WaitFor(Function() slices().Count >= orders, 10))
                Assert.Equal(orders, slices().Count)
                Assert.All(recorder.Values("CB"), Sub(cb) Assert.Contains("|Qty=" & slice & "|", cb))
                If submitted Then
                    ' The reply names the last slice: its "ONo=1234" becomes "ORDER_NO=1234".
                    Assert.Equal("COMMAND_SUCCESS~:~ORDER_SUBMITTED~:~" & slices().Last().Replace("ONo", "ORDER_NO"), reply)
                Else
                    ' When the slices would exceed the limit (10 go out for 440000), the command
                    ' fails, even though slices were already sent.
                    Assert.StartsWith("COMMAND_FAIL~:~SUBMIT_LARGE_ORDER~:~", reply)
                End If
            End Using
        Finally
            SATSpermission = saved
        End Try
    End Sub

    <Theory>
    <InlineData("abc~:~LOGIN~:~ID=USER01~:~CH=SATS")>
    <InlineData("1301~:~BUYSTOCK~:~Code=00005")>
    <InlineData("1302")>
    Public Sub AnInvalidCommand_IsRefused(ByVal value As String)
        LoggedIn()
        ' A refused command's reply has id -1 and echoes the whole poked value. That is why this
        ' test pokes directly instead of going through Run, which waits for its own id.
        Dim reply As String = Poke(value, "-1~:~COMMAND_FAIL~:~INVALID_COMMAND~:~" & value)
        Assert.Equal("-1~:~COMMAND_FAIL~:~INVALID_COMMAND~:~" & value, reply)
        ' There is one log per weekday name, for example DDE_Response_Monday.log.
        Dim log As String = Path.Combine(Application.StartupPath, "Log", "DDE_Response_" & Today.DayOfWeek.ToString() & ".log")
        ' Carriage returns are removed so the match works whether lines end in CRLF or LF.
        Assert.Contains("Item: COMMAND Message: " & reply & vbLf, File.ReadAllText(log).Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub ACommandAfterTheSessionExpired_IsRefused_AndOneBeforeExtendsIt()
        LoggedIn()
        ' The id is made by hand, because the expired reply starts with -1 and Run would wait for
        ' its own id in vain.
        Dim value As String = Interlocked.Increment(lastId) & "~:~RECOVERALLSTOCKORDERS"
        ' An expiry one second in the past makes the next command count as after the session.
        sessionExpTime = Now.AddSeconds(-1)
        Try
            Assert.Equal("-1~:~COMMAND_FAIL~:~SESSION_EXPIRED~:~" & value, Poke(value, "-1~:~COMMAND_FAIL~:~SESSION_EXPIRED~:~" & value))
        Finally
            ' Put 5 minutes ahead so the next command is still served.
            sessionExpTime = Now.AddMinutes(5)
        End Try
        ' This command is served, and it pushes the expiry to more than an hour from now.
        Run("RECOVERALLSTOCKORDERS")
        Assert.True(sessionExpTime > Now.AddHours(1))
    End Sub

    <Theory>
    <InlineData("ID=USER02~:~CH=SATS", "LOGIN_FAIL", True)>
    <InlineData("ID=USER01~:~CH=FATS", "LOGIN_FAIL", True)>
    Public Sub Login_AsAnotherUserOrProgram_Fails(ByVal params As String, ByVal reason As String, ByVal stillLoggedIn As Boolean)
        LoggedIn()
        ' The failed login does not undo the one LoggedIn made.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run("LOGIN~:~" & params))
        Assert.Equal(stillLoggedIn, isDDETradeLogin)
    End Sub

    ' The gates of the stock commands: the stock product and a SATS user.
    <Theory>
    <InlineData("stock", "TRADESTOCK~:~Accode=C10001~:~Code=00005~:~Side=B~:~Qty=400~:~Price=50", "NO_STOCK_PERMISSION")>
    <InlineData("stock", "MONITORCODE~:~Code=00005~:~Type=ADD~:~Product=STK", "NO_STOCK_PERMISSION")>
    <InlineData("stock", "RECOVERALLSTOCKCCORDERS", "NO_STOCK_PERMISSION")>
    <InlineData("user", "MODIFYSTOCK~:~OrderNo=1001~:~Qty=400~:~Price=50", "SATS_ACCOUNT_NOT_AVAIL")>
    Public Sub StockCommands_AreRefused_WithoutPermissionOrUser(ByVal gate As String, ByVal command As String, ByVal reason As String)
        LoggedIn()
        Dim savedUser As String = SATSUserID
        Try
            Select Case gate
                ' Each case closes one gate only. Finally sets haveStock to True and restores the
                ' saved user, so later tests find both open.
                Case "stock" : haveStock = False
                Case "user" : SATSUserID = ""
            End Select
            Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run(command))
        Finally
            haveStock = True
            SATSUserID = savedUser
        End Try
    End Sub

    <Theory>
    <InlineData("MODIFYSTOCK~:~OrderNo=1001~:~Qty=400", "INVALID_PARAM")>
    <InlineData("REDUCESTOCK~:~OrderNo=1001", "INVALID_PARAM")>
    <InlineData("REFRESHDATA~:~File=list.lst", "INVALID_PARAM")>
    <InlineData("MONITORCODE~:~Code=00005~:~Product=STK", "INVALID_PARAM")>
    <InlineData("MONITORCODE~:~Code=~:~Type=ADD~:~Product=STK", "INVALID_CODE")>
    <InlineData("MONITORCODE~:~Code=00005~:~Type=KEEP~:~Product=STK", "INVALID_TYPE")>
    <InlineData("MONITORCODE~:~Code=00005~:~Type=ADD~:~Product=BOND", "INVALID_PRODUCT")>
    Public Sub ACommandWithAParameterMissingOrWrong_IsRefused(ByVal command As String, ByVal reason As String)
        LoggedIn()
        ' Only the reason is checked. The id and the echoed command that follow it are not.
        Assert.StartsWith("COMMAND_FAIL~:~" & reason & "~:~", Run(command))
    End Sub
End Class
