Imports ExcelRT_Launcher

Public Class LauncherCloseProcessTests
    <Fact>
    Public Sub CloseProcess_ListsARunningCopyAndClosesTheOneChosen()
        Dim running As Process = StartNamedProcess("Excel RealTime")
        Try
            Using f As New frmCloseProcess
                f.Show()
                Application.DoEvents()
                Dim lst As ListBox = CType(f.Controls.Find("lstProcess", True)(0), ListBox)
                Assert.Equal(1, lst.Items.Count)
                Assert.StartsWith("Excel RealTime [", CStr(lst.Items(0)))
                lst.SelectedIndex = 0
                CType(f.Controls.Find("btnStop", True)(0), Button).PerformClick()
                Assert.True(running.HasExited)
                Assert.True(f.IsDisposed OrElse Not f.Visible)
            End Using
        Finally
            If Not running.HasExited Then running.Kill()
        End Try
    End Sub
End Class
