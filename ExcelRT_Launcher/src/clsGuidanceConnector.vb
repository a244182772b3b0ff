' Probes one web address after a clamped delay; the first instance whose read succeeds stores its
' address in shared fields. The wait handle is signalled on success and failure alike, so a waiter
' must check addressIsSet for the outcome.
Imports System.Threading
Imports System.Net
Imports System.IO

Public Class clsGuidanceConnector
    Public Shared addressIsSet As Boolean = False
    Public Shared successGuidanceAddress As String = ""
    Public wh As AutoResetEvent
    Public address As String = ""
    Public delay As Integer = 0

    Public Sub connect()
        Dim myWebClient As WebClient
        Dim myStream As Stream
        Dim myStr As StreamReader

        Try
            ' Clamped to the range -500 to 10000, so the sleep below lasts 0 to 10.5 seconds; a
            ' delay of -800 becomes -500 and gives no wait.
            If delay > 10000 Then
                delay = 10000
            ElseIf delay < -500 Then
                delay = -500
            End If

            Threading.Thread.Sleep(500 + delay)
            myWebClient = New WebClient
            myStream = myWebClient.OpenRead(address)
            myStr = New StreamReader(myStream)
            myStr.ReadLine()
            ' Locking on the type keeps concurrent instances from both claiming success; later
            ' successes leave the stored address unchanged.
            SyncLock GetType(clsGuidanceConnector)
                If Not addressIsSet Then
                    addressIsSet = True
                    successGuidanceAddress = address
                End If
            End SyncLock

            wh.Set()
            myStr.Close()
            myStr = Nothing
            myWebClient.Dispose()
            myWebClient = Nothing

        Catch ex As Exception
            wh.Set()
            If Not IsNothing(myStr) Then
                myStr.Close()
                myStr = Nothing
            End If
            If Not IsNothing(myWebClient) Then
                myWebClient.Dispose()
                myWebClient = Nothing
            End If

        End Try
    End Sub
End Class
