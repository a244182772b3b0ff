' Stand-in for Microsoft.Office.Interop.Excel, written for this project from its one caller
' (frmMain.newExcelFile); it is not Microsoft's code. Excel is a host program that this machine does
' not have: the Application keeps the workbooks added to it and, made visible, shows a plain window
' with its caption and the workbooks' names.
Imports System.Collections.Generic

Public Class Application
    Private ReadOnly _workbooks As Workbooks
    Private _caption As String = "Microsoft Excel"
    Private _window As Form
    Private _label As Label

    Public Sub New()
        _workbooks = New Workbooks(Me)
    End Sub

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return _workbooks
        End Get
    End Property

    Public Property Caption As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
            ShowState()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _window IsNot Nothing AndAlso _window.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                If _window Is Nothing OrElse _window.IsDisposed Then
                    _window = New Form With {.Size = New Size(480, 320)}
                    _label = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
                    _window.Controls.Add(_label)
                End If
                ShowState()
                _window.Show()
            ElseIf _window IsNot Nothing Then
                _window.Hide()
            End If
        End Set
    End Property

    ''' <summary>Window title: the caption and the workbooks' names; the window lists the names.</summary>
    Friend Sub ShowState()
        If _window Is Nothing OrElse _window.IsDisposed Then Return
        Dim names As String = String.Join(", ", _workbooks.Names)
        _window.Text = _caption & If(names = "", "", " - " & names)
        _label.Text = names
    End Sub
End Class

Public Class Workbooks
    Private ReadOnly _app As Application
    Private ReadOnly _list As New List(Of Workbook)

    Friend Sub New(ByVal app As Application)
        _app = app
    End Sub

    ''' <summary>A new workbook named Book1, Book2, ... with one worksheet.</summary>
    Public Function Add() As Workbook
        Dim wb As New Workbook("Book" & (_list.Count + 1))
        _list.Add(wb)
        _app.ShowState()
        Return wb
    End Function

    Friend ReadOnly Property Names As String()
        Get
            Return _list.ConvertAll(Function(w) w.Name).ToArray()
        End Get
    End Property
End Class

Public Class Workbook
    Private ReadOnly _name As String
    Private ReadOnly _sheets As New Sheets()

    Friend Sub New(ByVal name As String)
        _name = name
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return _sheets
        End Get
    End Property
End Class

Public Class Sheets
    Private ReadOnly _list As New List(Of Worksheet) From {New Worksheet()}

    ''' <summary>The sheet at a 1-based position.</summary>
    Default Public ReadOnly Property Item(ByVal index As Object) As Object
        Get
            Return _list(CInt(index) - 1)
        End Get
    End Property
End Class

Public Class Worksheet
End Class
