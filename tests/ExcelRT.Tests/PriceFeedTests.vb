Imports System.Collections.Concurrent
Imports System.IO
Imports ExcelRT

' Prices as the tabs take them: clsDataCenter.request -> PMPmgr -> the PMPClientAPILib stand-in ->
' the feed side of the broker stand-in (prices from stubs/BrokerServer/data/prices.txt).
Public Class PriceFeedTests
    ' Collects what clsDataCenter hands to a requester.
    Private Class Requester
        Implements iRequester
        Private ReadOnly updates As New BlockingCollection(Of String())

        Public Sub updateCallback(ByVal feeder As String, ByVal key As String, ByVal fid As String, ByVal value As String) Implements iRequester.updateCallback
            updates.Add({feeder, key, fid, value})
        End Sub

        ' The next value of key and fid (any fid when fid is Nothing); Nothing when none comes in time.
        Public Function NextValue(ByVal key As String, ByVal fid As String, Optional ByVal timeoutMs As Integer = 5000) As String
            Dim until As Date = Now.AddMilliseconds(timeoutMs)
            Dim u As String() = Nothing
            While updates.TryTake(u, CInt(Math.Max(0, (until - Now).TotalMilliseconds)))
                If u(1) = key AndAlso (fid Is Nothing OrElse u(2) = fid) Then Return u(3)
            End While
            Return Nothing
        End Function
    End Class

    Private Shared Function StartBroker() As BrokerFixture
        Dim ports = BrokerFixture.FreePorts()
        Dim broker As New BrokerFixture(ports(0), ports(1), Path.Combine(BrokerFixture.ServerDir, "data"))
        SEHKFeedIP = "127.0.0.1:" & broker.FeedPort
        PMP_Is_SSL = False
        Return broker
    End Function

    <Fact>
    Public Sub SubscribedCode_GetsItsPrices_ThenAPriceChange()
        Using broker As BrokerFixture = StartBroker()
            Dim dc As New clsDataCenter
            Dim req As New Requester
            dc.request(req, SEHKFeed, "00005", {"P1", "P2", "P5", "P15"})
            Assert.Equal("Connection Active", req.NextValue("STATUS", "1", 0))
            Assert.Equal("00005", req.NextValue("00005", "P1"))
            Assert.Equal("HSBC HOLDINGS", req.NextValue("00005", "P2"))
            Dim first As String = req.NextValue("00005", "P5")
            Assert.InRange(Val(first), 60.0, 70.0)
            Assert.Equal("400", req.NextValue("00005", "P15"))
            ' The feed moves the price by a tick every 1.5 s and pushes the change.
            Dim moved As String = req.NextValue("00005", "P5")
            Assert.NotNull(moved)
            Assert.Equal(0.05, Math.Abs(Val(moved) - Val(first)), 6)
            dc.ReleaseAllAndStop()
        End Using
    End Sub

    <Fact>
    Public Sub UnknownCode_GetsNoPrices_AndItsSubscriptionFails()
        Using broker As BrokerFixture = StartBroker()
            Dim dc As New clsDataCenter
            Dim req As New Requester
            dc.request(req, SEHKFeed, "99998", {"P1", "P5"})
            Assert.Equal("Connection Active", req.NextValue("STATUS", "1", 0))
            Assert.Null(req.NextValue("99998", Nothing, 3500))
            dc.ReleaseAllAndStop()

            ' What the feed answers: PMPmgr reports the subscription as failed.
            Using mgr As New PMPmgr("test", "")
                Dim answers As New BlockingCollection(Of Boolean)
                AddHandler mgr.OnSubscribeReceived, Sub(u As String, t As String, ok As Boolean) answers.Add(ok)
                Assert.NotEqual("0", mgr.StartConnect(SEHKFeedIP, False))
                Assert.True(mgr.SubscribeList(New ArrayList From {New PMPtopic With {.topicName = SEHKFeed & "99998", .fidJson = FieldIdTools.CreateFidJSON(Nothing)}}))
                Dim success As Boolean = True
                Assert.True(answers.TryTake(success, 5000))
                Assert.False(success)
            End Using
        End Using
    End Sub
End Class
