Imports System.IO

' Where the built programs and the repository are, seen from the test assembly (bin/ beside the programs).
Public Module TestPaths
    Public ReadOnly Property BinDir As String
        Get
            Return Path.GetDirectoryName(GetType(TestPaths).Assembly.Location)
        End Get
    End Property

    Public ReadOnly Property RepoDir As String
        Get
            Return Path.GetFullPath(Path.Combine(BinDir, ".."))
        End Get
    End Property

    ' Starts a process named like a running copy of a program (a copy of sleep under that name), as
    ' Mono names every mono-run process mono-sgen.
    Public Function StartNamedProcess(ByVal name As String) As Process
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim exe As String = Path.Combine(dir, name)
        File.Copy("/bin/sleep", exe)
        Process.Start("chmod", "+x """ & exe & """").WaitForExit()
        Return Process.Start(New ProcessStartInfo(exe, "300") With {.UseShellExecute = False})
    End Function
End Module
