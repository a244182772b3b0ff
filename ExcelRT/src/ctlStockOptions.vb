' Keeps a watch list of stock option contracts, subscribes each one to the HKFEFeed data feed and
' to the DDE bridge (cDCr and cDCr2dde), and forwards incoming field updates to DDE under readable
' item names. Feed updates enter through updateCallback, are passed to the control's thread with
' BeginInvoke, are converted by updateStockOptions and are pushed out with StatusCallBack. Bid 1
' and ask 1 price updates also trigger UpdateRiskAnalysis, which derives implied volatility and
' Greeks. A grid of captions is paired with a table of DDE item names, and dragging a grid cell
' produces Excel or Calc DDE formulas. The constructor must fill SOFids and fid2DDE before Load
' builds fgdDDEName, because the drag and update paths read both maps.
Option Strict Off
Option Explicit On 
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util.BaseControls.ScrollableControl

''' <summary>
''' Implements iSetText for captions, iRefreshList for bulk subscribe, unsubscribe and list refresh,
''' iRequester for feed callbacks, and iDDEStringMap for building drag formulas.
''' </summary>
Public Class ctlStockOptions
    Implements iSetText, iRefreshList, iRequester, iDDEStringMap

    ''' <summary>
    ''' Number of feed field ids requested per contract. SOFids uses indexes 0 to 33, and every slot
    ''' must be filled: the whole array is passed to request, release and Resubscribe, and its
    ''' values become Hashtable keys in setFid2DDEMap.
    ''' </summary>
    Private Const FID_COUNT As Integer = 34
    Private SOFids(FID_COUNT - 1) As String

    ''' <summary>
    ''' Hashtable keyed by grid row number. Each entry is a Hashtable keyed by column number, whose
    ''' value is the DDE item list for that cell; '|' separates items on one spreadsheet row and
    ''' DELIMITER starts a new row. setDDENameMap builds it on Load, and mapExcel and mapCalc read
    ''' it.
    ''' </summary>
    Private fgdDDEName As Hashtable
    ''' <summary>
    ''' Maps a feed field id to a DDE item name. updateStockOptions uses it to rename each update,
    ''' and UpdateRiskAnalysis uses it to name the computed Greeks. A fid missing from the map
    ''' yields Nothing as the item name.
    ''' </summary>
    Private fid2DDE As Hashtable
    ''' <summary>
    ''' Placeholder written to the four Greek items whenever they cannot be computed for a contract.
    ''' </summary>
    Private nanStr As String = "-"
    ''' <summary>
    ''' Start of the message written to the Greek items when the underlying stock is not in the
    ''' stock list; the stock code is appended to it.
    ''' </summary>
    Private reqSubStr As String = "Please subscribe Stock code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SOFids(0) = "P1" 'Contract code
        SOFids(1) = "P9" 'Contract name
        SOFids(2) = "P4" 'ExpiryYear
        SOFids(3) = "P5" 'ExpiryMonth
        SOFids(4) = "P6" 'ExpiryDay
        SOFids(6) = "P12" ' Open Price
        SOFids(7) = "P13" 'High Price
        SOFids(8) = "P14" 'Low Price
        SOFids(9) = "P11" 'Last Price
        SOFids(10) = "P16" 'Last Qty
        SOFids(11) = "P17" 'Turnover
        SOFids(12) = "P15" 'Settlement price
        SOFids(13) = "P400" 'bid 1 price
        SOFids(14) = "P401" 'bid 2 price
        SOFids(15) = "P402" 'bid 3 price
        SOFids(16) = "P403" 'bid 4 price
        SOFids(17) = "P404" 'bid 5 price
        SOFids(18) = "P170" 'bid 1 quantity
        SOFids(19) = "P171" 'bid 2 quantity
        SOFids(20) = "P172" 'bid 3 quantity
        SOFids(21) = "P173" 'bid 4 quantity
        SOFids(22) = "P174" 'bid 5 quantity
        SOFids(23) = "P410" 'ask 1 price
        SOFids(24) = "P411" 'ask 2 price
        SOFids(25) = "P412" 'ask 3 price
        SOFids(26) = "P413" 'ask 4 price
        SOFids(27) = "P414" 'ask 5 price
        SOFids(28) = "P180" 'ask 1 quantity
        SOFids(29) = "P181" 'ask 2 quantity
        SOFids(30) = "P182" 'ask 3 quantity
        SOFids(31) = "P183" 'ask 4 quantity
        SOFids(32) = "P184" 'ask 5 quantity
        SOFids(33) = "P201" 'Timestamp
        ' Slot 5 is filled last, but still before setFid2DDEMap runs. P2 maps to the open interest
        ' item shown in grid row 9, column 4.
        SOFids(5) = "P2"

        ' Must come after all SOFids assignments: an unfilled slot would be a Nothing key, and
        ' Hashtable rejects that with an exception.
        setFid2DDEMap()
    End Sub

    ''' <summary>
    ''' Called from the timer. It re-subscribes every watched contract while isSTKWDSconnected is
    ''' False; for any feeder other than HKFEFeed it does nothing. Each contract is released before
    ''' it is requested again. Any error stops the loop and is only logged.
    ''' </summary>
    Public Sub startWDSRecover(ByVal feeder As String)
        Try
            Select Case feeder
                Case HKFEFeed
                    If Not isSTKWDSconnected Then
                        Dim cntr As IEnumerator = defineListStockOptions.GetEnumerator
                        While cntr.MoveNext
                            cDCr.release(Me, HKFEFeed, CStr(cntr.Current), SOFids, True)
                            cDCr.request(Me, HKFEFeed, CStr(cntr.Current), SOFids)
                            If writeDBLog Then DDESws.LogRequestContract(userID, CStr(cntr.Current), "STK_OPT", "HKFEFeed")
                        End While
                    End If
            End Select
        Catch ex As Exception
            writeError("Refresh - Request WDS: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Applies localized captions from the control's resources. The title gets OATSUserID in
    ''' parentheses only when that id is non-empty.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim LocRM As New Resources.ResourceManager(GetType(ctlStockOptions))
        If String.Equals(OATSUserID, String.Empty) Then
            lblTitle.Text = LocRM.GetString("lblTitle")
        Else
            lblTitle.Text = LocRM.GetString("lblTitle") & " (" & OATSUserID & ")"
        End If
        btnAdd.Text = LocRM.GetString("btnAdd")
        btnRemove.Text = LocRM.GetString("btnRemove")
        btnSearch.Text = LocRM.GetString("btnSearch") 'Search
        setFgdText(LocRM)
    End Sub

    ''' <summary>
    ''' Writes localized captions into the fixed grid layout. Each cell position here must match the
    ''' item list that setDDENameMap stores at the same row and column, because a drag from a cell
    ''' exports whatever items sit at that position. Layout is suspended until all captions are set.
    ''' </summary>
    Private Sub setFgdText(ByVal LocRM As Resources.ResourceManager)
        fgdStockOptions.SuspendLayout()
        ' Adjacent cells with equal text are shown as one merged cell in the rows whose
        ' AllowMerging is set True below.
        fgdStockOptions.AllowMerging = AllowMergingEnum.RestrictCols
        fgdStockOptions(0, 0) = LocRM.GetString("fgdContractCode") '"Stock code"
        Dim rngCellRange As C1.Win.C1FlexGrid.CellRange
        ' Setting Data on a range writes the same caption into each of its cells, so columns 1 and
        ' 2 of row 0 merge into one Name header.
        rngCellRange = fgdStockOptions.GetCellRange(0, 1, 0, 2)
        rngCellRange.Data = LocRM.GetString("fgdContractName") '"Name" 
        rngCellRange = fgdStockOptions.GetCellRange(0, 3, 0, 4)
        rngCellRange.Data = LocRM.GetString("fgdExpiryDate") '"Expiry"
        fgdStockOptions.Rows.Item(0).AllowMerging = True

        rngCellRange = fgdStockOptions.GetCellRange(1, 0, 1, 1)
        rngCellRange.Data = LocRM.GetString("fgdPreviousClose") '"Prev Close"
        fgdStockOptions.Rows.Item(1).AllowMerging = True
        fgdStockOptions(1, 2) = LocRM.GetString("fgdOpen") '"Open"
        fgdStockOptions(1, 3) = LocRM.GetString("fgdHigh") '"High"
        fgdStockOptions(1, 4) = LocRM.GetString("fgdLow") '"Low"

        rngCellRange = fgdStockOptions.GetCellRange(2, 0, 2, 1)
        rngCellRange.Data = LocRM.GetString("fgdLastPrice") '"Last Price"
        rngCellRange = fgdStockOptions.GetCellRange(2, 3, 2, 4)
        rngCellRange.Data = LocRM.GetString("fgdTurnover") '"Turnover"
        fgdStockOptions.Rows.Item(2).AllowMerging = True

        rngCellRange = fgdStockOptions.GetCellRange(3, 0, 3, 1)
        rngCellRange.Data = LocRM.GetString("fgdLastQty") '"Last Qty"
        rngCellRange = fgdStockOptions.GetCellRange(3, 3, 3, 4)
        rngCellRange.Data = LocRM.GetString("fgdSettlePrice") '"Settle Price"
        fgdStockOptions.Rows.Item(3).AllowMerging = True

        ' One caption spans all five columns of row 4. Its DDE entry holds the full five-level bid
        ' and ask table.
        rngCellRange = fgdStockOptions.GetCellRange(4, 0, 4, 4)
        rngCellRange.Data = LocRM.GetString("fgdBidAskTable") '"Bid and Ask"
        fgdStockOptions.Rows.Item(4).AllowMerging = True

        ' Rows 5 to 8 hold one level per column, levels 1 to 5 from left to right: bid prices, bid
        ' quantities, ask prices and ask quantities.
        fgdStockOptions(5, 0) = LocRM.GetString("fgdB1Price")
        fgdStockOptions(5, 1) = LocRM.GetString("fgdB2Price")
        fgdStockOptions(5, 2) = LocRM.GetString("fgdB3Price")
        fgdStockOptions(5, 3) = LocRM.GetString("fgdB4Price")
        fgdStockOptions(5, 4) = LocRM.GetString("fgdB5Price")

        fgdStockOptions(6, 0) = LocRM.GetString("fgdB1Qty")
        fgdStockOptions(6, 1) = LocRM.GetString("fgdB2Qty")
        fgdStockOptions(6, 2) = LocRM.GetString("fgdB3Qty")
        fgdStockOptions(6, 3) = LocRM.GetString("fgdB4Qty")
        fgdStockOptions(6, 4) = LocRM.GetString("fgdB5Qty")

        fgdStockOptions(7, 0) = LocRM.GetString("fgdA1Price")
        fgdStockOptions(7, 1) = LocRM.GetString("fgdA2Price")
        fgdStockOptions(7, 2) = LocRM.GetString("fgdA3Price")
        fgdStockOptions(7, 3) = LocRM.GetString("fgdA4Price")
        fgdStockOptions(7, 4) = LocRM.GetString("fgdA5Price")

        fgdStockOptions(8, 0) = LocRM.GetString("fgdA1Qty")
        fgdStockOptions(8, 1) = LocRM.GetString("fgdA2Qty")
        fgdStockOptions(8, 2) = LocRM.GetString("fgdA3Qty")
        fgdStockOptions(8, 3) = LocRM.GetString("fgdA4Qty")
        fgdStockOptions(8, 4) = LocRM.GetString("fgdA5Qty")

        ' Row 10 has merged columns 3 and 4 for the timestamp and separate Positions and Balance
        ' cells in columns 0 and 1. The drag handlers treat those two cells differently.
        rngCellRange = fgdStockOptions.GetCellRange(10, 3, 10, 4)
        rngCellRange.Data = LocRM.GetString("fgdTimestamp") '"Timestamp"
        fgdStockOptions.Rows.Item(10).AllowMerging = True

        fgdStockOptions(10, 0) = LocRM.GetString("fgdPositions") '"Positoins"
        fgdStockOptions(10, 1) = LocRM.GetString("fgdBalance") '"Balance"

        ' Columns 0 to 3 of row 9 show the values computed by UpdateRiskAnalysis; column 4 shows
        ' open interest.
        fgdStockOptions(9, 0) = LocRM.GetString("fgdImVol") '"Imp Vol"
        fgdStockOptions(9, 1) = LocRM.GetString("fgdDelta") '"Delta"
        fgdStockOptions(9, 2) = LocRM.GetString("fgdGamma") '"Gamma"
        fgdStockOptions(9, 3) = LocRM.GetString("fgdVega") '"Vega"
        fgdStockOptions(9, 4) = LocRM.GetString("fgdOpenIns") '"Open Ins"
        fgdStockOptions.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Builds fid2DDE from the SOFids values plus some keys that are not in SOFids. P3 and the four
    ''' Z7xx entries are therefore never part of a request. P3 is read with getRecord when a
    ''' contract is added or monitored, and the Z7xx names are filled with computed values.
    ''' </summary>
    Private Sub setFid2DDEMap()
        fid2DDE = New Hashtable(FID_COUNT)
        fid2DDE(SOFids(0)) = "Code"
        fid2DDE(SOFids(1)) = "ContractsName"
        fid2DDE(SOFids(2)) = "ExpiryYear"
        fid2DDE(SOFids(3)) = "ExpiryMonth"
        fid2DDE(SOFids(4)) = "ExpiryDay"
        fid2DDE("P3") = "PrevCls"
        fid2DDE(SOFids(6)) = "OpenPrice"
        fid2DDE(SOFids(7)) = "HighPrice"
        fid2DDE(SOFids(8)) = "LowPrice"
        fid2DDE(SOFids(9)) = "LastPrice"
        fid2DDE(SOFids(10)) = "LastQty"
        fid2DDE(SOFids(11)) = "Turnover"
        fid2DDE(SOFids(12)) = "SettlePrice"
        fid2DDE(SOFids(13)) = "B1Price"
        fid2DDE(SOFids(14)) = "B2Price"
        fid2DDE(SOFids(15)) = "B3Price"
        fid2DDE(SOFids(16)) = "B4Price"
        fid2DDE(SOFids(17)) = "B5Price"
        fid2DDE(SOFids(18)) = "B1Qty"
        fid2DDE(SOFids(19)) = "B2Qty"
        fid2DDE(SOFids(20)) = "B3Qty"
        fid2DDE(SOFids(21)) = "B4Qty"
        fid2DDE(SOFids(22)) = "B5Qty"
        fid2DDE(SOFids(23)) = "A1Price"
        fid2DDE(SOFids(24)) = "A2Price"
        fid2DDE(SOFids(25)) = "A3Price"
        fid2DDE(SOFids(26)) = "A4Price"
        fid2DDE(SOFids(27)) = "A5Price"
        fid2DDE(SOFids(28)) = "A1Qty"
        fid2DDE(SOFids(29)) = "A2Qty"
        fid2DDE(SOFids(30)) = "A3Qty"
        fid2DDE(SOFids(31)) = "A4Qty"
        fid2DDE(SOFids(32)) = "A5Qty"
        fid2DDE(SOFids(33)) = "TimeStamp"
        fid2DDE(SOFids(5)) = "OpenInrst"

        ' Not inited
        fid2DDE("Z701") = "Volatility"
        fid2DDE("Z702") = "RiskDelta"
        fid2DDE("Z703") = "Gamma"
        fid2DDE("Z704") = "Vega"
    End Sub

    ''' <summary>
    ''' Builds fgdDDEName so that every grid cell has an item list, empty by default. It runs on
    ''' Load, after the constructor has filled fid2DDE. It assumes the grid already has at least 11
    ''' rows, because rows 0 to 10 are addressed directly and a missing row would be Nothing. Merged
    ''' cells repeat the same list, so a drag from either half exports the same items.
    ''' </summary>
    Private Sub setDDENameMap()
        Dim i, j, c, r As Integer
        Dim _base As String = ""
        ' Keys are boxed Integer row and column numbers, matching the Integer arguments that
        ' mapExcel and mapCalc use for lookup.
        fgdDDEName = New Hashtable(fgdStockOptions.Rows.Count)
        For r = 0 To fgdStockOptions.Rows.Count - 1
            fgdDDEName(r) = New Hashtable(fgdStockOptions.Cols.Count)
            For c = 0 To fgdStockOptions.Cols.Count - 1
                fgdDDEName(r).Item(c) = ""
            Next
        Next

        fgdDDEName(0).Item(0) = fid2DDE(SOFids(0))
        fgdDDEName(0).Item(1) = fid2DDE(SOFids(1))
        fgdDDEName(0).Item(2) = fid2DDE(SOFids(1))
        ' The three expiry parts share one spreadsheet row, so dragging the expiry header gives
        ' year, month and day side by side.
        _base = fid2DDE(SOFids(2)) & "|" & _
                    fid2DDE(SOFids(3)) & "|" & _
                    fid2DDE(SOFids(4))
        fgdDDEName(0).Item(3) = _base
        fgdDDEName(0).Item(4) = _base

        _base = fid2DDE("P3")
        fgdDDEName(1).Item(0) = _base
        fgdDDEName(1).Item(1) = _base
        fgdDDEName(1).Item(2) = fid2DDE(SOFids(6))
        fgdDDEName(1).Item(3) = fid2DDE(SOFids(7))
        fgdDDEName(1).Item(4) = fid2DDE(SOFids(8))

        ' Columns 0 and 1 of rows 2 and 3 pair with columns 3 and 4. Column 2 keeps its empty
        ' list, so a drag from it yields an empty string.
        _base = fid2DDE(SOFids(9))
        fgdDDEName(2).Item(0) = _base
        fgdDDEName(2).Item(1) = _base
        _base = fid2DDE(SOFids(11))
        fgdDDEName(2).Item(3) = _base
        fgdDDEName(2).Item(4) = _base

        _base = fid2DDE(SOFids(10))
        fgdDDEName(3).Item(0) = _base
        fgdDDEName(3).Item(1) = _base
        _base = fid2DDE(SOFids(12))
        fgdDDEName(3).Item(3) = _base
        fgdDDEName(3).Item(4) = _base

        'Set bid5 to bid1 and ask1 to ask5 prices
        _base = fid2DDE(SOFids(17)) & "|" & _
            fid2DDE(SOFids(16)) & "|" & _
            fid2DDE(SOFids(15)) & "|" & _
            fid2DDE(SOFids(14)) & "|" & _
            fid2DDE(SOFids(13)) & "|" & _
            fid2DDE(SOFids(23)) & "|" & _
            fid2DDE(SOFids(24)) & "|" & _
            fid2DDE(SOFids(25)) & "|" & _
            fid2DDE(SOFids(26)) & "|" & _
            fid2DDE(SOFids(27)) & DELIMITER

        'Set bid5 to bid1 and ask1 to ask5 quantities
        _base &= fid2DDE(SOFids(22)) & "|" & _
         fid2DDE(SOFids(21)) & "|" & _
         fid2DDE(SOFids(20)) & "|" & _
         fid2DDE(SOFids(19)) & "|" & _
         fid2DDE(SOFids(18)) & "|" & _
         fid2DDE(SOFids(28)) & "|" & _
         fid2DDE(SOFids(29)) & "|" & _
         fid2DDE(SOFids(30)) & "|" & _
         fid2DDE(SOFids(31)) & "|" & _
         fid2DDE(SOFids(32))

        ' The string built above holds two spreadsheet rows split by DELIMITER. The first row has
        ' prices from bid 5 down to bid 1, then ask 1 up to ask 5; the second has the quantities
        ' in the same order. Any cell of row 4 therefore gives a block of 2 rows by 10 columns.
        fgdDDEName(4).Item(0) = _base
        fgdDDEName(4).Item(1) = _base
        fgdDDEName(4).Item(2) = _base
        fgdDDEName(4).Item(3) = _base
        fgdDDEName(4).Item(4) = _base


        ' Rows 5 to 8 give one item per cell, with level n in column n - 1.
        fgdDDEName(5).Item(0) = fid2DDE(SOFids(13))
        fgdDDEName(5).Item(1) = fid2DDE(SOFids(14))
        fgdDDEName(5).Item(2) = fid2DDE(SOFids(15))
        fgdDDEName(5).Item(3) = fid2DDE(SOFids(16))
        fgdDDEName(5).Item(4) = fid2DDE(SOFids(17))

        fgdDDEName(6).Item(0) = fid2DDE(SOFids(18))
        fgdDDEName(6).Item(1) = fid2DDE(SOFids(19))
        fgdDDEName(6).Item(2) = fid2DDE(SOFids(20))
        fgdDDEName(6).Item(3) = fid2DDE(SOFids(21))
        fgdDDEName(6).Item(4) = fid2DDE(SOFids(22))

        fgdDDEName(7).Item(0) = fid2DDE(SOFids(23))
        fgdDDEName(7).Item(1) = fid2DDE(SOFids(24))
        fgdDDEName(7).Item(2) = fid2DDE(SOFids(25))
        fgdDDEName(7).Item(3) = fid2DDE(SOFids(26))
        fgdDDEName(7).Item(4) = fid2DDE(SOFids(27))

        fgdDDEName(8).Item(0) = fid2DDE(SOFids(28))
        fgdDDEName(8).Item(1) = fid2DDE(SOFids(29))
        fgdDDEName(8).Item(2) = fid2DDE(SOFids(30))
        fgdDDEName(8).Item(3) = fid2DDE(SOFids(31))
        fgdDDEName(8).Item(4) = fid2DDE(SOFids(32))

        ' Columns 3 and 4 of row 10 share the timestamp item, matching their merged caption.
        fgdDDEName(10).Item(3) = fid2DDE(SOFids(33))
        fgdDDEName(10).Item(4) = fid2DDE(SOFids(33))

        _base = ""
        ' j is the last position index, so the loop below produces 50 position blocks, numbered 0
        ' to 49.
        j = 49

        For i = 0 To j
            ' Each pass appends 13 items for position i, joined by '|'; for i = 0 they run
            ' Code0|Bid0|...|LotSize0. A DELIMITER follows every block except the last, so the
            ' Positions cell expands to 50 spreadsheet rows of 13 columns.
            _base = _base & "Code" & CStr(i) & "|Bid" & CStr(i) & "|Ask" & CStr(i) & "|Net" & CStr(i) & "|LPrice" & CStr(i) & "|SPrice" & CStr(i) & "|MV" & CStr(i) & "|Margin" & CStr(i) & "|Cover" & CStr(i) & "|AvgBid" & CStr(i) & "|AvgAsk" & CStr(i) & "|PL" & CStr(i) & "|LotSize" & CStr(i)

            If i <> j Then
                _base = _base & DELIMITER
            End If
        Next

        ' Column 1 is a single spreadsheet row of 11 balance items.
        fgdDDEName(10).Item(0) = _base
        fgdDDEName(10).Item(1) = "Cheque|FundTrf|Cash|Balance|StockVal|Allowance|DTFactor|MMargin|IMargin|Equity|AvaBal"

        ' Z701 to Z704 name the implied volatility and Greek items written by UpdateRiskAnalysis.
        fgdDDEName(9).Item(0) = fid2DDE("Z701")
        fgdDDEName(9).Item(1) = fid2DDE("Z702")
        fgdDDEName(9).Item(2) = fid2DDE("Z703")
        fgdDDEName(9).Item(3) = fid2DDE("Z704")
        fgdDDEName(9).Item(4) = fid2DDE(SOFids(5))
    End Sub

    ''' <summary>
    ''' Passes price and quantity values through fromKMB; it is called only when useKMB is off.
    ''' Open, high, low, last, settlement and bid and ask prices use the two-argument form with 2.
    ''' Last quantity, turnover and the bid and ask quantities use the one-argument form, turned
    ''' back into a string. Any other fid is returned unchanged.
    ''' </summary>
    Private Function filterKMB(ByVal fid As String, ByVal value As String) As String
        Select Case fid
            Case "P3", "P3", "P12", "P13", "P14", "P11", "P15", "P400", "P401", "P402", "P403", "P404", "P410", "P411", "P412", "P413", "P414"
                Return fromKMB(value, 2)
            Case "P16", "P17", "P170", "P171", "P172", "P173", "P174", "P180", "P181", "P182", "P183", "P184"
                Return CStr(fromKMB(value))
            Case Else
                Return value
        End Select
    End Function

    ''' <summary>
    ''' Subscribes each code in the list to the feed and the DDE bridge, with pacing. i counts
    ''' codes; once it exceeds pmp_batch_size, the thread sleeps for pmp_timewait and i restarts at
    ''' 0. With a batch size of 3, the sleeps fall before the 4th, 8th and 12th codes, so every
    ''' batch after the first 3 holds 4 codes. The first error ends the loop and is logged, and the
    ''' later codes stay unsubscribed.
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
                cDCr.request(Me, HKFEFeed, CStr(cntr.Current), SOFids)

                cDCr2dde.request(CStr(cntr.Current), False)
                If writeDBLog Then DDESws.LogRequestContract(userID, CStr(cntr.Current), "STK_OPT", "HKFEFeed")
                ' updateCallback discards P3 updates, so the previous close is pushed to DDE here
                ' from the record cDCr already holds for the code.
                cDCr2dde.StatusCallBack(HKFEFeed, CStr(cntr.Current), fid2DDE("P3"), cDCr.getRecord(Me, HKFEFeed, CStr(cntr.Current), "P3"))
            End While
        Catch ex As Exception
            writeError("ctlStockOptions - monitorAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of monitorAllList: releases each code from the feed and the DDE bridge, with the
    ''' same batch-and-sleep pacing.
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
                cDCr.release(Me, HKFEFeed, CStr(cntr.Current), SOFids, True)
                cDCr2dde.release(CStr(cntr.Current))
            End While
        Catch ex As Exception
            writeError("ctlStockOptions - unMonitorAllList: " & ex.Message, False)
        End Try
    End Sub
    ''' <summary>
    ''' Calls Resubscribe for each code, with no pacing and without touching the DDE bridge or the
    ''' P3 value.
    ''' </summary>
    Public Sub ResubscribeAllList(ByVal list As ArrayList)
        Try

            Dim cntr As IEnumerator = list.GetEnumerator
            While (cntr.MoveNext)

                cDCr.Resubscribe(Me, HKFEFeed, CStr(cntr.Current), SOFids)

            End While
        Catch ex As Exception
            writeError("ctlStockOptions - ResubscribeAllList: " & ex.Message, False)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the list box from defineListStockOptions. No subscription is made or dropped here.
    ''' </summary>
    Public Sub refreshList() Implements iRefreshList.refreshList
        Try
            lstContractColl.SuspendLayout()
            lstContractColl.Items.Clear()
            lstContractColl.Items.AddRange(defineListStockOptions.ToArray)
            If lstContractColl.Items.Count > 0 Then
                ' Selecting the first item raises SelectedIndexChanged, which copies that item
                ' into txtCode.
                lstContractColl.SelectedIndex = 0
            End If
            lstContractColl.ResumeLayout()
        Catch ex As Exception
            writeError("ctlStockOptions - refreshList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the item list at grid (row, col) into OpenOffice Calc formulas of the form
    ''' =DDE("app";"key";"item"), one per item. Items are separated by tabs and DELIMITER segments
    ''' by CRLF, so the text pastes as a block. For example, row 0 column 3 yields three formulas,
    ''' for ExpiryYear, ExpiryMonth and ExpiryDay, on one line. An empty list returns an empty
    ''' string.
    ''' </summary>
    Public Function mapCalc(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapCalc
        Dim _value As New System.Text.StringBuilder
        Dim _valueGet As String = fgdDDEName(row).Item(col)
        Dim strArray1() As String
        Dim strArray2() As String
        Dim Pos As Integer
        Dim Pos2 As Integer

        If _valueGet.Length > 0 Then
            ' Both separators are replaced with ChrW(4), so each Split works on one character
            ' whatever the length of DELIMITER.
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
                ' Drops the tab after the last formula of the row.
                _value.Remove(_value.Length - Microsoft.VisualBasic.vbTab.Length, Microsoft.VisualBasic.vbTab.Length)
                _value.Append(Microsoft.VisualBasic.vbCrLf)
            Next Pos

            ' The final CRLF is removed only when there are two or more segments; a one-segment
            ' result keeps its trailing CRLF.
            If strArray1.Length > 1 Then _value.Remove(_value.Length - Microsoft.VisualBasic.vbCrLf.Length, Microsoft.VisualBasic.vbCrLf.Length)
        End If
        Return _value.ToString
    End Function

    ''' <summary>
    ''' Splits the item list the same way as mapCalc, but builds Excel links of the form
    ''' =app|key!item. With a contract code as key, row 1 column 2 gives the single line
    ''' =app|code!OpenPrice followed by CRLF, while row 4 gives two lines of ten links each.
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
    ''' Its signature matches updateStockOptions, so BeginInvoke can call that method with the four
    ''' values.
    ''' </summary>
    Private Delegate Sub _updateStockOptions(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)
    ''' <summary>
    ''' Entry point for feed updates. It filters each update, then hands it to updateStockOptions
    ''' with BeginInvoke. BeginInvoke returns without waiting and runs the work on the thread that
    ''' owns the control, in posting order. STATUS messages from StockOptionAlias only set the
    ''' option connection flag and the status text.
    ''' </summary>
    Public Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String) Implements iRequester.updateCallback
        Try

            If Me.IsDisposed Then Exit Sub
            ' Previous-close updates are never forwarded from here; the value is sent from
            ' getRecord when a contract is added or monitored.
            If fid.ToString = "P3" Then Exit Sub
            If (IsNothing(Me.Handle)) Then Exit Sub
            ' Empty values are dropped, except in STATUS messages, where the state is read from
            ' fid.
            If value.Equals(String.Empty) AndAlso key <> "STATUS" Then Exit Sub

            ' Only watched codes and STATUS messages get past this check. A '-' value is dropped
            ' next, so the feed's own '-' never reaches DDE.
            If Not defineListStockOptions.Contains(key) And key <> "STATUS" Then Exit Sub
            If (value = "-") Then Exit Sub

            ' fid "1" means connected and any other fid counts as disconnected. The status bar is
            ' refreshed and nothing is forwarded. A STATUS message from another feeder is not
            ' handled here and goes on as an ordinary update.
            If key = "STATUS" AndAlso feeder = StockOptionAlias Then
                If fid = "1" Then
                    isOptionConnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "OP_Status", "connected")
                Else
                    isOptionConnected = False

                    cDCr2dde.StatusCallBack(Nothing, "System", "OP_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()
                Return
            End If
            ' Any data update that reaches this point marks the option feed as connected if it was
            ' not. Arriving data alone is therefore enough to restore the connected status.
            If Not isOptionConnected Then
                isOptionConnected = True
                cDCr2dde.StatusCallBack(Nothing, "System", "OP_Status", "connected")
                fMain.sbMain.Refresh()
            End If

            ' BeginInvoke takes the four arguments as an object array in parameter order.
            Dim rtnar(3) As Object
            rtnar(0) = feeder
            rtnar(1) = key
            rtnar(2) = fid
            rtnar(3) = value
            Me.BeginInvoke(New _updateStockOptions(AddressOf updateStockOptions), rtnar)

        Catch ex As Exception
            writeError("ctlStockOptions - updateCallback: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the control's thread through BeginInvoke. It converts the value, clamps a negative
    ''' previous close or last price to zero, renames the fid with fid2DDE and pushes the result to
    ''' DDE. Bid 1 and ask 1 price changes then recompute the Greeks.
    ''' </summary>
    Public Sub updateStockOptions(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)
        Try

            If Me.IsDisposed Then Exit Sub

            If IsNothing(cDCr2dde) Then
                Exit Sub
            End If

            ' Conversion happens only when useKMB is off; otherwise the raw feed value is sent
            ' out.
            If Not useKMB Then value = filterKMB(fid, value)

            ' Because of AndAlso, CLng runs only for P3 and P11. A non-numeric value there throws,
            ' and the update is logged and dropped. For example, '-1.5' becomes -2 under CLng and
            ' is sent as '0'.
            If (fid = "P3" Or fid = "P11") AndAlso CLng(value) < 0 Then
                value = "0"
            End If

            cDCr2dde.StatusCallBack(feeder, key, fid2DDE(fid), value)

            ' Update Risk Analysis
            If String.Equals(fid, "P400") OrElse String.Equals(fid, "P410") Then
                ' The option's bid 1 or ask 1 price changed, so its mid price and Greeks are
                ' recomputed.
                UpdateRiskAnalysis(feeder, key)
            End If

        Catch ex As Exception
            writeError("ctlStockOptions - updateStockOptions - " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' AddCode and RemoveCode let other code in the assembly use the same add and remove paths as
    ''' the UI.
    ''' </summary>
    Friend Sub AddCode(ByVal code As String)
        addItem(code)
    End Sub

    Friend Sub RemoveCode(ByVal code As String)
        removeItem(code)
    End Sub

    ''' <summary>
    ''' Builds the DDE item table only after the grid exists, then puts the cursor in the code box.
    ''' </summary>
    Private Sub ctlStockOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        setDDENameMap()
        txtCode.Focus()
    End Sub

    Private Sub fgdStockOptions_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgdStockOptions.MouseDown
        Try
            ' Row 10 columns 0 and 1 export the position and balance items under the fixed keys
            ' StkOptPos and StkOptBal, not under the selected contract.
            If fgdStockOptions.RowSel = 10 AndAlso (fgdStockOptions.ColSel = 0 OrElse fgdStockOptions.ColSel = 1) Then
                Dim _key As String
                If fgdStockOptions.ColSel = 0 Then _key = "StkOptPos" Else _key = "StkOptBal"

                ' spreadSheet 0 builds Excel links and 1 builds Calc formulas; any other value
                ' starts no drag.
                If spreadSheet = 0 Then ' Excel
                    fgdStockOptions.DoDragDrop(mapExcel(_key, fgdStockOptions.RowSel, fgdStockOptions.ColSel), DragDropEffects.Copy)
                ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                    fgdStockOptions.DoDragDrop(mapCalc(_key, fgdStockOptions.RowSel, fgdStockOptions.ColSel), DragDropEffects.Copy)
                End If
            Else
                ' Contract cells need a selected code, so no drag starts while the list is empty.
                If lstContractColl.Items.Count > 0 Then
                    If spreadSheet = 0 Then ' Excel
                        fgdStockOptions.DoDragDrop(mapExcel(CStr(lstContractColl.SelectedItem), fgdStockOptions.RowSel, fgdStockOptions.ColSel), DragDropEffects.Copy)
                    ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                        fgdStockOptions.DoDragDrop(mapCalc(CStr(lstContractColl.SelectedItem), fgdStockOptions.RowSel, fgdStockOptions.ColSel), DragDropEffects.Copy)
                    End If
                End If
            End If
        Catch ex As Exception
            writeError("ctlStockOptions - fgdStockOptions_MouseDown: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same key and format choice as the MouseDown handler, but fills the data of a drag
    ''' that the grid itself starts.
    ''' </summary>
    Private Sub fgdStockOptions_StartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgdStockOptions.StartDrag
        Try
            If fgdStockOptions.RowSel = 10 AndAlso (fgdStockOptions.ColSel = 0 OrElse fgdStockOptions.ColSel = 1) Then
                Dim _key As String
                If fgdStockOptions.ColSel = 0 Then _key = "StkOptPos" Else _key = "StkOptBal"

                If spreadSheet = 0 Then ' Excel
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapExcel(_key, fgdStockOptions.RowSel, fgdStockOptions.ColSel))
                ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapCalc(_key, fgdStockOptions.RowSel, fgdStockOptions.ColSel))
                End If
            Else

                If lstContractColl.Items.Count > 0 Then
                    If spreadSheet = 0 Then ' Excel
                        e.Effect = DragDropEffects.Copy
                        e.Data.SetData(mapExcel(CStr(lstContractColl.SelectedItem), fgdStockOptions.RowSel, fgdStockOptions.ColSel))
                    ElseIf spreadSheet = 1 Then ' OpenOffice Calc
                        e.Effect = DragDropEffects.Copy
                        e.Data.SetData(mapCalc(CStr(lstContractColl.SelectedItem), fgdStockOptions.RowSel, fgdStockOptions.ColSel))
                    End If
                End If
            End If
        Catch ex As Exception
            writeError("ctlStockOptions - fgdStockOptions_StartDrag: " & ex.Message, False)
        End Try
    End Sub

    Private Sub lstContractColl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstContractColl.KeyPress
        Try
            ' Marks the '.' key as handled, so the list box does not act on it.
            If e.KeyChar = "."c Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Delete removes the selected code from the list and unsubscribes it. When the list becomes
    ''' empty, Min returns -1 and the selection is cleared; for example, removing the only item
    ''' gives Min(0, -1).
    ''' </summary>
    Private Sub lstContractColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstContractColl.KeyDown
        If e.KeyCode <> Keys.Delete Then Return
        Try
            Dim i As Integer = lstContractColl.SelectedIndex
            removeItem(CStr(lstContractColl.SelectedItem))
            ' Puts the selection back at the same position, or on the new last item.
            lstContractColl.SelectedIndex = Math.Min(i, lstContractColl.Items.Count - 1)
        Catch ex As Exception
            writeError("ctlStockOptions - lstContractColl_KeyDown: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Same removal as the Delete key, followed by ExtendSession. Errors here are swallowed without
    ''' logging.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim i As Integer = lstContractColl.SelectedIndex
            removeItem(CStr(lstContractColl.SelectedItem))
            lstContractColl.SelectedIndex = Math.Min(i, lstContractColl.Items.Count - 1)
            ExtendSession()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        addItem(txtCode.Text)
        ExtendSession()
    End Sub

    ''' <summary>
    ''' Adds a code to the watch list and subscribes it. The add is rejected when the count limit is
    ''' reached, which is enforced only if checkContractLimit is set. It is ignored if the code is
    ''' already listed, and it needs a Yes/No confirmation (default No) when isTradableCode fails.
    ''' isSaved is cleared in Finally, so it is set False even on these early exits.
    ''' </summary>
    Private Sub addItem(ByVal code As String)
        Try
            Dim LocRM As New Resources.ResourceManager(GetType(ctlStockOptions))
            If defineListStockOptions.Count >= maxStockOptions And checkContractLimit Then
                Msgbox(Nothing, "Only " & CStr(maxStockOptions) & " items in stock options list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            If defineListStockOptions.Contains(code) Then Exit Sub
            If Not isTradableCode(code, 2) Then
                If Msgbox(Me, LocRM.GetString("NotExistsInList"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End If
            ' The watch list and list box are updated before subscribing, so updateCallback
            ' already accepts the code when its first update arrives.
            defineListStockOptions.Add(code)
            lstContractColl.Items.Add(code)
            ' Selecting the new item also copies it into txtCode through SelectedIndexChanged.
            lstContractColl.SelectedIndex = lstContractColl.Items.Count - 1

            cDCr.request(Me, HKFEFeed, code, SOFids)
            cDCr2dde.request(code, False)
            If writeDBLog Then DDESws.LogRequestContract(userID, code, "STK_OPT", "HKFEFeed")
            ' Pushes the previous close from the current record, because updateCallback drops P3
            ' updates.
            cDCr2dde.StatusCallBack(HKFEFeed, code, fid2DDE("P3"), cDCr.getRecord(Me, HKFEFeed, code, "P3"))
        Catch ex As Exception
            writeError("ctlStockOptions - addItem: " & ex.Message, False)
        Finally
            isSaved = False
        End Try
    End Sub

    ''' <summary>
    ''' Removes the code from the display and the watch list first, so updates that arrive during
    ''' the release fail the watch-list check in updateCallback. Then it releases the feed and DDE
    ''' subscriptions. isSaved is cleared even on error.
    ''' </summary>
    Private Sub removeItem(ByVal code As String)
        Try
            ' Both Remove calls ignore a code that is not present.
            lstContractColl.Items.Remove(code)
            defineListStockOptions.Remove(code)
            cDCr.release(Me, HKFEFeed, code, SOFids, True)
            cDCr2dde.release(code)
        Catch ex As Exception
            writeError("ctlStockOptions - removeItem: " & ex.Message, False)
        Finally
            isSaved = False
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the list selection following the typed text; failures are ignored.
    ''' </summary>
    Private Sub txtCode_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyUp
        Try
            lstContractColl.SelectedItem = txtCode.Text
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handling Enter here stops the text box from processing that character; the add itself
    ''' happens in KeyDown.
    ''' </summary>
    Private Sub txtCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        Try
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter adds the typed code, then selects the text again so the next code can be typed over
    ''' it.
    ''' </summary>
    Private Sub txtCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        addItem(txtCode.Text)
        txtCode.Focus()
        txtCode.SelectAll()
        ExtendSession()
    End Sub

    Private Sub txtCode_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.GotFocus
        txtCode.SelectAll()
    End Sub

    ''' <summary>
    ''' The handler is removed before it is added, so repeated clicks leave exactly one CodeSelect
    ''' subscription.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ExtendSession()
        fSOContractSearch.Show()
        fSOContractSearch.TopMost = True
        fSOContractSearch.BringToFront()
        RemoveHandler fSOContractSearch.CodeSelect, AddressOf fSOContractSearch_CodeSelect
        AddHandler fSOContractSearch.CodeSelect, AddressOf fSOContractSearch_CodeSelect
    End Sub

    ''' <summary>
    ''' Only fills the code box; the user still confirms the code with Enter or Add.
    ''' </summary>
    Private Sub fSOContractSearch_CodeSelect(ByVal Code As String)
        txtCode.Text = Code
        txtCode.Focus()
    End Sub

    Private Sub lstContractColl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContractColl.SelectedIndexChanged
        txtCode.Text = CStr(lstContractColl.SelectedItem)
    End Sub

    ''' <summary>
    ''' Periodic reconnect check; startWDSRecover acts only while the HKFEFeed link is down.
    ''' </summary>
    Private Sub tmrCheckConnect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCheckConnect.Tick
        startWDSRecover(HKFEFeed)
    End Sub

#Region " Risk Analysis "
    ''' <summary>
    ''' Computes implied volatility, delta, gamma and vega for stock options and writes them to the
    ''' Z701 to Z704 DDE items. With an HKFEFeed option contract, it handles just that contract.
    ''' With any other feeder, key is taken as a stock code and every listed contract matching its
    ''' pattern is handled, with feeder reset to HKFEFeed. Values need the underlying stock in the
    ''' stock list, with a positive bid and ask; otherwise the items get a subscribe message or '-'.
    ''' </summary>
    Friend Sub UpdateRiskAnalysis(ByVal feeder As String, ByVal key As String)
        Try
            Dim arStockOps As New ArrayList

            Dim StockCode As String
            If String.Equals(feeder, HKFEFeed) Then
                ' The first three characters of the contract code look up its underlying in
                ' SOStockNameList. A code shorter than three characters throws, and the error is
                ' only logged.
                StockCode = SOStockNameList.getSelectionByHKATS(key.Substring(0, 3)).stkCode
                arStockOps.Add(key)
            Else
                StockCode = key
                feeder = HKFEFeed
                ' An empty pattern, returned when the lookup fails, leaves the contract list
                ' empty, so nothing is written.
                Dim so_contract_pattern As String = GetOptContractPatternFromStockCode(key)
                If Not String.Equals(so_contract_pattern, String.Empty) Then
                    For Each operatingContract As String In lstContractColl.Items
                        If System.Text.RegularExpressions.Regex.IsMatch(operatingContract, so_contract_pattern) Then
                            arStockOps.Add(operatingContract)
                        End If
                    Next
                End If
            End If

            Dim frm As frmMain = Me.ParentForm
            ' The underlying's prices are read only when the stock is also in the stock control's
            ' list; otherwise each contract gets the subscribe message.
            If frm IsNot Nothing AndAlso frm.ctlStock.lstStkColl.Items.Contains(StockCode) Then

                Dim month, year As Integer
                Dim callPut As String

                Dim UL_LastBid, UL_LastAsk, LastUL As Double
                Dim OP_LastBid, OP_LastAsk As Double

                Dim price As Double
                Dim expDate As Date
                Dim vol As Object
                Dim pHedge As OptionPrice

                Try
                    ' Reads bid 1 (P400) and ask 1 (P410) of the underlying: UL_LastBid holds the
                    ' bid and OP_LastAsk the ask. A read or conversion failure sets both to zero,
                    ' which leads to the '-' branch.
                    UL_LastBid = CDbl(cDCr.getRecord(Nothing, SEHKFeed, StockCode, "P400"))
                    OP_LastAsk = CDbl(cDCr.getRecord(Nothing, SEHKFeed, StockCode, "P410")) ' Underlying last ask
                Catch ex As Exception
                    UL_LastBid = 0.0
                    OP_LastAsk = 0.0
                End Try

                If UL_LastBid > 0.0 AndAlso OP_LastAsk > 0.0 Then
                    ' Underlying mid price; for example, a bid of 10.00 and an ask of 10.20 give
                    ' 10.10.
                    LastUL = (UL_LastBid + OP_LastAsk) / 2.0
                    For Each operatingContract As String In arStockOps
                        Try
                            ' Expiry comes from the contract's P4, P5 and P6 fields. A non-numeric
                            ' part or an impossible date throws, and the catch below writes '-'
                            ' for this contract only.
                            year = CInt(cDCr.getRecord(Me, feeder, operatingContract, "P4"))
                            month = CInt(cDCr.getRecord(Me, feeder, operatingContract, "P5"))
                            Dim day As Integer = CInt(cDCr.getRecord(Me, feeder, operatingContract, "P6"))
                            expDate = New Date(year, month, day)

                            price = 0
                            ' When the code cannot be parsed, nothing at all is written for this
                            ' contract.
                            If GetCallPutByContract(operatingContract, callPut, price) Then

                                ' Here OP_LastBid holds the option's ask 1 (P410) and UL_LastAsk
                                ' holds its bid 1 (P400). Both must be positive to form the option
                                ' mid price.
                                OP_LastBid = CDbl(cDCr.getRecord(Me, HKFEFeed, operatingContract, "P410")) ' Option last ask
                                UL_LastAsk = CDbl(cDCr.getRecord(Me, HKFEFeed, operatingContract, "P400"))
                                If UL_LastAsk > 0.0 AndAlso OP_LastBid > 0.0 Then
                                    ' Option mid price; for example, a bid of 0.40 and an ask of
                                    ' 0.44 give 0.42. It is passed to impliedVolatility together
                                    ' with the underlying mid, the strike, call or put, and the
                                    ' expiry.
                                    Dim Last8 As Double = (UL_LastAsk + OP_LastBid) / 2.0
                                    vol = OptionPrice.impliedVolatility(LastUL, price, callPut, expDate, Last8) ' Volatility                    
                                    ' A zero volatility is reported as '-' for all four items;
                                    ' otherwise calDGVBS turns it into delta, gamma and vega.
                                    If vol <> 0.0 Then
                                        pHedge = OptionPrice.calDGVBS(callPut, CDbl(vol))
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z701"), CStr(vol))
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z702"), CStr(pHedge.Delta))
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z703"), CStr(pHedge.Gamma))
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z704"), CStr(pHedge.Vega))
                                    Else
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z701"), nanStr)
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z702"), nanStr)
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z703"), nanStr)
                                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z704"), nanStr)
                                    End If
                                Else
                                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z701"), nanStr)
                                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z702"), nanStr)
                                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z703"), nanStr)
                                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z704"), nanStr)
                                End If
                            End If
                        Catch ex As Exception
                            ' Any failure for one contract writes '-' for that contract, and the
                            ' loop moves on to the next.
                            cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z701"), nanStr)
                            cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z702"), nanStr)
                            cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z703"), nanStr)
                            cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z704"), nanStr)
                        Finally

                        End Try
                    Next
                Else
                    ' The underlying's bid or ask is not positive, so every affected contract
                    ' shows '-'.
                    For Each operatingContract As String In arStockOps
                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z701"), nanStr)
                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z702"), nanStr)
                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z703"), nanStr)
                        cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z704"), nanStr)
                    Next
                End If
            Else
                ' The underlying is not in the stock list, so all four items of each contract
                ' carry reqSubStr followed by the stock code.
                For Each operatingContract As String In arStockOps
                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z701"), reqSubStr & StockCode)
                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z702"), reqSubStr & StockCode)
                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z703"), reqSubStr & StockCode)
                    cDCr2dde.StatusCallBack(feeder, operatingContract, fid2DDE("Z704"), reqSubStr & StockCode)
                Next
            End If

            arStockOps.Clear()
            arStockOps = Nothing
        Catch ex As Exception
            writeError("ctlStockOptions - UpdateRiskAnalysis - " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads call or put and the strike from an option code. The second-to-last character decides
    ''' the type: A to L give "C" and M to X give "P". Any other letter gives an empty string but
    ''' still returns True. The strike is everything after the first three characters and before the
    ''' last two; for example, XYZ45.00C3 gives a call at 45. A code that is too short or has a
    ''' non-numeric strike returns False.
    ''' </summary>
    Private Function GetCallPutByContract(ByVal optContract As String, ByRef callPut As String, ByRef price As Double) As Boolean
        Try
            Dim callOrPut As String = optContract.Substring(optContract.Length - 2, 1)
            Dim expPrice As String = optContract.Substring(3, optContract.Length - 5)

            Select Case callOrPut
                Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L"
                    callPut = "C" 'CALL
                Case "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X"
                    callPut = "P" 'PUT
                Case Else
                    callPut = "" 'IMPOSSIBLE
            End Select
            price = CDbl(expPrice)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds a regex for every listed option contract of a stock: its codeInHKATS prefix, a
    ''' decimal strike, a letter from A to X and one digit. The pattern is not anchored, so IsMatch
    ''' also accepts it inside a longer string. If the lookup fails, an empty string is returned.
    ''' </summary>
    Private Function GetOptContractPatternFromStockCode(ByVal stkCode As String) As String
        Try
            Dim contractCodeInHKATS As String = SOStockNameList.getSelection(stkCode).codeInHKATS
            Return contractCodeInHKATS + "\d+\.\d+[ABCDEFGHIJKLMNOPQRSTUVWX]\d"
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
#End Region

End Class
