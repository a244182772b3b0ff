''' <summary>
''' Implements a contract lookup window that lists index, futures or options codes from
''' LocatorriToList in a two-column grid and raises CodeSelect with the chosen code. A radio button
''' picks the mode. Its handler refills cboCode, then setCboFutures or setCboOptions rebuilds both
''' cboMonthYear and selMthYrList, and showResult turns the current combo indices into a filter
''' call. The filter returns a Hashtable of code to description, and display_fgdSearchList writes it
''' into the grid. Descriptions come from generateFullContractDetailsFromContractCode, which decodes
''' month, year and call/put letters through shared helpers and localized resources. selMthYrList
''' must be rebuilt before showResult reads it, because combo index k maps to list entry k - 1;
''' closing is cancelled so the same instance is hidden and reused.
''' </summary>
Public Class frmLFContractSearch
    Implements iSetText

    '**********************************************************************************************
    ' Description: The class to contains methods that specially format the search list for 
    '              futures and writs. This class is derived from frmTransparentMoveResize. 
    '              Currently, frmTransparentMoveResize inherits from System.Windows.Forms.Form
    '              in order to provide moving and resizing for the current form. In the near future,
    '              frmTransparentMoveResize will be derived from frmTransparent, which provides more
    '              features. This is for tranparency control between multiple opened screens in RTD
    '              application. 
    '
    '***********************************************************************************************

    ' Event declaration
    Public Event CodeSelect(ByVal Code As String)


    '********************************************************************
    ' Declare local constants
    '********************************************************************
    Const CONTRACT_CODE As Integer = 0
    ''' <summary>
    ''' Grid column indices: CONTRACT_CODE holds the contract code (the Hashtable key) and
    ''' CONTRACT_NAME holds its description.
    ''' </summary>
    Const CONTRACT_NAME As Integer = 1

    ''' <summary>
    ''' Sorted "year, DELIMITER, two-digit month" entries behind cboMonthYear, offset by one for its
    ''' leading "all" item; setCboFutures and setCboOptions rebuild it.
    ''' </summary>
    Dim selMthYrList As New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reapplies localized captions, then reruns the fill for whichever mode is checked, so combo
    ''' texts and grid descriptions built from resources are regenerated in the current language.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        '
        ' localize texts
        '
        Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))

        btnClose.Text = re.GetString("btnClose")
        btnSelect.Text = re.GetString("btnSelect")
        radIndex.Text = re.GetString("radIndex")
        radFutures.Text = re.GetString("radFutures")
        radOptions.Text = re.GetString("radOptions")
        ' CONTRACT_CODE (0) is used as the row index here, so both captions land in header row 0,
        ' columns 0 and 1.
        fgdSearchList.Item(CONTRACT_CODE, 0) = re.GetString("contractCode")
        fgdSearchList.Item(CONTRACT_CODE, 1) = re.GetString("contractName")
        If (radIndex.Checked = True) Then
            showResult(0)
        ElseIf (radFutures.Checked = True) Then
            ' setCboFutures must run before showResult because it rebuilds selMthYrList, which
            ' showResult indexes with the month/year selection.
            setCboFutures()
            showResult(1, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, 0)
        ElseIf (radOptions.Checked = True) Then
            setCboOptions()
            showResult(2, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, cboCallPut.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Places the form just inside fMain's tab control, then starts in index mode with the first
    ''' data row selected.
    ''' </summary>
    Private Sub frmLFContractSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmWidth As Integer
        Dim frmMainWidth As Integer
        Dim frmHeight As Integer
        Dim frmMainHeight As Integer
        Dim leftPos As Integer
        Dim topPos As Integer

        ' Border thickness is taken as half the gap between outer and client width; e.g. Width 308
        ' and ClientSize.Width 300 give 4.
        frmWidth = (Me.Width - Me.ClientSize.Width) / 2
        frmHeight = Me.Height - Me.ClientSize.Height - 2 * frmWidth  ' for window border and scrollbar is equal to two times

        ' Same calculation for fMain; frmMainHeight then holds its vertical non-client size minus
        ' both borders, which pushes the form below fMain's caption.
        frmMainWidth = (fMain.Width - fMain.ClientSize.Width) / 2
        frmMainHeight = fMain.Height - fMain.ClientSize.Height - 2 * frmMainWidth  ' for window border and scrollbar is equal to two times

        ' Screen position is fMain's origin, plus its border and caption, plus tabMain's offset
        ' inside fMain, plus this form's own border.
        leftPos = fMain.tabMain.Left + fMain.Left + frmMainWidth + frmWidth
        topPos = fMain.tabMain.Top + fMain.Top + frmMainHeight + frmWidth 'assume the frmWidth is the space taken by window border and scrollbar

        Me.Left = leftPos
        Me.Top = topPos

        cboCode.Items.Clear()
        cboMonthYear.Items.Clear()
        cboCallPut.Items.Clear()
        ' Checking radIndex raises radIndex_CheckedChanged if it was not already checked, which
        ' also hides the combos and fills the grid; the explicit showResult covers the case where
        ' it was already checked.
        radIndex.Checked = True
        showResult(0)

        ' Row 0 is the header, so row 1 is the first contract; txtDisplay mirrors its code only
        ' when such a row exists.
        fgdSearchList.Select(1, 0)
        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If

    End Sub

    ''' <summary>
    ''' Index mode needs no filters, so all three combos are hidden and the fixed list of index
    ''' entries is shown. CheckedChanged is raised whenever Checked changes, whether set or cleared,
    ''' and this body runs either way.
    ''' </summary>
    Private Sub radIndex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radIndex.CheckedChanged
        cboCode.Visible = False
        cboMonthYear.Visible = False
        cboCallPut.Visible = False

        showResult(0)


        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub

    ''' <summary>
    ''' Futures mode: cboCode gets each LFSearchableType entry plus a localized "stock" entry at the
    ''' end, so its count is at least 1; showResult treats a count of exactly 1 as having no types.
    ''' </summary>
    Private Sub radFutures_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFutures.CheckedChanged
        Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))
        Dim i As Integer

        cboCode.Visible = True
        cboMonthYear.Visible = True
        cboCallPut.Visible = False

        cboCode.Items.Clear() : i = 0
        For i = 0 To LFSearchableType.Count - 1
            cboCode.Items.Add(LFSearchableType(i))
        Next

        cboCode.Items.Add(re.GetString("stock"))

        ' Setting SelectedIndex from -1 to 0 raises cboCode_SelectedIndexChanged, which already
        ' rebuilds the month list and the grid; the calls below repeat that with the same
        ' selections.
        If (cboCode.Items.Count > 0) Then cboCode.SelectedIndex = 0

        setCboFutures()
        showResult(1, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, 0)

        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub


    ''' <summary>
    ''' Options mode differs from futures: no "stock" entry is added, and cboCallPut is filled with
    ''' all/call/put, whose indices 0, 1 and 2 showResult maps to "A", "C" and "P".
    ''' </summary>
    Private Sub radOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOptions.CheckedChanged
        Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))
        Dim i As Integer

        cboCode.Visible = True
        cboMonthYear.Visible = True
        cboCallPut.Visible = True

        cboCode.Items.Clear() : i = 0
        For i = 0 To LFSearchableType.Count - 1
            cboCode.Items.Add(LFSearchableType(i))
        Next

        If (cboCode.Items.Count > 0) Then cboCode.SelectedIndex = 0
        setCboOptions()

        cboCallPut.Items.Clear()
        cboCallPut.Items.Add(re.GetString("all"))
        cboCallPut.Items.Add(re.GetString("call"))
        cboCallPut.Items.Add(re.GetString("put"))

        ' Selecting index 0 raises cboCallPut_SelectedIndexChanged, which already calls showResult
        ' for options; the call below repeats it.
        If (cboCallPut.Items.Count > 0) Then cboCallPut.SelectedIndex = 0

        showResult(2, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, cboCallPut.SelectedIndex)

        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub

    ''' <summary>
    ''' Closing is cancelled so the instance survives and can be shown again. Instead it is hidden,
    ''' and its Owner, if any, is shown and brought forward. If an exception occurs before e.Cancel
    ''' is set, the close goes ahead.
    ''' </summary>
    Private Sub frmLFContractSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Me.Hide()   ' put here to reduce the popup of form when losing focus
            If Not IsNothing(Owner) Then
                Owner.Show()
                Owner.BringToFront()
            End If

            e.Cancel = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Re-sorts by code each time the form is shown or hidden.
    ''' </summary>
    Private Sub frmLFContractSearch_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        fgdSearchList.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
    End Sub

    Private Sub txtDisplay_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDisplay.GotFocus
        txtDisplay.SelectAll()
    End Sub

    ''' <summary>
    ''' MouseRow 0 is the header row, so double-clicks there select nothing. Otherwise the
    ''' CONTRACT_CODE value of the selection's top row is raised through CodeSelect and the form
    ''' hides.
    ''' </summary>
    Private Sub fgdSearchList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.DoubleClick
        If (fgdSearchList.MouseRow > 0) Then
            Try
                RaiseEvent CodeSelect(fgdSearchList(fgdSearchList.Selection.TopRow, CONTRACT_CODE))
                Me.Hide()
            Catch ex As Exception
                writeError("frmLFContractSearch - fgdSearchList_DoubleClick - " & ex.Message, False)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ignores clicks that leave the selection on a fixed header row or past the last row;
    ''' otherwise it copies the selected code into txtDisplay.
    ''' </summary>
    Private Sub fgdSearchList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.Click
        Try
            If (fgdSearchList.RowSel < fgdSearchList.Rows.Fixed OrElse fgdSearchList.RowSel >= fgdSearchList.Rows.Count) Then
                Exit Sub
            End If
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        Catch ex As Exception
            writeError("frmLFContractSearch - fgSearch_Click: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Same result as a double-click, but without the header-row check: the code of the top
    ''' selected row is raised and the form hides, and failures are only logged.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            RaiseEvent CodeSelect(fgdSearchList(fgdSearchList.Selection.TopRow, CONTRACT_CODE))
            Me.Hide()
        Catch ex As Exception
            writeError("frmLFContractSearch - btnSelect_Click - " & ex.Message, False)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Overloads hides the base Show, so callers of this form also move focus to the index radio
    ''' button after showing it.
    ''' </summary>
    Public Overloads Sub Show()
        MyBase.Show()
        radIndex.Focus()
    End Sub

    ''' <summary>
    ''' Converts combo indices into a filter call, where radioIndex 0 is the index list, 1 is
    ''' futures and 2 is options. monthYearIndex 0 is the "all" entry and becomes month 0, year 0;
    ''' any other k reads selMthYrList(k - 1), so k = 1 picks the earliest year/month. Exceptions
    ''' are logged and the grid keeps its previous rows.
    ''' </summary>
    Private Sub showResult(ByVal radioIndex As Integer, Optional ByVal codeIndex As Integer = 0, Optional ByVal monthYearIndex As Integer = 0, Optional ByVal callPutIndex As Integer = 0)
        Try
            Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))
            Select Case radioIndex
                Case 0
                    ' Index mode shows three fixed keys, each mapped to its localized name; the
                    ' constructor argument is only an initial capacity and the table grows as keys
                    ' are added.
                    Dim hashIndex As New Collections.Hashtable(2)
                    hashIndex.Item("HSI_INDEX") = re.GetString("HSI_INDEX")
                    hashIndex.Item("HHI_INDEX") = re.GetString("HHI_INDEX")
                    hashIndex.Item("VHS_INDEX") = re.GetString("VHS_INDEX")
                    display_fgdSearchList(hashIndex)
                Case 1
                    ' A single cboCode entry, or only the "all" month entry, gives an empty grid
                    ' without any filtering.
                    If cboCode.Items.Count = 1 Then
                        Dim hash As New Collections.Hashtable(0)
                        display_fgdSearchList(hash)
                        Exit Sub
                    End If
                    If cboMonthYear.Items.Count = 1 Then
                        Dim hash As New Collections.Hashtable(0)
                        display_fgdSearchList(hash)
                        Exit Sub
                    End If
                    Dim hashFutures As New Collections.Hashtable
                    If monthYearIndex = 0 Then
                        hashFutures = filterFutures(cboCode.Items(codeIndex), 0, 0)
                    Else
                        ' Each entry is year, DELIMITER, two-digit month. DELIMITER is swapped for
                        ' ChrW(4) so a single-character Split can separate the parts, giving
                        ' parts(0) = year and parts(1) = month.
                        Dim s As String = selMthYrList(monthYearIndex - 1)
                        s = s.Replace(DELIMITER, ChrW(4))
                        Dim parts() As String = s.Split(ChrW(4))
                        ' filterFutures takes the month before the year, hence parts(1) is passed
                        ' before parts(0).
                        hashFutures = filterFutures(cboCode.Items(codeIndex), CInt(parts(1)), CInt(parts(0)))
                    End If

                    display_fgdSearchList(hashFutures)
                Case 2
                    If cboCode.Items.Count = 1 Then
                        Dim hash As New Collections.Hashtable(0)
                        display_fgdSearchList(hash)
                        Exit Sub
                    End If
                    If cboMonthYear.Items.Count = 1 Then
                        Dim hash As New Collections.Hashtable(0)
                        display_fgdSearchList(hash)
                        Exit Sub
                    End If
                    Dim hashOptions As New Collections.Hashtable
                    If monthYearIndex = 0 Then
                        ' callPutIndex 0, 1 and 2 select "A" (no call/put filter), "C" and "P";
                        ' any other value leaves hashOptions as an empty table.
                        If callPutIndex = 0 Then
                            hashOptions = filterOptions(cboCode.Items(codeIndex), 0, 0, "A")
                        ElseIf callPutIndex = 1 Then
                            hashOptions = filterOptions(cboCode.Items(codeIndex), 0, 0, "C")
                        ElseIf callPutIndex = 2 Then
                            hashOptions = filterOptions(cboCode.Items(codeIndex), 0, 0, "P")
                        End If

                    Else
                        Dim s As String = selMthYrList(monthYearIndex - 1)
                        s = s.Replace(DELIMITER, ChrW(4))
                        Dim parts() As String = s.Split(ChrW(4))

                        If callPutIndex = 0 Then
                            hashOptions = filterOptions(cboCode.Items(codeIndex), CInt(parts(1)), CInt(parts(0)), "A")
                        ElseIf callPutIndex = 1 Then
                            hashOptions = filterOptions(cboCode.Items(codeIndex), CInt(parts(1)), CInt(parts(0)), "C")
                        ElseIf callPutIndex = 2 Then
                            hashOptions = filterOptions(cboCode.Items(codeIndex), CInt(parts(1)), CInt(parts(0)), "P")
                        End If

                    End If
                    display_fgdSearchList(hashOptions)

            End Select
        Catch ex As Exception
            writeError("frmLFContractSearch - showResult: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the grid content with the table's entries: each key goes to CONTRACT_CODE and its
    ''' value to CONTRACT_NAME. Rows are first cut back to the fixed header rows, and redraw and
    ''' layout are suspended while rows are added.
    ''' </summary>
    Private Sub display_fgdSearchList(ByVal displayHash As Collections.Hashtable)
        Try
            fgdSearchList.Clear(C1.Win.C1FlexGrid.ClearFlags.UserData)
            fgdSearchList.Rows.Count = fgdSearchList.Rows.Fixed
            fgdSearchList.Redraw = False
            fgdSearchList.SuspendLayout()

            Dim keys As IEnumerator
            keys = displayHash.Keys.GetEnumerator
            While keys.MoveNext
                Dim row As C1.Win.C1FlexGrid.Row
                row = fgdSearchList.Rows.Add
                row(CONTRACT_CODE) = keys.Current
                row(CONTRACT_NAME) = displayHash.Item(keys.Current)
            End While

            ' Hashtable enumeration order is not defined, so rows are put in code order here.
            fgdSearchList.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
            fgdSearchList.ResumeLayout()
            fgdSearchList.Redraw = True
        Catch ex As Exception
            writeError("frmLFContractSearch - display_fgdSearchList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a table keyed by contract code, with the display line as the value. A code appearing
    ''' twice in LocatorriToList is listed once.
    ''' </summary>
    Private Function filterFutures(ByVal code As String, ByVal month As Integer, ByVal year As Integer) As Collections.Hashtable
        ' Walks LocatorriToList from 1 to Count. A futures entry is any code of length 5, or one
        ' with "/" after its first character (a two-leg code). month = 0 and year = 0 mean no date
        ' filter. On an exception, the error is logged and the function returns Nothing.
        Try
            Dim listHash As New Collections.Hashtable
            'sort out the futures in list for the selected code and save it into hashtable
            For i As Integer = 1 To LocatorriToList.Count
                Dim str As String = LocatorriToList.Item(i).contract
                If (str.Length = 5 Or str.IndexOf("/") > 0) Then
                    ' For the four index prefixes, only codes that start with the selected prefix
                    ' are kept.
                    If code = "HSI" Or code = "MHI" Or code = "HHI" Or code = "MCH" Then
                        If (str.StartsWith(code)) Then
                            If (month = 0 And year = 0) Then
                                listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                            Else
                                ' Two-leg code: each side of "/" is tested on its own, reading the
                                ' letter before the last character as the month and the last
                                ' character as the year digit; a match on either side keeps the
                                ' whole code.
                                If (str.IndexOf("/") > 0) Then
                                    Dim temStr As Object
                                    Dim parts() As String
                                    temStr = str.Replace("/", ChrW(4))
                                    parts = temStr.Split(ChrW(4))
                                    If (getFuturesContractMonthNumber(parts(0).Substring(parts(0).Length - 2, 1)) = month And CInt(getYearFromCode(Strings.Right(parts(0), 1))) = year) Then
                                        listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                    End If
                                    If (getFuturesContractMonthNumber(parts(1).Substring(parts(1).Length - 2, 1)) = month And CInt(getYearFromCode(Strings.Right(parts(1), 1))) = year) Then
                                        listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                    End If
                                Else
                                    If (getFuturesContractMonthNumber(str.Substring(str.Length - 2, 1)) = month And CInt(getYearFromCode(Strings.Right(str, 1))) = year) Then
                                        listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' For any other selection, including "stock", the selected code is not
                        ' compared. Every qualifying code outside the four index prefixes and GLD
                        ' is kept, checked on its last two characters as month letter and year
                        ' digit; for a two-leg code, these are the second leg's.
                        If Not (str.StartsWith("HSI") Or str.StartsWith("MHI") Or str.StartsWith("HHI") Or str.StartsWith("MCH") Or str.StartsWith("GLD")) Then
                            If (month = 0 And year = 0) Then
                                listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                            Else
                                If (getFuturesContractMonthNumber(str.Substring(str.Length - 2, 1)) = month And CInt(getYearFromCode(Strings.Right(str, 1))) = year) Then
                                    listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            filterFutures = listHash

        Catch ex As Exception
            writeError("frmLFContractSearch - filterFutures: " & ex.Message, False)
        End Try
    End Function

    ''' <summary>
    ''' Options are codes longer than 5 with no "/". Only selections among the four index prefixes
    ''' produce rows, and any other code returns an empty table. callPut "A" skips the call/put
    ''' test.
    ''' </summary>
    Private Function filterOptions(ByVal code As String, ByVal month As Integer, ByVal year As Integer, ByVal callPut As String) As Collections.Hashtable
        Try
            Dim listHash As New Collections.Hashtable
            For i As Integer = 1 To LocatorriToList.Count
                Dim str As String = LocatorriToList.Item(i).contract
                ' temNum is the distance from the end to the month letter: 2 for codes ending in
                ' month letter plus year digit, and 5 when the code ends in a non-space, a digit,
                ' "W" and two digits. For example, in "...X4W12" the letter X sits 5 from the end
                ' and the year digit 4 follows it.
                Dim temNum As Integer = 2
                If System.Text.RegularExpressions.Regex.IsMatch(str, ".*\S\dW\d{2}$") Then
                    temNum = 5
                End If
                If (str.Length > 5 And str.IndexOf("/") = -1) Then
                    If code = "HSI" Or code = "MHI" Or code = "HHI" Or code = "MCH" Then
                        If (str.StartsWith(code)) Then
                            If (month = 0 And year = 0) Then
                                If (callPut = "A") Then
                                    listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                Else
                                    ' The same letter encodes both call/put and month, read
                                    ' through getOptionsContractCallPut and
                                    ' getOptionsContractMonthNumber.
                                    If (getOptionsContractCallPut(str.Substring(str.Length - temNum, 1)) = callPut) Then
                                        listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                    End If
                                End If
                            Else
                                If (callPut = "A") Then
                                    If (getOptionsContractMonthNumber(str.Substring(str.Length - temNum, 1)) = month And CInt(getYearFromCode(str.Substring(str.Length - temNum + 1, 1))) = year) Then
                                        listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                    End If
                                Else
                                    If (getOptionsContractMonthNumber(str.Substring(str.Length - temNum, 1)) = month And CInt(getYearFromCode(str.Substring(str.Length - temNum + 1, 1))) = year _
                                        And getOptionsContractCallPut(str.Substring(str.Length - temNum, 1)) = callPut) Then
                                        listHash.Item(str) = generateFullContractDetailsFromContractCode(str)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            filterOptions = listHash
        Catch ex As Exception
            writeError("frmLFContractSearch - filterOptions: " & ex.Message, False)
        End Try
    End Function
    ''' <summary>
    ''' Bands data rows with alternating backgrounds, odd rows COLOR_WHITE and even rows
    ''' COLOR_ALT_GREEN. Header rows and the selected row keep their default style so the selection
    ''' highlight stays visible.
    ''' </summary>
    Private Sub fgdSearchList_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles fgdSearchList.OwnerDrawCell
        Try
            If (e.Row < fgdSearchList.Rows.Fixed) Then Exit Try
            If (e.Row = fgdSearchList.RowSel) Then Exit Try
            Dim row As C1.Win.C1FlexGrid.Row
            row = fgdSearchList.Rows(e.Row)

            If (e.Row Mod 2 = 1) Then
                e.Style.BackColor = COLOR_WHITE
            Else
                e.Style.BackColor = COLOR_ALT_GREEN
            End If

        Catch ex As Exception
            writeError("frmLFContractSearch - fgdSearchList_OwnerDrawCell: " & ex.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds cboMonthYear and selMthYrList from the same contracts filterFutures accepts for the
    ''' selected code, so each month entry corresponds to rows that filter can return.
    ''' </summary>
    Private Sub setCboFutures()
        Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))

        Dim tempString As String
        cboMonthYear.Items.Clear()
        tempString = cboCode.SelectedItem

        Dim aList As New ArrayList
        For i As Integer = 1 To LocatorriToList.Count
            Dim str As String = LocatorriToList.Item(i).contract
            If (str.Length = 5 Or str.IndexOf("/") > 0) Then
                If tempString = "HSI" Or tempString = "MHI" Or tempString = "HHI" Or tempString = "MCH" Then
                    If (str.StartsWith(tempString)) Then
                        Dim testString, parts() As String
                        Dim s As Integer
                        Dim m_now As Date
                        Dim m_nowYear As Integer
                        testString = str.Substring(str.Length - 2, 2)
                        m_now = Now()
                        m_nowYear = m_now.Year
                        ' Year from a single digit: take the current decade, add the digit, and if
                        ' the result lies in the past move ten years forward. With a current year
                        ' ending in 7, digit 9 gives two years ahead and digit 5 gives eight years
                        ' ahead.
                        s = m_nowYear - m_nowYear Mod 10 + CInt(testString.Substring(1, 1))
                        If s < m_nowYear Then s += 10

                        ' Contains keeps each year/month pair once. The four-digit year and
                        ' zero-padded month make the later string sort order entries by year, then
                        ' month.
                        If Not aList.Contains(CInt(s) & DELIMITER & Format(getFuturesContractMonthNumber(testString.Substring(0, 1)), "0#")) Then
                            aList.Add(CInt(s) & DELIMITER & Format(getFuturesContractMonthNumber(testString.Substring(0, 1)), "0#"))
                        End If

                        ' testString above came from the code's last two characters, which belong
                        ' to the second leg of a two-leg code; this block adds the first leg's
                        ' month as well.
                        If str.IndexOf("/") > 0 Then
                            parts = str.Split("/"c)
                            testString = parts(0).Substring(parts(0).Length - 2, 2)
                            s = m_nowYear - m_nowYear Mod 10 + CInt(testString.Substring(1, 1))
                            If s < m_nowYear Then s += 10
                            If Not aList.Contains(CInt(s) & DELIMITER & Format(getFuturesContractMonthNumber(testString.Substring(0, 1)), "0#")) Then
                                aList.Add(CInt(s) & DELIMITER & Format(getFuturesContractMonthNumber(testString.Substring(0, 1)), "0#"))
                            End If
                        End If
                    End If
                Else
                    Dim testString As String
                    Dim s As Integer
                    Dim m_now As Date
                    Dim m_nowYear As Integer
                    ' Only contracts outside the index prefixes and GLD add their month, matching
                    ' what filterFutures lists for this entry.
                    If Not (str.StartsWith("HSI") Or str.StartsWith("MHI") Or str.StartsWith("HHI") Or str.StartsWith("MCH") Or str.StartsWith("GLD")) Then
                        testString = str.Substring(str.Length - 2, 2)
                        m_now = Now()
                        m_nowYear = m_now.Year
                        s = m_nowYear - m_nowYear Mod 10 + CInt(testString.Substring(1, 1))
                        If s < m_nowYear Then s += 10
                        If Not aList.Contains(CInt(s) & DELIMITER & Format(getFuturesContractMonthNumber(testString.Substring(0, 1)), "0#")) Then
                            aList.Add(CInt(s) & DELIMITER & Format(getFuturesContractMonthNumber(testString.Substring(0, 1)), "0#"))
                        End If
                    End If
                End If
            End If
        Next
        ' Sorting and then cloning into selMthYrList keeps it aligned with cboMonthYear, which
        ' receives the "all" entry first, so combo index k corresponds to selMthYrList(k - 1).
        aList.Sort()
        selMthYrList = aList.Clone

        cboMonthYear.Items.Add(re.GetString("all"))

        For i As Integer = 0 To aList.Count - 1

            Dim str As String = aList.Item(i)
            str = str.Replace(DELIMITER, ChrW(4))
            Dim parts() As String = str.Split(ChrW(4))
            ' Display text is the resource for the two-digit month key, followed by the year.
            cboMonthYear.Items.Add(re.GetString(parts(1)) & " " & parts(0))
        Next
        ' Setting index 0 on the refilled combo raises cboMonthYear_SelectedIndexChanged, which
        ' refreshes the grid for the checked mode.
        If cboMonthYear.Items.Count > 0 Then cboMonthYear.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Options counterpart of setCboFutures, using the same length, "/" and prefix rules as
    ''' filterOptions. For a code outside the four index prefixes, the list stays empty and
    ''' cboMonthYear holds only "all".
    ''' </summary>
    Private Sub setCboOptions()
        Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))

        Dim tempString As String
        cboMonthYear.Items.Clear()
        tempString = cboCode.SelectedItem

        Dim aList As New ArrayList
        For i As Integer = 1 To LocatorriToList.Count
            Dim str As String = LocatorriToList.Item(i).contract
            Dim temNum As Integer = 2
            If System.Text.RegularExpressions.Regex.IsMatch(str, ".*\S\dW\d{2}$") Then
                temNum = 5
            End If
            If (str.Length > 5 And str.IndexOf("/") = -1) Then
                If tempString = "HSI" Or tempString = "MHI" Or tempString = "HHI" Or tempString = "MCH" Then
                    If (str.StartsWith(tempString)) Then
                        Dim testString As String
                        Dim s As Integer
                        Dim m_now As Date
                        Dim m_nowYear As Integer
                        ' The two characters starting temNum from the end are the month/call-put
                        ' letter and the year digit, the same positions filterOptions reads.
                        testString = str.Substring(str.Length - temNum, 2)
                        m_now = Now()
                        m_nowYear = m_now.Year
                        s = m_nowYear - m_nowYear Mod 10 + CInt(testString.Substring(1, 1))
                        If s < m_nowYear Then s += 10
                        If Not aList.Contains(CInt(s) & DELIMITER & Format(getOptionsContractMonthNumber(testString.Substring(0, 1)), "0#")) Then
                            aList.Add(CInt(s) & DELIMITER & Format(getOptionsContractMonthNumber(testString.Substring(0, 1)), "0#"))
                        End If
                    End If
                End If
            End If
        Next
        aList.Sort()
        selMthYrList = aList.Clone

        cboMonthYear.Items.Add(re.GetString("all"))
        For i As Integer = 0 To aList.Count - 1
            Dim str As String = aList.Item(i)
            str = str.Replace(DELIMITER, ChrW(4))
            Dim parts() As String = str.Split(ChrW(4))
            cboMonthYear.Items.Add(re.GetString(parts(1)) & " " & parts(0))
        Next
        If cboMonthYear.Items.Count > 0 Then cboMonthYear.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A new code changes which months exist, so the month list is rebuilt before the grid is
    ''' refiltered.
    ''' </summary>
    Private Sub cboCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCode.SelectedIndexChanged
        If (radFutures.Checked = True) Then
            setCboFutures()
            showResult(1, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, 0)
        ElseIf (radOptions.Checked = True) Then
            setCboOptions()
            showResult(2, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, cboCallPut.SelectedIndex)
        End If
        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub

    ''' <summary>
    ''' A month change only refilters the grid; selMthYrList stays as it is.
    ''' </summary>
    Private Sub cboMonthYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonthYear.SelectedIndexChanged
        If (radFutures.Checked = True) Then
            showResult(1, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, 0)
        ElseIf (radOptions.Checked = True) Then
            showResult(2, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, cboCallPut.SelectedIndex)
        End If
        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub

    ''' <summary>
    ''' Refilters as options using all three current selections.
    ''' </summary>
    Private Sub cboCallPut_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCallPut.SelectedIndexChanged
        showResult(2, cboCode.SelectedIndex, cboMonthYear.SelectedIndex, cboCallPut.SelectedIndex)
        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub

    ''' <summary>
    ''' Builds the description text shown in CONTRACT_NAME. Branches are tried in order: any code
    ''' with "/"; a code of at least five characters starting with one of the four index prefixes;
    ''' otherwise a code of at most five characters outside those prefixes. Any other code, or an
    ''' exception, returns line unset.
    ''' </summary>
    Public Function generateFullContractDetailsFromContractCode(ByVal contract As String) As String
        Dim line As String
        Dim month As String
        Dim year As String
        Dim typeStr As String
        Try
            Dim re As New Resources.ResourceManager(GetType(frmLFContractSearch))
            Dim monthNum As Integer
            Dim index As Integer
            Dim testNum As Integer = 2
            ' Two-leg code: the month letter two characters before the slash (left leg) and the
            ' second-to-last character (right leg) are each turned into a two-digit key, looked up
            ' in resources and joined by "/".
            If InStr(contract, "/", CompareMethod.Text) > 0 Then
                index = InStr(contract, "/", CompareMethod.Text)
                monthNum = getFuturesContractMonthNumber(Mid(contract, index - 2, 1))
                month = re.GetString(Format(monthNum, "0#"))
                monthNum = getFuturesContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                year = re.GetString(Format(monthNum, "0#"))
                typeStr = re.GetString("futures")
                line = contract & " - " & month & "/" & year & " " & typeStr
            ElseIf (contract.StartsWith("HSI") Or contract.StartsWith("MHI") Or contract.StartsWith("HHI") Or contract.StartsWith("MCH")) And Len(contract) >= 5 Then

                If System.Text.RegularExpressions.Regex.IsMatch(contract, ".*\S\dW\d{2}$") Then
                    testNum = 5
                End If

                ' The three index keys used by showResult(0) return their localized names
                ' directly.
                If contract = "HSI_INDEX" Then
                    Return re.GetString("HSI_INDEX")
                ElseIf contract = "HHI_INDEX" Then
                    Return re.GetString("HHI_INDEX")
                ElseIf contract = "VHS_INDEX" Then
                    Return re.GetString("VHS_INDEX")
                End If

                ' The year digit sits just after the month letter: the last character for plain
                ' codes (testNum 2), or fourth from the end for the "W" suffix form (testNum 5).
                Dim tempString As String = contract.Substring(contract.Length - testNum + 1, 1)
                year = getYearFromCode(tempString)
                ' Five characters or fewer is a futures code. Longer codes are options, whose
                ' letter gives both month and call/put, and anything not "C" is labelled put.
                If Len(contract) <= 5 Then
                    monthNum = getFuturesContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                    typeStr = re.GetString("futures")
                Else
                    Dim tempCode As String = contract.Substring(contract.Length - testNum, 1)
                    Dim tempCP As String = getOptionsContractCallPut(tempCode)
                    monthNum = getOptionsContractMonthNumber(tempCode)
                    If tempCP = "C" Then
                        typeStr = re.GetString("call")
                    Else
                        typeStr = re.GetString("put")
                    End If
                End If
                month = re.GetString(Format(monthNum, "0#"))
                line = contract & " - " & month & " " & year & " " & typeStr

            ElseIf Not contract.StartsWith("HSI") And Not contract.StartsWith("MHI") And Not contract.StartsWith("HHI") And Not contract.StartsWith("MCH") And Len(contract) <= 5 Then
                Dim isStockCode As Boolean = False

                ' futuresStockContractName is read in groups of four. Item i*4+1 is the
                ' three-character code compared with the contract's first three characters, and
                ' +2, +3 and +4 hold the names used for zh-CHT, zh-CHS and en. For example, i = 1
                ' reads items 5 to 8. A match under any other langCode leaves line unset.
                For i As Integer = 0 To futuresStockContractName.Count / 4 - 1
                    If Strings.Left(contract, 3).Equals(futuresStockContractName.Item(i * 4 + 1)) Then
                        year = getYearFromCode(Strings.Right(contract, 1))
                        monthNum = getFuturesContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                        month = re.GetString(Format(monthNum, "0#"))
                        If langCode = "en" Then
                            line = contract & " - " & futuresStockContractName.Item(i * 4 + 4) & " " & month & " " & year
                        ElseIf langCode = "zh-CHT" Then
                            line = contract & " - " & futuresStockContractName.Item(i * 4 + 2) & " " & month & " " & year
                        ElseIf langCode = "zh-CHS" Then
                            line = contract & " - " & futuresStockContractName.Item(i * 4 + 3) & " " & month & " " & year
                        End If
                        isStockCode = True
                    End If
                Next

                ' With no stock match, the line is just code, month and year.
                If Not isStockCode Then
                    year = getYearFromCode(Strings.Right(contract, 1))
                    monthNum = getFuturesContractMonthNumber(Mid(contract, Len(contract) - 1, 1))
                    month = re.GetString(Format(monthNum, "0#"))
                    line = contract & " - " & month & " " & year
                End If
            End If
        Catch ex As Exception
            writeError("frmLFContractSearch - generateFullContractDetailsFromContractCode: " & ex.Message, False)
        End Try
        generateFullContractDetailsFromContractCode = line
    End Function

    ''' <summary>
    ''' Keeps txtDisplay showing the code of the current selection row.
    ''' </summary>
    Private Sub fgdSearchList_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgdSearchList.SelChange
        If (fgdSearchList.Rows.Count > 1) Then
            txtDisplay.Text = fgdSearchList(fgdSearchList.RowSel, 0)
        End If
    End Sub

    ''' <summary>
    ''' Column-0 sorts are done by clsCompareContract in the requested order, and Handled stops the
    ''' grid's own sort.
    ''' </summary>
    Private Sub fgdSearchList_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles fgdSearchList.BeforeSort
        Try
            If e.Col = 0 Then
                fgdSearchList.Sort(New clsCompareContract(fgdSearchList, e.Order))
                e.Handled = True
            End If
        Catch ex As Exception
            writeError("frmSOContractSearch - fgdSearchList_BeforeSort: " & ex.Message, False)
        End Try
    End Sub

End Class
