''' <summary>
''' Fetches minute-bar history from a PChart feed one day at a time by sending a query and
''' collecting the replies that the feed pushes back. The constructor attaches OnMsgReceived to the
''' manager's message event before starting the connection. Each reply becomes one MinuteData
''' appended to msgCache under cacheLock. GetHistoryByDate resets msgCache, queries a day, waits,
''' then reads what arrived to pick the next day or stop.
''' </summary>
Public Class ChartClient
    Private pmpMgr As PChartPMPmgr
    Private msgCache As ArrayList
    Private ReadOnly cacheLock As New Object

    Friend Sub New()
        pmpMgr = New PChartPMPmgr("APP_ID", "")
        AddHandler pmpMgr.OnPChartMsgReceived, AddressOf OnMsgReceived
        pmpMgr.StartConnect("203.0.113.10:9333", False, True)
    End Sub
    Public Function GetHistoryByDate(ByVal contract As String, ByVal numOfDay As Integer) As ArrayList
        Dim daily As Object = "\" & contract & "HisMinutely"
        ' Eight-digit yyyyMMdd integer, the form passed to Query as the day to fetch.
        Dim day As Integer = CInt(Date.Today.ToString("yyyyMMdd"))

        msgCache = New ArrayList

        Dim lastAddedData As New ArrayList
        Dim pm1 As PMPtopic
        pm1.topicName = daily
        pm1.fidJson = FieldIdTools.CreateFidJSON(Nothing)

        While (numOfDay > 0)
            pmpMgr.Query(pm1, day, 1)
            ' The fixed half-second wait is the only pacing against the non-blocking query, so
            ' replies arriving later land in whatever the cache holds at that moment.
            Threading.Thread.Sleep(500)

            'if no data come back, set numOfDay = 0 and exit while (avoid endless loop)
            If msgCache.Count = 0 Then
                numOfDay = 0
            Else
                ' The date of the newest cached bar decides what happens next: the same day as
                ' requested ends the loop, and any other day becomes the next day queried.
                Dim lastItem As MinuteData = CType(msgCache(msgCache.Count - 1), MinuteData)
                Dim newDay As Object = CInt(lastItem.Minute.ToString("yyyyMMdd"))
                If newDay = day Then
                    numOfDay = 0
                Else
                    numOfDay -= 1
                    day = newDay
                    'need to add previous added data, as Query is non-blocking. 
                    SyncLock cacheLock
                        msgCache.AddRange(lastAddedData)
                        lastAddedData = CType(msgCache.Clone, ArrayList)
                        msgCache.Clear()
                    End SyncLock
                End If
            End If
        End While
        ' Holds only bars merged by passes that moved to a new day; bars cached in the pass that
        ' ended the loop are not included.
        Return lastAddedData
    End Function

    Private Sub OnMsgReceived(ByVal uID As String, ByVal feeder As String, ByVal topicName As String, ByVal fidValues As System.Collections.Hashtable)
        Dim m As MinuteData
        Dim d As DictionaryEntry
        ' Keys outside the six listed are ignored, and a missing key leaves that field at its
        ' default (zero, or DateTime.MinValue for Minute).
        For Each d In fidValues
            Select Case d.Key
                Case "vol"
                    m.Volume = CInt(d.Value)
                Case "high"
                    m.High = CDec(d.Value)
                Case "low"
                    m.Low = CDec(d.Value)
                Case "open"
                    m.Open = CDec(d.Value)
                Case "close"
                    m.Close = CDec(d.Value)
                Case "date"
                    m.Minute = DateTime.Parse(CStr(d.Value))
            End Select
        Next
        ' Locked because GetHistoryByDate copies and clears this same list while replies are still
        ' arriving.
        SyncLock cacheLock
            msgCache.Add(m)
        End SyncLock
    End Sub


    Public Structure MinuteData
        Public Minute As DateTime
        Public Volume As Integer
        Public High, Low, Open, Close As Decimal
    End Structure
End Class
