Imports System.IO
Imports ExcelRT_Launcher

Public Class LauncherCloseProcessTests
    <Fact>
    Public Sub CloseProcess_ListsARunningCopyAndClosesTheOneChosen()
        Dim running As Process = StartNamedProcess("Excel RealTime")
        Try
            Using f As New frmCloseProcess
                f.Show()
                ' Pumps pending messages so the form's startup work has run before its list is
                ' read.
                Application.DoEvents()
                Dim lst As ListBox = CType(f.Controls.Find("lstProcess", True)(0), ListBox)
                Assert.Equal(1, lst.Items.Count)
                ' Only the name and the opening bracket are checked, not what follows.
                Assert.StartsWith("Excel RealTime [", CStr(lst.Items(0)))
                lst.SelectedIndex = 0
                CType(f.Controls.Find("btnStop", True)(0), Button).PerformClick()
                Assert.True(running.HasExited)
                ' The form either closed or was disposed after the process was stopped.
                Assert.True(f.IsDisposed OrElse Not f.Visible)
            End Using
        Finally
            ' Kills the process only if it is still running, so a failed assertion does not leave
            ' it behind.
            If Not running.HasExited Then running.Kill()
        End Try
    End Sub

    ' frmLauncher with the program it would start named by the test.
    Private Class Launcher
        Inherits frmLauncher
        Public Sub New(ByVal program As String)
            ' The program it would start is set by the test.
            programExe = program
        End Sub
    End Class

    <Fact>
    Public Sub Launcher_WithTheProgramRunning_SaysSo_AndStartsNothing()
        Environment.SetEnvironmentVariable("EXCELRT_GUIDANCE", "http://127.0.0.1:1/ats/ddeip.asp") ' nothing listens there
        Dim running As Process = StartNamedProcess("Excel RealTime")
        Dim program As String = Path.Combine(Application.StartupPath, "LauncherStart-" & Path.GetRandomFileName())
        ' The script creates a ".started" marker file when run, so the check that the marker is
        ' absent shows nothing was started.
        File.WriteAllText(program, "#!/bin/sh" & vbLf & "touch """ & program & ".started""" & vbLf)
        Process.Start("chmod", "+x """ & program & """").WaitForExit()
        Dim answering As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler answering.Tick, AddressOf AnswerMessageBoxes
        Try
            ' Records the running process's ID under the program name.
            ExcelRT.modProcess.writeProcessIDToRegistry("Excel RealTime", running.Id) ' as the program's start registers its own
            answering.Start()
            Using f As New Launcher(Path.GetFileName(program))
                f.Show()
                ' Thirty passes of 100 ms give about three seconds of message pumping, so the
                ' timer's ticks can fire.
                For i As Integer = 1 To 30
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                Next
            End Using
            ' Exactly one message, with this text, must have been recorded.
            Assert.Equal({"Excel RealTime is already running!"}, Messages)
            Assert.False(running.HasExited)
            Assert.False(File.Exists(program & ".started"))
        Finally
            answering.Stop()
            If Not running.HasExited Then running.Kill()
            File.Delete(program)
        End Try
    End Sub
End Class
