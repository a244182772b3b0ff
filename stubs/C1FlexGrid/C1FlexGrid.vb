' Stand-in for the C1.Win.C1FlexGrid grid control, written for this project from the calls the main
' program makes; it is not the maker's code. A plain Control that keeps its cells, draws them (fixed
' rows as headers, merged equal neighbours in rows that allow merging), selects by row or cell,
' scrolls, sorts, and raises OwnerDrawCell, SelChange, BeforeSort and StartDrag.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Text.RegularExpressions

Namespace Util.BaseControls

    Public Enum BorderStyleEnum
        None = 0
        XpThemes = 4
    End Enum

    ''' <summary>Base of the grid: a Control with a border.</summary>
    Public Class ScrollableControl
        Inherits Control

        Private _borderStyle As BorderStyleEnum

        Public Property BorderStyle As BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As BorderStyleEnum)
                _borderStyle = value
                Invalidate()
            End Set
        End Property
    End Class
End Namespace

<Flags()> Public Enum SortFlags
    None = 0
    Ascending = 1
    Descending = 2
    UseColSort = 4
End Enum

Public Enum ClearFlags
    UserData = 1
End Enum

Public Enum AllowDraggingEnum
    None = 0
End Enum

Public Enum AllowMergingEnum
    None = 0
    RestrictRows = 1
    RestrictCols = 2
End Enum

Public Enum AllowResizingEnum
    None = 0
End Enum

Public Enum AllowSortingEnum
    None = 0
    SingleColumn = 1
End Enum

Public Enum AutoSearchEnum
    None = 0
    FromTop = 1
End Enum

Public Enum DragModeEnum
    Manual = 0
    AutomaticCopy = 2
End Enum

Public Enum DrawModeEnum
    Normal = 0
    OwnerDraw = 1
End Enum

Public Enum FocusRectEnum
    None = 0
    Solid = 1
End Enum

Public Enum HighLightEnum
    Always = 0
    WithFocus = 1
End Enum

Public Enum SelectionModeEnum
    Cell = 0
    Row = 1
End Enum

Public Class CellStyle
    Public Property BackColor As Color
End Class

Public Class OwnerDrawCellEventArgs
    Inherits EventArgs

    Public Sub New(ByVal row As Integer, ByVal style As CellStyle)
        Me.Row = row
        Me.Style = style
    End Sub

    Public ReadOnly Property Row As Integer
    Public Property Style As CellStyle
End Class

Public Delegate Sub OwnerDrawCellEventHandler(ByVal sender As Object, ByVal e As OwnerDrawCellEventArgs)

Public Class SortColEventArgs
    Inherits EventArgs

    Public Sub New(ByVal col As Integer, ByVal order As SortFlags)
        Me.Col = col
        Me.Order = order
    End Sub

    Public ReadOnly Property Col As Integer
    Public ReadOnly Property Order As SortFlags
    Public Property Handled As Boolean
End Class

Public Delegate Sub SortColEventHandler(ByVal sender As Object, ByVal e As SortColEventArgs)

''' <summary>A block of cells; Data reads the top-left cell and writes every cell.</summary>
Public Structure CellRange
    Private ReadOnly _grid As C1FlexGrid
    Friend ReadOnly r1, c1, r2, c2 As Integer

    Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
        _grid = grid
        r1 = Math.Min(row1, row2) : r2 = Math.Max(row1, row2)
        c1 = Math.Min(col1, col2) : c2 = Math.Max(col1, col2)
    End Sub

    Public ReadOnly Property TopRow As Integer
        Get
            Return r1
        End Get
    End Property

    Public Property Data As Object
        Get
            Return _grid(r1, c1)
        End Get
        Set(ByVal value As Object)
            For r As Integer = r1 To r2
                For c As Integer = c1 To c2
                    _grid(r, c) = value
                Next
            Next
        End Set
    End Property
End Structure

Public Class Row
    Private ReadOnly _grid As C1FlexGrid
    Private _allowMerging As Boolean
    Friend ReadOnly Cells As New List(Of Object)
    Friend Idx As Integer

    Friend Sub New(ByVal grid As C1FlexGrid, ByVal index As Integer)
        _grid = grid
        Idx = index
    End Sub

    Public ReadOnly Property Index As Integer
        Get
            Return Idx
        End Get
    End Property

    Public Property AllowMerging As Boolean
        Get
            Return _allowMerging
        End Get
        Set(ByVal value As Boolean)
            _allowMerging = value
            _grid.Repaint()
        End Set
    End Property

    Default Public Property Item(ByVal col As Integer) As Object
        Get
            If col < 0 OrElse col >= _grid.Cols.Count Then Throw New ArgumentOutOfRangeException("col")
            Return If(col < Cells.Count, Cells(col), Nothing)
        End Get
        Set(ByVal value As Object)
            If col < 0 OrElse col >= _grid.Cols.Count Then Throw New ArgumentOutOfRangeException("col")
            While Cells.Count <= col
                Cells.Add(Nothing)
            End While
            Cells(col) = value
            _grid.Repaint()
        End Set
    End Property
End Class

Public Class RowCollection
    Private ReadOnly _grid As C1FlexGrid
    Private _fixed As Integer = 1
    Private _defaultSize As Integer = 18
    Friend ReadOnly List As New List(Of Row)

    Friend Sub New(ByVal grid As C1FlexGrid)
        _grid = grid
    End Sub

    Public Property Count As Integer
        Get
            Return List.Count
        End Get
        Set(ByVal value As Integer)
            While List.Count < value
                List.Add(New Row(_grid, List.Count))
            End While
            If List.Count > value Then List.RemoveRange(Math.Max(0, value), List.Count - Math.Max(0, value))
            _grid.RowsChanged()
        End Set
    End Property

    Public Property Fixed As Integer
        Get
            Return _fixed
        End Get
        Set(ByVal value As Integer)
            _fixed = value
            _grid.RowsChanged()
        End Set
    End Property

    Public Property DefaultSize As Integer
        Get
            Return _defaultSize
        End Get
        Set(ByVal value As Integer)
            _defaultSize = Math.Max(1, value)
            _grid.RowsChanged()
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Row
        Get
            Return List(index)
        End Get
    End Property

    Public Function Add() As Row
        Dim r As New Row(_grid, List.Count)
        List.Add(r)
        _grid.RowsChanged()
        Return r
    End Function
End Class

Public Class Column
    Private ReadOnly _grid As C1FlexGrid
    Private _width As Integer = 68
    Friend Align As StringAlignment = StringAlignment.Near

    Friend Sub New(ByVal grid As C1FlexGrid)
        _grid = grid
    End Sub

    Public Property Width As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = Math.Max(0, value)
            _grid.Repaint()
        End Set
    End Property
End Class

Public Class ColumnCollection
    Friend ReadOnly List As New List(Of Column)

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Column
        Get
            Return List(index)
        End Get
    End Property
End Class

''' <summary>
''' The grid. Rows below Rows.Fixed scroll under the fixed (header) rows; the cursor cell is Row/Col,
''' RowSel/ColSel the other end of the selection (here always the same cell).
''' </summary>
Public Class C1FlexGrid
    Inherits Util.BaseControls.ScrollableControl
    Implements ISupportInitialize

    Public Event OwnerDrawCell As OwnerDrawCellEventHandler
    Public Event SelChange As EventHandler
    Public Event BeforeSort As SortColEventHandler
    Public Event StartDrag As DragEventHandler

    Private ReadOnly _rows As RowCollection
    Private ReadOnly _cols As New ColumnCollection
    ''' <summary>
    ''' Only a vertical scroll bar exists, so columns wider than the control are cut off at its
    ''' right edge, whereas C1FlexGrid also scrolls horizontally.
    ''' </summary>
    Private ReadOnly _vbar As New VScrollBar
    Private _row As Integer = -1, _col As Integer = -1, _rowSel As Integer = -1, _colSel As Integer = -1
    Private _topRow As Integer
    Private _mouseRow As Integer = -1
    Private _redraw As Boolean = True
    Private _initializing As Boolean
    Private _columnInfo As String = ""
    Private _downPoint As Point
    Private _dragArmed As Boolean
    Private _sortCol As Integer = -1
    Private _sortDesc As Boolean

    ' Accepted from the designers. Editing, column dragging, resizing and auto-search are not
    ' offered by this stand-in (every grid of the program turns them off or leaves them unused).
    Public Property AllowDragging As AllowDraggingEnum
    Public Property AllowEditing As Boolean
    Public Property AllowMerging As AllowMergingEnum
    Public Property AllowResizing As AllowResizingEnum
    Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
    Public Property AutoClipboard As Boolean
    Public Property AutoSearch As AutoSearchEnum
    Public Property DragMode As DragModeEnum
    Public Property DrawMode As DrawModeEnum
    Public Property ExtendLastCol As Boolean
    Public Property FocusRect As FocusRectEnum = FocusRectEnum.Solid
    Public Property HighLight As HighLightEnum
    Public Property SelectionMode As SelectionModeEnum
    ''' <summary>
    ''' Stored but never read, so cell colours and fonts do not follow it, whereas C1FlexGrid turns
    ''' StyleInfo into the styles of its Styles collection.
    ''' </summary>
    Public Property StyleInfo As String

    Public Sub New()
        _rows = New RowCollection(Me)
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
        BackColor = SystemColors.Window
        _vbar.Dock = DockStyle.Right
        _vbar.Visible = False
        AddHandler _vbar.Scroll, Sub(s As Object, e As ScrollEventArgs) TopRow = _rows.Fixed + e.NewValue
        Controls.Add(_vbar)
        ' The stub starts with a single fixed row and no columns until ColumnInfo sets them. A new
        ' C1FlexGrid starts with 50 rows and 10 columns, one of each fixed, and this stub has no
        ' fixed columns at all.
        _rows.Count = 1
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False
        RowsChanged()
    End Sub

    ''' <summary>Column count and each column's Width and TextAlign, as "n,...,Columns:i{Width:w;...}	...".</summary>
    Public Property ColumnInfo As String
        Get
            Return _columnInfo
        End Get
        Set(ByVal value As String)
            _columnInfo = value
            Dim n As Integer
            If value Is Nothing OrElse Not Integer.TryParse(value.Split(","c)(0), n) Then Return
            While _cols.List.Count < n
                _cols.List.Add(New Column(Me))
            End While
            If _cols.List.Count > n Then _cols.List.RemoveRange(n, _cols.List.Count - n)
            Dim at As Integer = value.IndexOf("Columns:")
            If at >= 0 Then
                For Each item As String In value.Substring(at + 8).Split(ControlChars.Tab)
                    Dim b As Integer = item.IndexOf("{"c)
                    Dim i As Integer
                    If b < 1 OrElse Not Integer.TryParse(item.Substring(0, b), i) OrElse i >= n Then Continue For
                    Dim m As Match = Regex.Match(item, "Width:(\d+)")
                    If m.Success Then _cols(i).Width = CInt(m.Groups(1).Value)
                    m = Regex.Match(item, "Style:""[^""]*?TextAlign:(Left|Center|Right)")
                    If m.Success Then
                        _cols(i).Align = If(m.Groups(1).Value = "Left", StringAlignment.Near, If(m.Groups(1).Value = "Center", StringAlignment.Center, StringAlignment.Far))
                    End If
                Next
            End If
            RowsChanged()
        End Set
    End Property

    Public ReadOnly Property Rows As RowCollection
        Get
            Return _rows
        End Get
    End Property

    Public ReadOnly Property Cols As ColumnCollection
        Get
            Return _cols
        End Get
    End Property

    Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
        Get
            Return _rows(row)(col)
        End Get
        Set(ByVal value As Object)
            _rows(row)(col) = value
        End Set
    End Property

    Public ReadOnly Property Row As Integer
        Get
            Return _row
        End Get
    End Property

    Public ReadOnly Property RowSel As Integer
        Get
            Return _rowSel
        End Get
    End Property

    Public ReadOnly Property ColSel As Integer
        Get
            Return _colSel
        End Get
    End Property

    ''' <summary>Row under the mouse at its last move or press; -1 outside any row.</summary>
    Public ReadOnly Property MouseRow As Integer
        Get
            Return _mouseRow
        End Get
    End Property

    ''' <summary>First scrollable row shown under the fixed rows.</summary>
    Public Property TopRow As Integer
        Get
            Return _topRow
        End Get
        Set(ByVal value As Integer)
            _topRow = Math.Max(_rows.Fixed, Math.Min(value, _rows.Count - VisibleRows()))
            UpdateScroll()
            Repaint()
        End Set
    End Property

    Public Property Redraw As Boolean
        Get
            Return _redraw
        End Get
        Set(ByVal value As Boolean)
            _redraw = value
            If value Then RowsChanged()
        End Set
    End Property

    Public ReadOnly Property Selection As CellRange
        Get
            If SelectionMode = SelectionModeEnum.Row Then Return New CellRange(Me, _row, 0, _rowSel, _cols.Count - 1)
            Return New CellRange(Me, _row, _col, _rowSel, _colSel)
        End Get
    End Property

    Public Function GetCellRange(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As CellRange
        Return New CellRange(Me, r1, c1, r2, c2)
    End Function

    ''' <summary>Empties the cells of the scrollable rows; the fixed rows keep their text.</summary>
    Public Overloads Sub Clear(ByVal flags As ClearFlags)
        ' The flags argument is ignored here and cell contents are always emptied, whereas in
        ' C1FlexGrid the ClearFlags value chooses whether content, styles or user data are
        ' cleared.
        For r As Integer = _rows.Fixed To _rows.Count - 1
            _rows(r).Cells.Clear()
        Next
        Repaint()
    End Sub

    Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer)
        [Select](row, col, True)
    End Sub

    Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal show As Boolean)
        SetSelection(row, col)
        If show Then EnsureVisible(row)
    End Sub

    ''' <summary>Raises BeforeSort; unless a handler sets Handled, sorts the scrollable rows by the column.</summary>
    Public Overloads Sub Sort(ByVal order As SortFlags, ByVal col As Integer)
        Dim e As New SortColEventArgs(col, order)
        If Not _initializing Then RaiseEvent BeforeSort(Me, e)
        If e.Handled Then Return
        Dim sign As Integer = If((order And SortFlags.Descending) <> 0, -1, 1)
        SortRows(Collections.Generic.Comparer(Of Row).Create(Function(a, b) sign * CompareValues(a(col), b(col))))
    End Sub

    ''' <summary>Sorts the scrollable rows with a comparer that receives Row objects.</summary>
    Public Overloads Sub Sort(ByVal comparer As IComparer)
        SortRows(Collections.Generic.Comparer(Of Row).Create(Function(a, b) comparer.Compare(a, b)))
    End Sub

    Private Sub SortRows(ByVal cmp As IComparer(Of Row))
        Dim f As Integer = Math.Min(_rows.Fixed, _rows.Count)
        ' OrderBy keeps equal rows in their order; Row.Index stays valid while the comparer runs.
        Dim sorted As List(Of Row) = _rows.List.Skip(f).OrderBy(Function(r) r, cmp).ToList()
        _rows.List.RemoveRange(f, sorted.Count)
        _rows.List.AddRange(sorted)
        For i As Integer = 0 To _rows.List.Count - 1
            _rows.List(i).Idx = i
        Next
        Repaint()
    End Sub

    Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
        If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, 0, 1) - If(b Is Nothing, 0, 1)
        If Not TypeOf a Is String AndAlso Not TypeOf b Is String AndAlso IsNumeric(a) AndAlso IsNumeric(b) Then
            Return CDbl(a).CompareTo(CDbl(b))
        End If
        Return String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase)
    End Function

    Private Sub SetSelection(ByVal row As Integer, ByVal col As Integer)
        If row = _row AndAlso row = _rowSel AndAlso col = _col AndAlso col = _colSel Then Return
        _row = row : _rowSel = row
        _col = col : _colSel = col
        Repaint()
        If Not _initializing Then RaiseEvent SelChange(Me, EventArgs.Empty)
    End Sub

    ''' <summary>After a change of rows or columns: keeps the cursor on a scrollable row, then scrolls and repaints.</summary>
    Friend Sub RowsChanged()
        Dim r As Integer = If(_rows.Count <= _rows.Fixed, -1, Math.Max(_rows.Fixed, Math.Min(_row, _rows.Count - 1)))
        Dim c As Integer = If(_cols.Count = 0, -1, Math.Max(0, Math.Min(_col, _cols.Count - 1)))
        SetSelection(r, c)
        If CanDraw() Then TopRow = _topRow
    End Sub

    Private Function CanDraw() As Boolean
        Return _redraw AndAlso Not _initializing
    End Function

    Friend Sub Repaint()
        If CanDraw() Then Invalidate()
    End Sub

    Private Function VisibleRows() As Integer
        Return Math.Max(1, (ClientSize.Height - _rows.Fixed * _rows.DefaultSize) \ _rows.DefaultSize)
    End Function

    Private Sub EnsureVisible(ByVal row As Integer)
        If row < _rows.Fixed Then Return
        If row < _topRow Then
            TopRow = row
        ElseIf row >= _topRow + VisibleRows() Then
            TopRow = row - VisibleRows() + 1
        End If
    End Sub

    Private Sub UpdateScroll()
        If Not CanDraw() Then Return
        Dim dataRows As Integer = _rows.Count - _rows.Fixed
        Dim vis As Integer = VisibleRows()
        If dataRows > vis Then
            _vbar.Minimum = 0
            _vbar.Maximum = dataRows - 1
            _vbar.LargeChange = vis
            _vbar.SmallChange = 1
            _vbar.Value = Math.Max(0, Math.Min(_topRow - _rows.Fixed, dataRows - vis))
            _vbar.Visible = True
        Else
            _vbar.Visible = False
        End If
    End Sub

    ''' <summary>Left edge of each column, and the right edge of the last one.</summary>
    Private Function ColumnEdges() As Integer()
        Dim xs(_cols.Count) As Integer
        For i As Integer = 0 To _cols.Count - 1
            xs(i + 1) = xs(i) + _cols(i).Width
        Next
        If ExtendLastCol AndAlso _cols.Count > 0 Then
            xs(_cols.Count) = Math.Max(xs(_cols.Count), ClientSize.Width - If(_vbar.Visible, _vbar.Width, 0))
        End If
        Return xs
    End Function

    Private Function HitRow(ByVal y As Integer) As Integer
        Dim h As Integer = _rows.DefaultSize
        If y < 0 Then Return -1
        Dim r As Integer = If(y < _rows.Fixed * h, y \ h, _topRow + (y - _rows.Fixed * h) \ h)
        Return If(r < _rows.Count, r, -1)
    End Function

    Private Function HitCol(ByVal x As Integer) As Integer
        Dim xs() As Integer = ColumnEdges()
        For i As Integer = 0 To _cols.Count - 1
            If x >= xs(i) AndAlso x < xs(i + 1) Then Return i
        Next
        Return -1
    End Function

    Private Function CellText(ByVal r As Integer, ByVal c As Integer) As String
        Return Convert.ToString(_rows(r)(c))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim h As Integer = _rows.DefaultSize
        Dim xs() As Integer = ColumnEdges()
        g.FillRectangle(SystemBrushes.AppWorkspace, ClientRectangle)
        Dim shown As New List(Of Integer)
        For r As Integer = 0 To Math.Min(_rows.Fixed, _rows.Count) - 1
            shown.Add(r)
        Next
        For r As Integer = Math.Max(_topRow, _rows.Fixed) To _rows.Count - 1
            If shown.Count * h >= ClientSize.Height Then Exit For
            shown.Add(r)
        Next
        For i As Integer = 0 To shown.Count - 1
            Dim r As Integer = shown(i)
            Dim c As Integer = 0
            While c < _cols.Count
                ' Equal, non-empty neighbours in a row that allows merging are drawn as one cell.
                Dim text As String = CellText(r, c)
                Dim span As Integer = 1
                ' Any AllowMerging setting other than None merges only sideways here, within rows
                ' whose own AllowMerging is set. C1FlexGrid also merges equal cells downwards in
                ' columns that allow merging, and the enum value decides how such merges are
                ' restricted.
                If AllowMerging <> AllowMergingEnum.None AndAlso _rows(r).AllowMerging AndAlso text <> "" Then
                    While c + span < _cols.Count AndAlso CellText(r, c + span) = text
                        span += 1
                    End While
                End If
                DrawCell(g, r, c, New Rectangle(xs(c), i * h, xs(c + span) - xs(c), h), text)
                c += span
            End While
        Next
        If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
        End If
        MyBase.OnPaint(e)
    End Sub

    Private Sub DrawCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As Rectangle, ByVal text As String)
        If rc.Width <= 0 Then Return
        Dim isFixed As Boolean = r < _rows.Fixed
        Dim sel As CellRange = Selection
        Dim selected As Boolean = Not isFixed AndAlso r >= sel.r1 AndAlso r <= sel.r2 AndAlso c >= sel.c1 AndAlso c <= sel.c2 _
            AndAlso (HighLight = HighLightEnum.Always OrElse ContainsFocus)
        Dim back As Color = If(isFixed, SystemColors.Control, If(selected, SystemColors.Highlight, BackColor))
        Dim fore As Color = If(isFixed, SystemColors.ControlText, If(selected, SystemColors.HighlightText, ForeColor))
        If DrawMode = DrawModeEnum.OwnerDraw Then
            Dim args As New OwnerDrawCellEventArgs(r, New CellStyle With {.BackColor = back})
            RaiseEvent OwnerDrawCell(Me, args)
            ' Only BackColor is taken from the style the handler leaves in the arguments, whereas
            ' C1FlexGrid draws the cell with the whole CellStyle, including fore colour, font and
            ' alignment.
            If args.Style IsNot Nothing Then back = args.Style.BackColor
        End If
        Using b As New SolidBrush(back)
            g.FillRectangle(b, rc)
        End Using
        Using tb As New SolidBrush(fore), sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = If(isFixed, StringAlignment.Center, _cols(c).Align)
            sf.Trimming = StringTrimming.EllipsisCharacter
            g.DrawString(text, Font, tb, New RectangleF(rc.X + 2, rc.Y, rc.Width - 4, rc.Height), sf)
        End Using
        Dim pen As Pen = If(isFixed, SystemPens.ControlDark, Pens.Silver)
        g.DrawLine(pen, rc.Right - 1, rc.Top, rc.Right - 1, rc.Bottom - 1)
        g.DrawLine(pen, rc.Left, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
        If FocusRect <> FocusRectEnum.None AndAlso SelectionMode = SelectionModeEnum.Cell AndAlso ContainsFocus AndAlso r = _row AndAlso c = _col Then
            g.DrawRectangle(SystemPens.ControlText, rc.X, rc.Y, rc.Width - 2, rc.Height - 2)
        End If
    End Sub

    ''' <summary>A press on a scrollable row selects it (before MouseDown is raised); on a fixed row it sorts by that column.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        _mouseRow = HitRow(e.Y)
        _dragArmed = False
        If e.Button = MouseButtons.Left Then
            Focus()
            Dim c As Integer = HitCol(e.X)
            If _mouseRow >= _rows.Fixed AndAlso c >= 0 Then
                [Select](_mouseRow, c, True)
                _downPoint = e.Location
                _dragArmed = (DragMode <> DragModeEnum.Manual)
            ElseIf _mouseRow >= 0 AndAlso c >= 0 AndAlso AllowSorting <> AllowSortingEnum.None Then
                _sortDesc = (c = _sortCol) AndAlso Not _sortDesc
                _sortCol = c
                Sort(If(_sortDesc, SortFlags.Descending, SortFlags.Ascending), c)
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>With an automatic drag mode, moving the pressed mouse past the drag size raises StartDrag and drags what the handler put in e.Data.</summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        _mouseRow = HitRow(e.Y)
        If _dragArmed AndAlso e.Button = MouseButtons.Left AndAlso
           (Math.Abs(e.X - _downPoint.X) > SystemInformation.DragSize.Width OrElse Math.Abs(e.Y - _downPoint.Y) > SystemInformation.DragSize.Height) Then
            _dragArmed = False
            Dim args As New DragEventArgs(New DataObject(), 1, e.X, e.Y, DragDropEffects.Copy, DragDropEffects.None)
            RaiseEvent StartDrag(Me, args)
            If args.Effect <> DragDropEffects.None Then DoDragDrop(args.Data, args.Effect)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _dragArmed = False
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _mouseRow = -1
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        TopRow = _topRow - Math.Sign(e.Delta) * 3
        MyBase.OnMouseWheel(e)
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>Arrows and page keys move the cursor; Ctrl+C copies the cursor cell when AutoClipboard is on.</summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        Dim r As Integer = _row, c As Integer = _col
        Select Case e.KeyCode
            Case Keys.Up : r -= 1
            Case Keys.Down : r += 1
            Case Keys.Left : c -= 1
            Case Keys.Right : c += 1
            Case Keys.PageUp : r -= VisibleRows()
            Case Keys.PageDown : r += VisibleRows()
            Case Keys.C
                ' Only the cursor cell is copied, and nothing happens for an empty cell or for
                ' paste and cut keys. C1FlexGrid's AutoClipboard copies the whole selection and
                ' also handles pasting and cutting.
                If e.Control AndAlso AutoClipboard AndAlso _row >= 0 AndAlso _col >= 0 AndAlso CellText(_row, _col) <> "" Then
                    Clipboard.SetText(CellText(_row, _col))
                End If
        End Select
        If _rows.Count > _rows.Fixed AndAlso _cols.Count > 0 AndAlso (r <> _row OrElse c <> _col) Then
            [Select](Math.Max(_rows.Fixed, Math.Min(r, _rows.Count - 1)), Math.Max(0, Math.Min(c, _cols.Count - 1)), True)
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        Repaint()
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        Repaint()
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        If CanDraw() Then TopRow = _topRow
        MyBase.OnResize(e)
    End Sub
End Class
