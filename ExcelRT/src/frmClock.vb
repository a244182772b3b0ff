''' <summary>
''' Shown after a clock synchronisation: the machine's date and time, updated every second while
''' the window is visible. Closing it only hides it, so it can be shown again.
''' </summary>
Public Class frmClock
    Inherits frmTransparentMoveResize
    Implements iSetText

    Public Sub setText() Implements iSetText.setText
        Dim rsm As ResourceManager

        rsm = New ResourceManager(GetType(frmClock))
        lblTitle.Text = rsm.GetString("lblTitle")
        btnClose.Text = rsm.GetString("btnClose")
    End Sub

    Private Sub showTime()
        lblTime.Text = Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
    End Sub

    Private Sub frmClock_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then showTime()
        tmrClock.Enabled = Me.Visible
    End Sub

    Private Sub tmrClock_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClock.Tick
        showTime()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub frmClock_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
