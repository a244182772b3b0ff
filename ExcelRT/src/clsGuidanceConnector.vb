' Probes one address after a clamped wait and records it in shared state if its response yields a
' first line. A lock on the type lets only the first successful instance, across all connectors,
' set the shared flag and address, and the wait handle is signalled on both success and failure.
Imports System
Imports System.IO
Imports System.Net
Imports System.Threading

Public Class clsGuidanceConnector
    Public wh As AutoResetEvent
    Public address As String = ""
    Public Shared addressIsSet As Boolean = False
    Public Shared successGuidanceAddress As String = ""
    Public delay As Integer = 0

    Public Sub connect()
        Dim webReq As WebClient = Nothing
        Dim response As Stream
        Dim sr As StreamReader = Nothing
        Try
            ' Keeps the sleep between 0 and 10.5 seconds: a delay of -800 becomes -500, so 500 +
            ' delay is 0.
            If (delay > 10 * 1000) Then
                delay = 10 * 1000
            ElseIf (delay < -500) Then
                delay = -500
            End If
            Threading.Thread.Sleep(500 + delay)
            webReq = New WebClient()
            response = webReq.OpenRead(address)
            sr = New StreamReader(response)
            sr.ReadLine()
            SyncLock GetType(clsGuidanceConnector)
                If Not addressIsSet Then
                    addressIsSet = True
                    successGuidanceAddress = address
                End If
            End SyncLock
            wh.Set()
            sr.Close()
            sr = Nothing
            webReq.Dispose()
            webReq = Nothing
        Catch ex As Exception
            wh.Set()
            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If
            If Not IsNothing(webReq) Then
                webReq.Dispose()
                webReq = Nothing
            End If
        End Try
    End Sub
End Class
