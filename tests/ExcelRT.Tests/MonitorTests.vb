Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports ExcelRT

' The main window's four tabs as a user meets them (USER01 under SATS has stocks, stock options, local
' and foreign futures): monitoring typed codes, prices from the feed stand-in onto the code's DDE topic,
' option greeks, the search dialogs, dragging a grid cell out as a DDE link, and the list files.
Public Class MonitorTests
    ''' <summary>
    ''' Names of the four tab controls. The helpers below map each name to its control, feed and
    ''' list, and the test data passes these names in.
    ''' </summary>
    Private Const Stock As String = "ctlStock", Local As String = "cttorriToOptions", Options As String = "ctlStockOptions", Foreign As String = "ctlForeignFutures"

    ' The main window, as after a start in a fresh process. Main runs once a process: its start adds
    ' the foreign markets with prices to ffEnableMkList, so a further start in this test process would
    ' find them there, fail its Adds and turn every market's prices off.
    Private Shared Sub MainWindow()
        ' A running program whose ffEnableMkList has entries but none set to True has had its
        ' foreign prices turned off by a repeated start. It is stopped so a fresh start follows.
        If Running AndAlso ffEnableMkList.Count > 0 AndAlso Not ffEnableMkList.ContainsValue(True) Then [Stop]()
        ' Emptying the list before a start lets that start add the markets again without finding
        ' them already there.
        If Not Running Then ffEnableMkList.Clear()
        EnsureMainWindow()
    End Sub

    ' --- the tabs ---

    Private Shared Function Tab(ByVal name As String) As UserControl
        ' Any name other than the first three maps to the foreign futures tab.
        Select Case name
            Case Stock : Return fMain.ctlStock
            Case Local : Return fMain.cttorriToOptions
            Case Options : Return fMain.ctlStockOptions
            Case Else : Return fMain.ctlForeignFutures
        End Select
    End Function

    ''' <summary>
    ''' Tries each name in turn, searching the tab's whole control tree, and returns the first match
    ''' cast to T, or Nothing if no name is found. One helper can then serve tabs that name the same
    ''' control differently.
    ''' </summary>
    Private Shared Function Part(Of T As Control)(ByVal tabName As String, ByVal ParamArray names() As String) As T
        For Each n As String In names
            Dim found As Control() = Tab(tabName).Controls.Find(n, True)
            If found.Length > 0 Then Return CType(found(0), T)
        Next
        Return Nothing
    End Function

    Private Shared Function CodeBox(ByVal tabName As String) As TextBox
        Return Part(Of TextBox)(tabName, "txtStkCode", "txtCode")
    End Function

    Private Shared Function Listed(ByVal tabName As String) As ListBox
        Return Part(Of ListBox)(tabName, "lstStkColl", "lstContractColl")
    End Function

    Private Shared Function Grid(ByVal tabName As String) As C1.Win.C1FlexGrid.C1FlexGrid
        Return Part(Of C1.Win.C1FlexGrid.C1FlexGrid)(tabName, "fgdStock", "fgdFuturesOptions", "fgdStockOptions", "fgdForeignFutures")
    End Function

    ''' <summary>
    ''' The program's shared lists of monitored codes, one per tab. List files are saved from, and
    ''' opened into, these lists.
    ''' </summary>
    Private Shared Function DefineList(ByVal tabName As String) As ArrayList
        Select Case tabName
            Case Stock : Return defineListStock
            Case Local : Return defineListLocatorriTo
            Case Options : Return defineListStockOptions
            Case Else : Return defineListForeignFutures
        End Select
    End Function

    ' Brings the tab to the front, as a user's click on it does.
    Private Shared Sub Front(ByVal tabName As String)
        ' The tab control sits directly on its page, so its Parent is the page to select.
        OnUI(Sub() fMain.tabMain.SelectedTab = CType(Tab(tabName).Parent, TabPage))
    End Sub

    ' Types a code into the tab's code box and presses Enter, or clicks Add.
    Private Shared Sub Add(ByVal tabName As String, ByVal code As String, Optional ByVal byEnter As Boolean = True)
        Front(tabName)
        OnUI(Sub()
                 CodeBox(tabName).Text = code
                 If byEnter Then
                     ' OnKeyDown is protected, so it is invoked through reflection. This raises
                     ' the box's KeyDown as a real Enter press would, without needing focus or a
                     ' message loop.
                     GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(CodeBox(tabName), {New KeyEventArgs(Keys.Enter)})
                 Else
                     Part(Of Button)(tabName, "btnAdd").PerformClick()
                 End If
             End Sub)
    End Sub

    ' Selects a listed code and clicks Remove (nothing when the code is not listed).
    Private Shared Sub Remove(ByVal tabName As String, ByVal code As String)
        Front(tabName)
        OnUI(Sub()
                 ' Returning early lets Remove serve as cleanup before and after a test, whether
                 ' or not the code is listed.
                 If Not Listed(tabName).Items.Contains(code) Then Return
                 Listed(tabName).SelectedItem = code
                 Part(Of Button)(tabName, "btnRemove").PerformClick()
             End Sub)
    End Sub

    ' Whether the tab's control still takes a field of a key from the program's price feeds.
    Private Shared Function Takes(ByVal tabName As String, ByVal feeder As String, ByVal key As String, ByVal fid As String) As Boolean
        Return OnUI(Function()
                        ' Reads the data center's private requesters table, which nests feeder,
                        ' then key, then field ID, then a table keyed by the controls taking that
                        ' field. A missing feeder, key or field gives False.
                        Dim requesters As Hashtable = CType(GetType(clsDataCenter).GetField("requesters", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cDCr), Hashtable)
                        Dim keys As Hashtable = CType(requesters(feeder), Hashtable)
                        If keys Is Nothing OrElse keys(key) Is Nothing Then Return False
                        Dim takers As Hashtable = CType(CType(keys(key), Hashtable)(fid), Hashtable)
                        Return takers IsNot Nothing AndAlso takers.ContainsKey(Tab(tabName))
                    End Function)
    End Function

    Private Shared Function MessageCount() As Integer
        SyncLock Messages
            Return Messages.Count
        End SyncLock
    End Function

    ''' <summary>
    ''' Joins the texts with " | " so that several messages compare as one string, and no messages
    ''' compare as an empty string.
    ''' </summary>
    Private Shared Function MessagesSince(ByVal count As Integer) As String
        SyncLock Messages
            Return String.Join(" | ", Messages.Skip(count))
        End SyncLock
    End Function

    Private Shared Function Number(ByVal value As String) As Double
        ' The invariant culture parses "0.25" the same way on any machine.
        Return Double.Parse(value, CultureInfo.InvariantCulture)
    End Function

    ' --- monitoring codes ---

    <Theory>
    <InlineData(Stock, "00005", "Nominal", True)>
    <InlineData(Stock, "000001.SZ", "Nominal", False)>
    <InlineData(Local, "MHIZ6", "LastPrice", False)>
    <InlineData(Options, "HKB65.00L6", "LastPrice", True)>
    <InlineData(Foreign, "NQZ6", "LastPrice", True)>
    Public Sub TypedCode_IsMonitored_ItsPricesMoveOnItsTopic_AndRemoveReleasesIt(ByVal tabName As String, ByVal code As String, ByVal priceItem As String, ByVal byEnter As Boolean)
        MainWindow()
        ' The code is removed first so the test starts with it absent, even if an earlier run left
        ' it listed.
        Remove(tabName, code)
        Dim asked As Integer = MessageCount()
        Add(tabName, code, byEnter)
        Assert.Equal(asked, MessageCount()) ' a tradable code is added without a question
        Assert.True(OnUI(Function() Listed(tabName).Items.Contains(code) AndAlso DefineList(tabName).Contains(code)))

        ' Waits for a first value on the topic named after the code, then for that value to
        ' change, which shows that updates keep arriving.
        Assert.True(WaitFor(Function() DdeValue(code, priceItem) IsNot Nothing, 10), "no " & priceItem & " on topic " & code)
        Dim first As String = DdeValue(code, priceItem)
        Assert.True(WaitFor(Function() DdeValue(code, priceItem) <> first, 10), priceItem & " of " & code & " does not move")

        ' The feeder is taken by the tab's position in the same order, so Options gives
        ' StockOptionAlias.
        Dim feeder As String = {SEHKFeed, HKFEFeed, StockOptionAlias, PATSFeeder}(Array.IndexOf({Stock, Local, Options, Foreign}, tabName))
        ' Foreign futures are requested under a key converted from the typed code, while the other
        ' tabs use the code as typed.
        Dim key As String = If(tabName = Foreign, ForeignFuturesDefaultContract.RawToCyrirelForm(code), code)
        ' Stocks are checked on P5, foreign futures on F009, and local futures and stock options
        ' on P11.
        Dim fid As String = If(tabName = Stock, "P5", If(tabName = Foreign, "F009", "P11"))
        Assert.True(Takes(tabName, feeder, key, fid))
        ' The session expiry is set one minute ahead so that an extension shows: removing the code
        ' must push it past two minutes ahead.
        sessionExpTime = Now.AddMinutes(1)
        Remove(tabName, code) ' the last code listed
        Assert.True(sessionExpTime > Now.AddMinutes(2), "removing the last code did not extend the session")
        ' After the removal the list selects its last remaining item. With an empty list, both
        ' sides are -1.
        Assert.Equal(OnUI(Function() Listed(tabName).Items.Count - 1), OnUI(Function() Listed(tabName).SelectedIndex))
        Assert.False(OnUI(Function() Listed(tabName).Items.Contains(code) OrElse DefineList(tabName).Contains(code)))
        Assert.Null(DdeValue(code, priceItem)) ' the topic is gone
        Assert.False(Takes(tabName, feeder, key, fid))
    End Sub

    <Theory>
    <InlineData(Stock, "99998")>
    <InlineData(Local, "HSIQ9")>
    <InlineData(Options, "TCH999.00L9")>
    <InlineData(Foreign, "ZZZ9")>
    Public Sub CodeNotTradable_IsAddedOnlyWhenTheUserAgrees(ByVal tabName As String, ByVal code As String)
        MainWindow()
        ' The question is read from the tab control's own resources, so it is in the tab's current
        ' language.
        Dim question As String = OnUI(Function() New Resources.ResourceManager(Tab(tabName).GetType()).GetString("NotExistsInList"))
        Try
            ' No first: the question appears once, and the code gets no list entry and no topic.
            Answer = DialogResult.No
            Dim asked As Integer = MessageCount()
            Add(tabName, code)
            Assert.Equal(question, MessagesSince(asked))
            Assert.False(OnUI(Function() DefineList(tabName).Contains(code)))
            Assert.Null(DdeValue(code, "Code"))

            Answer = DialogResult.Yes
            Add(tabName, code)
            Assert.True(OnUI(Function() Listed(tabName).Items.Contains(code) AndAlso DefineList(tabName).Contains(code)))
            ' After Yes, the untradable code is listed and cDCr2dde reports a request for it.
            Assert.True(OnUI(Function() cDCr2dde.IsRequest(code)))
        Finally
            Answer = DialogResult.None
            Remove(tabName, code)
        End Try
    End Sub

    <Fact>
    Public Sub IndexCode_IsAddedWithoutAsking_AndTakesItsPricesFromTheIndexFeed()
        MainWindow()
        Remove(Local, "HSI_INDEX")
        Dim asked As Integer = MessageCount()
        Add(Local, "HSI_INDEX")
        Try
            Assert.Equal(asked, MessageCount())
            ' The index's name appearing on its topic shows that the index feed answered.
            Assert.True(WaitFor(Function() DdeValue("HSI_INDEX", "FuturesName") = "HANG SENG INDEX", 10))
            Dim first As String = DdeValue("HSI_INDEX", "LastPrice")
            Assert.True(WaitFor(Function() DdeValue("HSI_INDEX", "LastPrice") <> first, 10))
            ' The index takes field F011 from MAINIndex, not from the futures feed.
            Assert.True(Takes(Local, MAINIndex, "HSI_INDEX", "F011"))
        Finally
            Remove(Local, "HSI_INDEX")
        End Try
        ' Checked after Finally has removed the code, so the release is what is tested.
        Assert.False(Takes(Local, MAINIndex, "HSI_INDEX", "F011"))
    End Sub

    <Theory>
    <InlineData(Stock, "00388")>
    <InlineData(Local, "MCHZ6")>
    <InlineData(Options, "HEX330.00X6")>
    <InlineData(Foreign, "GCG7")>
    Public Sub CodePastTheUsersLimit_IsRefused(ByVal tabName As String, ByVal code As String)
        MainWindow()
        Remove(tabName, code)
        ' The four limits are kept so Finally can restore them whichever tab was changed.
        Dim limits As Integer() = {maxStock, maxFutures, maxStockOptions, maxForeignFutures}
        Try
            OnUI(Sub()
                     ' The tab's limit is set to the list's present size, so the next Add is one
                     ' past it whatever codes earlier tests left.
                     Dim full As Integer = DefineList(tabName).Count
                     Select Case tabName
                         Case Stock : maxStock = full
                         Case Local : maxFutures = full
                         Case Options : maxStockOptions = full
                         Case Else : maxForeignFutures = full
                     End Select
                 End Sub)
            Dim asked As Integer = MessageCount()
            Add(tabName, code)
            ' The refusal names a count and a list. The refused code must be neither listed nor
            ' requested.
            Assert.Matches("^Only \d+ items in .* list is allowed to add$", MessagesSince(asked))
            Assert.False(OnUI(Function() DefineList(tabName).Contains(code)))
            Assert.False(OnUI(Function() cDCr2dde.IsRequest(code)))
        Finally
            maxStock = limits(0) : maxFutures = limits(1) : maxStockOptions = limits(2) : maxForeignFutures = limits(3)
        End Try
    End Sub

    ' Volatility and greeks on the option's topic, from the mid prices of the option and of its
    ' underlying (which must be monitored too); expiry 15 days from today in the stand-in's data.
    <Theory>
    <InlineData(Local, "HSI26000L6", Local, "HSIZ6", "Please subscribe HSIZ6", 1)>
    <InlineData(Local, "HSI25000X6", Local, "HSIZ6", "Please subscribe HSIZ6", -1)>
    <InlineData(Options, "TCH400.00L6", Stock, "00700", "Please subscribe Stock code 00700", 1)>
    <InlineData(Options, "TCH380.00X6", Stock, "00700", "Please subscribe Stock code 00700", -1)>
    Public Sub OptionGreeks_AreComputedFromItsPrices_OnceItsUnderlyingIsMonitored(ByVal tabName As String, ByVal code As String, ByVal underlyingTab As String, ByVal underlying As String, ByVal notMonitored As String, ByVal deltaSign As Integer)
        MainWindow()
        ' Both codes are removed first so the option starts without its underlying being
        ' monitored.
        Remove(underlyingTab, underlying)
        Remove(tabName, code)
        Try
            Add(tabName, code)
            ' Until the underlying is monitored, the Volatility item carries a request to
            ' subscribe it instead of a number.
            Assert.True(WaitFor(Function() DdeValue(code, "Volatility") = notMonitored, 10), "Volatility: " & DdeValue(code, "Volatility"))
            Add(underlyingTab, underlying)
            Assert.True(WaitFor(Function() IsNumeric(DdeValue(code, "Volatility")) AndAlso IsNumeric(DdeValue(code, "Vega")), 10), "Volatility: " & DdeValue(code, "Volatility"))
            Assert.InRange(Number(DdeValue(code, "Volatility")), 0.05, 1.0)
            ' The rows given -1 expect a negative delta, so the multiplication brings every row
            ' into the range 0 to 1.
            Dim delta As Double = Number(DdeValue(code, "RiskDelta")) * deltaSign
            Assert.InRange(delta, 0.0, 1.0)
            Assert.True(Number(DdeValue(code, "Gamma")) > 0 AndAlso Number(DdeValue(code, "Vega")) > 0)
        Finally
            Remove(tabName, code)
            Remove(underlyingTab, underlying)
        End Try
    End Sub

    ' A tick of the underlying alone recomputes the greeks of its monitored options: on the option's
    ' topic, delta and gamma change with no change of the option's own bid or ask just before.
    <Fact>
    Public Sub StockOptionGreeks_FollowATickOfTheUnderlying()
        MainWindow()
        Const code As String = "TCH400.00L6"
        Remove(Stock, "00700")
        Remove(Options, code)
        Try
            Add(Options, code)
            Add(Stock, "00700")
            ' DdeHistory records the values set on the topic. Sequence returns them as item and
            ' value pairs, in the order they were set.
            Dim kept As DdeRecord = OnUI(Function() DdeHistory(code)) ' where the topic's values are set
            Assert.True(WaitFor(Function()
                                    Dim seen As List(Of KeyValuePair(Of String, String)) = kept.Sequence()
                                    Dim last As String() = Nothing
                                    ' Scans for runs of Volatility, RiskDelta and Gamma set one
                                    ' after another. The bounds keep i - 1 and i + 2 inside the
                                    ' list.
                                    For i As Integer = 1 To seen.Count - 3
                                        If seen(i).Key <> "Volatility" OrElse seen(i + 1).Key <> "RiskDelta" OrElse seen(i + 2).Key <> "Gamma" Then Continue For
                                        Dim greeks As String() = {seen(i + 1).Value, seen(i + 2).Value}
                                        ' A run counts when delta is numeric, both delta and gamma
                                        ' differ from the previous run, and the item set just
                                        ' before it was not the option's bid or ask price. The
                                        ' change must then have come from the underlying.
                                        If last IsNot Nothing AndAlso IsNumeric(greeks(0)) AndAlso greeks(0) <> last(0) AndAlso greeks(1) <> last(1) AndAlso
                                            seen(i - 1).Key <> "B1Price" AndAlso seen(i - 1).Key <> "A1Price" Then Return True
                                        last = greeks
                                    Next
                                    Return False
                                End Function, 20), "the greeks of " & code & " do not follow 00700")
        Finally
            Remove(Options, code)
            Remove(Stock, "00700")
        End Try
    End Sub

    ' --- search dialogs ---

    <Theory>
    <InlineData(Stock, "00700")>
    <InlineData(Local, "HSI26000L6")>
    <InlineData(Options, "TCH420.00L6")>
    <InlineData(Foreign, "NQZ6")>
    Public Sub SearchButton_OpensItsDialog_AndTheChosenContractGoesIntoTheCodeBox(ByVal tabName As String, ByVal code As String)
        MainWindow()
        Front(tabName)
        ' The code box is emptied so the final check shows that the dialog wrote the contract in.
        OnUI(Sub() CodeBox(tabName).Text = "")
        Click(Tab(tabName), "btnSearch")
        ' The dialogs are listed in the same tab order. The first is cast to Form so the array is
        ' typed as Form.
        Dim dialog As Form = {CType(fSctySearch, Form), fLFContractSearch, fSOContractSearch, fFFContractSearch}(Array.IndexOf({Stock, Local, Options, Foreign}, tabName))
        Assert.True(WaitFor(Function() dialog.Visible, 5))
        OnUI(Sub()
                 Select Case tabName
                     Case Stock : fSctySearch.txtSctySearch.Text = "tenc" ' the name search picks the row
                     Case Local : fLFContractSearch.radOptions.Checked = True
                     Case Options
                         Dim combo As ComboBox = fSOContractSearch.cboCommodity
                         ' Selects the first commodity whose text starts with 00700. FindIndex
                         ' gives -1 when there is none.
                         combo.SelectedIndex = combo.Items.Cast(Of Object).ToList().FindIndex(Function(i) CStr(i).StartsWith("00700"))
                     Case Else : fFFContractSearch.cboMarket.SelectedItem = "CME"
                 End Select
                 If tabName <> Stock Then
                     Dim list As C1.Win.C1FlexGrid.C1FlexGrid = CType(dialog.Controls.Find("fgdSearchList", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
                     ' Scans the data rows below the fixed rows and selects the one whose first
                     ' column is the code. The stock dialog keeps the row its name search picked.
                     For r As Integer = list.Rows.Fixed To list.Rows.Count - 1
                         If CStr(list(r, 0)) = code Then list.Select(r, 0, True)
                     Next
                 End If
             End Sub)
        Click(dialog, "btnSelect")
        Assert.Equal(code, OnUI(Function() CodeBox(tabName).Text))
        Assert.False(dialog.Visible)
    End Sub

    ' --- dragging a grid cell into a spreadsheet ---

    ' What the grid's drag of a cell carries, as the tab's StartDrag handler fills it.
    Private Shared Function Drag(ByVal tabName As String, ByVal row As Integer, ByVal col As Integer) As String
        Front(tabName)
        Return OnUI(Function()
                        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Grid(tabName)
                        ' Selects the single cell, so the handler takes it as the source of the
                        ' drag.
                        g.Select(row, col, False)
                        ' The grid raises StartDrag only internally, so the event's private
                        ' delegate field is read and called directly with a new DataObject. The
                        ' string that the handler puts into it is returned.
                        Dim startDrag As DragEventHandler = CType(GetType(C1.Win.C1FlexGrid.C1FlexGrid).GetField("StartDragEvent", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g), DragEventHandler)
                        Dim e As New DragEventArgs(New DataObject(), 1, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
                        startDrag(g, e)
                        Return CStr(e.Data.GetData(GetType(String)))
                    End Function)
    End Function

    <Theory>
    <InlineData(0, "={0}|00941!Nominal" & vbCrLf)>
    <InlineData(1, "=DDE(""{0}"";""00941"";""Nominal"")" & vbCrLf)>
    Public Sub DraggedCell_IsTheDdeLinkOfTheSelectedCode_InTheSpreadsheetsForm(ByVal sheet As Integer, ByVal link As String)
        MainWindow()
        ' spreadSheet chooses which form the link takes. It is kept so Finally can restore it.
        Dim previous As Integer = spreadSheet
        Try
            Add(Stock, "00941")
            OnUI(Sub() Listed(Stock).SelectedItem = "00941")
            spreadSheet = sheet
            ' Row 2, column 0 of the stock grid drags the link for the code selected in the list,
            ' with the DDE application name at {0}. Sheet 0 gives =App|00941!Nominal, and sheet 1
            ' gives the DDE() form with semicolons; both end in CRLF.
            Assert.Equal(String.Format(link, DDE_App_Name), Drag(Stock, 2, 0))
        Finally
            spreadSheet = previous
            Remove(Stock, "00941")
        End Try
    End Sub

    ' Cells that drag a block: the bid/ask ladder of the selected code, and the account's positions
    ' and balances under their fixed topics (rows joined by CRLF, cells by tabs, no CRLF after the last).
    <Theory>
    <InlineData(Stock, 4, 2, "00941", 2, "B5Qty", "A5Order")>
    <InlineData(Stock, 10, 0, "StkPos", 200, "Code0", "Mk199")>
    <InlineData(Local, 10, 1, "FutBal", 6, "Curr0", "Margin5")>
    <InlineData(Options, 10, 0, "StkOptPos", 50, "Code0", "LotSize49")>
    <InlineData(Foreign, 4, 4, "FFPos", 50, "Exch0", "PL49")>
    <InlineData(Foreign, 4, 3, "FFBal", 6, "Curr0", "MarginAva5")>
    Public Sub DraggedBlockCell_GivesOneLinkPerItem_RowByRow(ByVal tabName As String, ByVal row As Integer, ByVal col As Integer, ByVal topic As String, ByVal rows As Integer, ByVal firstItem As String, ByVal lastItem As String)
        MainWindow()
        Dim previous As Integer = spreadSheet
        Try
            Add(Stock, "00941")
            OnUI(Sub() Listed(Stock).SelectedItem = "00941")
            spreadSheet = 0
            Dim block As String = Drag(tabName, row, col)
            ' There is no CRLF after the last row, so the split count equals the row count. For
            ' example, StkPos gives 200 rows, from Code0 to Mk199.
            Dim lines As String() = block.Split({vbCrLf}, StringSplitOptions.None)
            Assert.Equal(rows, lines.Length)
            Assert.StartsWith("=" & DDE_App_Name & "|" & topic & "!" & firstItem & vbTab, block)
            Assert.EndsWith(vbTab & "=" & DDE_App_Name & "|" & topic & "!" & lastItem, block)
            ' Every row must have as many tab-separated cells as the first.
            Assert.All(lines, Sub(l) Assert.Equal(lines(0).Split(ControlChars.Tab).Length, l.Split(ControlChars.Tab).Length))
        Finally
            spreadSheet = previous
            Remove(Stock, "00941")
        End Try
    End Sub

    ' --- list files ---

    Private Shared Function TempList(ByVal ParamArray lines() As String) As String
        ' Builds a random name in the temp folder. With no lines the file is not created, which
        ' the missing-file case relies on and which saveList fills in later.
        Dim file As String = Path.Combine(Path.GetTempPath(), "excelrt-list-" & Path.GetRandomFileName() & ".dat")
        If lines.Length > 0 Then IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    Private Shared Function Lists() As String()
        Return OnUI(Function() {String.Join(",", defineListStock.ToArray()), String.Join(",", defineListStockOptions.ToArray()), String.Join(",", defineListLocatorriTo.ToArray()), String.Join(",", defineListForeignFutures.ToArray())})
    End Function

    <Fact>
    Public Sub OpenList_ChecksAndLimitsItsCodes_AndMonitorsThemInsteadOfTheOldOnes()
        MainWindow()
        Add(Stock, "00005")
        ' Each line is a list name, =, then codes split by ~:~. With a stock limit of 1, only
        ' 00941 is expected to stay, and XXXX9 is expected to be dropped from the futures list.
        Dim file As String = TempList("defineListStock=99999~:~00941~:~00388", "defineListStockOptions=HKB65.00L6", "defineListLocatorriTo=HSI_INDEX~:~XXXX9~:~MHIZ6", "defineListForeignFutures=NQZ6~:~GCG7")
        Dim limit As Integer = maxStock
        Try
            maxStock = 1
            Dim asked As Integer = MessageCount()
            ' openList returns a status text: Success here, and other texts for a missing or
            ' corrupted file.
            Assert.Equal("Success", OnUI(Function() fMain.openList(file)))
            Assert.Equal("Only 1 items in each list is allowed to add", MessagesSince(asked))
            Assert.Equal({"00941", "HKB65.00L6", "HSI_INDEX,MHIZ6", "NQZ6,GCG7"}, Lists())
            Assert.Equal({"00941"}, OnUI(Function() Listed(Stock).Items.Cast(Of String).ToArray()))
            ' The opened file becomes CurrOpenFile, which File > Save then writes to.
            Assert.Equal(file, CurrOpenFile)
            Assert.Null(DdeValue("00005", "Nominal")) ' the old list is released
            Assert.True(WaitFor(Function() DdeValue("00941", "Nominal") IsNot Nothing AndAlso DdeValue("GCG7", "LastPrice") IsNot Nothing, 10))
        Finally
            maxStock = limit
            CurrOpenFile = ""
            IO.File.Delete(file)
        End Try
    End Sub

    <Theory>
    <InlineData(Nothing, "File Not Exists")>
    <InlineData("defineListStock", "Open file corrupted.")>
    Public Sub OpenList_OfAMissingOrCorruptedFile_KeepsTheLists(ByVal content As String, ByVal result As String)
        MainWindow()
        ' For Nothing, no file exists. Otherwise a good line is followed by one with no = sign,
        ' which openList reports as corrupted.
        Dim file As String = If(content Is Nothing, TempList(), TempList("defineListStockOptions=HKB65.00L6", content))
        Try
            Dim before As String() = Lists()
            Assert.Equal(result, OnUI(Function() fMain.openList(file)))
            Assert.Equal(before, Lists())
        Finally
            CurrOpenFile = ""
            IO.File.Delete(file)
        End Try
    End Sub

    ' File > Save writes the lists to the open file, or to the default list CONFIG\DEFINE.DAT.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Save_WritesTheListsToTheOpenFileOrTheDefaultList(ByVal fileOpen As Boolean)
        MainWindow()
        Dim file As String = If(fileOpen, TempList(), Path.Combine(Application.StartupPath, "CONFIG", "DEFINE.DAT"))
        Try
            Add(Stock, "00941")
            ' An empty CurrOpenFile makes Save write to the default list.
            CurrOpenFile = If(fileOpen, file, "")
            Dim asked As Integer = MessageCount()
            OnUI(Sub() fMain.mnuSaveList.PerformClick())
            Assert.EndsWith("Saved Successful.", MessagesSince(asked))
            Dim l As String() = Lists()
            Assert.Equal({"defineListStock=" & l(0), "defineListStockOptions=" & l(1), "defineListLocatorriTo=" & l(2), "defineListForeignFutures=" & l(3)},
                         IO.File.ReadAllLines(file).Select(Function(s) s.Replace(DELIMITER, ",")).ToArray())
            ' A successful save marks the lists as saved.
            Assert.True(isSaved)
        Finally
            CurrOpenFile = ""
            If fileOpen Then IO.File.Delete(file)
            Remove(Stock, "00941")
        End Try
    End Sub

    ' A save that fails says so, and not that it saved.
    <Fact>
    Public Sub Save_ThatFails_SaysSo_AndNotThatItSaved()
        MainWindow()
        ' The Guid-named folder does not exist, so the write fails.
        CurrOpenFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "list.dat") ' a folder that is not there
        Try
            Dim asked As Integer = MessageCount()
            OnUI(Sub() fMain.mnuSaveList.PerformClick())
            Assert.Equal("Save file Error.", MessagesSince(asked))
        Finally
            CurrOpenFile = ""
        End Try
    End Sub

    ' Save As hands its file name to saveList(filename); openList reads the same lists back.
    <Fact>
    Public Sub SaveAs_WritesAListThatOpensAsTheSameLists()
        MainWindow()
        Dim file As String = TempList()
        Try
            Add(Stock, "00941")
            Add(Foreign, "GCG7")
            Dim saved As String() = Lists()
            OnUI(Sub() fMain.saveList(file))
            ' The code is removed so that opening the file must bring it back.
            Remove(Stock, "00941")
            Assert.Equal("Success", OnUI(Function() fMain.openList(file)))
            Assert.Equal(saved, Lists())
        Finally
            CurrOpenFile = ""
            IO.File.Delete(file)
            Remove(Stock, "00941")
            Remove(Foreign, "GCG7")
        End Try
    End Sub

    ' File > New asks first when the list is unsaved; Yes empties every list and releases its codes.
    <Theory>
    <InlineData(DialogResult.No)>
    <InlineData(DialogResult.Yes)>
    Public Sub New_AsksFirstWhenUnsaved_ThenEmptiesAndReleasesTheLists(ByVal reply As DialogResult)
        MainWindow()
        Try
            Add(Stock, "00941")
            Add(Local, "MHIZ6")
            ' Adding codes marks the lists unsaved, which is what makes New ask first.
            Assert.False(isSaved)
            Answer = reply
            Dim asked As Integer = MessageCount()
            OnUI(Sub() fMain.mnuNewList.PerformClick())
            ' Exactly one question is expected, the save confirmation from the language resources.
            Assert.Equal(OnUI(Function() New Resources.ResourceManager("ExcelRT.resLanguage", GetType(frmMain).Assembly).GetString("lsaveConfirmation")), MessagesSince(asked))
            If reply = DialogResult.No Then
                Assert.True(OnUI(Function() defineListStock.Contains("00941") AndAlso Listed(Stock).Items.Contains("00941")))
                Assert.NotNull(DdeValue("00941", "Code"))
            Else
                Assert.Equal({"", "", "", ""}, Lists())
                Assert.Equal(0, OnUI(Function() Listed(Stock).Items.Count + Listed(Local).Items.Count))
                Assert.Null(DdeValue("00941", "Code"))
                Assert.Null(DdeValue("MHIZ6", "Code"))
                Assert.False(Takes(Stock, SEHKFeed, "00941", "P5"))
                Assert.False(Takes(Local, HKFEFeed, "MHIZ6", "P11"))
                Assert.True(isSaved)
            End If
        Finally
            Answer = DialogResult.None
            Remove(Stock, "00941")
            Remove(Local, "MHIZ6")
        End Try
    End Sub

    ' The default list CONFIG\DEFINE.DAT is read at start (codes checked) and monitored; the lists are
    ' written back to it at exit.
    <Fact>
    Public Sub DefaultList_IsMonitoredAtStart_AndTheListsAreSavedAtExit()
        ' Stopped first so this test runs a whole start itself.
        [Stop]()
        Dim file As String = Path.Combine(Application.StartupPath, "CONFIG", "DEFINE.DAT")
        ' Emptied so the new start adds the foreign markets again.
        ffEnableMkList.Clear()
        Start("-O", "SATS", "USER01")
        Assert.True(WaitFor(Function() fDisclaimer IsNot Nothing AndAlso fDisclaimer.Visible), MessagesSeen())
        Click(fDisclaimer, "btnAccept")
        Assert.True(WaitFor(Function() fMessage.Visible))
        ' Written last thing before the lists are read: other test runs share bin/CONFIG.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllLines(file, {"defineListStock=00388~:~99999", "defineListStockOptions=HEX330.00X6", "defineListLocatorriTo=MCHZ6", "defineListForeignFutures=GCG7"})
        Click(fMessage, "btnConfirm")
        ' Startup is allowed up to 60 seconds to load the lists and finish initialising.
        Assert.True(WaitFor(Function() fMain.Visible AndAlso Not fInitialize.Visible, 60))

        ' 99999 is expected to be dropped by the start's code check, while the other codes stay.
        Assert.Equal({"00388", "HEX330.00X6", "MCHZ6", "GCG7"}, Lists())
        Assert.Equal({"00388"}, OnUI(Function() Listed(Stock).Items.Cast(Of String).ToArray()))
        Assert.True(WaitFor(Function() DdeValue("00388", "Nominal") IsNot Nothing AndAlso DdeValue("MCHZ6", "LastPrice") IsNot Nothing, 10))
        Add(Stock, "00941")
        Remove(Foreign, "GCG7")
        [Stop]()
        ' At exit the lists go back to DEFINE.DAT: 00941 appended to the stock list, and the
        ' foreign list empty after GCG7 was removed.
        Assert.Equal({"defineListStock=00388~:~00941", "defineListStockOptions=HEX330.00X6", "defineListLocatorriTo=MCHZ6", "defineListForeignFutures="}, IO.File.ReadAllLines(file))
    End Sub
End Class
