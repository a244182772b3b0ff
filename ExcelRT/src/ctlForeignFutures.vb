' Keeps a user-maintained list of foreign futures codes, subscribes each one to market data
' through cDCr, and republishes every incoming field through cDCr2dde under a DDE item name.
' Adding a code through Enter, the Add button, the search form or AddCode runs addItem; removing
' runs removeItem, and each keeps the list box, defineListForeignFutures and both subscriptions in
' step. Feed updates arrive in updateCallback, are queued onto the control's thread with
' BeginInvoke and published by updateForeignFutures, with mSymbolColl turning the feed key back
' into the code as entered and fid2DDE turning the field id into an item name. The grid receives
' resource captions, and dragging a cell turns the matching fgdDDEName entry into spreadsheet DDE
' formulas. A timer re-subscribes all contracts of any feeder whose connected flag is false.
Imports C1.Win.C1FlexGrid

Public Class ctlForeignFutures
    Inherits System.Windows.Forms.UserControl
    Implements iSetText, iRefreshList, iRequester, iDDEStringMap
    ''' <summary>
    ''' Size of the full field list: FFutFids holds indexes 0 to 51, and setFid2DDEMap stores
    ''' exactly 52 ids with this value as the initial capacity.
    ''' </summary>
    Private Const FID_COUNT As Int32 = 52
    ''' <summary>
    ''' Signature matches updateForeignFutures, so updateCallback can pass the four values to
    ''' BeginInvoke as an Object array.
    ''' </summary>
    Private Delegate Sub _updateForeignFutures(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)
    ''' <summary>
    ''' Item names for the three name strings from ForeignFuturesInfo.GetNameByCodes; these are
    ''' pushed to cDCr2dde directly rather than coming from the feed, and setDDENameMap links them
    ''' from grid row 1.
    ''' </summary>
    Private Const CONTRACT_ENG_NAME As String = "EngName"
    Private Const CONTRACT_CHT_NAME As String = "ChtName"
    Private Const CONTRACT_CHS_NAME As String = "ChsName"

    ''' <summary>
    ''' Field ids requested when the contract's market is enabled; going by fid2DDE, the groups are
    ''' name/code/market, ten bid prices, ten bid quantities, ten ask prices, ten ask quantities,
    ''' high/low/last/open, month/year/time, then turnover and change.
    ''' </summary>
    Private FFutFids(FID_COUNT - 1) As String
    ''' <summary>
    ''' Row index to a Hashtable of column index to DDE item text, laid out like the grid. It is
    ''' built on Load and read by mapCalc and mapExcel, with '|' between items of one output row and
    ''' DELIMITER between rows.
    ''' </summary>
    Private fgdDDEName As Hashtable
    Private fid2DDE As Hashtable
    ''' <summary>
    ''' Maps the feed-form key from RawToCyrirelForm to the code as entered. Entries are added but
    ''' never removed here.
    ''' </summary>
    Private mSymbolColl As New Hashtable
    ''' <summary>
    ''' Reduced request list (Name, Code, Market, Month, Year in fid2DDE terms), used in place of
    ''' FFutFids when ffEnableMkList holds False for the contract's market.
    ''' </summary>
    Private FFutDisableMkFids(4) As String

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        FFutFids(0) = "F001"
        FFutFids(1) = "F003"
        FFutFids(2) = "F004"

        FFutFids(3) = "F005"
        FFutFids(4) = "F033"
        FFutFids(5) = "F034"
        FFutFids(6) = "F056"
        FFutFids(7) = "F057"
        FFutFids(8) = "F058"
        FFutFids(9) = "F059"
        FFutFids(10) = "F060"
        FFutFids(11) = "F061"
        FFutFids(12) = "F062"

        FFutFids(13) = "F015"
        FFutFids(14) = "F037"
        FFutFids(15) = "F038"
        FFutFids(16) = "F070"
        FFutFids(17) = "F071"
        FFutFids(18) = "F072"
        FFutFids(19) = "F073"
        FFutFids(20) = "F074"
        FFutFids(21) = "F075"
        FFutFids(22) = "F076"

        FFutFids(23) = "F006"
        FFutFids(24) = "F035"
        FFutFids(25) = "F036"
        FFutFids(26) = "F063"
        FFutFids(27) = "F064"
        FFutFids(28) = "F065"
        FFutFids(29) = "F066"
        FFutFids(30) = "F067"
        FFutFids(31) = "F068"
        FFutFids(32) = "F069"

        FFutFids(33) = "F016"
        FFutFids(34) = "F039"
        FFutFids(35) = "F040"
        FFutFids(36) = "F077"
        FFutFids(37) = "F078"
        FFutFids(38) = "F079"
        FFutFids(39) = "F080"
        FFutFids(40) = "F081"
        FFutFids(41) = "F082"
        FFutFids(42) = "F083"


        FFutFids(43) = "F007"
        FFutFids(44) = "F008"
        FFutFids(45) = "F009"
        FFutFids(46) = "F013"

        FFutFids(47) = "F030"
        FFutFids(48) = "F031"
        FFutFids(49) = "F047"

        FFutFids(50) = "F051"
        FFutFids(51) = "F011"

        FFutDisableMkFids(0) = "F001"
        FFutDisableMkFids(1) = "F003"
        FFutDisableMkFids(2) = "F004"
        FFutDisableMkFids(3) = "F030"
        FFutDisableMkFids(4) = "F031"

        ' Runs in the constructor so fid2DDE is ready before Load builds fgdDDEName and before any
        ' feed update is translated.
        setFid2DDEMap()
    End Sub

    Private Sub ctlForeignFutures_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sizes its tables from the grid's row and column counts and reads fid2DDE; mapCalc and
        ' mapExcel depend on this having run.
        setDDENameMap()

        ' default focus
        txtCode.Focus()
    End Sub

    ''' <summary>
    ''' Re-subscribes every listed contract of one feeder while that feeder's connected flag is
    ''' false. Contracts split by market: SIMEX codes go to SIMEXFeeder, all others to PATSFeeder.
    ''' tmrCheckConnect calls this for both feeders on every tick, so the pass repeats until
    ''' updateCallback sets the flag. Any exception ends the pass and is logged.
    ''' </summary>
    Public Sub startWDSRecover(ByVal feeder As String)
        Try
            Select Case feeder
                Case PATSFeeder
                    ' The flag becomes true in updateCallback on a STATUS fid of "1" or on any
                    ' data update from this feeder.
                    If isPATSWDSconnected = False Then
                        Dim strPar() As String

                        For Each Item As String In defineListForeignFutures
                            If Not ForeignFuturesDefaultContract.GetMarketByCodes(Item) = "SIMEX" Then
                                Dim strMaetket As String = ForeignFuturesDefaultContract.GetMarketByCodes(Item)

                                ' A market missing from ffEnableMkList counts as enabled; only an
                                ' explicit False selects FFutDisableMkFids. Every request path in
                                ' this control applies the same rule.
                                If Not ffEnableMkList.ContainsKey(strMaetket) OrElse ffEnableMkList.Item(strMaetket) = True Then
                                    strPar = FFutFids
                                Else
                                    strPar = FFutDisableMkFids
                                End If

                                ' Each contract gets a release followed by a fresh request with
                                ' the same field list and this control as requester.
                                cDCr.release(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), strPar, True)
                                cDCr.request(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), strPar)

                                If writeDBLog Then
                                    DDESws.LogRequestContract(userID, Item, "FFUTURES", "PATSFeeder")
                                End If
                            End If
                        Next
                    End If
                Case SIMEXFeeder
                    If isSIMEXWDSconnected = False Then
                        Dim strPar() As String
                        For Each Item As String In defineListForeignFutures
                            ' Mirror of the PATS branch, taking only the contracts whose market is
                            ' SIMEX.
                            If ForeignFuturesDefaultContract.GetMarketByCodes(Item) = "SIMEX" Then

                                Dim strMaetket As String = ForeignFuturesDefaultContract.GetMarketByCodes(Item)

                                If Not ffEnableMkList.ContainsKey(strMaetket) OrElse ffEnableMkList.Item(strMaetket) = True Then
                                    strPar = FFutFids
                                Else
                                    strPar = FFutDisableMkFids
                                End If

                                cDCr.release(Me, SIMEXFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), strPar, True)
                                cDCr.request(Me, SIMEXFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), strPar)

                                If writeDBLog Then
                                    DDESws.LogRequestContract(userID, Item, "FFUTURES", "SIMEXFeeder")
                                End If
                            End If
                        Next
                    End If
            End Select
        Catch ex As Exception
            writeError("Refresh - Request WDS: " & ex.Message, False)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads captions from this control's resources. The title gains FATSUserID in parentheses
    ''' when it is non-empty, for example "&lt;title&gt; (u1)", and setFgdText refreshes the grid
    ''' captions.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ctlForeignFutures))
        If String.Equals(FATSUserID, String.Empty) Then
            lblTitle.Text = LocRM.GetString("lblTitle")
        Else
            lblTitle.Text = LocRM.GetString("lblTitle") & " (" & FATSUserID & ")"
        End If
        btnAdd.Text = LocRM.GetString("btnAdd")
        btnRemove.Text = LocRM.GetString("btnRemove")
        btnSearch.Text = LocRM.GetString("btnSearch")
        setFgdText(LocRM)
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from defineListForeignFutures without touching any subscription.
    ''' Selecting index 0 raises SelectedIndexChanged, which copies the first code into txtCode, and
    ''' an empty list gets no selection.
    ''' </summary>
    Public Sub refreshList() Implements iRefreshList.refreshList
        Try
            lstContractColl.SuspendLayout()

            lstContractColl.Items.Clear()
            lstContractColl.Items.AddRange(defineListForeignFutures.ToArray())
            If lstContractColl.Items.Count > 0 Then
                lstContractColl.SelectedIndex = 0
            End If

            lstContractColl.ResumeLayout()
        Catch ex As Exception
            writeError("ctlForeignFutures - refreshList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Subscribes each code in list. It records the feed key, requests data on PATSFeeder whatever
    ''' the market, registers the code with cDCr2dde and pushes its names. It makes no limit,
    ''' duplicate or tradability check and leaves defineListForeignFutures and the list box
    ''' unchanged. One failing code ends the loop for the rest.
    ''' </summary>
    Public Sub monitorAllList(ByVal list As System.Collections.ArrayList) Implements iRefreshList.monitorAllList
        Try
            Dim strPar() As String
            Dim i As Int32 = 0

            For Each Item In list
                i += 1

                ' Thread.Sleep blocks the calling thread for pmp_timewait milliseconds. Because i
                ' resets to 0 and that item is then processed, a pmp_batch_size of 3 puts the
                ' pauses before items 4, 8, 12 and so on.
                If i > pmp_batch_size Then
                    System.Threading.Thread.Sleep(pmp_timewait)
                    i = 0
                End If

                ' updateCallback receives this feed-form key. An existing key keeps the code first
                ' stored with it.
                Dim rawKey = ForeignFuturesDefaultContract.RawToCyrirelForm(Item)
                If Not mSymbolColl.Contains(rawKey) Then
                    mSymbolColl.Add(rawKey, Item)
                End If

                Dim strMaetket As String = ForeignFuturesDefaultContract.GetMarketByCodes(Item)

                If Not ffEnableMkList.ContainsKey(strMaetket) OrElse ffEnableMkList.Item(strMaetket) = True Then
                    strPar = FFutFids
                Else
                    strPar = FFutDisableMkFids
                End If

                cDCr.request(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), strPar)

                If writeDBLog Then
                    DDESws.LogRequestContract(userID, Item, "FFUTURES", "PATSFeeder")
                End If

                ' The code is registered with the DDE side before its names are pushed under it.
                cDCr2dde.request(Item, False)
                Dim colSubject = ForeignFuturesInfo.GetNameByCodes(Item)
                ' Indexes 0 to 2 are read. A non-empty result with fewer than three entries
                ' throws, and the catch then skips the remaining codes.
                If colSubject.Count > 0 Then
                    ' The feeder passed with the names follows the market, even though the data
                    ' request above always goes to PATSFeeder.
                    If ForeignFuturesDefaultContract.GetMarketByCodes(Item) = "SIMEX" Then
                        cDCr2dde.StatusCallBack(SIMEXFeeder, Item, CONTRACT_ENG_NAME, colSubject(0))
                        cDCr2dde.StatusCallBack(SIMEXFeeder, Item, CONTRACT_CHT_NAME, colSubject(1))
                        cDCr2dde.StatusCallBack(SIMEXFeeder, Item, CONTRACT_CHS_NAME, colSubject(2))
                    Else
                        cDCr2dde.StatusCallBack(PATSFeeder, Item, CONTRACT_ENG_NAME, colSubject(0))
                        cDCr2dde.StatusCallBack(PATSFeeder, Item, CONTRACT_CHT_NAME, colSubject(1))
                        cDCr2dde.StatusCallBack(PATSFeeder, Item, CONTRACT_CHS_NAME, colSubject(2))
                    End If
                End If

            Next
        Catch ex As Exception
            writeError("ctlForeignFutures - monitorAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Reverse of monitorAllList, with the same pmp_batch_size throttle. Each code has the full
    ''' FFutFids list released through the feeder chosen by market and is then released from
    ''' cDCr2dde. mSymbolColl, defineListForeignFutures and the list box are not changed.
    ''' </summary>
    Public Sub unMonitorAllList(ByVal list As System.Collections.ArrayList) Implements iRefreshList.unMonitorAllList
        Try
            Dim i As Int32 = 0
            For Each Item In list
                i += 1

                If i > pmp_batch_size Then
                    System.Threading.Thread.Sleep(pmp_timewait)
                    i = 0
                End If

                If ForeignFuturesDefaultContract.GetMarketByCodes(Item) = "SIMEX" Then
                    cDCr.release(Me, SIMEXFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), FFutFids, True)
                Else
                    cDCr.release(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), FFutFids, True)
                End If
                cDCr2dde.release(Item)
            Next
        Catch ex As Exception
            writeError("ctlForeignFutures - unMonitorAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Calls cDCr.Resubscribe on PATSFeeder for each code with the market-dependent field list,
    ''' after recording its feed key. There is no throttle, no logging and no cDCr2dde call.
    ''' </summary>
    Public Sub ResubscribeAllList(ByVal list As System.Collections.ArrayList)
        Try
            For Each Item In list
                Dim strPar() As String

                Dim rawKey = ForeignFuturesDefaultContract.RawToCyrirelForm(Item)
                If Not mSymbolColl.Contains(rawKey) Then
                    mSymbolColl.Add(rawKey, Item)
                End If

                Dim strMaetket As String = ForeignFuturesDefaultContract.GetMarketByCodes(Item)

                If Not ffEnableMkList.ContainsKey(strMaetket) OrElse ffEnableMkList.Item(strMaetket) = True Then
                    strPar = FFutFids
                Else
                    strPar = FFutDisableMkFids
                End If

                cDCr.Resubscribe(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(Item), strPar)

            Next
        Catch ex As Exception
            writeError("ctlForeignFutures - ResubscribeAllList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the text dropped into a spreadsheet for one grid cell. Each item becomes a
    ''' =DDE(app;topic;item) formula, with tabs between items and CRLF between rows, so a drop fills
    ''' a block of cells. key is the topic: a contract code or a fixed category. An empty map entry,
    ''' such as row 1 column 2, returns an empty string.
    ''' </summary>
    Public Function mapCalc(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapCalc
        Dim strB As New System.Text.StringBuilder
        ' Late-bound lookup. An unknown row gives Nothing, and reading Item on it throws; the drag
        ' handlers catch and log that.
        Dim HashFid As String = fgdDDEName.Item(row).Item(col)
        Dim Flds() As String

        If HashFid.Length > 0 Then
            ' DELIMITER separates output rows and '|' separates items within a row; both are
            ' turned into Chr(4) so a single-character Split can break on them.
            HashFid = HashFid.Replace(DELIMITER, Chr(4))
            Flds = HashFid.Split(Chr(4))
            For Each Fld As String In Flds
                HashFid = Fld
                HashFid = HashFid.Replace("|", Chr(4))
                For Each word As String In HashFid.Split(Chr(4))
                    ' Example with key "K1" and entry "Month|Year": the result is
                    ' =DDE("app";"K1";"Month") followed by a tab and =DDE("app";"K1";"Year"),
                    ' where app is DDE_App_Name and Chr(34) supplies the quotes.
                    strB.Append("=DDE(" & Chr(34) & DDE_App_Name & Chr(34) & ";" & Chr(34) & key & Chr(34) & ";" & Chr(34) & word & Chr(34) & ")")
                    strB.Append(vbTab)
                Next word

                ' Drops the tab after the row's last formula. Split yields at least one word, even
                ' an empty one, so a tab is always present to remove.
                strB.Remove(strB.Length - vbTab.Length, vbTab.Length)
                strB.Append(vbCrLf)
            Next Fld
            ' Only multi-row entries lose their final CRLF; a single-row entry such as Month|Year
            ' is returned with a trailing CRLF.
            If Flds.Length > 1 Then
                strB.Remove(strB.Length - vbCrLf.Length, vbCrLf.Length)
            End If
        End If

        Return strB.ToString
    End Function

    ''' <summary>
    ''' Same row and column layout as mapCalc, but each item becomes =app|key!item. For example,
    ''' "Month|Year" with key "K1" gives =app|K1!Month, a tab, =app|K1!Year, then CRLF.
    ''' </summary>
    Public Function mapExcel(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapExcel
        Dim strB As New System.Text.StringBuilder
        Dim HashFid As String = fgdDDEName.Item(row).Item(col)
        Dim Flds() As String

        If HashFid.Length > 0 Then
            HashFid = HashFid.Replace(DELIMITER, Chr(4))
            Flds = HashFid.Split(Chr(4))
            For Each Fld As String In Flds
                HashFid = Fld
                HashFid = HashFid.Replace("|", Chr(4))
                For Each word As String In HashFid.Split(Chr(4))
                    strB.Append("=" & DDE_App_Name & "|" & key & "!" & word)
                    strB.Append(vbTab)
                Next word

                strB.Remove(strB.Length - vbTab.Length, vbTab.Length)
                strB.Append(vbCrLf)
            Next Fld
            If Flds.Length > 1 Then
                strB.Remove(strB.Length - vbCrLf.Length, vbCrLf.Length)
            End If
        End If

        Return strB.ToString
    End Function

    ''' <summary>
    ''' Feed callback. It drops updates for codes no longer listed, maintains the PATS and SIMEX
    ''' connection flags and their status items, and queues all other updates for
    ''' updateForeignFutures.
    ''' </summary>
    Public Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String) Implements iRequester.updateCallback
        Try
            If Me.IsDisposed Then Exit Sub
            If IsNothing(Me.Handle) Then Exit Sub
            ' An empty value is forwarded as "0".
            If value.Equals("") Then
                value = "0"
            End If

            ' Turns the feed key back into the code as entered. A key never stored in mSymbolColl
            ' yields Nothing, which is not a listed code.
            Dim strSymbol = CStr(mSymbolColl.Item(key))

            ' Lets through only codes still in defineListForeignFutures, plus the STATUS key.
            ' Removed codes keep their mSymbolColl entries, so their late updates end here.
            If Not (defineListForeignFutures.Contains(strSymbol) Or key = "STATUS") Then Exit Sub

            ' For STATUS, fid carries the state: "1" means connected and anything else
            ' disconnected. The state goes out as P_Status or X_Status under the System topic, the
            ' main status bar is redrawn, and no field update follows.
            If key = "STATUS" AndAlso feeder = PATSFeeder Then
                If fid = "1" Then
                    isPATSWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "P_Status", "connected")
                Else
                    isPATSWDSconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "P_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()
                Return
            ElseIf key = "STATUS" AndAlso feeder = SIMEXFeeder Then
                If fid = "1" Then
                    isSIMEXWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "X_Status", "connected")
                Else
                    isSIMEXWDSconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "X_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()
                Return
            End If

            ' Any data update shows the feeder is delivering, so a flag left false is set here,
            ' and tmrCheckConnect stops re-requesting that feeder.
            If isPATSWDSconnected = False AndAlso feeder = PATSFeeder Then
                isPATSWDSconnected = True
                cDCr2dde.StatusCallBack(Nothing, "System", "P_Status", "connected")
                fMain.sbMain.Refresh()
            End If

            If isSIMEXWDSconnected = False AndAlso feeder = SIMEXFeeder Then
                isSIMEXWDSconnected = True
                cDCr2dde.StatusCallBack(Nothing, "System", "X_Status", "connected")
                fMain.sbMain.Refresh()
            End If

            Dim objArgs(3) As Object
            objArgs(0) = feeder
            objArgs(1) = key
            objArgs(2) = fid
            objArgs(3) = value

            ' BeginInvoke queues the publish onto the thread that owns the control's handle and
            ' returns at once, so the callback does not wait for the UI thread.
            Me.BeginInvoke(New _updateForeignFutures(AddressOf Me.updateForeignFutures), objArgs)

        Catch ex As Exception
            writeError("ctlForeignFutures - updateCallback: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the control's thread and publishes one field under the code as entered. For example,
    ''' fid "F009" goes out as item "LastPrice". A fid missing from fid2DDE gives Nothing as the
    ''' item name.
    ''' </summary>
    Public Sub updateForeignFutures(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)
        Try
            If Me.IsDisposed Then Exit Sub
            If IsNothing(cDCr2dde) Then Exit Sub

            ' With useKMB off, price and quantity fields are converted by filterKMB first; all
            ' other fields pass unchanged.
            If Not useKMB Then
                value = filterKMB(fid, value)
            End If

            cDCr2dde.StatusCallBack(feeder, CStr(mSymbolColl.Item(key)), CStr(fid2DDE.Item(fid)), value)

        Catch ex As Exception
            writeError("ctlForeignFutures - updateForeignFutures - " & ex.Message, False)
        End Try

    End Sub

    ''' <summary>
    ''' Friend wrapper that runs addItem, including its limit check, tradability prompt and
    ''' subscriptions.
    ''' </summary>
    Friend Sub AddCode(ByVal code As String)
        Call Me.addItem(code)
    End Sub

    ''' <summary>
    ''' Friend wrapper that runs removeItem.
    ''' </summary>
    Friend Sub RemoveCode(ByVal code As String)
        Call Me.removeItem(code)
    End Sub

    ''' <summary>
    ''' Writes captions into a fixed layout that setDDENameMap mirrors cell for cell, so a change to
    ''' one must be matched in the other. Rows 5 to 12 hold bid and ask prices and quantities for
    ''' ten levels, five per row.
    ''' </summary>
    Private Sub setFgdText(ByVal LocRM As System.Resources.ResourceManager)
        fgdForeignFutures.SuspendLayout()

        ' Cells that share the same text in rows flagged through Rows(n).AllowMerging can display
        ' as one cell. That is why the ranges below give several cells one caption.
        fgdForeignFutures.AllowMerging = AllowMergingEnum.RestrictCols

        fgdForeignFutures(0, 0) = LocRM.GetString("fgdMarket")
        fgdForeignFutures(0, 1) = LocRM.GetString("fgdContractCode")
        fgdForeignFutures(0, 2) = LocRM.GetString("fgdName")
        Dim crTable As CellRange = fgdForeignFutures.GetCellRange(0, 3, 0, 4)
        crTable.Data = LocRM.GetString("fgdMonthYear")

        fgdForeignFutures.Rows(0).AllowMerging = True
        crTable = fgdForeignFutures.GetCellRange(1, 0, 1, 1)
        crTable.Data = LocRM.GetString("fgdEngName")
        fgdForeignFutures(1, 3) = LocRM.GetString("fgdChtName")
        fgdForeignFutures(1, 4) = LocRM.GetString("fgdChsName")
        fgdForeignFutures.Rows(1).AllowMerging = True

        fgdForeignFutures(2, 0) = LocRM.GetString("fgdLast")
        fgdForeignFutures(2, 1) = LocRM.GetString("fgdOpen")
        fgdForeignFutures(2, 2) = LocRM.GetString("fgdHigh")
        fgdForeignFutures(2, 3) = LocRM.GetString("fgdLow")
        fgdForeignFutures(2, 4) = LocRM.GetString("fgdTime")

        fgdForeignFutures(3, 0) = LocRM.GetString("fgdBidPrice")
        fgdForeignFutures(3, 1) = LocRM.GetString("fgdAskPrice")
        fgdForeignFutures(3, 2) = LocRM.GetString("fgdChange")
        crTable = fgdForeignFutures.GetCellRange(3, 3, 3, 4)
        crTable.Data = LocRM.GetString("fgdTurnover")
        fgdForeignFutures.Rows(3).AllowMerging = True

        ' Row 4: columns 0 to 2 share the bid/ask table caption, column 3 is balance and column 4
        ' is positions. The mouse handlers treat the last two cells as the FFBal and FFPos
        ' categories.
        crTable = fgdForeignFutures.GetCellRange(4, 0, 4, 2)
        fgdForeignFutures(4, 4) = LocRM.GetString("fgdPositions")
        fgdForeignFutures(4, 3) = LocRM.GetString("fgdBalance")
        crTable.Data = LocRM.GetString("fgdBidAskTable")
        fgdForeignFutures.Rows(4).AllowMerging = True

        fgdForeignFutures(5, 0) = LocRM.GetString("fgdB1Price")
        fgdForeignFutures(5, 1) = LocRM.GetString("fgdB2Price")
        fgdForeignFutures(5, 2) = LocRM.GetString("fgdB3Price")
        fgdForeignFutures(5, 3) = LocRM.GetString("fgdB4Price")
        fgdForeignFutures(5, 4) = LocRM.GetString("fgdB5Price")
        fgdForeignFutures(6, 0) = LocRM.GetString("fgdB6Price")
        fgdForeignFutures(6, 1) = LocRM.GetString("fgdB7Price")
        fgdForeignFutures(6, 2) = LocRM.GetString("fgdB8Price")
        fgdForeignFutures(6, 3) = LocRM.GetString("fgdB9Price")
        fgdForeignFutures(6, 4) = LocRM.GetString("fgdB10Price")
        fgdForeignFutures(7, 0) = LocRM.GetString("fgdB1Qty")
        fgdForeignFutures(7, 1) = LocRM.GetString("fgdB2Qty")
        fgdForeignFutures(7, 2) = LocRM.GetString("fgdB3Qty")
        fgdForeignFutures(7, 3) = LocRM.GetString("fgdB4Qty")
        fgdForeignFutures(7, 4) = LocRM.GetString("fgdB5Qty")
        fgdForeignFutures(8, 0) = LocRM.GetString("fgdB6Qty")
        fgdForeignFutures(8, 1) = LocRM.GetString("fgdB7Qty")
        fgdForeignFutures(8, 2) = LocRM.GetString("fgdB8Qty")
        fgdForeignFutures(8, 3) = LocRM.GetString("fgdB9Qty")
        fgdForeignFutures(8, 4) = LocRM.GetString("fgdB10Qty")
        fgdForeignFutures(9, 0) = LocRM.GetString("fgdA1Price")
        fgdForeignFutures(9, 1) = LocRM.GetString("fgdA2Price")
        fgdForeignFutures(9, 2) = LocRM.GetString("fgdA3Price")
        fgdForeignFutures(9, 3) = LocRM.GetString("fgdA4Price")
        fgdForeignFutures(9, 4) = LocRM.GetString("fgdA5Price")
        fgdForeignFutures(10, 0) = LocRM.GetString("fgdA6Price")
        fgdForeignFutures(10, 1) = LocRM.GetString("fgdA7Price")
        fgdForeignFutures(10, 2) = LocRM.GetString("fgdA8Price")
        fgdForeignFutures(10, 3) = LocRM.GetString("fgdA9Price")
        fgdForeignFutures(10, 4) = LocRM.GetString("fgdA10Price")
        fgdForeignFutures(11, 0) = LocRM.GetString("fgdA1Qty")
        fgdForeignFutures(11, 1) = LocRM.GetString("fgdA2Qty")
        fgdForeignFutures(11, 2) = LocRM.GetString("fgdA3Qty")
        fgdForeignFutures(11, 3) = LocRM.GetString("fgdA4Qty")
        fgdForeignFutures(11, 4) = LocRM.GetString("fgdA5Qty")
        fgdForeignFutures(12, 0) = LocRM.GetString("fgdA6Qty")
        fgdForeignFutures(12, 1) = LocRM.GetString("fgdA7Qty")
        fgdForeignFutures(12, 2) = LocRM.GetString("fgdA8Qty")
        fgdForeignFutures(12, 3) = LocRM.GetString("fgdA9Qty")
        fgdForeignFutures(12, 4) = LocRM.GetString("fgdA10Qty")

        fgdForeignFutures.ResumeLayout()

    End Sub

    ''' <summary>
    ''' These names are the item names used when updates are published and when setDDENameMap builds
    ''' the formulas. Every id in FFutFids and FFutDisableMkFids has an entry.
    ''' </summary>
    Private Sub setFid2DDEMap()
        fid2DDE = New Hashtable(FID_COUNT)
        fid2DDE.Item("F001") = "Name"
        fid2DDE.Item("F003") = "Code"
        fid2DDE.Item("F004") = "Market"
        fid2DDE.Item("F005") = "B1Price"
        fid2DDE.Item("F033") = "B2Price"
        fid2DDE.Item("F034") = "B3Price"
        fid2DDE.Item("F056") = "B4Price"
        fid2DDE.Item("F057") = "B5Price"
        fid2DDE.Item("F058") = "B6Price"
        fid2DDE.Item("F059") = "B7Price"
        fid2DDE.Item("F060") = "B8Price"
        fid2DDE.Item("F061") = "B9Price"
        fid2DDE.Item("F062") = "B10Price"
        fid2DDE.Item("F015") = "B1Qty"
        fid2DDE.Item("F037") = "B2Qty"
        fid2DDE.Item("F038") = "B3Qty"
        fid2DDE.Item("F070") = "B4Qty"
        fid2DDE.Item("F071") = "B5Qty"
        fid2DDE.Item("F072") = "B6Qty"
        fid2DDE.Item("F073") = "B7Qty"
        fid2DDE.Item("F074") = "B8Qty"
        fid2DDE.Item("F075") = "B9Qty"
        fid2DDE.Item("F076") = "B10Qty"
        fid2DDE.Item("F006") = "A1Price"
        fid2DDE.Item("F035") = "A2Price"
        fid2DDE.Item("F036") = "A3Price"
        fid2DDE.Item("F063") = "A4Price"
        fid2DDE.Item("F064") = "A5Price"
        fid2DDE.Item("F065") = "A6Price"
        fid2DDE.Item("F066") = "A7Price"
        fid2DDE.Item("F067") = "A8Price"
        fid2DDE.Item("F068") = "A9Price"
        fid2DDE.Item("F069") = "A10Price"
        fid2DDE.Item("F016") = "A1Qty"
        fid2DDE.Item("F039") = "A2Qty"
        fid2DDE.Item("F040") = "A3Qty"
        fid2DDE.Item("F077") = "A4Qty"
        fid2DDE.Item("F078") = "A5Qty"
        fid2DDE.Item("F079") = "A6Qty"
        fid2DDE.Item("F080") = "A7Qty"
        fid2DDE.Item("F081") = "A8Qty"
        fid2DDE.Item("F082") = "A9Qty"
        fid2DDE.Item("F083") = "A10Qty"

        fid2DDE.Item("F007") = "HighPrice"
        fid2DDE.Item("F008") = "LowPrice"
        fid2DDE.Item("F009") = "LastPrice"
        fid2DDE.Item("F013") = "OpenPrice"

        fid2DDE.Item("F030") = "Month"
        fid2DDE.Item("F031") = "Year"
        fid2DDE.Item("F047") = "Time"

        fid2DDE.Item("F051") = "Turnover"
        fid2DDE.Item("F011") = "Change"
    End Sub

    ''' <summary>
    ''' Fills fgdDDEName so each grid cell maps to the items its drag should link. Every cell first
    ''' gets an empty string. Rows 0 to 12 then follow the captions from setFgdText, and row 4
    ''' columns 3 and 4 are overwritten last with balance and position lists not taken from fid2DDE.
    ''' </summary>
    Private Sub setDDENameMap()
        Dim appSysTopic, appPosTopic, appNameTopic, appBTopic, appBaseTopic As String
        appSysTopic = ""

        ' Each grid row gets an inner table with an entry for every column, so any in-range
        ' selection finds at least an empty string.
        fgdDDEName = New Hashtable(fgdForeignFutures.Rows.Count)
        For row As Integer = 0 To fgdForeignFutures.Rows.Count - 1
            fgdDDEName.Item(row) = New Hashtable(fgdForeignFutures.Cols.Count)
            For col As Integer = 0 To fgdForeignFutures.Cols.Count - 1
                fgdDDEName.Item(row).Item(col) = ""
            Next col
        Next row

        'fgdDDEName(0)
        fgdDDEName.Item(0).Item(0) = fid2DDE.Item("F004")
        fgdDDEName.Item(0).Item(1) = fid2DDE.Item("F003")
        fgdDDEName.Item(0).Item(2) = fid2DDE.Item("F001")
        ' Month and Year joined by '|' form one row of two items, so dragging either merged
        ' month-year cell produces two adjacent formulas.
        appSysTopic = fid2DDE.Item("F030") & "|" & fid2DDE.Item("F031")
        fgdDDEName.Item(0).Item(3) = appSysTopic
        fgdDDEName.Item(0).Item(4) = appSysTopic

        'fgdDDEName(1)
        appNameTopic = CONTRACT_ENG_NAME
        ' Columns 0 and 1 share the English name caption and both link EngName. Column 2 has no
        ' caption and stays empty.
        fgdDDEName.Item(1).Item(0) = appNameTopic
        fgdDDEName.Item(1).Item(1) = appNameTopic
        fgdDDEName.Item(1).Item(3) = CONTRACT_CHT_NAME
        fgdDDEName.Item(1).Item(4) = CONTRACT_CHS_NAME

        'fgdDDEName(2)
        fgdDDEName.Item(2).Item(0) = fid2DDE.Item("F009")
        fgdDDEName.Item(2).Item(1) = fid2DDE.Item("F013")
        fgdDDEName.Item(2).Item(2) = fid2DDE.Item("F007")
        fgdDDEName.Item(2).Item(3) = fid2DDE.Item("F008")
        fgdDDEName.Item(2).Item(4) = fid2DDE.Item("F047")

        'fgdDDEName(3)
        fgdDDEName.Item(3).Item(0) = fid2DDE.Item("F005")
        fgdDDEName.Item(3).Item(1) = fid2DDE.Item("F006")
        fgdDDEName.Item(3).Item(2) = fid2DDE.Item("F011")
        ' Turnover fills both merged cells of row 3. appBaseTopic is reused later for the balance
        ' list.
        appBaseTopic = fid2DDE.Item("F051")
        fgdDDEName.Item(3).Item(3) = appBaseTopic
        fgdDDEName.Item(3).Item(4) = appBaseTopic

        'fgdDDEName(4)
        appBTopic = fid2DDE.Item("F057") & "|" & fid2DDE.Item("F056") & "|" & _
                    fid2DDE.Item("F034") & "|" & fid2DDE.Item("F033") & "|" & _
                    fid2DDE.Item("F005") & "|" & fid2DDE.Item("F006") & "|" & _
                    fid2DDE.Item("F035") & "|" & fid2DDE.Item("F036") & "|" & _
                    fid2DDE.Item("F063") & "|" & fid2DDE.Item("F064") & DELIMITER
        ' Two output rows of ten: prices B5 down to B1 then A1 up to A5, then the quantities in
        ' the same order. A drop shows five bid levels and five ask levels, each quantity under
        ' its price.
        appBTopic = appBTopic & (fid2DDE.Item("F071") & "|" & fid2DDE.Item("F070") & "|" & _
                                 fid2DDE.Item("F038") & "|" & fid2DDE.Item("F037") & "|" & _
                                 fid2DDE.Item("F015") & "|" & fid2DDE.Item("F016") & "|" & _
                                 fid2DDE.Item("F039") & "|" & fid2DDE.Item("F040") & "|" & _
                                 fid2DDE.Item("F077") & "|" & fid2DDE.Item("F078"))
        ' All five row-4 cells get the ladder; columns 3 and 4 are replaced further down, so only
        ' columns 0 to 2 keep it.
        fgdDDEName.Item(4).Item(0) = appBTopic
        fgdDDEName.Item(4).Item(1) = appBTopic
        fgdDDEName.Item(4).Item(2) = appBTopic
        fgdDDEName.Item(4).Item(3) = appBTopic
        fgdDDEName.Item(4).Item(4) = appBTopic

        'fgdDDEName(5)
        fgdDDEName.Item(5).Item(0) = fid2DDE.Item("F005")
        ' Rows 5 to 12 link one item per cell, each level in the column where setFgdText placed
        ' its caption: bid prices for levels 1-5 and 6-10, bid quantities, then ask prices and ask
        ' quantities.
        fgdDDEName.Item(5).Item(1) = fid2DDE.Item("F033")
        fgdDDEName.Item(5).Item(2) = fid2DDE.Item("F034")
        fgdDDEName.Item(5).Item(3) = fid2DDE.Item("F056")
        fgdDDEName.Item(5).Item(4) = fid2DDE.Item("F057")
        fgdDDEName.Item(6).Item(0) = fid2DDE.Item("F058")
        fgdDDEName.Item(6).Item(1) = fid2DDE.Item("F059")
        fgdDDEName.Item(6).Item(2) = fid2DDE.Item("F060")
        fgdDDEName.Item(6).Item(3) = fid2DDE.Item("F061")
        fgdDDEName.Item(6).Item(4) = fid2DDE.Item("F062")
        fgdDDEName.Item(7).Item(0) = fid2DDE.Item("F015")
        fgdDDEName.Item(7).Item(1) = fid2DDE.Item("F037")
        fgdDDEName.Item(7).Item(2) = fid2DDE.Item("F038")
        fgdDDEName.Item(7).Item(3) = fid2DDE.Item("F070")
        fgdDDEName.Item(7).Item(4) = fid2DDE.Item("F071")
        fgdDDEName.Item(8).Item(0) = fid2DDE.Item("F072")
        fgdDDEName.Item(8).Item(1) = fid2DDE.Item("F073")
        fgdDDEName.Item(8).Item(2) = fid2DDE.Item("F074")
        fgdDDEName.Item(8).Item(3) = fid2DDE.Item("F075")
        fgdDDEName.Item(8).Item(4) = fid2DDE.Item("F076")

        'fgdDDEName(9)
        fgdDDEName.Item(9).Item(0) = fid2DDE.Item("F006")
        fgdDDEName.Item(9).Item(1) = fid2DDE.Item("F035")
        fgdDDEName.Item(9).Item(2) = fid2DDE.Item("F036")
        fgdDDEName.Item(9).Item(3) = fid2DDE.Item("F063")
        fgdDDEName.Item(9).Item(4) = fid2DDE.Item("F064")
        fgdDDEName.Item(10).Item(0) = fid2DDE.Item("F065")
        fgdDDEName.Item(10).Item(1) = fid2DDE.Item("F066")
        fgdDDEName.Item(10).Item(2) = fid2DDE.Item("F067")
        fgdDDEName.Item(10).Item(3) = fid2DDE.Item("F068")
        fgdDDEName.Item(10).Item(4) = fid2DDE.Item("F069")
        fgdDDEName.Item(11).Item(0) = fid2DDE.Item("F016")
        fgdDDEName.Item(11).Item(1) = fid2DDE.Item("F039")
        fgdDDEName.Item(11).Item(2) = fid2DDE.Item("F040")
        fgdDDEName.Item(11).Item(3) = fid2DDE.Item("F077")
        fgdDDEName.Item(11).Item(4) = fid2DDE.Item("F078")
        fgdDDEName.Item(12).Item(0) = fid2DDE.Item("F079")
        fgdDDEName.Item(12).Item(1) = fid2DDE.Item("F080")
        fgdDDEName.Item(12).Item(2) = fid2DDE.Item("F081")
        fgdDDEName.Item(12).Item(3) = fid2DDE.Item("F082")
        fgdDDEName.Item(12).Item(4) = fid2DDE.Item("F083")

        'fgdDDEName(4, 4)
        Dim maxPos = 49
        ' Builds 50 groups, indexes 0 to 49, of eleven items carrying the index as suffix. The
        ' first starts Exch0|Cont0|Yr0. DELIMITER is skipped after the last group, so the drop has
        ' exactly 50 rows.
        appPosTopic = ""
        For itr As Integer = 0 To maxPos
            appPosTopic = appPosTopic & _
                        "Exch" & CStr(itr) & "|" & _
                        "Cont" & CStr(itr) & "|" & _
                        "Yr" & CStr(itr) & "|" & _
                        "Mth" & CStr(itr) & "|" & _
                        "BidQ" & CStr(itr) & "|" & _
                        "AskQ" & CStr(itr) & "|" & _
                        "NetQ" & CStr(itr) & "|" & _
                        "Bought" & CStr(itr) & "|" & _
                        "Sold" & CStr(itr) & "|" & _
                        "NetP" & CStr(itr) & "|" & _
                        "PL" & CStr(itr)
            If Not (itr = maxPos) Then appPosTopic = appPosTopic & DELIMITER
        Next itr
        ' Replaces the ladder in row 4 column 4, the cell dragged with the FFPos topic.
        fgdDDEName.Item(4).Item(4) = appPosTopic


        'fgdDDEName(4, 3)
        Dim maxBal = 5
        ' Six groups, indexes 0 to 5, of seven items each, from Curr0 to MarginAva0. With
        ' DELIMITER between groups, a drop gives six rows.
        appBaseTopic = ""
        For itr As Integer = 0 To maxBal

            appBaseTopic = appBaseTopic & "Curr" & CStr(itr) & "|" & _
                                          "LedgerCf" & CStr(itr) & "|" & _
                                          "PL" & CStr(itr) & "|" & _
                                          "Equity" & CStr(itr) & "|" & _
                                          "IMargin" & CStr(itr) & "|" & _
                                          "MMargin" & CStr(itr) & "|" & _
                                          "MarginAva" & CStr(itr)
            If Not (itr = maxBal) Then appBaseTopic = appBaseTopic & DELIMITER

        Next itr
        ' Row 4 column 3, the cell dragged with the FFBal topic.
        fgdDDEName.Item(4).Item(3) = appBaseTopic
    End Sub

    ''' <summary>
    ''' Chooses the conversion by field id. Bid and ask prices for all ten levels, plus high, low,
    ''' last and open, go through fromKMB with a second argument of 2. Quantities for all levels,
    ''' plus turnover F051, go through one-argument fromKMB and back to text with CStr. Name, code,
    ''' market, month, year, time and change come back as received.
    ''' </summary>
    Private Function filterKMB(ByVal fid As String, ByVal value As String) As String

        Select Case fid
            Case "F005", "F033", "F034", "F056", "F057", "F058", "F059",
                 "F060", "F061", "F062", "F006", "F035", "F036", "F063",
                 "F064", "F065", "F066", "F067", "F068", "F069", "F007",
                 "F008", "F009", "F013"
                Return fromKMB(value, 2)


            Case "F015", "F037", "F038", "F070", "F071", "F072", "F073",
                 "F074", "F075", "F076", "F016", "F039", "F040", "F077",
                 "F078", "F079", "F080", "F081", "F082", "F083", "F051"
                Return CStr(fromKMB(value))

            Case Else
                Return value
        End Select

    End Function

    ' Builds the DDE link text for the selected grid cell and starts dragging it
    Private Sub fgdForeignFutures_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgdForeignFutures.MouseDown
        ' Works from the current selection (RowSel, ColSel), not the cell under the pointer. The
        ' balance and position cells use the fixed topic FFBal or FFPos instead of a contract.
        ' spreadSheet 0 drags the mapExcel text, 1 drags the mapCalc text, and any other value
        ' starts no drag.
        Try
            If (fgdForeignFutures.RowSel = 4 And (fgdForeignFutures.ColSel = 4 Or fgdForeignFutures.ColSel = 3)) Then
                Dim Category As String
                If fgdForeignFutures.ColSel = 4 Then
                    Category = "FFPos"
                Else
                    Category = "FFBal"
                End If

                If spreadSheet = 0 Then
                    fgdForeignFutures.DoDragDrop(mapExcel(Category, fgdForeignFutures.RowSel, fgdForeignFutures.ColSel), DragDropEffects.Copy)
                ElseIf spreadSheet = 1 Then
                    fgdForeignFutures.DoDragDrop(mapCalc(Category, fgdForeignFutures.RowSel, fgdForeignFutures.ColSel), DragDropEffects.Copy)
                End If
                Exit Sub

            End If

            ' Every other cell uses the selected contract code as topic; with an empty list
            ' nothing is dragged.
            If lstContractColl.Items.Count > 0 Then
                If spreadSheet = 0 Then
                    fgdForeignFutures.DoDragDrop(mapExcel(CStr(lstContractColl.SelectedItem), fgdForeignFutures.RowSel, fgdForeignFutures.ColSel), DragDropEffects.Copy)
                ElseIf spreadSheet = 1 Then
                    fgdForeignFutures.DoDragDrop(mapCalc(CStr(lstContractColl.SelectedItem), fgdForeignFutures.RowSel, fgdForeignFutures.ColSel), DragDropEffects.Copy)
                End If
            End If
            Exit Sub

        Catch ex As Exception
            writeError("ctlForeignFutures - fgdForeignFutures_MouseDown: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the topic and formula style as the MouseDown handler does, but puts the text into this
    ''' event's drag data with Copy as the effect.
    ''' </summary>
    Private Sub fgdForeignFutures_StartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgdForeignFutures.StartDrag
        Try

            If (fgdForeignFutures.RowSel = 4 And (fgdForeignFutures.ColSel = 4 Or fgdForeignFutures.ColSel = 3)) Then
                Dim Category As String
                If fgdForeignFutures.ColSel = 4 Then
                    Category = "FFPos"
                Else
                    Category = "FFBal"
                End If

                If spreadSheet = 0 Then
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapExcel(Category, fgdForeignFutures.RowSel, fgdForeignFutures.ColSel))
                ElseIf spreadSheet = 1 Then
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapCalc(Category, fgdForeignFutures.RowSel, fgdForeignFutures.ColSel))
                End If
                Exit Sub
            End If

            If lstContractColl.Items.Count > 0 Then
                If spreadSheet = 0 Then
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapExcel(CStr(lstContractColl.SelectedItem), fgdForeignFutures.RowSel, fgdForeignFutures.ColSel))
                ElseIf spreadSheet = 1 Then
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapCalc(CStr(lstContractColl.SelectedItem), fgdForeignFutures.RowSel, fgdForeignFutures.ColSel))
                End If
            End If
            Exit Sub

        Catch ex As Exception
            writeError("ctlForeignFutures - fgdForeignFutures_StartDrag: " & ex.Message, False)
        End Try
    End Sub

    Private Sub lstContractColl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles lstContractColl.KeyPress
        Try
            ' A '.' keypress is marked handled, so the list box takes no action on it.
            If e.KeyChar = "."c Then
                e.Handled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lstContractColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstContractColl.KeyDown
        If (e.KeyCode <> Keys.Delete) Then Exit Sub

        Try
            Dim tmpIndex = lstContractColl.SelectedIndex
            Call removeItem(CStr(lstContractColl.SelectedItem))
            ' Keeps the selection at the same position, clamped to the new last item. Deleting
            ' index 2 of 3 selects index 1; deleting the only item gives Min(0, -1) = -1, which
            ' clears the selection.
            lstContractColl.SelectedIndex = Math.Min(tmpIndex, lstContractColl.Items.Count - 1)
        Catch ex As Exception
            writeError("ctlForeignFutures - lstContractColl_KeyDown: " & ex.Message, False)
        End Try
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim tmpIndex = lstContractColl.SelectedIndex
            Call removeItem(CStr(lstContractColl.SelectedItem))
            lstContractColl.SelectedIndex = Math.Min(tmpIndex, lstContractColl.Items.Count - 1)

            ' ExtendSession follows each user add, remove and search.
            ExtendSession()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Call addItem(txtCode.Text)
        ExtendSession()
    End Sub

    ''' <summary>
    ''' Adds one code. With checkContractLimit set, it enforces maxForeignFutures. A listed code is
    ''' ignored, and a code rejected by isTradableCode needs a Yes answer (the default is No). The
    ''' code is then listed, subscribed on PATSFeeder and its names pushed. Finally clears isSaved
    ''' on every path, including a refusal, a duplicate and a declined prompt.
    ''' </summary>
    Private Sub addItem(ByVal code As String)
        Try
            Dim LocRM As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ctlForeignFutures))

            ' Example: with maxForeignFutures at 20 and 20 codes listed, the message is shown and
            ' nothing is added.
            If defineListForeignFutures.Count >= maxForeignFutures And checkContractLimit Then
                Msgbox(Nothing, "Only " & CStr(maxForeignFutures) & " items in foreign futures list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            ' ArrayList.Contains compares strings exactly, so a code differing only in case counts
            ' as new.
            If Not defineListForeignFutures.Contains(code) Then
                If isTradableCode(code, 4) = False Then
                    If Msgbox(Me, LocRM.GetString("NotExistsInList"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                ' The code joins the shared list before the request, so updateCallback accepts its
                ' first update.
                defineListForeignFutures.Add(code)
                lstContractColl.Items.Add(code)
                ' Selecting the new item raises SelectedIndexChanged, which writes the code back
                ' into txtCode.
                lstContractColl.SelectedIndex = lstContractColl.Items.Count - 1

                Dim rawKey = ForeignFuturesDefaultContract.RawToCyrirelForm(code)
                If Not mSymbolColl.Contains(rawKey) Then
                    mSymbolColl.Add(rawKey, code)
                End If

                Dim colSubject = ForeignFuturesInfo.GetNameByCodes(code)
                Dim strMaetket As String = ForeignFuturesDefaultContract.GetMarketByCodes(code)
                Dim strPar() As String

                If Not ffEnableMkList.ContainsKey(strMaetket) OrElse ffEnableMkList.Item(strMaetket) = True Then
                    strPar = FFutFids
                Else
                    strPar = FFutDisableMkFids
                End If

                cDCr.request(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(code), strPar)
                cDCr2dde.request(code, False)

                If writeDBLog Then
                    ' This log entry records the feed-form key, whereas the other logging calls
                    ' record the code as entered.
                    DDESws.LogRequestContract(userID, ForeignFuturesDefaultContract.RawToCyrirelForm(code), "FFUTURES", "PATSFeeder")
                End If

                If colSubject.Count > 0 Then
                    cDCr2dde.StatusCallBack(PATSFeeder, code, CONTRACT_ENG_NAME, colSubject.Item(0))
                    cDCr2dde.StatusCallBack(PATSFeeder, code, CONTRACT_CHT_NAME, colSubject.Item(1))
                    cDCr2dde.StatusCallBack(PATSFeeder, code, CONTRACT_CHS_NAME, colSubject.Item(2))
                End If

            End If
        Catch ex As Exception
            writeError("ctlForeignFutures - addItem: " & ex.Message, False)
        Finally
            isSaved = False
        End Try
    End Sub

    ''' <summary>
    ''' Removes the code from the list box and the shared list, releases the full FFutFids list
    ''' through the feeder chosen by market, then releases it from cDCr2dde. An unlisted code still
    ''' gets both releases. mSymbolColl keeps the key, so late updates are dropped by the list check
    ''' in updateCallback.
    ''' </summary>
    Private Sub removeItem(ByVal code As String)
        Try
            lstContractColl.Items.Remove(code)
            defineListForeignFutures.Remove(code)

            If ForeignFuturesDefaultContract.GetMarketByCodes(code) = "SIMEX" Then
                cDCr.release(Me, SIMEXFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(code), FFutFids, True)
            Else
                cDCr.release(Me, PATSFeeder, ForeignFuturesDefaultContract.RawToCyrirelForm(code), FFutFids, True)
            End If

            cDCr2dde.release(code)

        Catch ex As Exception
            writeError("ctlForeignFutures - removeItem: " & ex.Message, False)
        Finally
            isSaved = False
        End Try
    End Sub

    Private Sub txtCode_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyUp
        Try
            ' Selects the list item matching the typed text after each key release; any failure is
            ' ignored.
            lstContractColl.SelectedItem = txtCode.Text
        Catch
        End Try
    End Sub

    Private Sub txtCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        Try
            ' Character 13 (Enter) is marked handled here; the code is added in txtCode_KeyDown.
            If Asc(e.KeyChar) = 13 Then
                e.Handled = True
            End If
        Catch
        End Try
    End Sub

    Private Sub txtCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub

        Call addItem(txtCode.Text)
        txtCode.Focus()
        ' The text stays selected, so the next code typed replaces it.
        txtCode.SelectAll()

        ExtendSession()
    End Sub

    Private Sub txtCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.GotFocus
        txtCode.SelectAll()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ExtendSession()
        fFFContractSearch.Show()
        fFFContractSearch.TopMost = True
        fFFContractSearch.BringToFront()
        ' Removing the handler before adding it keeps one CodeSelect subscription however often
        ' the button is clicked, so one selection calls fFFContractSearch_CodeSelect once.
        RemoveHandler fFFContractSearch.CodeSelect, AddressOf fFFContractSearch_CodeSelect
        AddHandler fFFContractSearch.CodeSelect, AddressOf fFFContractSearch_CodeSelect
    End Sub

    ''' <summary>
    ''' Only fills the text box; the code is added when the user presses Enter or Add.
    ''' </summary>
    Private Sub fFFContractSearch_CodeSelect(ByVal Code As String)
        txtCode.Text = Code
        txtCode.Focus()
    End Sub

    Private Sub lstContractColl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstContractColl.SelectedIndexChanged
        ' Keeps the text box showing the selected code; pressing Add right away targets a listed
        ' code, which addItem ignores.
        txtCode.Text = CStr(lstContractColl.SelectedItem)
    End Sub

    ''' <summary>
    ''' Checks both feeders on every tick; startWDSRecover does nothing for a feeder whose connected
    ''' flag is true.
    ''' </summary>
    Private Sub tmrCheckConnect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCheckConnect.Tick
        startWDSRecover(PATSFeeder)
        startWDSRecover(SIMEXFeeder)
    End Sub
End Class
