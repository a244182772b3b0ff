Imports System.IO

Public Class UninstallTests
    <Fact>
    Public Sub Uninstall_AsksWindowsInstallerToRemoveTheProduct()
        Dim log As String = Path.GetTempFileName()
        Dim stubs As String = Path.Combine(TestPaths.RepoDir, "stubs", "msiexec")
        Dim psi As New ProcessStartInfo(Path.Combine(TestPaths.BinDir, "Uninstall.exe")) With {.UseShellExecute = False}
        ' Putting the stubs directory first on PATH makes an msiexec found there win over any
        ' other, and MSIEXEC_LOG names the file to read back.
        psi.EnvironmentVariables("PATH") = stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH")
        psi.EnvironmentVariables("MSIEXEC_LOG") = log
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(30000))
        End Using
        Dim seen As String = ""
        ' Polls up to 50 times, 100 ms apart (about 5 seconds), because the log may still be empty
        ' when Uninstall.exe exits.
        For i As Integer = 1 To 50
            seen = File.ReadAllText(log)
            If seen <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Contains("remove product {C0E84F47-7F5B-45CB-8245-CA728596FD73}", seen)
    End Sub
End Class
