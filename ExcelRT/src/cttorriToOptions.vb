' A Windows Forms user control that keeps a list of contract codes, subscribes each one on
' HKFEFeed through cDCr, and republishes every incoming field to cDCr2dde under a readable item
' name taken from fid2DDE. Updates arrive in updateCallback, which posts them with BeginInvoke to
' updateFuturesOptions; that method publishes the value and, when a best bid or ask changes,
' recomputes implied volatility and greeks for the affected options. The grid fgdFuturesOptions
' serves as a template: dragging a cell yields Excel or Calc DDE formulas built from fgdDDEName
' for the selected code. The code list itself is the shared defineListLocatorriTo, which the add,
' remove, monitor and recovery paths all read or change.
#Region "Imports"
Imports C1.Win.C1FlexGrid
Imports System.Text.RegularExpressions
Imports System.Threading
#End Region

Public Class cttorriToOptions
    Inherits System.Windows.Forms.UserControl
    Implements iSetText, iRefreshList, iRequester, iDDEStringMap

#Region "Declaration"
    ''' <summary>
    ''' Signature used to post updateFuturesOptions through BeginInvoke; it must keep the same
    ''' parameters, in the same order, as that method.
    ''' </summary>
    Private Delegate Sub _updateFuturesOptions(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)

    ''' <summary>
    ''' Length of FutFids. The constructor fills each of its 34 slots, 0 to 33, and sets slot 5
    ''' last.
    ''' </summary>
    Private Const FID_COUNT As Integer = 34
    ''' <summary>
    ''' Length of MainIdxFids, the nine F-prefixed fields requested for HSI_INDEX, HHI_INDEX and
    ''' VHS_INDEX instead of FutFids.
    ''' </summary>
    Private Const FID_MAIN_IDX_COUNT As Integer = 9

    ''' <summary>
    ''' Fields requested for every non-index code. Each one has an entry in fid2DDE, which
    ''' updateFuturesOptions uses to name the published item.
    ''' </summary>
    Private FutFids(FID_COUNT - 1) As String
    Private MainIdxFids(FID_MAIN_IDX_COUNT - 1) As String
    ''' <summary>
    ''' fgdDDEName maps a grid row to a Hashtable of column to DDE item names and is built on Load.
    ''' fid2DDE maps feed field IDs to those item names and is built in the constructor.
    ''' </summary>
    Dim fgdDDEName, fid2DDE As Hashtable
    ''' <summary>
    ''' Shown in the four risk items when implied volatility or greeks cannot be computed.
    ''' </summary>
    Dim nanStr As String = "-"
    ''' <summary>
    ''' Prefix of the risk items when an option's underlying future is not in the list; the future's
    ''' code is appended.
    ''' </summary>
    Dim reqSubStr As String = "Please subscribe "
    ''' <summary>
    ''' Separates option codes from futures codes in UpdateRiskAnalysis: three characters, digits,
    ''' one word character, one digit. The pattern is unanchored. HSI20000F4 matches, but a
    ''' five-character futures code such as HSIM4 has no digits after its first three characters and
    ''' does not.
    ''' </summary>
    Dim optPattern As String = ".{3}\d+\w\d"
#End Region

#Region "Methods - Public"
    ''' <summary>
    ''' Fills both field arrays and then fid2DDE. The DDE name map is built later, on Load.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        '-------------------------------------------------------------------------------------------------
        ' The following code must be inserted after the call to InitializeComponent
        '-------------------------------------------------------------------------------------------------

        FutFids(0) = "P1"
        FutFids(1) = "P9"
        FutFids(2) = "P4"
        FutFids(3) = "P5"
        FutFids(4) = "P6"
        FutFids(6) = "P12"
        FutFids(7) = "P13"
        FutFids(8) = "P14"
        FutFids(9) = "P11"
        FutFids(10) = "P16"
        FutFids(11) = "P17"
        FutFids(12) = "P15"
        FutFids(13) = "P400"
        FutFids(14) = "P401"
        FutFids(15) = "P402"
        FutFids(16) = "P403"
        FutFids(17) = "P404"
        FutFids(18) = "P170"
        FutFids(19) = "P171"
        FutFids(20) = "P172"
        FutFids(21) = "P173"
        FutFids(22) = "P174"
        FutFids(23) = "P410"
        FutFids(24) = "P411"
        FutFids(25) = "P412"
        FutFids(26) = "P413"
        FutFids(27) = "P414"
        FutFids(28) = "P180"
        FutFids(29) = "P181"
        FutFids(30) = "P182"
        FutFids(31) = "P183"
        FutFids(32) = "P184"
        FutFids(33) = "P201"
        FutFids(5) = "P2"

        MainIdxFids(0) = "F001"
        MainIdxFids(1) = "F003"
        MainIdxFids(2) = "F009"
        MainIdxFids(3) = "F011"
        MainIdxFids(4) = "F012"
        MainIdxFids(5) = "F013"
        MainIdxFids(6) = "F017"
        MainIdxFids(7) = "F041"
        MainIdxFids(8) = "F201"

        ' Must run before the Load handler, because setDDENameMap reads its names from fid2DDE.
        setFid2DDEMap()
    End Sub

    ''' <summary>
    ''' Re-subscribes every listed code on HKFEFeed, but only while isHKFEWDSconnected is False; for
    ''' any other feeder, or while connected, it does nothing. Each code is released and then
    ''' requested again with the same field set it uses elsewhere: MainIdxFids for index codes,
    ''' FutFids for the rest. Only updateCallback sets the flag back to True, so each timer tick
    ''' repeats the full pass until a status or data update arrives.
    ''' </summary>
    Public Sub startWDSRecover(ByVal feeder As String)
        Try
            Select Case feeder
                Case HKFEFeed
                    If Not isHKFEWDSconnected Then
                        For Each item In defineListLocatorriTo
                            If item = "HSI_INDEX" OrElse item = "HHI_INDEX" OrElse item = "VHS_INDEX" Then
                                cDCr.release(Me, HKFEFeed, item, MainIdxFids, True)
                                cDCr.request(Me, HKFEFeed, item, MainIdxFids)
                            Else
                                cDCr.release(Me, HKFEFeed, item, FutFids, True)
                                cDCr.request(Me, HKFEFeed, item, FutFids)
                            End If
                            If writeDBLog Then DDESws.LogRequestContract(userID, item, "TORRITO", "HKFEFeed")
                        Next
                    End If
            End Select
        Catch ex As Exception
            ' An exception ends the pass for the remaining codes; the next tick starts again from
            ' the first code.
            writeError("Refresh - Request WDS: " + ex.Message, False)
        End Try
    End Sub


    ''' <summary>
    ''' Loads localized captions from the control's resources. When FATSUserID is set, the title
    ''' also shows it in parentheses.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim LocRM As New System.Resources.ResourceManager(GetType(cttorriToOptions))

        If String.Equals(FATSUserID, String.Empty) Then
            lblTitle.Text = LocRM.GetString("lblTitle")
        Else
            lblTitle.Text = LocRM.GetString("lblTitle") + " (" + FATSUserID + ")"
        End If
        btnAdd.Text = LocRM.GetString("btnAdd")
        btnRemove.Text = LocRM.GetString("btnRemove")
        btnSearch.Text = LocRM.GetString("btnSearch")

        Me.setFgdText(LocRM)
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from defineListLocatorriTo without subscribing anything. Selecting
    ''' index 0 fires SelectedIndexChanged, which copies the first code into txtCode.
    ''' </summary>
    Public Sub refreshList() Implements iRefreshList.refreshList
        Try
            lstContractColl.SuspendLayout()
            lstContractColl.Items.Clear()
            lstContractColl.Items.AddRange(defineListLocatorriTo.ToArray)
            If lstContractColl.Items.Count > 0 Then lstContractColl.SelectedIndex = 0
            lstContractColl.ResumeLayout()
        Catch ex As Exception
            writeError("cttorriToOptions - refreshList: " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Subscribes each code on HKFEFeed and on cDCr2dde, then pushes the stored P3 record at once
    ''' so PrevCls has a value. Requests are throttled, and count is reset after each sleep. With
    ''' pmp_batch_size 3 the pauses come before items 4, 8, 12 and so on: a first batch of three,
    ''' then batches of four.
    ''' </summary>
    Public Sub monitorAllList(ByVal list As ArrayList) Implements iRefreshList.monitorAllList
        Try
            Dim count As Integer = 0
            For Each item In list
                count += 1
                If count > pmp_batch_size Then
                    Thread.Sleep(pmp_timewait)
                    count = 0
                End If
                Select Case item
                    Case "HSI_INDEX", "HHI_INDEX", "VHS_INDEX"
                        cDCr.request(Me, HKFEFeed, item, MainIdxFids)
                    Case Else
                        cDCr.request(Me, HKFEFeed, item, FutFids)

                End Select
                cDCr2dde.request(item, False)
                If writeDBLog Then DDESws.LogRequestContract(userID, item, "TORRITO", "HKFEFeed")

                ' Index codes take their previous close from the MAINIndex feeder's record, even
                ' though their other fields are requested on HKFEFeed.
                If item = "HSI_INDEX" Then cDCr2dde.StatusCallBack(MAINIndex, "HSI_INDEX", fid2DDE.Item("P3"), cDCr.getRecord(Me, MAINIndex, "HSI_INDEX", "P3"))
                If item = "HHI_INDEX" Then cDCr2dde.StatusCallBack(MAINIndex, "HHI_INDEX", fid2DDE.Item("P3"), cDCr.getRecord(Me, MAINIndex, "HHI_INDEX", "P3"))
                If item = "VHS_INDEX" Then cDCr2dde.StatusCallBack(MAINIndex, "VHS_INDEX", fid2DDE.Item("P3"), cDCr.getRecord(Me, MAINIndex, "VHS_INDEX", "P3"))

                ' In VB the comparisons bind tighter than Not, so this holds only when item is
                ' none of the three index codes.
                If Not item = "HSI_INDEX" And Not item = "HHI_INDEX" And Not item = "VHS_INDEX" Then
                    cDCr2dde.StatusCallBack(HKFEFeed, item, fid2DDE.Item("P3"), cDCr.getRecord(Me, HKFEFeed, item, "P3"))
                End If
            Next
        Catch ex As Exception
            writeError("cttorriToOptions - monitorAllList: " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same throttling as monitorAllList. Codes are released but stay in
    ''' defineListLocatorriTo.
    ''' </summary>
    Public Sub unMonitorAllList(ByVal list As ArrayList) Implements iRefreshList.unMonitorAllList
        Try
            Dim count As Integer = 0
            For Each item In list
                count += 1
                If count > pmp_batch_size Then
                    Thread.Sleep(pmp_timewait)
                    count = 0
                End If

                Select Case item
                    Case "HSI_INDEX", "HHI_INDEX", "VHS_INDEX"
                        ' An index code must be released with MainIdxFids, the field set it was
                        ' requested with.
                        cDCr.release(Me, HKFEFeed, item, MainIdxFids, True)
                    Case Else
                        cDCr.release(Me, HKFEFeed, item, FutFids, True)
                End Select
                cDCr2dde.release(item)
            Next
        Catch ex As Exception
            writeError("cttorriToOptions - unMonitorAllList: " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Calls cDCr.Resubscribe for each code with the field set used to request it. There is no
    ''' throttling, cDCr2dde is not touched and the list is not changed.
    ''' </summary>
    Public Sub ResubscribeAllList(ByVal list As ArrayList)
        Try
            For Each item In list
                Select Case item
                    Case "HSI_INDEX", "HHI_INDEX", "VHS_INDEX"
                        cDCr.Resubscribe(Me, HKFEFeed, item, MainIdxFids)
                    Case Else
                        cDCr.Resubscribe(Me, HKFEFeed, item, FutFids)
                End Select
            Next
        Catch ex As Exception
            writeError("cttorriToOptions - ResubscribeAllList: " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Calc formula text for grid cell (row, col) and key. DELIMITER splits the stored
    ''' names into rows, and '|' splits each row into tab-separated cells. Row 0, column 3 holds
    ''' ExpiryYear|ExpiryMonth|ExpiryDay, which gives three =DDE(app;key;name) formulas joined by
    ''' tabs plus one trailing CRLF. An empty cell gives an empty string. fgdDDEName must already
    ''' have been built on Load.
    ''' </summary>
    Public Function mapCalc(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapCalc
        Dim sbFid As New System.Text.StringBuilder

        Dim strDDE As String = fgdDDEName.Item(row).Item(col)
        If strDDE.Length > 0 Then
            ' Both separators are turned into Chr(4) so that a single-character Split handles
            ' them.
            strDDE = strDDE.Replace(DELIMITER, Chr(4))
            Dim arrDDE() As String = strDDE.Split(Chr(4))
            For Each strS In arrDDE
                strDDE = strS
                strDDE = strDDE.Replace("|", Chr(4))
                For Each strT In strDDE.Split(Chr(4))
                    sbFid.Append("=DDE(""" & DDE_App_Name & """;""" & key & """;""" & strT & """)")
                    sbFid.Append(vbTab)
                Next
                ' Drops the tab left after the last cell of the row.
                sbFid.Remove(sbFid.Length - vbTab.Length, vbTab.Length)
                sbFid.Append(vbCrLf)
            Next
            ' With several rows the final CRLF is removed; with a single row it is kept. Row 4
            ' gives two lines of ten formulas: prices, then quantities.
            If arrDDE.Length > 1 Then
                sbFid.Remove(sbFid.Length - vbCrLf.Length, vbCrLf.Length)
            End If
        End If
        Return sbFid.ToString
    End Function

    ''' <summary>
    ''' Splits the stored names exactly as mapCalc does but writes Excel DDE references of the form
    ''' =app|key!name. A key containing '/' is wrapped in single quotes as =app|'key'!name; any
    ''' other key is written bare.
    ''' </summary>
    Public Function mapExcel(ByVal key As String, ByVal row As Integer, ByVal col As Integer) As String Implements iDDEStringMap.mapExcel
        Dim sbFid As New System.Text.StringBuilder
        Dim strDDE As String = fgdDDEName.Item(row).Item(col)
        If strDDE.Length > 0 Then
            strDDE = strDDE.Replace(DELIMITER, Chr(4))
            Dim arrDDE() As String = strDDE.Split(Chr(4))
            For Each strS In arrDDE
                strDDE = strS
                strDDE = strDDE.Replace("|", Chr(4))
                For Each strT In strDDE.Split(Chr(4))
                    If key.IndexOf("/") >= 0 Then
                        sbFid.Append("=" & DDE_App_Name & "|'" & key & "'!" & strT)
                    Else
                        sbFid.Append("=" & DDE_App_Name & "|" & key & "!" & strT)
                    End If
                    sbFid.Append(vbTab)
                Next
                sbFid.Remove(sbFid.Length - vbTab.Length, vbTab.Length)
                sbFid.Append(vbCrLf)
            Next
            If arrDDE.Length > 1 Then
                sbFid.Remove(sbFid.Length - vbCrLf.Length, vbCrLf.Length)
            End If
        End If
        Return sbFid.ToString
    End Function

    ''' <summary>
    ''' Filters and routes one feed update. An empty value becomes "0", and updates for codes not in
    ''' defineListLocatorriTo are dropped unless the key is STATUS. A STATUS update from HKFEFeed
    ''' only sets the connection flag from fid ("1" means connected, anything else disconnected),
    ''' reports it as System/H_Status and refreshes the main status bar; it is never posted. Any
    ''' other update marks the feed connected if it was not, which stops startWDSRecover from
    ''' re-requesting.
    ''' </summary>
    Public Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String) Implements iRequester.updateCallback
        Try
            If Me.IsDisposed Then Exit Sub
            If IsNothing(Me.Handle) Then Exit Sub

            If value.Equals("") Then
                value = "0"
            End If
            'to check the StatusCallBack isHKFEWDSconnected
            If Not defineListLocatorriTo.Contains(key) And Not key = "STATUS" Then Exit Sub
            If key = "STATUS" AndAlso feeder = HKFEFeed Then
                If fid = "1" Then
                    isHKFEWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "H_Status", "connected")
                Else
                    isHKFEWDSconnected = False
                    cDCr2dde.StatusCallBack(Nothing, "System", "H_Status", "disconnected")
                End If
                fMain.sbMain.Refresh()
                Exit Sub
            Else
                If Not isHKFEWDSconnected Then
                    isHKFEWDSconnected = True
                    cDCr2dde.StatusCallBack(Nothing, "System", "H_Status", "connected")
                    fMain.sbMain.Refresh()
                End If
            End If

            ' The array holds the values in the parameter order of _updateFuturesOptions.
            Dim objPara() As Object = {feeder, key, fid, value}
            ' BeginInvoke needs the control's handle.
            Me.BeginInvoke(New _updateFuturesOptions(AddressOf updateFuturesOptions), objPara)
        Catch ex As Exception
            writeError("cttorriToOptions - updateCallback: " + ex.Message, False)
        End Try

    End Sub

    ''' <summary>
    ''' Called through BeginInvoke from updateCallback. Unless useKMB is set, price and quantity
    ''' fields pass through filterKMB; the value is then published under the name fid2DDE gives the
    ''' field, so an F-prefixed index field lands on the same item as its P-prefixed counterpart. A
    ''' change in P400 or P410, the level-1 bid and ask prices, triggers UpdateRiskAnalysis for the
    ''' code.
    ''' </summary>
    Public Sub updateFuturesOptions(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String)
        Try
            If Me.IsDisposed Then Exit Sub
            If IsNothing(cDCr2dde) Then Exit Sub
            If Not useKMB Then value = filterKMB(fid, value, feeder)

            cDCr2dde.StatusCallBack(feeder, key, fid2DDE.Item(fid), value)

            If String.Equals(fid, "P400") OrElse String.Equals(fid, "P410") Then
                UpdateRiskAnalysis(feeder, key)
            End If
        Catch ex As Exception
            writeError("cttorriToOptions - updateFuturesOptions - " + ex.Message, False)
        End Try
    End Sub


#End Region 'Methods - Public

#Region "Methods - Friend"
    ''' <summary>
    ''' Entry points for other parts of the program. They follow the same path as the Add and Remove
    ''' buttons, including the limit and confirmation checks in addItem, but do not call
    ''' ExtendSession.
    ''' </summary>
    Friend Sub AddCode(ByVal code As String)
        addItem(code)
    End Sub

    Friend Sub RemoveCode(ByVal code As String)
        removeItem(code)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Builds fgdDDEName, so drag formulas are available only once the control has loaded. The
    ''' test-server flag gives the control its own background color.
    ''' </summary>
    Private Sub cttorriToOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If TORRITO_Test_Server = True Then
            Me.BackColor = Color.FromArgb(255, 192, 128)
        Else
            Me.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If

        setDDENameMap()

        txtCode.Focus()
    End Sub

    ''' <summary>
    ''' Writes localized captions into the template grid. With RestrictCols and AllowMerging set on
    ''' a row, adjacent cells holding the same text display as one, so a caption that spans columns
    ''' is written to every cell of its range. The layout must match setDDENameMap cell for cell:
    ''' row 0 code, name and expiry; rows 1 to 3 prices; row 4 the depth table; rows 5 to 8 the
    ''' levels; row 9 risk; row 10 positions, balance and timestamp.
    ''' </summary>
    Private Sub setFgdText(ByVal LocRM As System.Resources.ResourceManager)
        Dim rng As CellRange

        fgdFuturesOptions.SuspendLayout()
        fgdFuturesOptions.AllowMerging = AllowMergingEnum.RestrictCols

        fgdFuturesOptions.Item(0, 0) = LocRM.GetString("fgdContractCode")
        rng = fgdFuturesOptions.GetCellRange(0, 1, 0, 2)
        rng.Data = LocRM.GetString("fgdContractName")
        rng = fgdFuturesOptions.GetCellRange(0, 3, 0, 4)
        rng.Data = LocRM.GetString("fgdExpiryDate")
        fgdFuturesOptions.Rows(0).AllowMerging = True

        rng = fgdFuturesOptions.GetCellRange(1, 0, 1, 1)
        rng.Data = LocRM.GetString("fgdPreviousClose")
        fgdFuturesOptions.Rows(1).AllowMerging = True

        fgdFuturesOptions.Item(1, 2) = LocRM.GetString("fgdOpen")
        fgdFuturesOptions.Item(1, 3) = LocRM.GetString("fgdHigh")
        fgdFuturesOptions.Item(1, 4) = LocRM.GetString("fgdLow")

        rng = fgdFuturesOptions.GetCellRange(2, 0, 2, 1)
        rng.Data = LocRM.GetString("fgdLastPrice")
        rng = fgdFuturesOptions.GetCellRange(2, 3, 2, 4)
        rng.Data = LocRM.GetString("fgdTurnover")
        fgdFuturesOptions.Rows(2).AllowMerging = True

        rng = fgdFuturesOptions.GetCellRange(3, 0, 3, 1)
        rng.Data = LocRM.GetString("fgdLastQty")
        rng = fgdFuturesOptions.GetCellRange(3, 3, 3, 4)
        rng.Data = LocRM.GetString("fgdSettlePrice")
        fgdFuturesOptions.Rows(3).AllowMerging = True

        ' Row 4 spans all five columns and matches its single depth-table DDE entry.
        rng = fgdFuturesOptions.GetCellRange(4, 0, 4, 4)
        rng.Data = LocRM.GetString("fgdBidAskTable")
        fgdFuturesOptions.Rows(4).AllowMerging = True

        fgdFuturesOptions.Item(5, 0) = LocRM.GetString("fgdB1Price")
        fgdFuturesOptions.Item(5, 1) = LocRM.GetString("fgdB2Price")
        fgdFuturesOptions.Item(5, 2) = LocRM.GetString("fgdB3Price")
        fgdFuturesOptions.Item(5, 3) = LocRM.GetString("fgdB4Price")
        fgdFuturesOptions.Item(5, 4) = LocRM.GetString("fgdB5Price")
        fgdFuturesOptions.Item(6, 0) = LocRM.GetString("fgdB1Qty")
        fgdFuturesOptions.Item(6, 1) = LocRM.GetString("fgdB2Qty")
        fgdFuturesOptions.Item(6, 2) = LocRM.GetString("fgdB3Qty")
        fgdFuturesOptions.Item(6, 3) = LocRM.GetString("fgdB4Qty")
        fgdFuturesOptions.Item(6, 4) = LocRM.GetString("fgdB5Qty")
        fgdFuturesOptions.Item(7, 0) = LocRM.GetString("fgdA1Price")
        fgdFuturesOptions.Item(7, 1) = LocRM.GetString("fgdA2Price")
        fgdFuturesOptions.Item(7, 2) = LocRM.GetString("fgdA3Price")
        fgdFuturesOptions.Item(7, 3) = LocRM.GetString("fgdA4Price")
        fgdFuturesOptions.Item(7, 4) = LocRM.GetString("fgdA5Price")
        fgdFuturesOptions.Item(8, 0) = LocRM.GetString("fgdA1Qty")
        fgdFuturesOptions.Item(8, 1) = LocRM.GetString("fgdA2Qty")
        fgdFuturesOptions.Item(8, 2) = LocRM.GetString("fgdA3Qty")
        fgdFuturesOptions.Item(8, 3) = LocRM.GetString("fgdA4Qty")
        fgdFuturesOptions.Item(8, 4) = LocRM.GetString("fgdA5Qty")

        rng = fgdFuturesOptions.GetCellRange(10, 3, 10, 4)
        rng.Data = LocRM.GetString("fgdTimestamp")
        fgdFuturesOptions.Rows(10).AllowMerging = True

        fgdFuturesOptions.Item(10, 0) = LocRM.GetString("fgdPositions")
        fgdFuturesOptions.Item(10, 1) = LocRM.GetString("fgdBalance")


        fgdFuturesOptions.Item(9, 0) = LocRM.GetString("fgdImVol")
        fgdFuturesOptions.Item(9, 1) = LocRM.GetString("fgdDelta")
        fgdFuturesOptions.Item(9, 2) = LocRM.GetString("fgdGamma")
        fgdFuturesOptions.Item(9, 3) = LocRM.GetString("fgdVega")
        fgdFuturesOptions.Item(9, 4) = LocRM.GetString("fgdOpenIns")


        fgdFuturesOptions.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Maps each field ID to the item name published to cDCr2dde and used in the DDE formulas. Z701
    ''' to Z704 are never requested from the feed; UpdateRiskAnalysis publishes them itself. P3 is
    ''' not in FutFids, but monitorAllList and addItem read its stored record to seed PrevCls.
    ''' </summary>
    Private Sub setFid2DDEMap()
        fid2DDE = New Hashtable(FID_COUNT)

        fid2DDE("P1") = "Code"
        fid2DDE("P9") = "FuturesName"
        fid2DDE("P4") = "ExpiryYear"
        fid2DDE("P5") = "ExpiryMonth"
        fid2DDE("P6") = "ExpiryDay"
        fid2DDE("P3") = "PrevCls"
        fid2DDE("P12") = "OpenPrice"
        fid2DDE("P13") = "HighPrice"
        fid2DDE("P14") = "LowPrice"
        fid2DDE("P11") = "LastPrice"
        fid2DDE("P16") = "LastQty"
        fid2DDE("P17") = "Turnover"
        fid2DDE("P15") = "SettlePrice"
        fid2DDE("P400") = "B1Price"
        fid2DDE("P401") = "B2Price"
        fid2DDE("P402") = "B3Price"
        fid2DDE("P403") = "B4Price"
        fid2DDE("P404") = "B5Price"
        fid2DDE("P170") = "B1Qty"
        fid2DDE("P171") = "B2Qty"
        fid2DDE("P172") = "B3Qty"
        fid2DDE("P173") = "B4Qty"
        fid2DDE("P174") = "B5Qty"
        fid2DDE("P410") = "A1Price"
        fid2DDE("P411") = "A2Price"
        fid2DDE("P412") = "A3Price"
        fid2DDE("P413") = "A4Price"
        fid2DDE("P414") = "A5Price"
        fid2DDE("P180") = "A1Qty"
        fid2DDE("P181") = "A2Qty"
        fid2DDE("P182") = "A3Qty"
        fid2DDE("P183") = "A4Qty"
        fid2DDE("P184") = "A5Qty"
        fid2DDE("P201") = "TimeStamp"
        fid2DDE("P2") = "OpenInrst"

        fid2DDE("Z701") = "Volatility"
        fid2DDE("Z702") = "RiskDelta"
        fid2DDE("Z703") = "Gamma"
        fid2DDE("Z704") = "Vega"

        ' Index fields reuse the futures names, so index and futures codes share one grid layout
        ' and one set of items. F041 takes the P14 name, LowPrice.
        fid2DDE("F001") = fid2DDE("P1")
        fid2DDE("F003") = fid2DDE("P3")
        fid2DDE("F009") = fid2DDE("P9")
        fid2DDE("F011") = fid2DDE("P11")
        fid2DDE("F012") = fid2DDE("P12")
        fid2DDE("F013") = fid2DDE("P13")
        fid2DDE("F017") = fid2DDE("P17")
        fid2DDE("F041") = fid2DDE("P14")
        fid2DDE("F201") = fid2DDE("P201")
    End Sub


    ''' <summary>
    ''' Fills fgdDDEName with the item names behind each grid cell, in the layout setFgdText labels.
    ''' Every cell starts as "", so mapCalc and mapExcel return an empty string for cells with no
    ''' data. The grid needs at least 11 rows and 5 columns, because rows up to 10 and columns up to
    ''' 4 are written.
    ''' </summary>
    Private Sub setDDENameMap()
        Dim strFid, strDDE As String
        strFid = ""
        Dim i, j As Integer

        Dim MaxCols As Object

        fgdDDEName = New Hashtable(fgdFuturesOptions.Rows.Count)

        For i = 0 To fgdFuturesOptions.Rows.Count - 1
            fgdDDEName.Item(i) = New Hashtable(fgdFuturesOptions.Cols.Count)
            For j = 0 To fgdFuturesOptions.Cols.Count - 1
                fgdDDEName.Item(i)(j) = ""
            Next
        Next

        ' format style
        fgdDDEName.Item(0)(0) = fid2DDE("P1")
        ' Merged cells share one entry, so dragging either half gives the same formula.
        fgdDDEName.Item(0)(1) = fid2DDE("P9")
        fgdDDEName.Item(0)(2) = fid2DDE("P9")

        ' Three names joined by '|' become three side-by-side formulas in a single row.
        strDDE = fid2DDE("P4") & "|" & _
            fid2DDE("P5") & "|" & _
            fid2DDE("P6")
        fgdDDEName.Item(0)(3) = strDDE
        fgdDDEName.Item(0)(4) = strDDE

        strDDE = fid2DDE("P3")
        fgdDDEName.Item(1)(0) = strDDE
        fgdDDEName.Item(1)(1) = strDDE
        fgdDDEName.Item(1)(2) = fid2DDE("P12")
        fgdDDEName.Item(1)(3) = fid2DDE("P13")
        fgdDDEName.Item(1)(4) = fid2DDE("P14")

        strDDE = fid2DDE("P11")
        fgdDDEName.Item(2)(0) = strDDE
        fgdDDEName.Item(2)(1) = strDDE
        strDDE = fid2DDE("P17")
        fgdDDEName.Item(2)(3) = strDDE
        fgdDDEName.Item(2)(4) = strDDE

        strDDE = fid2DDE("P16")
        fgdDDEName.Item(3)(0) = strDDE
        fgdDDEName.Item(3)(1) = strDDE
        strDDE = fid2DDE("P15")
        fgdDDEName.Item(3)(3) = strDDE
        fgdDDEName.Item(3)(4) = strDDE

        ' Bid prices run from level 5 down to level 1, then ask prices from level 1 up to 5, so
        ' the best bid and best ask sit next to each other in the middle. DELIMITER starts a
        ' second row of quantities in the same order.
        strDDE = fid2DDE("P404") & "|" & _
        fid2DDE("P403") & "|" & _
        fid2DDE("P402") & "|" & _
        fid2DDE("P401") & "|" & _
        fid2DDE("P400") & "|" & _
        fid2DDE("P410") & "|" & _
        fid2DDE("P411") & "|" & _
        fid2DDE("P412") & "|" & _
        fid2DDE("P413") & "|" & _
        fid2DDE("P414") & DELIMITER
        strDDE = strDDE & (fid2DDE("P174") & "|" & _
        fid2DDE("P173") & "|" & _
        fid2DDE("P172") & "|" & _
        fid2DDE("P171") & "|" & _
        fid2DDE("P170") & "|" & _
        fid2DDE("P180") & "|" & _
        fid2DDE("P181") & "|" & _
        fid2DDE("P182") & "|" & _
        fid2DDE("P183") & "|" & _
        fid2DDE("P184"))
        fgdDDEName.Item(4)(0) = strDDE
        fgdDDEName.Item(4)(1) = strDDE
        fgdDDEName.Item(4)(2) = strDDE
        fgdDDEName.Item(4)(3) = strDDE
        fgdDDEName.Item(4)(4) = strDDE

        ' In rows 5 to 8 each cell holds one level, with level 1 in column 0.
        fgdDDEName.Item(5)(0) = fid2DDE("P400")
        fgdDDEName.Item(5)(1) = fid2DDE("P401")
        fgdDDEName.Item(5)(2) = fid2DDE("P402")
        fgdDDEName.Item(5)(3) = fid2DDE("P403")
        fgdDDEName.Item(5)(4) = fid2DDE("P404")

        fgdDDEName.Item(6)(0) = fid2DDE("P170")
        fgdDDEName.Item(6)(1) = fid2DDE("P171")
        fgdDDEName.Item(6)(2) = fid2DDE("P172")
        fgdDDEName.Item(6)(3) = fid2DDE("P173")
        fgdDDEName.Item(6)(4) = fid2DDE("P174")

        fgdDDEName.Item(7)(0) = fid2DDE("P410")
        fgdDDEName.Item(7)(1) = fid2DDE("P411")
        fgdDDEName.Item(7)(2) = fid2DDE("P412")
        fgdDDEName.Item(7)(3) = fid2DDE("P413")
        fgdDDEName.Item(7)(4) = fid2DDE("P414")

        fgdDDEName.Item(8)(0) = fid2DDE("P180")
        fgdDDEName.Item(8)(1) = fid2DDE("P181")
        fgdDDEName.Item(8)(2) = fid2DDE("P182")
        fgdDDEName.Item(8)(3) = fid2DDE("P183")
        fgdDDEName.Item(8)(4) = fid2DDE("P184")

        fgdDDEName.Item(10)(3) = fid2DDE("P201")
        fgdDDEName.Item(10)(4) = fid2DDE("P201")

        ' Position block, dragged with key FutPos. i runs from 0 to 49, giving 50 rows of eight
        ' names such as Code0|Bid0|...|PL0. Rows are separated by DELIMITER, with none after the
        ' last.
        strFid = ""
        MaxCols = 49
        For i = 0 To MaxCols
            strFid = strFid & "Code" & i & "|Bid" & i & "|Ask" & i & "|Net" & i & "|Bought" & i & "|Sold" & i & "|NetP" & i & "|PL" & i
            If i <> MaxCols Then strFid = strFid & DELIMITER
        Next
        fgdDDEName.Item(10)(0) = strFid

        ' Balance block, dragged with key FutBal. i runs from 0 to 5, giving 6 rows of eight
        ' names.
        strFid = ""
        MaxCols = 5
        For i = 0 To MaxCols
            strFid = strFid & "Curr" & i & "|Cheque" & i & "|FundTrf" & i & "|Balance" & i & "|Unrealised" & i & "|Allowance" & i & "|DTFactor" & i & "|Margin" & i
            If i <> MaxCols Then strFid = strFid & DELIMITER
        Next
        fgdDDEName.Item(10)(1) = strFid

        ' Row 9 holds the computed risk items and open interest (P2).
        fgdDDEName.Item(9)(0) = fid2DDE("Z701")
        fgdDDEName.Item(9)(1) = fid2DDE("Z702")
        fgdDDEName.Item(9)(2) = fid2DDE("Z703")
        fgdDDEName.Item(9)(3) = fid2DDE("Z704")
        fgdDDEName.Item(9)(4) = fid2DDE("P2")
    End Sub

    ''' <summary>
    ''' Passes the listed price and quantity fields through fromKMB, adding an argument of 2 when
    ''' the feeder is MAINIndex. Every other field, including the F-prefixed index fields and the
    ''' timestamp, is returned unchanged.
    ''' </summary>
    Private Function filterKMB(ByVal fid As String, ByVal value As String, ByVal feeder As String) As String
        Select Case fid
            Case "P3", "P12", "P13", "P14", "P11", "P16", "P17", "P15", _
                 "P400", "P401", "P402", "P403", "P404", _
                 "P170", "P171", "P172", "P173", "P174", _
                 "P410", "P411", "P412", "P413", "P414", _
                 "P180", "P181", "P182", "P183", "P184"
                If feeder = MAINIndex Then
                    Return fromKMB(value, 2)
                Else
                    Return fromKMB(value)
                End If
            Case Else
                Return value
        End Select
    End Function


    ''' <summary>
    ''' Starts a copy drag carrying the formula text for the selected cell. In row 10, columns 0 and
    ''' 1 are account blocks and always use the keys FutPos and FutBal. Every other cell uses the
    ''' code selected in the list and does nothing when the list is empty. spreadSheet 0 picks
    ''' mapExcel and 1 picks mapCalc; any other value starts no drag.
    ''' </summary>
    Private Sub fgdFuturesOptions_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgdFuturesOptions.MouseDown
        Try
            If fgdFuturesOptions.RowSel = 10 AndAlso (fgdFuturesOptions.ColSel = 0 OrElse fgdFuturesOptions.ColSel = 1) Then
                Dim key As String
                If fgdFuturesOptions.ColSel = 0 Then
                    key = "FutPos"
                Else
                    key = "FutBal"
                End If
                If spreadSheet = 0 Then
                    fgdFuturesOptions.DoDragDrop(mapExcel(key, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel), DragDropEffects.Copy)
                ElseIf spreadSheet = 1 Then
                    fgdFuturesOptions.DoDragDrop(mapCalc(key, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel), DragDropEffects.Copy)
                End If
            Else
                If lstContractColl.Items.Count > 0 Then
                    If spreadSheet = 0 Then
                        fgdFuturesOptions.DoDragDrop(mapExcel(lstContractColl.SelectedItem, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel), DragDropEffects.Copy)
                    ElseIf spreadSheet = 1 Then
                        fgdFuturesOptions.DoDragDrop(mapCalc(lstContractColl.SelectedItem, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel), DragDropEffects.Copy)
                    End If
                End If
            End If
        Catch ex As Exception
            writeError("cttorriToOptions - fgdFuturesOptions_MouseDown: " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the key and formula builder as MouseDown does, but sets the effect and data on this
    ''' drag event instead of starting a new drag.
    ''' </summary>
    Private Sub fgdFuturesOptions_StartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles fgdFuturesOptions.StartDrag
        Try
            If fgdFuturesOptions.RowSel = 10 AndAlso (fgdFuturesOptions.ColSel = 0 OrElse fgdFuturesOptions.ColSel = 1) Then
                Dim key As String
                If fgdFuturesOptions.ColSel = 0 Then
                    key = "FutPos"
                Else
                    key = "FutBal"
                End If
                If spreadSheet = 0 Then
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapExcel(key, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel))
                ElseIf spreadSheet = 1 Then
                    e.Effect = DragDropEffects.Copy
                    e.Data.SetData(mapCalc(key, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel))
                End If

            Else
                If lstContractColl.Items.Count > 0 Then
                    If spreadSheet = 0 Then
                        e.Effect = DragDropEffects.Copy
                        e.Data.SetData(mapExcel(lstContractColl.SelectedItem, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel))
                    ElseIf spreadSheet = 1 Then
                        e.Effect = DragDropEffects.Copy
                        e.Data.SetData(mapCalc(lstContractColl.SelectedItem, fgdFuturesOptions.RowSel, fgdFuturesOptions.ColSel))
                    End If
                End If
            End If
        Catch ex As Exception
            writeError("cttorriToOptions - fgdFuturesOptions_StartDrag: " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Swallows '.' keystrokes in the list box.
    ''' </summary>
    Private Sub lstContractColl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstContractColl.KeyPress
        Try
            If e.KeyChar = "."c Then e.Handled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Delete removes the selected code and reselects the same index, or the new last item. For
    ''' example, removing index 2 of 3 leaves 2 items and selects Min(2, 1) = 1. When the list
    ''' empties, Min gives -1 and nothing is selected.
    ''' </summary>
    Private Sub lstContractColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstContractColl.KeyDown
        If e.KeyCode = Keys.Delete Then
            Try
                Dim indexBack As Integer = lstContractColl.SelectedIndex
                removeItem(lstContractColl.SelectedItem)
                lstContractColl.SelectedIndex = Math.Min(indexBack, lstContractColl.Items.Count - 1)
            Catch ex As Exception
                writeError("cttorriToOptions - lstContractColl_KeyDown: " + ex.Message, False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected code as the Delete key does, then calls ExtendSession; any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            Dim indexBack As Integer = lstContractColl.SelectedIndex
            removeItem(lstContractColl.SelectedItem)
            lstContractColl.SelectedIndex = Math.Min(indexBack, lstContractColl.Items.Count - 1)

            ExtendSession()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds whatever is in txtCode; addItem performs all the checks.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        addItem(txtCode.Text)
        ExtendSession()
    End Sub

    ''' <summary>
    ''' Adds one code to defineListLocatorriTo and the list box, subscribes it and seeds its
    ''' previous close, the same per-code steps monitorAllList takes. It stops when
    ''' checkContractLimit is set and the list already holds maxFutures codes. A duplicate is
    ''' skipped silently, and a code rejected by isTradableCode prompts a question with No as the
    ''' default, unless it is an index code. isSaved is cleared in Finally, so a refused or
    ''' duplicate add also marks the list unsaved.
    ''' </summary>
    Private Sub addItem(ByVal code As String)
        Try
            Dim LocRM As New System.Resources.ResourceManager(GetType(cttorriToOptions))

            ' And, not AndAlso: both sides are evaluated, but the warning shows only when both are
            ' true.
            If defineListLocatorriTo.Count >= maxFutures And checkContractLimit Then
                Msgbox(Nothing, "Only " & maxFutures & " items in local futures list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Return
            End If
            If defineListLocatorriTo.Contains(code) Then Return
            If Not isTradableCode(code, 3) AndAlso Not (code = "HSI_INDEX" Or code = "HHI_INDEX" Or code = "VHS_INDEX") Then
                If Msgbox(Me, LocRM.GetString("NotExistsInList"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' The code must be in defineListLocatorriTo before the request, because
            ' updateCallback drops ticks for codes not in it.
            defineListLocatorriTo.Add(code)
            lstContractColl.Items.Add(code)
            ' Selecting the new item copies it back into txtCode through SelectedIndexChanged.
            lstContractColl.SelectedIndex = lstContractColl.Items.Count - 1

            If code = "HSI_INDEX" OrElse code = "HHI_INDEX" OrElse code = "VHS_INDEX" Then
                cDCr.request(Me, HKFEFeed, code, MainIdxFids)
            Else
                cDCr.request(Me, HKFEFeed, code, FutFids)
            End If
            cDCr2dde.request(code, False)
            If writeDBLog Then DDESws.LogRequestContract(userID, code, "TORRITO", "HKFEFeed")

            ' Index codes seed PrevCls from the MAINIndex record; all other codes from HKFEFeed.
            If code = "HSI_INDEX" Then cDCr2dde.StatusCallBack(MAINIndex, "HSI_INDEX", fid2DDE.Item("P3"), cDCr.getRecord(Me, MAINIndex, "HSI_INDEX", "P3"))
            If code = "HHI_INDEX" Then cDCr2dde.StatusCallBack(MAINIndex, "HHI_INDEX", fid2DDE.Item("P3"), cDCr.getRecord(Me, MAINIndex, "HHI_INDEX", "P3"))
            If code = "VHS_INDEX" Then cDCr2dde.StatusCallBack(MAINIndex, "VHS_INDEX", fid2DDE.Item("P3"), cDCr.getRecord(Me, MAINIndex, "VHS_INDEX", "P3"))
            If Not code = "HSI_INDEX" And Not code = "HHI_INDEX" And Not code = "VHS_INDEX" Then
                cDCr2dde.StatusCallBack(HKFEFeed, code, fid2DDE.Item("P3"), cDCr.getRecord(Me, HKFEFeed, code, "P3"))
            End If
        Catch ex As Exception
            writeError("cttorriToOptions - addItem: " + ex.Message, False)
        Finally
            isSaved = False
        End Try
    End Sub

    ''' <summary>
    ''' Removes the code from the list box and defineListLocatorriTo before releasing it, so
    ''' updateCallback drops any update that still arrives for it. The release uses the field set
    ''' the code was requested with. isSaved is cleared even when the code was not listed.
    ''' </summary>
    Private Sub removeItem(ByVal code As String)
        Try
            lstContractColl.Items.Remove(code)
            defineListLocatorriTo.Remove(code)

            If code = "HSI_INDEX" OrElse code = "HHI_INDEX" OrElse code = "VHS_INDEX" Then
                cDCr.release(Me, HKFEFeed, code, MainIdxFids, True)
            Else
                cDCr.release(Me, HKFEFeed, code, FutFids, True)
            End If
            cDCr2dde.release(code)
        Catch ex As Exception
            writeError("cttorriToOptions - removeItem: " + ex.Message, False)
        Finally
            isSaved = False
        End Try
    End Sub


    Private Sub txtCode_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyUp
        Try
            ' Selects the list entry whose text equals what was typed.
            lstContractColl.SelectedItem = txtCode.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCode.KeyPress
        Try
            ' Enter is acted on in KeyDown; marking its character handled keeps it out of the text
            ' box.
            If e.KeyChar = ChrW(13) Then e.Handled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enter adds the typed code, then selects the text so the next code replaces it.
    ''' </summary>
    Private Sub txtCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            addItem(txtCode.Text)
            txtCode.Focus()
            txtCode.SelectAll()
            ExtendSession()
        End If
    End Sub

    Private Sub txtCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.GotFocus
        txtCode.SelectAll()
    End Sub

    ''' <summary>
    ''' Shows the search form on top. The handler is removed before it is added, so repeated clicks
    ''' leave exactly one CodeSelect subscription from this control.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ExtendSession()

        fLFContractSearch.Show()
        fLFContractSearch.TopMost = True
        fLFContractSearch.BringToFront()
        RemoveHandler fLFContractSearch.CodeSelect, AddressOf fLFContractSearch_CodeSelect
        AddHandler fLFContractSearch.CodeSelect, AddressOf fLFContractSearch_CodeSelect
    End Sub

    ''' <summary>
    ''' Only fills txtCode; the code is added when the user presses Enter or Add.
    ''' </summary>
    Private Sub fLFContractSearch_CodeSelect(ByVal Code As String)

        Me.txtCode.Text = Code
        txtCode.Focus()

    End Sub

    Private Sub lstContractColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstContractColl.SelectedIndexChanged
        ' Mirrors the selection into txtCode; together with txtCode_KeyUp this keeps the box and
        ' the list in step in both directions.
        Me.txtCode.Text = lstContractColl.SelectedItem
    End Sub

    ''' <summary>
    ''' Periodic recovery; startWDSRecover does nothing while the feed is marked connected.
    ''' </summary>
    Private Sub tmrCheckConnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckConnect.Tick
        startWDSRecover(HKFEFeed)
    End Sub

    ''' <summary>
    ''' Recomputes implied volatility, delta, gamma and vega after a best bid or ask change. An
    ''' option key recalculates only that option against its underlying future. A futures key
    ''' recalculates every listed option whose code fits the pattern derived from it. Underlying and
    ''' option both use mid prices, e.g. bid 100 and ask 102 give 101. Each affected option gets
    ''' four values, or nanStr when prices are missing or not positive, or the subscribe message
    ''' when the underlying is not listed.
    ''' </summary>
    Private Sub UpdateRiskAnalysis(ByVal feeder As String, ByVal key As String)
        Try
            Dim lstCodesToBeCalc As New ArrayList

            Dim underlying As String
            If Regex.IsMatch(key, optPattern) Then
                underlying = GetUnderlyingContract(key)
                lstCodesToBeCalc.Add(key)
            Else
                underlying = key
                Dim patt As String = GetOptContractPatternFromFutContract(key)
                If Not String.Equals(patt, String.Empty) Then
                    For Each s As String In lstContractColl.Items
                        If Regex.IsMatch(s, patt) Then
                            lstCodesToBeCalc.Add(s)
                        End If
                    Next
                End If
            End If

            If lstContractColl.Items.Contains(underlying) Then
                Dim undAsk, undBid As Double
                Try
                    ' A missing or non-numeric record makes CDbl throw; both prices then fall back
                    ' to 0, which the next check treats as unavailable.
                    undBid = CDbl(cDCr.getRecord(Nothing, HKFEFeed, underlying, "P400"))
                    undAsk = CDbl(cDCr.getRecord(Nothing, HKFEFeed, underlying, "P410"))
                Catch ex As Exception
                    undBid = 0.0
                    undAsk = 0.0
                End Try

                If undBid > 0.0 AndAlso undAsk > 0.0 Then
                    Dim undPrice As Double = (undBid + undAsk) / 2.0

                    For Each s As String In lstCodesToBeCalc
                        Try
                            ' Expiry comes from the option's own year, month and day fields on the
                            ' caller's feeder; an invalid date throws and sends this option to the
                            ' nanStr catch.
                            Dim expiryYear As Integer = CInt(cDCr.getRecord(Nothing, feeder, s, "P4"))
                            Dim expiryMonth As Integer = CInt(cDCr.getRecord(Nothing, feeder, s, "P5"))
                            Dim expiryDay As Integer = CInt(cDCr.getRecord(Nothing, feeder, s, "P6"))
                            Dim expiry As DateTime = New DateTime(expiryYear, expiryMonth, expiryDay)

                            Dim cp As String
                            Dim strikePrice As Double = 0.0

                            ' When the strike cannot be parsed, nothing is published for this
                            ' option and its previous values remain.
                            If GetCallPutByContract(s, cp, strikePrice) Then
                                Dim optAsk, optBid As Double

                                optAsk = CDbl(cDCr.getRecord(Nothing, HKFEFeed, s, "P410"))
                                optBid = CDbl(cDCr.getRecord(Nothing, HKFEFeed, s, "P400"))
                                If optBid > 0.0 AndAlso optAsk > 0.0 Then
                                    Dim optPrice As Double = (optBid + optAsk) / 2.0

                                    ' An implied volatility of 0 is treated as no solution and
                                    ' shown as nanStr.
                                    Dim iv As Object = OptionPrice.impliedVolatility(undPrice, strikePrice, cp, expiry, optPrice)
                                    If iv <> 0.0 Then
                                        Dim opd As OptionPrice = OptionPrice.calDGVBS(cp, iv)

                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z701"), iv)
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z702"), opd.Delta)
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z703"), opd.Gamma)
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z704"), opd.Vega)
                                    Else
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z701"), nanStr)
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z702"), nanStr)
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z703"), nanStr)
                                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z704"), nanStr)
                                    End If
                                Else
                                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z701"), nanStr)
                                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z702"), nanStr)
                                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z703"), nanStr)
                                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z704"), nanStr)
                                End If
                            End If
                        Catch ex As Exception
                            ' A failure blanks only this option; the loop continues with the
                            ' remaining codes.
                            cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z701"), nanStr)
                            cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z702"), nanStr)
                            cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z703"), nanStr)
                            cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z704"), nanStr)
                        End Try
                    Next
                Else
                    For Each s As String In lstCodesToBeCalc
                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z701"), nanStr)
                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z702"), nanStr)
                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z703"), nanStr)
                        cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z704"), nanStr)
                    Next
                End If
            Else
                For Each s As String In lstCodesToBeCalc
                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z701"), reqSubStr & underlying)
                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z702"), reqSubStr & underlying)
                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z703"), reqSubStr & underlying)
                    cDCr2dde.StatusCallBack(feeder, s, fid2DDE.Item("Z704"), reqSubStr & underlying)
                Next
            End If

            lstCodesToBeCalc.Clear()
            lstCodesToBeCalc = Nothing
        Catch ex As Exception
            writeError("cttorriToOptions - UpdateRiskAnalysis - " + ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Derives the futures code from an option code: the first three characters, a futures month
    ''' letter and the year digit. Call letters A–L and put letters M–X map by month to F G H J K M
    ''' N Q U V X Z. HSI20000F4 has month F and year 4 in its last two characters and gives HSIM4.
    ''' Returns "" when the code is too short.
    ''' </summary>
    Private Function GetUnderlyingContract(ByVal optContract As String) As String
        Try
            Dim hkfeName As String = optContract.Substring(0, 3)
            Dim monthCodeLength As Integer = 2
            ' A code ending in a digit, W and two more digits has three extra trailing characters,
            ' so the month letter sits five places from the end: HSI20000F4W12 also gives month F
            ' and year 4.
            If Regex.IsMatch(optContract, ".*\S\dW\d{2}$") Then monthCodeLength = 5
            Dim monthCode As String = optContract.Substring(optContract.Length - monthCodeLength, 1)
            Dim year As String = optContract.Substring(optContract.Length - monthCodeLength + 1, 1)

            Dim futMonthCode As String
            Select Case monthCode
                Case "A", "M"
                    futMonthCode = "F"
                Case "B", "N"
                    futMonthCode = "G"
                Case "C", "O"
                    futMonthCode = "H"
                Case "D", "P"
                    futMonthCode = "J"
                Case "E", "Q"
                    futMonthCode = "K"
                Case "F", "R"
                    futMonthCode = "M"
                Case "G", "S"
                    futMonthCode = "N"
                Case "H", "T"
                    futMonthCode = "Q"
                Case "I", "U"
                    futMonthCode = "U"
                Case "J", "V"
                    futMonthCode = "V"
                Case "K", "W"
                    futMonthCode = "X"
                Case "L", "X"
                    futMonthCode = "Z"
                ' An unknown letter leaves the month out, giving three characters plus the year.
                Case Else
                    futMonthCode = ""
            End Select

            Return hkfeName & futMonthCode & year
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads the call/put flag and strike from an option code. The strike is everything between the
    ''' first three characters and the month letter: HSI20000F4 gives Substring(3, 10 - 2 - 3) =
    ''' "20000", strike 20000. F lies in A–L, which gives "C"; letters M–X give "P". An unknown
    ''' letter leaves callPut as "" but still returns True. It returns False only when the strike
    ''' does not parse or the code is too short.
    ''' </summary>
    Private Function GetCallPutByContract(ByVal optContract As String, ByRef callPut As String, ByRef price As Double) As Boolean
        Try
            Dim monthCodeLength As Integer = 2
            If System.Text.RegularExpressions.Regex.IsMatch(optContract, ".*\S\dW\d{2}$") Then monthCodeLength = 5
            Dim monthCode As String = optContract.Substring(optContract.Length - monthCodeLength, 1)
            Dim strPrice As String = optContract.Substring(3, optContract.Length - monthCodeLength - 3)

            Select Case monthCode
                Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L"
                    callPut = "C"
                Case "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X"
                    callPut = "P"
                Case Else
                    callPut = ""
            End Select

            price = CDbl(strPrice)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a regex for the options of a futures code from its fourth character (the month) and
    ''' fifth character (the year). HSIM4 gives HSI\d+[FR]4, which matches call F and put R options
    ''' such as HSI20000F4 and HSI20000R4. The pattern is not anchored. Codes shorter than five
    ''' characters return String.Empty, which UpdateRiskAnalysis treats as having no options.
    ''' </summary>
    Private Function GetOptContractPatternFromFutContract(ByVal futContract As String) As String
        Try
            Dim hkfeName As String = futContract.Substring(0, 3)
            Dim monthCode As String = futContract.Substring(3, 1)
            Dim year As String = futContract.Substring(4, 1)

            Dim futMonthCode, pattern As String
            Select Case monthCode
                Case "F"
                    futMonthCode = "AM"
                Case "G"
                    futMonthCode = "BN"
                Case "H"
                    futMonthCode = "CO"
                Case "J"
                    futMonthCode = "DP"
                Case "K"
                    futMonthCode = "EQ"
                Case "M"
                    futMonthCode = "FR"
                Case "N"
                    futMonthCode = "GS"
                Case "Q"
                    futMonthCode = "HT"
                Case "U"
                    futMonthCode = "IU"
                Case "V"
                    futMonthCode = "JV"
                Case "X"
                    futMonthCode = "KW"
                Case "Z"
                    futMonthCode = "LX"
                Case Else
                    futMonthCode = String.Empty
            End Select

            pattern = hkfeName & "\d+[" & futMonthCode & "]" & year

            Return pattern
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

#End Region

End Class
