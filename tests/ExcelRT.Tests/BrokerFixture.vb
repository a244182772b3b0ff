Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' Starts the broker stand-in (stubs/BrokerServer, run by mono) on 127.0.0.1 for a test: given ports
' and data folder, and stops it on Dispose. GuidanceUrl is the address the programs' setting
' EXCELRT_GUIDANCE takes.
Public Class BrokerFixture
    Implements IDisposable

    Public ReadOnly WebPort, FeedPort As Integer
    Public ReadOnly DataDir As String
    Public ReadOnly Output As New List(Of String)
    Private ReadOnly server As Process

    Public ReadOnly Property GuidanceUrl As String
        Get
            Return "http://127.0.0.1:" & WebPort & "/ats/ddeip.asp"
        End Get
    End Property

    ' stubs/BrokerServer of the repository the test library was built in (its first location, also
    ' when the runner shadow-copies it).
    Public Shared ReadOnly Property ServerDir As String
        Get
            Dim built As String = Path.GetDirectoryName(New Uri(GetType(BrokerFixture).Assembly.CodeBase).LocalPath)
            Return Path.GetFullPath(Path.Combine(built, "..", "stubs", "BrokerServer"))
        End Get
    End Property

    ' The built stand-in (stubs/BrokerServer/bin/<configuration>/net48/BrokerServer.exe).
    Public Shared ReadOnly Property ServerExe As String
        Get
            Return Directory.GetFiles(Path.Combine(ServerDir, "bin"), "BrokerServer.exe", SearchOption.AllDirectories).First()
        End Get
    End Property

    ' Two free ports for the web service and the feeds, chosen while both are held (so not the same).
    Public Shared Function FreePorts() As Integer()
        Dim held = {New TcpListener(IPAddress.Loopback, 0), New TcpListener(IPAddress.Loopback, 0)}
        For Each l As TcpListener In held
            l.Start()
        Next
        Dim ports = held.Select(Function(l) CType(l.LocalEndpoint, IPEndPoint).Port).ToArray()
        For Each l As TcpListener In held
            l.Stop()
        Next
        Return ports
    End Function

    ' A copy of the stand-in's data folder in dir, for a test to change.
    Public Shared Function CopyData(ByVal dir As String) As String
        Dim source As String = Path.Combine(ServerDir, "data")
        For Each f As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(dir, f.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target, True)
        Next
        Return dir
    End Function

    ' Starts the stand-in and waits until its guidance page answers.
    Public Sub New(ByVal webPort As Integer, ByVal feedPort As Integer, ByVal dataDir As String)
        Me.WebPort = webPort
        Me.FeedPort = feedPort
        Me.DataDir = dataDir
        Dim info As New ProcessStartInfo("mono", """" & ServerExe & """ " & webPort & " " & feedPort & " """ & dataDir & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        server = Process.Start(info)
        AddHandler server.OutputDataReceived, AddressOf Collect
        AddHandler server.ErrorDataReceived, AddressOf Collect
        server.BeginOutputReadLine()
        server.BeginErrorReadLine()
        For i As Integer = 1 To 100
            Try
                Using wc As New WebClient
                    wc.DownloadString(GuidanceUrl)
                End Using
                Exit Sub
            Catch ex As WebException
                If server.HasExited Then Exit For
                Threading.Thread.Sleep(200)
            End Try
        Next
        Dispose()
        Throw New InvalidOperationException("BrokerServer did not start: " & String.Join(Environment.NewLine, Output))
    End Sub

    Private Sub Collect(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        If e.Data Is Nothing Then Return
        SyncLock Output
            Output.Add(e.Data)
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not server.HasExited Then
            server.Kill()
            server.WaitForExit(5000)
        End If
    End Sub
End Class
