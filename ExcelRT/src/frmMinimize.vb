Public Class frmMinimize
    Inherits frmTransparentMoveResize

    Private Sub btnMaximize_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMaximize.MouseMove

        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMinimize))

        btnMaximize.BackColor = COLOR_ICON_YELLOW_HIGHLIGHT
        ttpMaximize.SetToolTip(btnMaximize, resources.GetString("maximize"))

    End Sub

    Private Sub btnMaximize_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMaximize.MouseLeave

        btnMaximize.BackColor = COLOR_ICON_YELLOW_NOT_HIGHLIGHT

    End Sub

    ''' <summary>
    ''' Restores the main window and hides this button window.
    ''' </summary>
    Private Sub btnMaximize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaximize.Click

        fMain.Show()
        fMin.Hide()

    End Sub


    ''' <summary>
    ''' Closing this window closes the main window instead; the cancel keeps this form from closing
    ''' so it stays available. Once the main window is gone (the program is ending), it closes as any
    ''' window does.
    ''' </summary>
    Private Sub frmMinimize_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If fMain.IsDisposed Then Exit Sub
        fMain.Show()
        fMin.Hide()
        fMain.Close()
        e.Cancel = True

    End Sub
End Class
