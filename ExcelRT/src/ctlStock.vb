Option Strict Off
Option Explicit On 
Imports C1.Win.C1FlexGrid

''' <summary>
''' Panel for the stock list. Each code is subscribed on SEHKFeed with the stock fids of modFids,
''' its ticks go to the DDE topic named by the code, and grid cells can be dragged out as DDE
''' formulas. China Connect codes go out on CCSEHKFeed through clsDataCenter.
''' </summary>
Public Class ctlStock
    Implements iSetText, iRefreshList, iRequester, iDDEStringMap

    ''' <summary>
    ''' Sets the size of StkFids (indices 0 to 41) and the starting capacity of fid2DDE. A new stock
    ''' fid needs this raised, a slot filled in New, and a name added in setFid2DDEMap.
    ''' </summary>
    Private Const FID_COUNT As Integer = 42
    ''' <summary>
    ''' Has the same signature as updateStock, so updateCallback can queue that method on the
    ''' control's thread with BeginInvoke and a four-element argument array.
    ''' </summary>
    Private Delegate Sub _updateStock(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)

    ''' <summary>
    ''' The whole array is sent on every request, release and resubscribe. Z320 to Z324 are above
    ''' "Z300", so clsDataCenter pushes them from the values frmInitialize cached instead of
    ''' subscribing them.
    ''' </summary>
    Private StkFids(FID_COUNT - 1) As String

    ''' <summary>
    ''' Keyed by grid row. Each value is a Hashtable keyed by column that holds the DDE item names
    ''' dragged from that cell. "|" separates cells and DELIMITER separates output rows, and an
    ''' empty string means the cell yields no formulas.
    ''' </summary>
    Private fgdDDEName As Hashtable
    ''' <summary>
    ''' Maps each feed fid to the DDE item name. updateStock uses it to name each pushed value, and
    ''' setDDENameMap uses it to label grid cells. A fid with no entry looks up as Nothing.
    ''' </summary>
    Private fid2DDE As Hashtable
    ''' <summary>
    ''' Maps the feed key to the code as listed. A Shenzhen China Connect code is requested with
    ''' ".SZ", because clsDataCenter.putRecord hands its updates back under that key.
    ''' </summary>
    Private mSymbolColl As New Hashtable

    ''' <summary>
    ''' Fills StkFids in a fixed order and then builds fid2DDE from it. setDDENameMap runs later, on
    ''' Load, because it needs the designer-built grid.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        StkFids(0) = FID_SECU_CODE
        StkFids(1) = FID_SECU_NAME
        StkFids(2) = FID_SECU_BIG5_NAME
        StkFids(3) = FID_SECU_GB_NAME
        StkFids(4) = FID_NOMI_PRICE
        StkFids(5) = FID_PREV_CLOSE
        StkFids(6) = FID_PERC_CHANG
        StkFids(7) = FID_DOLL_CHANG
        StkFids(8) = FID_OPEN_PRICE
        StkFids(9) = FID_DAY_HIGH
        StkFids(10) = FID_DAY_LOW
        StkFids(11) = FID_SHAR_TRADED
        StkFids(12) = FID_TURNOVER
        StkFids(13) = FID_LOT_SIZE
        StkFids(14) = FID_BID_PRICE
        StkFids(15) = FID_ASK_PRICE
        ' Slots 16 to 35 hold four blocks of five queue levels: bid quantities at 16, ask
        ' quantities at 21, bid orders at 26 and ask orders at 31. setFid2DDEMap and setDDENameMap
        ' reach them by these offsets, so reordering them renames the wrong cells.
        StkFids(16) = FID_5BID_SHARE0
        StkFids(17) = FID_5BID_SHARE1
        StkFids(18) = FID_5BID_SHARE2
        StkFids(19) = FID_5BID_SHARE3
        StkFids(20) = FID_5BID_SHARE4
        StkFids(21) = FID_5ASK_SHARE0
        StkFids(22) = FID_5ASK_SHARE1
        StkFids(23) = FID_5ASK_SHARE2
        StkFids(24) = FID_5ASK_SHARE3
        StkFids(25) = FID_5ASK_SHARE4
        StkFids(26) = FID_5BID_ORDER0
        StkFids(27) = FID_5BID_ORDER1
        StkFids(28) = FID_5BID_ORDER2
        StkFids(29) = FID_5BID_ORDER3
        StkFids(30) = FID_5BID_ORDER4
        StkFids(31) = FID_5ASK_ORDER0
        StkFids(32) = FID_5ASK_ORDER1
        StkFids(33) = FID_5ASK_ORDER2
        StkFids(34) = FID_5ASK_ORDER3
        StkFids(35) = FID_5ASK_ORDER4
        StkFids(36) = FID_FEEDER_TIME
        StkFids(37) = FID_SECU_SHORT_NAME
        StkFids(38) = FID_52_HIGH
        StkFids(39) = FID_52_LOW
        StkFids(40) = FID_EARN_VALUE
        StkFids(41) = FID_DIVIDEND

        ' This must follow the StkFids assignments, because setFid2DDEMap reads its keys from them.
        setFid2DDEMap()
    End Sub

    ''' <summary>
    ''' Reads every caption from the ctlStock resources each time it is called, so a second call
    ''' refreshes the title, the buttons and all grid headers.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim LocRM As New Resources.ResourceManager(GetType(ctlStock))
        ' The user id is added to the title only when one is set.
        If String.Equals(SATSUserID, String.Empty) Then
            lblTitle.Text = LocRM.GetString("lblTitle")
        Else
            lblTitle.Text = LocRM.GetString("lblTitle") & " (" & SATSUserID & ")"
        End If
        btnAdd.Text = LocRM.GetString("btnAdd")
        btnRemove.Text = LocRM.GetString("btnRemove")
        btnSearch.Text = LocRM.GetString("btnSearch") 'Search
        setFgdText(LocRM)
    End Sub

    ''' <summary>
    ''' Header positions must match the names set in setDDENameMap for the same cells.
    ''' </summary>
    Private Sub setFgdText(ByVal LocRM As Resources.ResourceManager)
        ' Layout is suspended while about fifty header cells are written and resumed at the end.
        ' Merging is then switched on row by row below.
        fgdStock.SuspendLayout()
        fgdStock.AllowMerging = AllowMergingEnum.RestrictCols
        Dim rngCellRange As C1.Win.C1FlexGrid.CellRange

        fgdStock(0, 0) = LocRM.GetString("fgdStockCode") '"Stock code"
        ' Setting Data on a range writes the same text into each cell in it. That lets the row's
        ' AllowMerging show adjacent equal cells as one header, as with the name spanning columns
        ' 1 and 2 here.
        rngCellRange = fgdStock.GetCellRange(0, 1, 0, 2)
        rngCellRange.Data = LocRM.GetString("fgdStockName") '"Name"
        fgdStock(0, 3) = LocRM.GetString("fgdChtName")
        fgdStock(0, 4) = LocRM.GetString("fgdChsName")
        fgdStock.Rows.Item(0).AllowMerging = True

        rngCellRange = fgdStock.GetCellRange(1, 0, 1, 1)
        rngCellRange.Data = LocRM.GetString("fgdPreviousClose") '"Prev Close"
        fgdStock(1, 2) = LocRM.GetString("fgdOpen")
        fgdStock(1, 3) = LocRM.GetString("fgdHigh")
        fgdStock(1, 4) = LocRM.GetString("fgdLow")
        fgdStock.Rows.Item(1).AllowMerging = True

        rngCellRange = fgdStock.GetCellRange(2, 0, 2, 1)
        rngCellRange.Data = LocRM.GetString("fgdNominal") '"Nominal"
        fgdStock(2, 2) = LocRM.GetString("fgdChange")
        fgdStock(2, 3) = LocRM.GetString("fgdPctChange")
        fgdStock(2, 4) = LocRM.GetString("fgdLotSize")
        fgdStock.Rows.Item(2).AllowMerging = True

        fgdStock(3, 0) = LocRM.GetString("fgdBidPrice")
        fgdStock(3, 1) = LocRM.GetString("fgdAskPrice")
        fgdStock(3, 2) = LocRM.GetString("fgdVolume")
        rngCellRange = fgdStock.GetCellRange(3, 3, 3, 4)
        rngCellRange.Data = LocRM.GetString("fgdTurnover")
        fgdStock.Rows.Item(3).AllowMerging = True

        ' The Bid and Ask header fills all five columns of row 4, matching the single block name
        ' that setDDENameMap gives every column of that row.
        rngCellRange = fgdStock.GetCellRange(4, 0, 4, 4)
        rngCellRange.Data = LocRM.GetString("fgdBidAskTable") '"Bid and Ask"
        fgdStock.Rows.Item(4).AllowMerging = True

        ' Rows 5 to 8 give one column per queue level, level 1 at column 0, in this order: bid
        ' quantities, bid orders, ask quantities, ask orders.
        fgdStock(5, 0) = LocRM.GetString("fgdB1Qty")
        fgdStock(5, 1) = LocRM.GetString("fgdB2Qty")
        fgdStock(5, 2) = LocRM.GetString("fgdB3Qty")
        fgdStock(5, 3) = LocRM.GetString("fgdB4Qty")
        fgdStock(5, 4) = LocRM.GetString("fgdB5Qty")

        fgdStock(6, 0) = LocRM.GetString("fgdB1Order")
        fgdStock(6, 1) = LocRM.GetString("fgdB2Order")
        fgdStock(6, 2) = LocRM.GetString("fgdB3Order")
        fgdStock(6, 3) = LocRM.GetString("fgdB4Order")
        fgdStock(6, 4) = LocRM.GetString("fgdB5Order")

        fgdStock(7, 0) = LocRM.GetString("fgdA1Qty")
        fgdStock(7, 1) = LocRM.GetString("fgdA2Qty")
        fgdStock(7, 2) = LocRM.GetString("fgdA3Qty")
        fgdStock(7, 3) = LocRM.GetString("fgdA4Qty")
        fgdStock(7, 4) = LocRM.GetString("fgdA5Qty")

        fgdStock(8, 0) = LocRM.GetString("fgdA1Order")
        fgdStock(8, 1) = LocRM.GetString("fgdA2Order")
        fgdStock(8, 2) = LocRM.GetString("fgdA3Order")
        fgdStock(8, 3) = LocRM.GetString("fgdA4Order")
        fgdStock(8, 4) = LocRM.GetString("fgdA5Order")

        fgdStock(9, 0) = LocRM.GetString("fgdHigh52W")
        fgdStock(9, 1) = LocRM.GetString("fgdLow52W")
        fgdStock(9, 2) = LocRM.GetString("fgdEarnings")
        fgdStock(9, 3) = LocRM.GetString("fgdDividend")
        fgdStock(9, 4) = LocRM.GetString("fgdShortName")

        ' Column 2 of row 10 gets no caption and keeps an empty DDE name, so dragging it produces
        ' nothing. Columns 3 and 4 merge into the timestamp header.
        fgdStock(10, 0) = LocRM.GetString("fgdPositions")
        fgdStock(10, 1) = LocRM.GetString("fgdBalance")
        rngCellRange = fgdStock.GetCellRange(10, 3, 10, 4)
        rngCellRange.Data = LocRM.GetString("fgdTimestamp")
        fgdStock.Rows.Item(10).AllowMerging = True
        fgdStock.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The names set here are the item part of every formula that mapExcel and mapCalc build, and
    ''' the item names updateStock pushes. Changing one means formulas already in a sheet no longer
    ''' match the values being sent.
    ''' </summary>
    Private Sub setFid2DDEMap()
        fid2DDE = New Hashtable(FID_COUNT)
        fid2DDE(FID_SECU_CODE) = "Code"
        fid2DDE(FID_SECU_NAME) = "Name"
        fid2DDE(FID_SECU_BIG5_NAME) = "ChtName"
        fid2DDE(FID_SECU_GB_NAME) = "ChsName"
        fid2DDE(FID_NOMI_PRICE) = "Nominal"
        fid2DDE(FID_PREV_CLOSE) = "PrevCls"
        fid2DDE(FID_PERC_CHANG) = "PctChange"
        fid2DDE(FID_DOLL_CHANG) = "Change"
        fid2DDE(FID_OPEN_PRICE) = "OpenPrice"
        fid2DDE(FID_DAY_HIGH) = "HighPrice"
        fid2DDE(FID_DAY_LOW) = "LowPrice"
        fid2DDE(FID_SHAR_TRADED) = "Volume"
        fid2DDE(FID_TURNOVER) = "Turnover"
        fid2DDE(FID_LOT_SIZE) = "LotSize"
        fid2DDE(FID_BID_PRICE) = "BidPrice"
        fid2DDE(FID_ASK_PRICE) = "AskPrice"
        ' Levels 1 to 5 of each queue sit at consecutive fids, e.g. P170 to P174 for bid
        ' quantities.
        For i As Integer = 0 To 4
            ' With i = 0 this maps StkFids(16) to "B1Qty", StkFids(21) to "A1Qty", StkFids(26) to
            ' "B1Order" and StkFids(31) to "A1Order". With i = 4 it maps the level 5 names.
            fid2DDE(StkFids(16 + i)) = "B" & CStr(i + 1) & "Qty"
            fid2DDE(StkFids(21 + i)) = "A" & CStr(i + 1) & "Qty"
            fid2DDE(StkFids(26 + i)) = "B" & CStr(i + 1) & "Order"
            fid2DDE(StkFids(31 + i)) = "A" & CStr(i + 1) & "Order"
        Next
        fid2DDE(FID_FEEDER_TIME) = "TimeStamp"
        fid2DDE(FID_SECU_SHORT_NAME) = "ShortName"
        fid2DDE(FID_52_HIGH) = "High52W"
        fid2DDE(FID_52_LOW) = "Low52W"
        fid2DDE(FID_EARN_VALUE) = "Earnings"
        fid2DDE(FID_DIVIDEND) = "Dividend"
    End Sub

    ''' <summary>
    ''' Sizes the table from the grid's current row and column count and starts every cell at "".
    ''' Cells not named below therefore drag nothing. The assignments below assume at least 11 rows
    ''' and 5 columns, and they need fid2DDE already built by New.
    ''' </summary>
    Private Sub setDDENameMap()
        Dim i, c, r As Integer
        Dim _base As String = ""
        fgdDDEName = New Hashtable(fgdStock.Rows.Count)
        For r = 0 To fgdStock.Rows.Count - 1
            fgdDDEName(r) = New Hashtable(fgdStock.Cols.Count)
            For c = 0 To fgdStock.Cols.Count - 1
                fgdDDEName(r).Item(c) = ""
            Next
        Next

        ' Cells that setFgdText merges get the same name in each column.
        fgdDDEName(0).Item(0) = fid2DDE(FID_SECU_CODE)
        fgdDDEName(0).Item(1) = fid2DDE(FID_SECU_NAME)
        fgdDDEName(0).Item(2) = fid2DDE(FID_SECU_NAME)
        fgdDDEName(0).Item(3) = fid2DDE(FID_SECU_BIG5_NAME)
        fgdDDEName(0).Item(4) = fid2DDE(FID_SECU_GB_NAME)

        fgdDDEName(1).Item(0) = fid2DDE(FID_PREV_CLOSE)
        fgdDDEName(1).Item(1) = fid2DDE(FID_PREV_CLOSE)
        fgdDDEName(1).Item(2) = fid2DDE(FID_OPEN_PRICE)
        fgdDDEName(1).Item(3) = fid2DDE(FID_DAY_HIGH)
        fgdDDEName(1).Item(4) = fid2DDE(FID_DAY_LOW)

        fgdDDEName(2).Item(0) = fid2DDE(FID_NOMI_PRICE)
        fgdDDEName(2).Item(1) = fid2DDE(FID_NOMI_PRICE)
        fgdDDEName(2).Item(2) = fid2DDE(FID_DOLL_CHANG)
        fgdDDEName(2).Item(3) = fid2DDE(FID_PERC_CHANG)
        fgdDDEName(2).Item(4) = fid2DDE(FID_LOT_SIZE)

        fgdDDEName(3).Item(0) = fid2DDE(FID_BID_PRICE)
        fgdDDEName(3).Item(1) = fid2DDE(FID_ASK_PRICE)
        fgdDDEName(3).Item(2) = fid2DDE(FID_SHAR_TRADED)
        fgdDDEName(3).Item(3) = fid2DDE(FID_TURNOVER)
        fgdDDEName(3).Item(4) = fid2DDE(FID_TURNOVER)

        ' The Bid and Ask header drags as a 2 by 10 block: quantities in the first row and order
        ' counts in the second, each running bid 5 down to bid 1, then ask 1 up to ask 5.
        _base = ""
        ' Traced through, the result is "B5Qty|…|B1Qty|A1Qty|…|A5Qty", then DELIMITER, then the
        ' same ten names for orders, with nothing after the last. mapExcel therefore turns it into
        ' two rows of ten tab-separated formulas.
        For i = 4 To 0 Step -1
            _base &= fid2DDE(StkFids(16 + i)) & "|"
        Next
        For i = 0 To 4
            _base &= fid2DDE(StkFids(21 + i)) & IIf(i = 4, DELIMITER, "|")
        Next
        For i = 4 To 0 Step -1
            _base &= fid2DDE(StkFids(26 + i)) & "|"
        Next
        For i = 0 To 4
            _base &= fid2DDE(StkFids(31 + i)) & IIf(i = 4, "", "|")
        Next
        ' All five columns share one string, so the whole 2 by 10 block is dragged whichever
        ' column of row 4 is picked.
        For c = 0 To 4
            fgdDDEName(4).Item(c) = _base
        Next

        ' Column c maps to queue level c + 1. Row 5 uses the bid quantity block, row 6 bid orders,
        ' row 7 ask quantities and row 8 ask orders, matching the headers set in setFgdText.
        For c = 0 To 4
            fgdDDEName(5).Item(c) = fid2DDE(StkFids(16 + c))
            fgdDDEName(6).Item(c) = fid2DDE(StkFids(26 + c))
            fgdDDEName(7).Item(c) = fid2DDE(StkFids(21 + c))
            fgdDDEName(8).Item(c) = fid2DDE(StkFids(31 + c))
        Next

        fgdDDEName(9).Item(0) = fid2DDE(FID_52_HIGH)
        fgdDDEName(9).Item(1) = fid2DDE(FID_52_LOW)
        fgdDDEName(9).Item(2) = fid2DDE(FID_EARN_VALUE)
        fgdDDEName(9).Item(3) = fid2DDE(FID_DIVIDEND)
        fgdDDEName(9).Item(4) = fid2DDE(FID_SECU_SHORT_NAME)

        ' Both halves of the merged timestamp cell carry the same name, so either column drags the
        ' same single formula.
        fgdDDEName(10).Item(3) = fid2DDE(FID_FEEDER_TIME)
        fgdDDEName(10).Item(4) = fid2DDE(FID_FEEDER_TIME)

        ' Positions hold 200 entries (0 to 199) of the 5 fields STOCKGETPOSITIONBYACCT writes to
        ' StkPos, with DELIMITER between entries but not after the last.
        _base = ""
        ' For i = 0 the entry is "Code0|Qty0|Margin0|AvgPrice0|Mk0". A drag therefore produces 200
        ' rows of 5 formulas, 1000 in all, under the fixed topic StkPos that MouseDown uses.
        For i = 0 To 199
            _base &= "Code" & CStr(i) & "|Qty" & CStr(i) & "|Margin" & CStr(i) & "|AvgPrice" & CStr(i) & "|Mk" & CStr(i)
            If i <> 199 Then _base &= DELIMITER
        Next
        fgdDDEName(10).Item(0) = _base
        ' Balance drags as one row of the fields STOCKGETBALANCEBYACCT writes to StkBal.
        fgdDDEName(10).Item(1) = "PrevBal|Allowance|CashFlow|ChequeDW|UnClrCheque|FundTrf|Margin|MarketVal|LoanLimit|UpdateTime"
    End Sub

    ''' <summary>
    ''' Called only when useKMB is off. Price fields go through fromKMB(value, 3), quantity and
    ''' turnover fields through fromKMB(value), and any other field passes unchanged.
    ''' </summary>
    Private Function filterKMB(ByVal fid As String, ByVal value As String) As String
        ' The cases compare literal fid strings, not the FID_ constants. A fid added to StkFids
        ' passes through unconverted unless its value is also listed here.
        Select Case fid
            Case "P5", "P6", "P8", "P9", "P10", "P11", "P400", "P410"
                Return fromKMB(value, 3)
            Case "P13", "P14", "P150", "P151", "P152", "P153", "P154", "P160", "P161", "P162", "P163", "P164", _
                 "P170", "P171", "P172", "P173", "P174", "P180", "P181", "P182", "P183", "P184"
                Return CStr(fromKMB(value))
            Case Else
                Return value
        End Select
    End Function

    ''' <summary>
    ''' The key the feed knows a listed code by, remembered so updates map back to the code.
    ''' </summary>
    Private Function feedKey(ByVal code As String) As String
        ' Also records key to code in mSymbolColl on every call, including release and
        ' resubscribe. For a Shenzhen code X the key is "X.SZ" and mSymbolColl("X.SZ") is "X". The
        ' entry stays after release, and updateCallback checks defineListStock to drop updates for
        ' removed codes.
        Dim key As String = code
        If Object.Equals(ccStockMarketLUT(code), DB_MARKET_SHENZHEN) Then key = code & ".SZ"
        mSymbolColl(key) = code
        Return key
    End Function

    ''' <summary>
    ''' Requests each listed code on the feed and on the DDE side, in batches. With pmp_batch_size
    ''' 50, the pause comes before the 51st code and then before the 102nd, because the counter
    ''' restarts at 0 on the code that triggered it. The sleeps block the calling thread. An
    ''' exception ends the loop, so later codes are not requested.
    ''' </summary>
    Public Sub monitorAllList(ByVal list As ArrayList) Implements iRefreshList.monitorAllList
        Try
            Dim i As Integer = 0
            Dim cntr As IEnumerator = list.GetEnumerator
            While (cntr.MoveNext)
                i += 1
                If i > pmp_batch_size Then
                    System.Threading.Thread.Sleep(pmp_timewait)
                    i = 0
                End If
                cDCr.request(Me, SEHKFeed, feedKey(CStr(cntr.Current)), StkFids)
                cDCr2dde.request(CStr(cntr.Current), False)
                If writeDBLog Then DDESws.LogRequestContract(userID, CStr(cntr.Current), "STOCK", "SEHKFeed")
            End While
        Catch ex As Exception
            writeError("ctlStock - monitorAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors monitorAllList with the same batching and pauses. The feed release uses the feed key
    ''' from feedKey, while the DDE release uses the code as listed.
    ''' </summary>
    Public Sub unMonitorAllList(ByVal list As ArrayList) Implements iRefreshList.unMonitorAllList
        Try
            Dim i As Integer = 0
            Dim cntr As IEnumerator = list.GetEnumerator
            While (cntr.MoveNext)
                i += 1
                If i > pmp_batch_size Then
                    System.Threading.Thread.Sleep(pmp_timewait)
                    i = 0
                End If
                cDCr.release(Me, SEHKFeed, feedKey(CStr(cntr.Current)), StkFids, True)
                cDCr2dde.release(CStr(cntr.Current))
            End While
        Catch ex As Exception
            writeError("ctlStock - unMonitorAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike monitorAllList and unMonitorAllList, it sends every resubscribe without batching or
    ''' pausing.
    ''' </summary>
    Public Sub ResubscribeAllList(ByVal list As ArrayList)
        Try
            Dim cntr As IEnumerator = list.GetEnumerator
            While (cntr.MoveNext)
                ' Only the feed is resubscribed; the DDE side and the request log are left as they
                ' are.
                cDCr.Resubscribe(Me, SEHKFeed, feedKey(CStr(cntr.Current)), StkFids)
            End While
        Catch ex As Exception
            writeError("ctlStock - ResubscribeAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from defineListStock, which holds the codes. Selecting index 0 fires
    ''' SelectedIndexChanged, which copies the first code into txtStkCode.
    ''' </summary>
    Public Sub refreshList() Implements iRefreshList.refreshList
        Try
            lstStkColl.SuspendLayout()
            lstStkColl.Items.Clear()
            lstStkColl.Items.AddRange(defineListStock.ToArray)
            If lstStkColl.Items.Count > 0 Then
                lstStkColl.SelectedIndex = 0
            End If
            lstStkColl.ResumeLayout()
        Catch ex As Exception
            writeError("ctlStock - refreshList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds OpenOffice Calc formulas of the form =DDE("app";"topic";"item"), with semicolons
    ''' between the arguments. Cells in a row are joined by tabs and rows by CRLF. Each row's
    ''' trailing tab is removed, and the final CRLF is removed only when there is more than one row,
    ''' so a single-name cell such as "Nominal" comes back as one formula followed by CRLF.
    ''' </summary>
    Public Function mapCalc(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapCalc
        Dim _value As New System.Text.StringBuilder
        Dim _valueGet As String = fgdDDEName(row).Item(col)
        Dim strArray1() As String
        Dim strArray2() As String
        Dim Pos As Integer
        Dim Pos2 As Integer

        ' An unnamed cell skips everything and returns "". ChrW(4) is used as a temporary split
        ' character, so a name must not contain it.
        If _valueGet.Length > 0 Then
            ' DELIMITER separates output rows and "|" separates cells.
            _valueGet = _valueGet.Replace(DELIMITER, Microsoft.VisualBasic.ChrW(4))
            strArray1 = _valueGet.Split(Microsoft.VisualBasic.ChrW(4))

            For Pos = 0 To strArray1.Length - 1
                _valueGet = strArray1(Pos)
                _valueGet = _valueGet.Replace("|", Microsoft.VisualBasic.ChrW(4))
                strArray2 = _valueGet.Split(Microsoft.VisualBasic.ChrW(4))
                For Pos2 = 0 To strArray2.Length - 1
                    _value.Append("=DDE(""" & DDE_App_Name & """;""" & key & """;""" & strArray2(Pos2) & """)")
                    _value.Append(Microsoft.VisualBasic.vbTab)
                Next Pos2
                _value.Remove(_value.Length - Microsoft.VisualBasic.vbTab.Length, Microsoft.VisualBasic.vbTab.Length)
                _value.Append(Microsoft.VisualBasic.vbCrLf)
            Next Pos

            If strArray1.Length > 1 Then _value.Remove(_value.Length - Microsoft.VisualBasic.vbCrLf.Length, Microsoft.VisualBasic.vbCrLf.Length)
        End If
        Return _value.ToString
    End Function

    ''' <summary>
    ''' Builds Excel DDE references of the form =app|topic!item, laid out the same way as mapCalc.
    ''' For topic StkBal, row 10 column 1 gives one row of ten references, from "PrevBal" to
    ''' "UpdateTime".
    ''' </summary>
    Public Function mapExcel(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapExcel
        Dim _value As New System.Text.StringBuilder
        Dim _valueGet As String = fgdDDEName(row).Item(col)
        Dim strArray1() As String
        Dim strArray2() As String
        Dim Pos As Integer
        Dim Pos2 As Integer

        If _valueGet.Length > 0 Then
            _valueGet = _valueGet.Replace(DELIMITER, Microsoft.VisualBasic.ChrW(4))
            strArray1 = _valueGet.Split(Microsoft.VisualBasic.ChrW(4))
            For Pos = 0 To strArray1.Length - 1
                _valueGet = strArray1(Pos)
                _valueGet = _valueGet.Replace("|", Microsoft.VisualBasic.ChrW(4))
                strArray2 = _valueGet.Split(Microsoft.VisualBasic.ChrW(4))
                For Pos2 = 0 To strArray2.Length - 1
                    _value.Append("=" & DDE_App_Name & "|" & key & "!" & strArray2(Pos2))
                    _value.Append(Microsoft.VisualBasic.vbTab)
                Next Pos2
                _value.Remove(_value.Length - Microsoft.VisualBasic.vbTab.Length, Microsoft.VisualBasic.vbTab.Length)
                _value.Append(Microsoft.VisualBasic.vbCrLf)
            Next Pos
            If strArray1.Length > 1 Then _value.Remove(_value.Length - Microsoft.VisualBasic.vbCrLf.Length, Microsoft.VisualBasic.vbCrLf.Length)
        End If
        Return _value.ToString
    End Function

    ''' <summary>
    ''' Filters feed callbacks and hands data updates to the control's thread through BeginInvoke,
    ''' so it returns without waiting for the DDE push. Status messages are handled here directly
    ''' and never reach updateStock.
    ''' </summary>
    Public Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String) Implements iRequester.updateCallback
        Try
            If Me.IsDisposed Then Exit Sub
            If (IsNothing(Me.Handle)) Then Exit Sub

            ' Link status arrives as key STATUS. Fid "1" means connected and any other fid means
            ' disconnected; its value may be empty.
            If key = "STATUS" Then
                ' A STATUS message from any other feeder reaches the Exit Sub below without
                ' changing anything.
                If feeder = SEHKFeed Then
                    If fid = "1" Then
                        isSEHKWDSconnected = True
                        cDCr2dde.StatusCallBack(Nothing, "System", "S_Status", "connected")
                    Else
                        isSEHKWDSconnected = False
                        cDCr2dde.StatusCallBack(Nothing, "System", "S_Status", "disconnected")
                    End If
                    fMain.sbMain.Refresh()
                End If
                Exit Sub
            End If
            ' An empty value is never forwarded, so a field cleared to empty keeps its last pushed
            ' value on the DDE side.
            If value.Equals(String.Empty) Then Exit Sub

            ' Updates for codes no longer in the list are ignored.
            Dim code As String = CStr(mSymbolColl(key))
            If IsNothing(code) OrElse Not defineListStock.Contains(code) Then Exit Sub

            ' Any data update shows the link is up.
            If Not isSEHKWDSconnected Then
                isSEHKWDSconnected = True
                cDCr2dde.StatusCallBack(Nothing, "System", "S_Status", "connected")
                fMain.sbMain.Refresh()
            End If

            ' Passes the code as listed rather than the feed key. An update that arrives as "X.SZ"
            ' therefore reaches updateStock, and the DDE topic, as "X".
            Dim rtnar(3) As Object
            rtnar(0) = feeder
            rtnar(1) = code
            rtnar(2) = fid
            rtnar(3) = value
            Me.BeginInvoke(New _updateStock(AddressOf updateStock), rtnar)
        Catch ex As Exception
            writeError("ctlStock - updateCallback: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread with the code as listed, which names the DDE topic.
    ''' </summary>
    Public Sub updateStock(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)
        ' Runs the KMB conversion first, so the DDE side gets the converted text. Then it pushes
        ' the value under the listed code as topic and the fid's DDE name as item.
        Try
            If Me.IsDisposed Then Exit Sub
            If IsNothing(cDCr2dde) Then Exit Sub

            If Not useKMB Then value = filterKMB(fid, value)

            cDCr2dde.StatusCallBack(feeder, key, fid2DDE(fid), value)

            ' The stock's bid and ask give the underlying price of its stock options' greeks.
            If haveOptions AndAlso (String.Equals(fid, FID_BID_PRICE) OrElse String.Equals(fid, FID_ASK_PRICE)) Then
                fMain.ctlStockOptions.UpdateRiskAnalysis(feeder, key)
            End If
        Catch ex As Exception
            writeError("ctlStock - updateStock - " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the same path as the Add button, so the list limit, the silent duplicate check, the
    ''' tradable-code prompt and the unsaved flag all apply to callers outside this control.
    ''' </summary>
    Friend Sub AddCode(ByVal code As String)
        addItem(code)
    End Sub

    ''' <summary>
    ''' Takes the same path as the Remove button and the Delete key, including releasing both feed
    ''' and DDE subscriptions.
    ''' </summary>
    Friend Sub RemoveCode(ByVal code As String)
        removeItem(code)
    End Sub

    Private Sub ctlStock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Built here because it reads the grid's row and column counts; mapExcel and mapCalc fail
        ' until it has run.
        setDDENameMap()
        txtStkCode.Focus()
    End Sub

    ''' <summary>
    ''' Starts the drag straight away with the formula text for the selected cell. When spreadSheet
    ''' is neither 0 nor 1, nothing is dragged. For other cells the selected list item is the topic,
    ''' and CStr of no selection gives "".
    ''' </summary>
    Private Sub fgdStock_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgdStock.MouseDown
        Try
            ' Row 10 columns 0 and 1 use the fixed keys StkPos and StkBal instead of the selected
            ' code.
            If fgdStock.RowSel = 10 AndAlso (fgdStock.ColSel = 0 OrElse fgdStock.ColSel = 1) Then
                Dim _key As String
                If fgdStock.ColSel = 0 Then _key = "StkPos" Else _key = "StkBal"

                If spreadSheet = 0 Then ' Excel
                    fgdStock.DoDragDrop(mapExcel(_key, fgdStock.RowSel, fgdStock.ColSel), DragDropEffects.Copy)
                ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                    fgdStock.DoDragDrop(mapCalc(_key, fgdStock.RowSel, fgdStock.ColSel), DragDropEffects.Copy)
                End If
            Else
                If lstStkColl.Items.Count > 0 Then
                    If spreadSheet = 0 Then ' Excel
                        fgdStock.DoDragDrop(mapExcel(CStr(lstStkColl.SelectedItem), fgdStock.RowSel, fgdStock.ColSel), DragDropEffects.Copy)
                    ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                        fgdStock.DoDragDrop(mapCalc(CStr(lstStkColl.SelectedItem), fgdStock.RowSel, fgdStock.ColSel), DragDropEffects.Copy)
                    End If
                End If
            End If
        Catch ex As Exception
            writeError("ctlStock - fgdStock_MouseDown: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the drag data for a drag the grid starts itself. It builds the same text as MouseDown,
    ''' as Copy.
    ''' </summary>
    Private Sub fgdStock_StartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgdStock.StartDrag
        Try
            ' Uses the same key rules as MouseDown.
            If fgdStock.RowSel = 10 AndAlso (fgdStock.ColSel = 0 OrElse fgdStock.ColSel = 1) Then
                Dim _key As String
                If fgdStock.ColSel = 0 Then _key = "StkPos" Else _key = "StkBal"

                If spreadSheet = 0 Then ' Excel
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapExcel(_key, fgdStock.RowSel, fgdStock.ColSel))
                ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapCalc(_key, fgdStock.RowSel, fgdStock.ColSel))
                End If
            Else
                If lstStkColl.Items.Count > 0 Then
                    If spreadSheet = 0 Then ' Excel
                        e.Effect = DragDropEffects.Copy
                        e.Data.SetData(mapExcel(CStr(lstStkColl.SelectedItem), fgdStock.RowSel, fgdStock.ColSel))
                    ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                        e.Effect = DragDropEffects.Copy
                        e.Data.SetData(mapCalc(CStr(lstStkColl.SelectedItem), fgdStock.RowSel, fgdStock.ColSel))
                    End If
                End If
            End If
        Catch ex As Exception
            writeError("ctlStock - fgdStock_StartDrag: " & ex.Message, False)
        End Try
    End Sub

    Private Sub lstStkColl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstStkColl.KeyPress
        Try
            If e.KeyChar = "."c Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After removal the selection stays at the same index, or moves to the new last item. With 3
    ''' codes, deleting index 2 selects Min(2, 1) = 1. Deleting the only code gives Min(0, -1) = -1,
    ''' which clears the selection.
    ''' </summary>
    Private Sub lstStkColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstStkColl.KeyDown
        If e.KeyCode <> Keys.Delete Then Return
        Try
            Dim i As Integer = lstStkColl.SelectedIndex
            removeItem(CStr(lstStkColl.SelectedItem))
            lstStkColl.SelectedIndex = Math.Min(i, lstStkColl.Items.Count - 1)
        Catch ex As Exception
            writeError("ctlStock - lstStkColl_KeyDown: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the selection the same way as the Delete key, but errors are swallowed without being
    ''' logged, and the session is extended only when no error occurs.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim i As Integer = lstStkColl.SelectedIndex
            removeItem(CStr(lstStkColl.SelectedItem))
            lstStkColl.SelectedIndex = Math.Min(i, lstStkColl.Items.Count - 1)
            ExtendSession()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        addItem(txtStkCode.Text)
        ExtendSession()
    End Sub

    Private Sub addItem(ByVal code As String)
        Try
            Dim LocRM As New Resources.ResourceManager(GetType(ctlStock))
            ' The limit applies only when checkContractLimit is set. Duplicates are ignored
            ' without a message. A code that is not a tradable stock is added only if the user
            ' answers Yes, and No is the default.
            If defineListStock.Count >= maxStock And checkContractLimit Then
                ' The limit check uses Count >= maxStock. With maxStock 100, the hundredth code is
                ' accepted and the next one is refused with this message.
                Msgbox(Nothing, "Only " & CStr(maxStock) & " items in stock list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            If defineListStock.Contains(code) Then Exit Sub
            If Not isTradableCode(code, 1) Then
                If Msgbox(Me, LocRM.GetString("NotExistsInList"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If
            ' The code must be listed before the request, because updateCallback drops updates for
            ' codes not in defineListStock.
            defineListStock.Add(code)
            lstStkColl.Items.Add(code)
            ' Selecting the new row fires SelectedIndexChanged, which writes the code back into
            ' txtStkCode.
            lstStkColl.SelectedIndex = lstStkColl.Items.Count - 1

            ' Uses the same three steps as monitorAllList for one code, without the batching
            ' pause.
            cDCr.request(Me, SEHKFeed, feedKey(code), StkFids)
            cDCr2dde.request(code, False)
            If writeDBLog Then DDESws.LogRequestContract(userID, code, "STOCK", "SEHKFeed")
        Catch ex As Exception
            writeError("ctlStock - addItem: " & ex.Message, False)
        Finally
            ' Runs on every call, so the list is marked unsaved even when the add was refused, was
            ' a duplicate, or failed.
            isSaved = False
        End Try
    End Sub

    ''' <summary>
    ''' The code leaves lstStkColl and defineListStock before the feed release. Updates that arrive
    ''' during the release are therefore already dropped by updateCallback's list check.
    ''' </summary>
    Private Sub removeItem(ByVal code As String)
        Try
            lstStkColl.Items.Remove(code)
            defineListStock.Remove(code)
            cDCr.release(Me, SEHKFeed, feedKey(code), StkFids, True)
            cDCr2dde.release(code)
        Catch ex As Exception
            writeError("ctlStock - removeItem: " & ex.Message, False)
        Finally
            ' As in addItem, the unsaved flag is set whether or not the removal succeeded.
            isSaved = False
        End Try
    End Sub

    Private Sub txtStkCode_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStkCode.KeyUp
        Try
            ' Typing a code that is already listed selects it.
            lstStkColl.SelectedItem = txtStkCode.Text
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtStkCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStkCode.KeyPress
        Try
            ' Enter is handled in KeyDown; marking it handled stops the box from beeping.
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After adding, the text is reselected so the next code typed replaces it. Because Enter is
    ''' handled here rather than in KeyPress, the code is added on key down.
    ''' </summary>
    Private Sub txtStkCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtStkCode.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        addItem(txtStkCode.Text)
        txtStkCode.Focus()
        txtStkCode.SelectAll()
        ExtendSession()
    End Sub

    Private Sub txtStkCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtStkCode.GotFocus
        txtStkCode.SelectAll()
    End Sub

    ''' <summary>
    ''' The search form is shown on top and its CodeSelect event is wired to fill txtStkCode.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ExtendSession()
        fSctySearch.Show()
        fSctySearch.TopMost = True
        fSctySearch.BringToFront()
        ' Removed first so that each click leaves one handler.
        RemoveHandler fSctySearch.CodeSelect, AddressOf fSctySearch_CodeSelect
        AddHandler fSctySearch.CodeSelect, AddressOf fSctySearch_CodeSelect
    End Sub

    Private Sub fSctySearch_CodeSelect(ByVal stkCode As String)
        ' Only fills the code box; Add or Enter still has to be used.
        txtStkCode.Text = stkCode
        txtStkCode.Focus()
    End Sub

    ''' <summary>
    ''' Keeps the code box in step with the list. When the selection is cleared, CStr of Nothing
    ''' gives "", which empties the box.
    ''' </summary>
    Private Sub lstStkColl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstStkColl.SelectedIndexChanged
        txtStkCode.Text = CStr(lstStkColl.SelectedItem)
    End Sub

End Class
