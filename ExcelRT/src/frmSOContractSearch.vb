' Lets the user pick a stock option contract. A commodity, an optional month/year and a call/put
' choice filter the global OptionsList into a two-column grid of contract code and description,
' and the chosen code is sent out through CodeSelect. The commodity combo is filled from
' SOStockNameList in the current langCode. Choosing a commodity rebuilds the month/year combo from
' the matching contracts, and any combo change calls showResult, which runs filterOptions and then
' display_fgdSearchList. Closing is cancelled and turned into hiding, so one instance and its
' filters are reused.
Imports C1.Win.C1FlexGrid

Public Class frmSOContractSearch
    Implements iSetText

    ''' <summary>
    ''' Raised with the contract code of the top selected grid row when the user double-clicks a
    ''' data row or presses btnSelect; the form hides right after.
    ''' </summary>
    Public Event CodeSelect(ByVal Code As String)

    ''' <summary>
    ''' Used as the grid column index for the code and name columns, and in setText also as header
    ''' row index 0.
    ''' </summary>
    Const CONTRACT_CODE As Integer = 0
    Const CONTRACT_NAME As Integer = 1

    ''' <summary>
    ''' Sorted year-DELIMITER-month strings built by setCboOptions. Entry k-1 matches cboMthYr item
    ''' k, because item 0 is the "all" choice.
    ''' </summary>
    Private selMthYrList As New ArrayList

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reloads captions, grid headers and combo lists from the form's resources so a language
    ''' change takes effect. The combo lists are rebuilt only when SOStockNameList exists.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim resFile As New System.Resources.ResourceManager(GetType(frmSOContractSearch))
        btnClose.Text = resFile.GetString("btnClose")
        btnSelect.Text = resFile.GetString("btnSelect")

        ' Row 0 is the fixed header row; both constants are reused here, so the cells written are
        ' (0,0) and (0,1).
        fgdSearchList.Item(CONTRACT_CODE, CONTRACT_CODE) = resFile.GetString("contractCode")
        fgdSearchList.Item(CONTRACT_CODE, CONTRACT_NAME) = resFile.GetString("contractName")

        If Not IsNothing(SOStockNameList) Then
            cboCommodity.Items.Clear()

            ' SOStockNameList is read from index 1 to Count. Each item reads "stkCode -
            ' codeInHKATS - name", and setCboOptions and showResult later take the middle piece as
            ' the stock code, so this format must be kept.
            For i As Integer = 1 To SOStockNameList.Count
                If langCode = "en" Then
                    cboCommodity.Items.Add(SOStockNameList(i).stkCode & " - " & SOStockNameList(i).codeInHKATS & " - " & SOStockNameList(i).engName)
                ElseIf langCode = "zh-CHT" Then
                    cboCommodity.Items.Add(SOStockNameList(i).stkCode & " - " & SOStockNameList(i).codeInHKATS & " - " & SOStockNameList(i).big5Name)
                ElseIf langCode = "zh-CHS" Then
                    cboCommodity.Items.Add(SOStockNameList(i).stkCode & " - " & SOStockNameList(i).codeInHKATS & " - " & SOStockNameList(i).gbName)
                End If
            Next

            If cboCommodity.Items.Count > 0 Then
                ' Setting SelectedIndex fires cboCommodity_SelectedIndexChanged, which rebuilds
                ' the month list and refreshes the grid before cboType is refilled below.
                cboCommodity.SelectedIndex = 0
                setCboOptions()
            End If

            cboType.Items.Clear()
            cboType.Items.Add(resFile.GetString("all"))
            cboType.Items.Add(resFile.GetString("call"))
            cboType.Items.Add(resFile.GetString("put"))

            ' Selecting the first type fires cboType_SelectedIndexChanged, giving a grid refresh
            ' with all three combos set.
            If cboType.Items.Count > 0 Then cboType.SelectedIndex = 0
        End If

    End Sub

    Private Sub frmSOContractSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim remainW As Integer
        Dim remainH As Integer
        Dim resFile As New System.Resources.ResourceManager(GetType(frmSOContractSearch))

        ' Half the difference between outer width and client width is the border thickness: Width
        ' 400 and ClientSize.Width 392 give 4. The result of / is rounded into the Integer.
        remainW = (Me.Width - Me.ClientSize.Width) / 2
        ' Outer height minus client height, less both borders, leaves the title bar height: Height
        ' 300, client height 270 and border 4 give 22.
        remainH = Me.Height - Me.ClientSize.Height - 2 * remainW

        Dim rW As Integer
        Dim rH As Integer
        rW = (fMain.Width - fMain.ClientSize.Width) / 2
        rH = fMain.Height - fMain.ClientSize.Height - 2 * rW

        ' Places the form over fMain's tab control, offset by fMain's border and title bar and by
        ' this form's own border, so it opens aligned with the tab area.
        Me.Left = fMain.tabMain.Left + fMain.Left + rW + remainW
        Me.Top = fMain.tabMain.Top + fMain.Top + rH + remainW

        cboCommodity.Items.Clear()
        cboMthYr.Items.Clear()
        ' cboType is emptied before a commodity is chosen. The refreshes fired from setCboOptions
        ' therefore see type index -1 and show an empty grid, and the real refresh comes when
        ' cboType gets index 0.
        cboType.Items.Clear()

        For i As Integer = 1 To SOStockNameList.Count
            If langCode = "en" Then
                cboCommodity.Items.Add(SOStockNameList(i).stkCode & " - " & SOStockNameList(i).codeInHKATS & " - " & SOStockNameList(i).engName)
            ElseIf langCode = "zh-CHT" Then
                cboCommodity.Items.Add(SOStockNameList(i).stkCode & " - " & SOStockNameList(i).codeInHKATS & " - " & SOStockNameList(i).big5Name)
            ElseIf langCode = "zh-CHS" Then
                cboCommodity.Items.Add(SOStockNameList(i).stkCode & " - " & SOStockNameList(i).codeInHKATS & " - " & SOStockNameList(i).gbName)
            End If
        Next

        If cboCommodity.Items.Count > 0 Then
            cboCommodity.SelectedIndex = 0
            setCboOptions()
        End If

        cboType.Items.Clear()
        cboType.Items.Add(resFile.GetString("all"))
        cboType.Items.Add(resFile.GetString("call"))
        cboType.Items.Add(resFile.GetString("put"))

        If cboType.Items.Count > 0 Then cboType.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Cancels the close and hides the form instead, then shows the owner again; any exception here
    ''' is ignored.
    ''' </summary>
    Private Sub frmSOContractSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Me.Hide()
            If Not IsNothing(Me.Owner) Then Me.Owner.Show() : Me.Owner.BringToFront()
            e.Cancel = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub fgdSearchList_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.VisibleChanged
        ' Whenever the grid is shown or hidden it is sorted ascending by contract code, which goes
        ' through fgdSearchList_BeforeSort and its custom comparer.
        fgdSearchList.Sort(SortFlags.Ascending, CONTRACT_CODE)
    End Sub

    Private Sub txtDisplay_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDisplay.GotFocus
        txtDisplay.SelectAll()
    End Sub

    Private Sub fgdSearchList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.DoubleClick
        ' MouseRow 0 is the header, so double-clicks there are ignored. The code sent is read from
        ' the top row of the current selection.
        If fgdSearchList.MouseRow > 0 Then
            Try
                RaiseEvent CodeSelect(fgdSearchList.Item(fgdSearchList.Selection.TopRow, CONTRACT_CODE))

                Me.Hide()
            Catch ex As Exception
                writeError("frmSOContractSearch - fgdSearchList_DoubleClick - " & ex.Message, False)
            End Try
        End If

    End Sub

    Private Sub fgdSearchList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.Click
        Try
            ' Only rows from the fixed count up to the last row are data rows; outside that range
            ' the text box is left unchanged.
            If fgdSearchList.RowSel >= fgdSearchList.Rows.Fixed And fgdSearchList.RowSel < fgdSearchList.Rows.Count Then
                txtDisplay.Text = fgdSearchList.Item(fgdSearchList.RowSel, CONTRACT_CODE)
            End If
        Catch ex As Exception
            writeError("frmSOContractSearch - fgSearch_Click: " & ex.Message, False)
        End Try
    End Sub

    Private Sub fgdSearchList_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles fgdSearchList.OwnerDrawCell
        Try
            ' Header rows and the selected row keep their default style, so the selection
            ' highlight is not painted over.
            If e.Row < fgdSearchList.Rows.Fixed Then Exit Sub
            If e.Row = fgdSearchList.RowSel Then Exit Sub

            Dim r As Row = fgdSearchList.Rows(e.Row)

            ' Odd row numbers are white and even ones green, so the first data row below a single
            ' header row (row 1) is white.
            If e.Row Mod 2 = 1 Then
                e.Style.BackColor = COLOR_WHITE
            Else
                e.Style.BackColor = COLOR_ALT_GREEN
            End If
        Catch ex As Exception
            writeError("frmLFContractSearch - fgdSearchList_OwnerDrawCell: " & ex.ToString, False)
        End Try
    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            ' Same outcome as a double-click on a data row: raise CodeSelect with the top selected
            ' row's code, then hide.
            RaiseEvent CodeSelect(fgdSearchList.Item(fgdSearchList.Selection.TopRow, CONTRACT_CODE))

            Me.Hide()
        Catch ex As Exception
            writeError("frmSOContractSearch - btnSelect_Click - " & ex.Message, False)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Public Overloads Sub Show()
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Rebuilds cboMthYr and selMthYrList from every OptionsList contract whose code starts with
    ''' the selected commodity's stock code.
    ''' </summary>
    Private Sub setCboOptions()
        Dim resFile As New System.Resources.ResourceManager(GetType(frmSOContractSearch))

        cboMthYr.Items.Clear()

        Dim commodity As String = cboCommodity.SelectedItem
        Dim mthYrList As New ArrayList

        For i As Integer = 1 To OptionsList.Count
            Dim contractCode As String = OptionsList(i).contract

            ' Dashes become Chr(4) so the item can be split. For "X - ABC - Name" the pieces are
            ' "X ", " ABC " and " Name", and trimming piece 1 gives ABC.
            Dim tempCode As String = commodity.Replace("-", Chr(4))
            Dim stockCode As String = Trim(tempCode.Split(Chr(4))(1))

            If contractCode.StartsWith(stockCode) Then
                ' The last two characters of a contract code are a month letter followed by a
                ' single year digit.
                Dim yearCodeWithMonth As String = contractCode.Substring(contractCode.Length - 2, 2)
                Dim tYear As Integer = Now.Year
                ' The year digit is placed in the current decade and moved ten years on if that
                ' lands before the current year. If the current year ends in 7, digit 3 gives a
                ' year six years ahead and digit 9 gives one two years ahead.
                Dim mYear As Integer = tYear - (tYear Mod 10) + CInt(yearCodeWithMonth.Substring(1, 1))
                If mYear < tYear Then mYear += 10

                ' Entries are year, DELIMITER, two-digit month. The Contains check keeps one entry
                ' per month, because several contracts (calls, puts and others) share it.
                If Not mthYrList.Contains(mYear & DELIMITER & Format(getOptionsContractMonthNumber(yearCodeWithMonth.Substring(0, 1)), "0#")) Then
                    mthYrList.Add(mYear & DELIMITER & Format(getOptionsContractMonthNumber(yearCodeWithMonth.Substring(0, 1)), "0#"))
                End If

            End If
        Next

        ' A plain string sort gives date order because the year has four digits and the month is
        ' zero-padded.
        mthYrList.Sort()
        ' The copy lets showResult map cboMthYr indexes back to a year and month.
        selMthYrList = mthYrList.Clone

        cboMthYr.Items.Add(resFile.GetString("all"))
        For j As Integer = 0 To mthYrList.Count - 1
            Dim o As String = mthYrList(j)
            o = o.Replace(DELIMITER, Chr(4))
            Dim lineArr As String() = o.Split(Chr(4))
            ' Month labels come from resource keys "01" to "12", followed by the year.
            cboMthYr.Items.Add(resFile.GetString(lineArr(1)) & " " & lineArr(0))
        Next

        ' Index 0 is the "all" item; setting it fires cboMthYr_SelectedIndexChanged and so
        ' showResult.
        If cboMthYr.Items.Count > 0 Then cboMthYr.SelectedIndex = 0
    End Sub


    '*****************************   S T A R T   D R O P  D O W N  B O X    ******************************
    Private Sub cboCommodity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCommodity.SelectedIndexChanged
        ' The month list depends on the commodity, so it is rebuilt before the grid is refreshed
        ' with the new indexes.
        cboMthYr.Items.Clear()
        setCboOptions()
        showResult(cboCommodity.SelectedIndex, cboMthYr.SelectedIndex, cboType.SelectedIndex)
    End Sub

    Private Sub cboMthYr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMthYr.SelectedIndexChanged
        showResult(cboCommodity.SelectedIndex, cboMthYr.SelectedIndex, cboType.SelectedIndex)
    End Sub

    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        showResult(cboCommodity.SelectedIndex, cboMthYr.SelectedIndex, cboType.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Turns the three combo indexes into a filterOptions call and shows the result. Type index 0,
    ''' 1 and 2 map to "A", "C" and "P", and month/year index 0 means no date filter, passed as
    ''' month 0 and year 0.
    ''' </summary>
    Private Sub showResult(ByVal codeIndex As Integer, ByVal monthYearIndex As Integer, ByVal callPutIndex As Integer)
        Try
            Dim resFile As New System.Resources.ResourceManager(GetType(frmSOContractSearch))

            If cboCommodity.Items.Count = 0 Then
                Dim nullCodeDict As New Hashtable(0)
                display_fgdSearchList(nullCodeDict)
                Exit Sub
            End If


            ' A count of 1 means only the "all" item is present, so the commodity has no contracts
            ' and the grid is emptied.
            If cboMthYr.Items.Count = 1 Then
                Dim nullMthYrDict As New Hashtable(0)
                display_fgdSearchList(nullMthYrDict)
                Exit Sub
            End If

            Dim commodity As String = cboCommodity.SelectedItem
            Dim tempCode As String = commodity.Replace("-", Chr(4))
            Dim stockCode As String = Trim(tempCode.Split(Chr(4))(1))
            Dim filteredDict As New Hashtable

            If monthYearIndex = 0 Then
                If callPutIndex = 0 Then
                    filteredDict = filterOptions(stockCode, 0, 0, "A")
                ElseIf callPutIndex = 1 Then
                    filteredDict = filterOptions(stockCode, 0, 0, "C")
                ElseIf callPutIndex = 2 Then
                    filteredDict = filterOptions(stockCode, 0, 0, "P")
                End If

            Else
                ' Index minus one skips the "all" item. Piece 0 is the year and piece 1 the month,
                ' so an entry for year Y and month "03" filters on month 3 and year Y.
                Dim monthYear As String = selMthYrList(monthYearIndex - 1)
                monthYear = monthYear.Replace(DELIMITER, Chr(4))
                Dim lineArr As String() = monthYear.Split(Chr(4))

                If callPutIndex = 0 Then
                    filteredDict = filterOptions(stockCode, CInt(lineArr(1)), CInt(lineArr(0)), "A")
                ElseIf callPutIndex = 1 Then
                    filteredDict = filterOptions(stockCode, CInt(lineArr(1)), CInt(lineArr(0)), "C")
                ElseIf callPutIndex = 2 Then
                    filteredDict = filterOptions(stockCode, CInt(lineArr(1)), CInt(lineArr(0)), "P")
                End If
            End If

            display_fgdSearchList(filteredDict)

            ' After a refresh the text box follows the selected row whenever at least one data row
            ' exists.
            If fgdSearchList.Rows.Count > 1 Then
                txtDisplay.Text = fgdSearchList.Item(fgdSearchList.RowSel, CONTRACT_CODE)
            End If

        Catch ex As Exception
            writeError("frmSOContractSearch - showResult: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all data rows with one row per hashtable entry, the key in the code column and the
    ''' value in the name column. Hashtable order is arbitrary, so the grid is sorted afterwards.
    ''' </summary>
    Private Sub display_fgdSearchList(ByVal displayHash As Hashtable)
        Try

            fgdSearchList.Clear(ClearFlags.UserData)
            ' Cutting the row count to the fixed count removes old data but keeps the header text.
            fgdSearchList.Rows.Count = fgdSearchList.Rows.Fixed
            fgdSearchList.Redraw = False
            fgdSearchList.SuspendLayout()

            For Each key As Object In displayHash.Keys
                Dim r As Row = fgdSearchList.Rows.Add()

                r.Item(CONTRACT_CODE) = key
                r.Item(CONTRACT_NAME) = displayHash(key)

            Next

            ' Sorting column 0 raises fgdSearchList_BeforeSort, which applies clsCompareContract
            ' to the code column.
            fgdSearchList.Sort(SortFlags.UseColSort, 0)

            fgdSearchList.ResumeLayout()
            fgdSearchList.Redraw = True
        Catch ex As Exception
            writeError("frmSOContractSearch - display_fgdSearchList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Collects matching contracts keyed by code, so a code listed twice in OptionsList appears
    ''' once. Month 0 together with year 0 turns off the date test, and callPut "A" turns off the
    ''' call/put test. On an exception the error is logged and the function returns Nothing.
    ''' </summary>
    Private Function filterOptions(ByVal code As String, ByVal month As Integer, ByVal year As Integer, ByVal callPut As String) As Hashtable
        Try
            Dim outputHash As New Hashtable

            For i As Integer = 1 To OptionsList.Count
                Dim contractCode As String = OptionsList(i).contract

                If contractCode.StartsWith(code) Then
                    If month = 0 And year = 0 Then
                        If callPut = "A" Then
                            outputHash(contractCode) = generateFullContractDetailsFromContractCode(contractCode)
                        Else
                            ' The month letter also determines call or put, so the same character
                            ' is passed to getOptionsContractCallPut.
                            If getOptionsContractCallPut(contractCode.Substring(contractCode.Length - 2, 1)) = callPut Then
                                outputHash(contractCode) = generateFullContractDetailsFromContractCode(contractCode)
                            End If
                        End If
                    Else
                        If callPut = "A" Then
                            ' The month comes from the second-last character and the year from the
                            ' last; both must equal the selected values.
                            If getOptionsContractMonthNumber(contractCode.Substring(contractCode.Length - 2, 1)) = month _
                            And getYearFromCode(Strings.Right(contractCode, 1)) = year Then
                                outputHash(contractCode) = generateFullContractDetailsFromContractCode(contractCode)
                            End If
                        Else
                            If getOptionsContractMonthNumber(contractCode.Substring(contractCode.Length - 2, 1)) = month _
                            And getYearFromCode(Strings.Right(contractCode, 1)) = year _
                            And getOptionsContractCallPut(contractCode.Substring(contractCode.Length - 2, 1)) = callPut Then
                                outputHash(contractCode) = generateFullContractDetailsFromContractCode(contractCode)
                            End If
                        End If

                    End If
                End If
            Next

            'return
            filterOptions = outputHash
        Catch ex As Exception
            writeError("frmSOContractSearch - filterOptions: " & ex.Message, False)
        End Try

    End Function

    ''' <summary>
    ''' Builds the grid text "code - name month year call/put". The name, in the current language,
    ''' comes from the SOStockNameList entry whose codeInHKATS equals the code's first three
    ''' characters; with no match the name is left out.
    ''' </summary>
    Public Function generateFullContractDetailsFromContractCode(ByVal contract As String) As String
        Try
            Dim fullContractDetails As String
            Dim bFoundName As Boolean = False
            Dim tMonth As Integer
            Dim monthStr As String
            Dim yearStr As String
            Dim monthCode As String
            Dim callPutCode As String
            Dim callPut As String

            Dim resFile As New System.Resources.ResourceManager(GetType(frmSOContractSearch))


            ' The loop does not stop at a match, so if more than one entry matches, the last one
            ' wins.
            For i As Integer = 0 To SOStockNameList.Count - 1
                If Strings.Left(contract, 3).Equals(SOStockNameList(i + 1).codeInHKATS) Then
                    yearStr = getYearFromCode(Strings.Right(contract, 1))

                    tMonth = getOptionsContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                    ' The month number, formatted as "01" to "12", is the resource key for the
                    ' month name.
                    monthStr = resFile.GetString(Format(tMonth, "0#"))

                    monthCode = Strings.Left(Strings.Right(contract, 2), 1)
                    callPutCode = getOptionsContractCallPut(monthCode)

                    ' Any call/put result other than "C" is labelled as put.
                    If callPutCode = "C" Then
                        callPut = resFile.GetString("call")
                    Else
                        callPut = resFile.GetString("put")
                    End If

                    If langCode = "en" Then
                        fullContractDetails = contract & " - " & SOStockNameList(i + 1).engName & " " & monthStr & " " & yearStr & " " & callPut
                    ElseIf langCode = "zh-CHT" Then
                        fullContractDetails = contract & " - " & SOStockNameList(i + 1).big5Name & " " & monthStr & " " & yearStr & " " & callPut
                    ElseIf langCode = "zh-CHS" Then
                        fullContractDetails = contract & " - " & SOStockNameList(i + 1).gbName & " " & monthStr & " " & yearStr & " " & callPut
                    End If

                    bFoundName = True
                End If
            Next

            If bFoundName = False Then
                yearStr = getYearFromCode(Strings.Right(contract, 1))

                tMonth = getOptionsContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                monthStr = resFile.GetString(Format(tMonth, "0#"))

                monthCode = Strings.Left(Strings.Right(contract, 2), 1)
                callPutCode = getOptionsContractCallPut(monthCode)

                If callPutCode = "C" Then
                    callPut = resFile.GetString("call")
                Else
                    callPut = resFile.GetString("put")
                End If

                fullContractDetails = contract & " - " & monthStr & " " & yearStr & " " & callPut
            End If

            'return
            generateFullContractDetailsFromContractCode = fullContractDetails
        Catch ex As Exception
            writeError("frmLFContractSearch - generateFullContractDetailsFromContractCode: " & ex.Message, False)
        End Try
    End Function

    Private Sub fgdSearchList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.SelChange
        ' Keeps txtDisplay in step with mouse or keyboard selection changes. Rows.Count > 1 means
        ' at least one data row exists below a single header row.
        If fgdSearchList.Rows.Count > 1 Then
            txtDisplay.Text = fgdSearchList.Item(fgdSearchList.RowSel, CONTRACT_CODE)
        End If
    End Sub

    Private Sub fgdSearchList_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fgdSearchList.BeforeSort
        Try
            ' Only the contract code column gets the custom comparer. Other columns keep the
            ' grid's default sort because Handled stays false.
            If e.Col = CONTRACT_CODE Then
                fgdSearchList.Sort(New clsCompareContract(fgdSearchList, e.Order))
                e.Handled = True
            End If
        Catch ex As Exception
            writeError("frmSOContractSearch - fgdSearchList_BeforeSort: " & ex.Message, False)
        End Try
    End Sub

    '*****************************   E N D   D R O P  D O W N   B O X    ******************************
End Class
