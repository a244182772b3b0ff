''' <summary>
''' Window that stores two opacity values, one for moving and one for resizing, both starting at 0.5
''' and read or set through properties; on load its title becomes APP_NAME, a space, then the
''' application's product version.
''' </summary>
Public Class frmTransparentMoveResize

    Dim _OpacityResize As Double = 0.5
    Dim _OpacityMove As Double = 0.5
    Dim _OpacityOriginal As Double = 1

    Property OpacityMove() As Double
        Get
            OpacityMove = _OpacityMove
        End Get
        Set(ByVal opa As Double)
            _OpacityMove = opa
        End Set
    End Property
    Property OpacityResize() As Double
        Get
            OpacityResize = _OpacityResize
        End Get
        Set(ByVal opa As Double)
            _OpacityResize = opa
        End Set
    End Property

    Private Sub frmTransparentMoveResize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = APP_NAME & " " & Application.ProductVersion
    End Sub
End Class
