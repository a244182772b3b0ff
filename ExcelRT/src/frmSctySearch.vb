''' <summary>
''' Shows a searchable grid of securities filled from EnglishStockList and ChineseStockList,
''' positioned over the main window's tab area, and reports the chosen code through the CodeSelect
''' event. Typing in the search box scrolls to and selects the first row whose name starts with the
''' text, or failing that contains it. A double-click, Enter or the select button raises CodeSelect
''' with the code of the selection's top row and then hides the form. Closing only hides it and
''' brings the owner forward, so the same instance and its loaded rows are shown again later.
''' </summary>
Public Class frmSctySearch
    Inherits frmTransparentMoveResize
    Implements iSetText

#Region " Declaration "

    ''' <summary>
    ''' Carries the code column of the selected row; the form hides itself right after raising it.
    ''' </summary>
    Public Event CodeSelect(ByVal stkCode As String)

    ''' <summary>
    ''' Column indexes in the grid; row 0 holds the headers that setText fills.
    ''' </summary>
    Private Const SCTY_CODE As Integer = 0
    Private Const SCTY_NAME As Integer = 1

#End Region

#Region " Form Event "

    Private Sub frmSctySearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim frmBorderPixel As Integer
        Dim barHeight As Integer

        ' Border width is half the gap between outer and client width, and bar height is the
        ' height gap less both borders; for example width 310 with client 300 gives 5, and height
        ' 340 with client 300 gives 40 - 10 = 30.
        frmBorderPixel = (Me.Width - Me.ClientSize.Width) / 2
        barHeight = Me.Height - Me.ClientSize.Height - 2 * frmBorderPixel

        Dim mainBorderPixel As Integer
        Dim mainBarHeight As Integer
        mainBorderPixel = (fMain.Width - fMain.ClientSize.Width) / 2
        mainBarHeight = fMain.Height - fMain.ClientSize.Height - 2 * mainBorderPixel

        ' Puts this form's client area over the main tab control by adding the main window's
        ' border and bar and this form's own border.
        Me.Left = fMain.tabMain.Left + fMain.Left + mainBorderPixel + frmBorderPixel
        Me.Top = fMain.tabMain.Top + fMain.Top + mainBarHeight + frmBorderPixel

        c1fgSctyList.SuspendLayout()

        ' Cutting back to the header row drops earlier data before the grid is sized for both
        ' lists.
        c1fgSctyList.Rows.Count = 1
        Dim engListCnt As Integer
        engListCnt = EnglishStockList.Count
        c1fgSctyList.Rows.Count = EnglishStockList.Count + ChineseStockList.Count + 1

        Dim idx As Integer
        ' Both lists are read from 1 to Count; Chinese entries follow the English ones, starting
        ' at row engListCnt + 1.
        For idx = 1 To EnglishStockList.Count
            c1fgSctyList.Item(idx, SCTY_CODE) = EnglishStockList(idx).sctyCode
            c1fgSctyList.Item(idx, SCTY_NAME) = EnglishStockList(idx).sctyN
        Next

        For idx = 1 To ChineseStockList.Count
            c1fgSctyList.Item(idx + engListCnt, SCTY_CODE) = ChineseStockList(idx).sctyCode
            c1fgSctyList.Item(idx + engListCnt, SCTY_NAME) = ChineseStockList(idx).sctyN
        Next

        ' Sorted by code here, but VisibleChanged re-sorts by name each time the form appears, and
        ' row order decides which match the search finds first.
        c1fgSctyList.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, SCTY_CODE)
        c1fgSctyList.ResumeLayout()

    End Sub

