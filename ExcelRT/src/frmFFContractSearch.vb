' Lets the user pick a foreign futures contract code, filtered by market and by delivery month and
' year. On load, the distinct markets in ForeignFuturesDefaultContract fill cboMarket, and each
' market choice rebuilds cboMthYr from the month letter and year digit in that market's contract
' codes. Either combo's change calls showResult, which uses filterFFutures to build a
' code-to-description Hashtable and fills the grid through display_fgdSearchList. selMthYrList
' holds cboMthYr's entries except the leading "all" item, so combo index n reads list index n-1. A
' double-click or the select button raises CodeSelect with the chosen code and hides the form.
Imports System.ComponentModel
Public Class frmFFContractSearch
    Implements iSetText

#Region "Declaration"
    ''' <summary>
    ''' Carries the contract code from the code column of the selection's top row to any handler.
    ''' </summary>
    Event CodeSelect(ByVal Code As String)
    Private Const CONTRACT_CODE As Integer = 0
    Private Const CONTRACT_NAME As Integer = 1

    ''' <summary>
    ''' Sorted "year DELIMITER month" strings, in the same order as the cboMthYr items that follow
    ''' "all"; replaced on every setCboMthYr call.
    ''' </summary>
    Private selMthYrList As New ArrayList
#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Locale"
    ''' <summary>
    ''' Reloads captions and grid headers from the form's resources, then rebuilds cboMthYr so its
    ''' month names come from the same resources.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim resources As New System.Resources.ResourceManager(GetType(frmFFContractSearch))
        btnClose.Text = resources.GetString("btnClose")
        btnSelect.Text = resources.GetString("btnSelect")
        fgdSearchList.Item(0, CONTRACT_CODE) = resources.GetString("contractCode")
        fgdSearchList.Item(0, CONTRACT_NAME) = resources.GetString("contractName")
        ' setCboMthYr reads ForeignFuturesDefaultContract.Count, so it is skipped until that
        ' collection exists.
        If Not IsNothing(modGlobal.ForeignFuturesDefaultContract) Then
            setCboMthYr()
        End If
    End Sub
