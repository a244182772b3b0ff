' Keeps two opacity values, for moving and for resizing, each starting at 0.5 and read or written
' through properties with no range check, plus an original opacity of 1. On load the form builds
' its caption from the application name and product version.
Imports System.Drawing

Public Class frmTransparentMoveResize

    Private _OpacityResize As Double = 0.5
    Private _OpacityMove As Double = 0.5
    Private _OpacityOriginal As Double = 1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub


    Public Property OpacityMove() As Double
        Get
            Return _OpacityMove
        End Get
        Set(ByVal Value As Double)
            _OpacityMove = Value
        End Set
    End Property
    Public Property OpacityResize() As Double
        Get
            Return _OpacityResize
        End Get
        Set(ByVal Value As Double)
            _OpacityResize = Value
        End Set
    End Property

#Region "Botão do Form"

    ''' <summary>
    ''' Each server flag is tested on its own. When both are set, the caption ends with the
    ''' game-server tag and then the price-feed tag.
    ''' </summary>
    Private Sub frmTransparentMoveResize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = APP_NAME & " -v" & Application.ProductVersion

        If TORRITO_Test_Server Then
            Me.Text = Me.Text & " (FATS Game Server)"
        End If

        If PMP_CN Then
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSetting))
            Me.Text = Me.Text & " (China Price Feed Server)"
        End If
    End Sub

#End Region

End Class