#End Region

    Public Sub setText() Implements iSetText.setText
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSctySearch))

        ' Apply Resource Text to the control
        btnClose.Text = resources.GetString("btnClose")
        btnSelect.Text = resources.GetString("btnSelect")
        c1fgSctyList.Item(0, SCTY_CODE) = resources.GetString("stockCode")
        c1fgSctyList.Item(0, SCTY_NAME) = resources.GetString("stockName")
    End Sub

    Private Sub frmSctySearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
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

    ''' <summary>
    ''' Both passes compare upper-cased text, so case is ignored. With names "ABANK" and "BANK X",
    ''' typing "BAN" selects "BANK X" in the prefix pass before the contains pass would reach
    ''' "ABANK". Empty text matches the first data row, and if nothing matches iRow stays on the
    ''' first data row.
    ''' </summary>
    Private Sub txtSctySearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSctySearch.TextChanged
        Try
            Dim iRow As Integer
            Dim rowCnt As Integer
            iRow = c1fgSctyList.Rows.Fixed
            Dim bFlag As Boolean = False

            For rowCnt = c1fgSctyList.Rows.Fixed To c1fgSctyList.Rows.Count - 1
                Dim sctyN As String = CStr(c1fgSctyList(rowCnt, SCTY_NAME)).ToUpper
                Dim searchText As String = txtSctySearch.Text.ToUpper
                If sctyN.StartsWith(searchText) Then
                    iRow = rowCnt
                    bFlag = True
                    Exit For
                End If
            Next

            If bFlag = False Then
                For rowCnt = c1fgSctyList.Rows.Fixed To c1fgSctyList.Rows.Count - 1
                    Dim sctyN As String = CStr(c1fgSctyList(rowCnt, SCTY_NAME)).ToUpper
                    Dim searchText As String = txtSctySearch.Text.ToUpper
                    If sctyN.IndexOf(searchText) > -1 Then
                        iRow = rowCnt
                        Exit For
                    End If
                Next
            End If

            ' Scrolls the found row to the top and selects its name cell.
            c1fgSctyList.TopRow = iRow
            c1fgSctyList.Select(iRow, SCTY_NAME, True)
        Catch ex As Exception
            writeError(ex.Message, False)
        End Try
    End Sub

    Private Sub frmSctySearch_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        c1fgSctyList.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, SCTY_NAME)
    End Sub

    Private Sub c1fgSctyList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles c1fgSctyList.DoubleClick
        ' Rows of 0 or less are the header or space outside the rows; the code still comes from
        ' the selection, not the clicked row.
        If c1fgSctyList.MouseRow > 0 Then
            Try
                RaiseEvent CodeSelect(CStr(c1fgSctyList(c1fgSctyList.Selection.TopRow, SCTY_CODE)))
                Me.Hide()
            Catch ex As Exception
                writeError("frmSctySearch - c1fgSctyList_DoubleClick - " & ex.Message, False)
            End Try
        End If
    End Sub

    Private Sub txtSctySearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSctySearch.KeyPress
        ' Enter acts only when the current row is a data row.
        If c1fgSctyList.Row > 0 And (e.KeyChar = ControlChars.Cr) Then
            Try

                RaiseEvent CodeSelect(CStr(c1fgSctyList(c1fgSctyList.Selection.TopRow, SCTY_CODE)))
                Me.Hide()
            Catch ex As Exception
                writeError("frmSctySearch - txtSctySearch_KeyPress - " & ex.Message, False)
            End Try
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Try
            RaiseEvent CodeSelect(CStr(c1fgSctyList(c1fgSctyList.Selection.TopRow, SCTY_CODE)))
            Me.Hide()
        Catch ex As Exception
            writeError("frmSctySearch - btnSelect_Click - " & ex.Message, False)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Clearing text that was there fires TextChanged, which moves the selection back to the first
    ''' data row; focus then goes to the search box for typing.
    ''' </summary>
    Public Overloads Sub Show()
        Me.txtSctySearch.Clear()
        MyBase.Show()
        txtSctySearch.Focus()
    End Sub

    ''' <summary>
    ''' Gives data rows alternating colours, white on odd rows and green on even ones, while header
    ''' rows and the selected row keep their own style.
    ''' </summary>
    Private Sub c1fgSctyList_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles c1fgSctyList.OwnerDrawCell

        Try
            If e.Row < c1fgSctyList.Rows.Fixed Then
                Exit Sub
            End If

            If e.Row = c1fgSctyList.RowSel Then
                Exit Sub
            End If

            Dim row As C1.Win.C1FlexGrid.Row
            row = c1fgSctyList.Rows(e.Row)

            If (e.Row Mod 2) = 1 Then
                e.Style.BackColor = COLOR_WHITE
            Else
                e.Style.BackColor = COLOR_ALT_GREEN
            End If

        Catch ex As Exception
            writeError("frmSctySearch - c1fgSctyList_OwnerDrawCell: " & ex.ToString, False)
        End Try
    End Sub

End Class