#End Region

    Private Sub frmFFContractSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Half the gap between outer and client width is one side border, e.g. (1000 - 984) / 2 =
        ' 8; VB's "/" gives a Double that is rounded on assignment to Integer.
        Dim widthDif As Integer = (Me.Width - Me.ClientSize.Width) / 2
        Dim heightDif As Integer = Me.Height - Me.ClientSize.Height - 2 * widthDif
        Dim fMainWidthBorder As Integer = (fMain.Width - fMain.ClientSize.Width) / 2
        Dim fMainHeightBorder As Integer = fMain.Height - fMain.ClientSize.Height - 2 * fMainWidthBorder

        ' Places the form over fMain's tabMain, in screen coordinates, by adding fMain's own
        ' position and border sizes.
        Me.Left = fMain.tabMain.Left + fMain.Left + fMainWidthBorder + widthDif
        Me.Top = fMain.tabMain.Top + fMain.Top + fMainHeightBorder + widthDif

        cboMarket.Items.Clear()
        cboMthYr.Items.Clear()

        Dim m As Integer
        Dim temp As New ArrayList
        ' The contract collection is read from index 1 to Count; ArrayList.Contains removes
        ' repeated markets before the alphabetical sort.
        For m = 1 To ForeignFuturesDefaultContract.Count
            Dim ffutureContract As clsSimpleFFuturesDefaultContract = ForeignFuturesDefaultContract(m)
            If Not temp.Contains(ffutureContract.market) Then
                temp.Add(ffutureContract.market)
            End If
        Next
        temp.Sort()
        cboMarket.Items.AddRange(temp.ToArray)
        ' Requires at least one market, since index 0 must exist; setting it raises
        ' cboMarket_SelectedIndexChanged, which already fills both combos and the grid.
        cboMarket.SelectedIndex = 0
        setCboMthYr()
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps the form alive to be shown again, and gives focus back to its
    ''' owner; any error here is ignored.
    ''' </summary>
    Private Sub frmFFContractSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Me.Hide()
            If Not IsNothing(Me.Owner) Then
                Me.Owner.Show()
                Me.Owner.BringToFront()
            End If
            e.Cancel = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmFFContractSearch_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Me.fgdSearchList.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, CONTRACT_CODE)
    End Sub

    Private Sub txtDisplay_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDisplay.GotFocus
        txtDisplay.SelectAll()
    End Sub

    Private Sub fgdSearchList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.DoubleClick
        ' MouseRow is 0 on the header and -1 outside any row, so only data rows make a selection.
        If Me.fgdSearchList.MouseRow > 0 Then
            Try
                ' With several rows selected, only the top row's code is sent.
                RaiseEvent CodeSelect(fgdSearchList(fgdSearchList.Selection.TopRow, CONTRACT_CODE))
                Me.Hide()
            Catch ex As Exception
                writeError("frmFFContractSearch - fgdSearchList_DoubleClick - " & ex.Message, False)
            End Try
        End If
    End Sub

    Private Sub fgdSearchList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.Click
        Try
            ' Ignores clicks on header rows or on a RowSel past the last row, so only a real data
            ' cell fills txtDisplay.
            If fgdSearchList.RowSel < fgdSearchList.Rows.Fixed OrElse fgdSearchList.RowSel >= fgdSearchList.Rows.Count Then
                Return
            End If

            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, CONTRACT_CODE)

        Catch ex As Exception
            writeError("frmFFContractSearch - fgSearch_Click: " & ex.Message, False)
        End Try

    End Sub

    Private Sub fgdSearchList_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles fgdSearchList.OwnerDrawCell
        Try
            ' Header rows and the selected row keep their default look; other rows alternate white
            ' (odd) and green (even).
            If e.Row < fgdSearchList.Rows.Fixed Then
                Exit Sub
            ElseIf e.Row = fgdSearchList.RowSel Then
                Exit Sub
            End If

            Dim r As C1.Win.C1FlexGrid.Row = fgdSearchList.Rows(e.Row)

            If e.Row Mod 2 = 1 Then
                e.Style.BackColor = COLOR_WHITE
            Else
                e.Style.BackColor = COLOR_ALT_GREEN
            End If
        Catch ex As Exception
            writeError("frmFFContractSearch - fgdSearchList_OwnerDrawCell: " & ex.ToString, False)
        End Try

    End Sub

    Private Sub fgdSearchList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.SelChange
        ' More than one row means at least one data row below the header.
        If fgdSearchList.Rows.Count > 1 Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, CONTRACT_CODE)
        End If
    End Sub

    Private Sub fgdSearchList_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fgdSearchList.BeforeSort
        Try
            ' Only the code column uses clsCompareContract; Handled stops the grid's own sort, so
            ' other columns keep the default ordering.
            If e.Col = CONTRACT_CODE Then
                Me.fgdSearchList.Sort(New clsCompareContract(Me.fgdSearchList, e.Order))
                e.Handled = True
            End If
        Catch ex As Exception
            writeError("frmFFContractSearch - fgdSearchList_BeforeSort: " & ex.Message, False)
        End Try
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            RaiseEvent CodeSelect(fgdSearchList(fgdSearchList.Selection.TopRow, CONTRACT_CODE))
            Me.Hide()
        Catch ex As Exception
            writeError("frmFFContractSearch - btnSelect_Click - " & ex.Message, False)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Public Overloads Sub Show()
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Lists the distinct contracts of the selected market and reduces each to a year and month;
    ''' LME contracts add no entries, so for LME the combo holds only "all".
    ''' </summary>
    Private Sub setCboMthYr()
        Dim resources As New System.Resources.ResourceManager(GetType(frmFFContractSearch))
        cboMthYr.Items.Clear()
        Dim selectedMkt As String = cboMarket.SelectedItem
        Dim loopmkt As String
        Dim cutdown As ArrayList = New ArrayList
        Dim i As Integer
        For i = 1 To ForeignFuturesDefaultContract.Count
            Dim ffutureContract As clsSimpleFFuturesDefaultContract = ForeignFuturesDefaultContract(i)
            If ffutureContract.market = selectedMkt Then
                If Not cutdown.Contains(ffutureContract.contract) Then
                    cutdown.Add(ffutureContract.contract)
                End If
            End If
        Next
        cutdown.Sort()

        'copy arraylist loop
        Dim sortMthYr As New ArrayList
        Dim idx As Integer
        Dim mRet As Integer
        Dim mYr As Integer
        Dim cd As String
        ' For SIMEX codes the month letter is third from last; for other markets it is second from
        ' last. In both cases the last character is a one-digit year.
        If selectedMkt <> "LME" Then
            For idx = 0 To cutdown.Count - 1
                Dim tempCode As String
                tempCode = cutdown.Item(idx)
                ' Reads the month letter (third from last for SIMEX, second from last otherwise),
                ' then keeps the last two characters, ending with the one-digit year.
                If selectedMkt = "SIMEX" Then
                    cd = tempCode.Substring(tempCode.Length - 3, 1)
                Else
                    cd = tempCode.Substring(tempCode.Length - 2, 1)
                End If
                tempCode = tempCode.Substring(tempCode.Length - 2, 2)
                mYr = Now.Year
                ' Puts the year digit into the current decade and moves it on a decade if that
                ' would be in the past. If the current year ends in 7 and the digit is 5, the
                ' decade start plus 5 is earlier, so 10 is added.
                mRet = mYr - (mYr Mod 10) + CInt(tempCode.Substring(1, 1))
                If mRet < mYr Then
                    mRet += 10
                End If
                ' The month is zero-padded so that the string sort below orders by year and then
                ' month; for the same four-digit year, "03" sorts before "11".
                If Not sortMthYr.Contains(mRet & DELIMITER & Format(getFuturesContractMonthNumber(cd), "0#")) Then
                    sortMthYr.Add(mRet & DELIMITER & Format(getFuturesContractMonthNumber(cd), "0#"))
                End If
            Next
        End If
        sortMthYr.Sort()
        selMthYrList = sortMthYr.Clone
        ' "all" is item 0, so combo index 0 means no month filter, and each later index is one
        ' past its selMthYrList entry.
        cboMthYr.Items.Add(resources.GetString("all"))

        Dim j As Integer
        Dim monthStr As String
        Dim tempStr() As String
        For j = 0 To sortMthYr.Count - 1
            monthStr = sortMthYr.Item(j)
            ' DELIMITER is swapped for ChrW(4) so that the single-character Split gives year and
            ' month whatever DELIMITER holds.
            monthStr = monthStr.Replace(DELIMITER, ChrW(4))
            tempStr = monthStr.Split(ChrW(4))
            ' The two-digit month ("01" to "12") is a resource key for the month name, followed by
            ' the year.
            cboMthYr.Items.Add(resources.GetString(tempStr(1)) & " " & tempStr(0))
        Next

        If cboMthYr.Items.Count > 0 Then
            ' Setting the index raises cboMthYr_SelectedIndexChanged, so the grid is refreshed
            ' here as well as by the caller.
            cboMthYr.SelectedIndex = 0
        End If
    End Sub

    Private Sub cboMarket_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMarket.SelectedIndexChanged
        cboMthYr.Items.Clear()
        setCboMthYr()
        ' Runs after cboMthYr has been rebuilt, so the month index refers to the new list.
        showResult(cboMarket.SelectedIndex, cboMthYr.SelectedIndex)
    End Sub

    Private Sub cboMthYr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMthYr.SelectedIndexChanged
        showResult(cboMarket.SelectedIndex, cboMthYr.SelectedIndex)
    End Sub

    Private Sub showResult(ByVal marketIndex As Integer, ByVal monthYearIndex As Integer)
        Try
            Dim resources As New System.Resources.ResourceManager(GetType(frmFFContractSearch))
            ' With no markets, or a non-LME market whose combo holds only "all" (no dated
            ' contracts), the grid is emptied.
            If cboMarket.Items.Count = 0 Then
                Dim Hash As Hashtable = New Hashtable(0)
                Me.display_fgdSearchList(Hash)
                Return
            End If
            Dim tempStr As String
            If cboMarket.Items(marketIndex) <> "LME" Then
                If cboMthYr.Items.Count = 1 Then
                    Dim Hash As Hashtable = New Hashtable(0)
                    Me.display_fgdSearchList(Hash)
                    Return
                End If
            End If
            Dim selectedMkt As String = cboMarket.SelectedItem
            Dim symbolHash As Hashtable = New Hashtable()
            ' Month 0 and year 0 tell filterFFutures to keep every contract of the market.
            If monthYearIndex = 0 Then
                symbolHash = Me.filterFFutures(cboMarket.Items(marketIndex), 0, 0)
            Else
                ' An entry such as "year|MM" (with DELIMITER between) splits into year (item 0)
                ' and month (item 1).
                tempStr = selMthYrList(monthYearIndex - 1)
                tempStr = tempStr.Replace(DELIMITER, ChrW(4))
                Dim strstr() As String = tempStr.Split(ChrW(4))
                symbolHash = Me.filterFFutures(cboMarket.Items(marketIndex), CInt(strstr(1)), CInt(strstr(0)))
            End If

            display_fgdSearchList(symbolHash)

            If fgdSearchList.Rows.Count > 1 Then
                ' Shows the code of the current selected row after the refill.
                txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, CONTRACT_CODE)
            End If
        Catch ex As Exception
            writeError("frmFFContractSearch - showResult: " & ex.Message, False)
        End Try
    End Sub

    Private Sub display_fgdSearchList(ByVal displayHash As Hashtable)
        Try
            ' Clears cell data and trims the grid to its header rows before refilling it.
            fgdSearchList.Clear(C1.Win.C1FlexGrid.ClearFlags.UserData)
            fgdSearchList.Rows.Count = fgdSearchList.Rows.Fixed

            fgdSearchList.Redraw = False
            fgdSearchList.SuspendLayout()
            ' Hashtable key order is arbitrary, so the rows are sorted by code after all are
            ' added.
            Dim k As IEnumerator = displayHash.Keys.GetEnumerator
            Dim r As C1.Win.C1FlexGrid.Row
            Do While (k.MoveNext())
                r = fgdSearchList.Rows.Add

                r.Item(CONTRACT_CODE) = k.Current
                r.Item(CONTRACT_NAME) = displayHash(k.Current)
            Loop
            fgdSearchList.Sort(C1.Win.C1FlexGrid.SortFlags.UseColSort, CONTRACT_CODE)
            fgdSearchList.ResumeLayout()
            fgdSearchList.Redraw = True
        Catch ex As Exception
            writeError("frmFFContractSearch - display_fgdSearchList: " & ex.Message, False)
        End Try
    End Sub

    Private Function filterFFutures(ByVal market As String, ByVal month As Integer, ByVal year As Integer) As Hashtable
        'filter and add in list
        Try
            Dim displayHash As Hashtable = New Hashtable
            Dim i As Integer
            For i = 1 To ForeignFuturesDefaultContract.Count
                Dim ffutureContract As clsSimpleFFuturesDefaultContract = ForeignFuturesDefaultContract(i)
                If market = ffutureContract.market Then
                    ' Without a month filter, every contract of the market is kept. Otherwise the
                    ' month letter is read at the same position as in setCboMthYr, and the year
                    ' comes from getYearFromCode, which must agree with the year built there for
                    ' any row to match.
                    If month = 0 And year = 0 Then
                        ' Writing by key means a code that repeats in the collection gives only
                        ' one row.
                        displayHash(ffutureContract.contract) = Me.generateFullContractDetailsFromContractCode(ffutureContract.contract)
                    Else
                        If market = "SIMEX" Then
                            If getFuturesContractMonthNumber(ffutureContract.contract.Substring(ffutureContract.contract.Length - 3, 1)) = month And getYearFromCode(Microsoft.VisualBasic.Right(ffutureContract.contract, 1)) = year Then
                                displayHash(ffutureContract.contract) = Me.generateFullContractDetailsFromContractCode(ffutureContract.contract)
                            End If
                        Else
                            If getFuturesContractMonthNumber(ffutureContract.contract.Substring(ffutureContract.contract.Length - 2, 1)) = month And getYearFromCode(Microsoft.VisualBasic.Right(ffutureContract.contract, 1)) = year Then
                                displayHash(ffutureContract.contract) = Me.generateFullContractDetailsFromContractCode(ffutureContract.contract)
                            End If
                        End If
                    End If
                End If
            Next
            ' If an error was logged above, the function returns Nothing.
            filterFFutures = displayHash
        Catch ex As Exception
            writeError("frmFFContractSearch - filterFFutures: " & ex.Message, False)
        End Try
    End Function

    ''' <summary>
    ''' Builds "code - name month year" text, or "code - month year" when no name is found, in the
    ''' language chosen by langCode.
    ''' </summary>
    Public Function generateFullContractDetailsFromContractCode(ByVal contract As String) As String
        Try
            Dim result As String
            Dim hasContractName As Boolean
            Dim resources As New System.Resources.ResourceManager(GetType(frmFFContractSearch))
            hasContractName = False

            '  month:            year & month
            Dim year As String
            Dim month As Integer
            Dim monthName As String
            If ForeignFuturesDefaultContract.GetMarketByCodes(contract) = "SIMEX" Then
                year = CStr(getYearFromCode(Microsoft.VisualBasic.Right(contract, 1)))
                ' Mid is 1-based, so Mid(contract, Len - 2, 1) is the third character from the
                ' end, as Substring(Length - 3, 1) is in setCboMthYr; e.g. for a 6-character code
                ' both read the 4th character.
                month = getFuturesContractMonthNumber(Mid(contract, Len(contract) - 2, 1))
                monthName = resources.GetString(Format(month, "0#"))
            Else
                year = CStr(getYearFromCode(Microsoft.VisualBasic.Right(contract, 1)))
                month = getFuturesContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                monthName = resources.GetString(Format(month, "0#"))
            End If

            Dim cutdown As System.Collections.Specialized.StringCollection
            ' The name list is read by position: item 0 for "en", 1 for "zh-CHT" and 2 for
            ' "zh-CHS".
            cutdown = ForeignFuturesInfo.GetNameByCodes(contract)
            If cutdown.Count > 0 Then
                hasContractName = True
                If langCode = "en" Then
                    result = contract & " - " & cutdown(0) & " " & monthName & " " & year
                ElseIf langCode = "zh-CHT" Then
                    result = contract & " - " & cutdown(1) & " " & monthName & " " & year
                ElseIf langCode = "zh-CHS" Then
                    result = contract & " - " & cutdown(2) & " " & monthName & " " & year
                End If
            End If

            ' With no name, or a langCode outside these three, the name part is left out; for any
            ' other langCode the result stays Nothing.
            If Not hasContractName Then
                If langCode = "en" Then
                    result = contract & " - " & monthName & " " & year
                ElseIf langCode = "zh-CHT" Then
                    result = contract & " - " & monthName & " " & year
                ElseIf langCode = "zh-CHS" Then
                    result = contract & " - " & monthName & " " & year
                End If
            End If
            Return result
        Catch ex As Exception
            writeError("frmFFContractSearch - generateFullContractDetailsFromContractCode: " & ex.Message, False)
        End Try
    End Function

End Class
