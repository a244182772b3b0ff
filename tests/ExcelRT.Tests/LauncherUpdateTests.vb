Imports System.IO
Imports ExcelRT_Launcher

' The launcher's update job (frmLauncher.startProcess: guidance page, web service, update check,
' download and replacement of the files, start of the program) against the broker stand-in.
Public Class LauncherUpdateTests
    Private Const UpdateFile As String = "ExcelRT-update-check.txt"

    ' frmLauncher with the program it starts at the end named by the test.
    Private Class UpdateJob
        Inherits frmLauncher
        Public Sub New(ByVal program As String)
            programExe = program
        End Sub
        Public Sub Run()
            CreateHandle() ' the job reports its progress through Invoke
            Try
                startProcess()
            Catch ex As EntryPointNotFoundException
                ' SetForegroundWindow (user32), called after the program's start; no user32 here.
            End Try
        End Sub
    End Class

    <Fact>
    Public Sub NewerVersion_DownloadsAndReplacesTheFiles_ThenStartsTheProgram()
        Dim started As String = Nothing
        Assert.Equal("update 2", RunUpdateJob(True, started))
        Assert.Equal("-O SATS USER01", started)
    End Sub

    <Fact>
    Public Sub SameVersion_DownloadsNothing_ThenStartsTheProgram()
        Dim started As String = Nothing
        Assert.Equal("update 1", RunUpdateJob(False, started))
        Assert.Equal("-O SATS USER01", started)
    End Sub

    ' Runs the job with the stand-in naming a newer version of Excel RealTime (or the version here)
    ' and one update file; returns that file's content in the job's folder afterwards.
    Private Function RunUpdateJob(ByVal newer As Boolean, ByRef startedWith As String) As String
        Dim work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim appDir As String = Directory.CreateDirectory(Path.Combine(work, "app")).FullName
        Dim appPath As String = Application.StartupPath ' where the launcher looks for the program
        Dim programExe As String = Path.Combine(appPath, "Excel RealTime.exe")
        Dim placeholder As Boolean = Not File.Exists(programExe)
        Dim program As String = "LauncherUpdateTests-" & Path.GetRandomFileName()
        Dim cwd As String = Environment.CurrentDirectory
        Dim guidance As String = Environment.GetEnvironmentVariable("EXCELRT_GUIDANCE")
        Try
            ' Until the main program is built, a copy of this test library (which does not run) stands for
            ' it in the version check.
            If placeholder Then File.Copy(GetType(LauncherUpdateTests).Assembly.Location, programExe)
            Dim v As FileVersionInfo = FileVersionInfo.GetVersionInfo(programExe)
            Dim data As String = BrokerFixture.CopyData(Path.Combine(work, "data"))
            File.WriteAllText(Path.Combine(data, "update", UpdateFile), "update 2")
            File.WriteAllText(Path.Combine(data, "updates.txt"), "Excel RealTime|" & If(newer, v.FileMajorPart + 1, v.FileMajorPart) & "." &
                              v.FileMinorPart & "." & v.FileBuildPart & "." & v.FilePrivatePart & "|" & UpdateFile & vbLf)
            File.WriteAllText(Path.Combine(appDir, UpdateFile), "update 1")
            ' The program the job starts: records its arguments.
            File.WriteAllText(Path.Combine(appPath, program), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Path.Combine(work, "started.txt") & """" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(appPath, program) & """").WaitForExit()

            Dim ports = BrokerFixture.FreePorts()
            Using broker As New BrokerFixture(ports(0), ports(1), data)
                Environment.SetEnvironmentVariable("EXCELRT_GUIDANCE", broker.GuidanceUrl)
                ExcelRT_Launcher.modGlobal.guidanceAddressArray = {broker.GuidanceUrl} ' as the setting gives it at the start
                ExcelRT_Launcher.modGlobal.refArgs = {"ExcelRT_Launcher.exe", "-O", "SATS", "USER01"}
                Environment.CurrentDirectory = appDir ' the job downloads into its current folder
                Using job As New UpdateJob(program)
                    job.Run()
                End Using
                Environment.CurrentDirectory = cwd
                Dim startedFile As String = Path.Combine(work, "started.txt")
                For i As Integer = 1 To 50
                    If File.Exists(startedFile) AndAlso File.ReadAllText(startedFile) <> "" Then Exit For
                    Threading.Thread.Sleep(200)
                Next
                startedWith = If(File.Exists(startedFile), File.ReadAllText(startedFile).Trim(), Nothing)
            End Using
            Return File.ReadAllText(Path.Combine(appDir, UpdateFile))
        Finally
            Environment.CurrentDirectory = cwd
            Environment.SetEnvironmentVariable("EXCELRT_GUIDANCE", guidance)
            If placeholder AndAlso File.Exists(programExe) Then File.Delete(programExe)
            File.Delete(Path.Combine(appPath, program))
            Directory.Delete(work, True)
        End Try
    End Function
End Class
