' Stand-in for Salamander.Windows.Forms.CollapsiblePanel, written for this project from the calls the
' main program makes; it is not the maker's code. A Panel with a drawn gradient title bar; a click on
' the title (or setting PanelState) folds the panel to its title or unfolds it, raising PanelStateChanged.
Imports System.Drawing.Drawing2D

Public Enum PanelState
    Expanded = 0
    Collapsed = 1
End Enum

Public Class PanelEventArgs
    Inherits EventArgs

    Public Sub New(ByVal state As PanelState)
        PanelState = state
    End Sub

    Public ReadOnly Property PanelState As PanelState
End Class

Public Delegate Sub PanelStateChangedEventHandler(ByVal sender As Object, ByVal e As PanelEventArgs)

Public Class CollapsiblePanel
    Inherits Panel

    Private Const TitleHeight As Integer = 24
    Private _state As PanelState = PanelState.Expanded
    Private _expandedHeight As Integer
    Private _titleText As String = ""
    Private _titleFont As Font
    Private _titleFontColour As Color = Color.Black
    Private _startColour As Color = Color.White
    Private _endColour As Color = SystemColors.ActiveCaption
    Private _image As Image

    Public Event PanelStateChanged As PanelStateChangedEventHandler

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>Collapsed keeps only the title bar; Expanded restores the height the panel had.</summary>
    Public Property PanelState As PanelState
        Get
            Return _state
        End Get
        Set(ByVal value As PanelState)
            If value = _state Then Return
            _state = value
            If value = PanelState.Collapsed Then
                _expandedHeight = Height
                Height = TitleHeight
            Else
                Height = _expandedHeight
            End If
            Invalidate()
            RaiseEvent PanelStateChanged(Me, New PanelEventArgs(value))
        End Set
    End Property

    Public Property TitleText As String
        Get
            Return _titleText
        End Get
        Set(ByVal value As String)
            _titleText = value
            Invalidate()
        End Set
    End Property

    Public Property TitleFont As Font
        Get
            Return If(_titleFont, Font)
        End Get
        Set(ByVal value As Font)
            _titleFont = value
            Invalidate()
        End Set
    End Property

    Public Property TitleFontColour As Color
        Get
            Return _titleFontColour
        End Get
        Set(ByVal value As Color)
            _titleFontColour = value
            Invalidate()
        End Set
    End Property

    Public Property StartColour As Color
        Get
            Return _startColour
        End Get
        Set(ByVal value As Color)
            _startColour = value
            Invalidate()
        End Set
    End Property

    Public Property EndColour As Color
        Get
            Return _endColour
        End Get
        Set(ByVal value As Color)
            _endColour = value
            Invalidate()
        End Set
    End Property

    Public Property Image As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If Width <= 0 Then Return
        Dim bar As New Rectangle(0, 0, Width, TitleHeight)
        Using b As New LinearGradientBrush(bar, _startColour, _endColour, LinearGradientMode.Horizontal)
            e.Graphics.FillRectangle(b, bar)
        End Using
        Dim x As Integer = 4
        If _image IsNot Nothing Then
            e.Graphics.DrawImage(_image, x, (TitleHeight - 16) \ 2, 16, 16)
            x += 20
        End If
        Using tb As New SolidBrush(_titleFontColour), sf As New StringFormat(StringFormatFlags.NoWrap)
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisCharacter
            e.Graphics.DrawString(_titleText, TitleFont, tb, New RectangleF(x, 0, Math.Max(0, Width - x - 24), TitleHeight), sf)
            ' The fold mark: pointing up while expanded, down while collapsed.
            Dim cx As Integer = Width - 14, cy As Integer = TitleHeight \ 2
            If _state = PanelState.Expanded Then
                e.Graphics.FillPolygon(tb, New Point() {New Point(cx - 5, cy + 3), New Point(cx + 5, cy + 3), New Point(cx, cy - 3)})
            Else
                e.Graphics.FillPolygon(tb, New Point() {New Point(cx - 5, cy - 3), New Point(cx + 5, cy - 3), New Point(cx, cy + 3)})
            End If
        End Using
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left AndAlso e.Y < TitleHeight Then
            PanelState = If(_state = PanelState.Expanded, PanelState.Collapsed, PanelState.Expanded)
        End If
        MyBase.OnMouseClick(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        Cursor = If(e.Y < TitleHeight, Cursors.Hand, Cursors.Default)
        MyBase.OnMouseMove(e)
    End Sub
End Class
