Imports System.Globalization
Imports System.IO
Imports System.Resources
Imports System.Text.RegularExpressions
Imports ExcelRT

' The main program's start as Main runs it (modGlobal.StartProgram): the command line, the single
' instance, the guidance page and the update check; the login (frmLogin); the disclaimer, the
' broker's message and the initialisation up to the main window; the connection status in the
' status bar and on the DDE System topic, and the heartbeat. Against the broker stand-in.
Public Class StartLoginTests
    ''' <summary>
    ''' Starts at the time the class loads and moves one second later with each data write, so every
    ''' file written here carries a later write time than the one before, even when a change and its
    ''' restore fall within the same second.
    ''' </summary>
    Private Shared stamp As DateTime = DateTime.UtcNow

    ' The texts of a resLanguage message in the three languages the program shows.
    Private Shared Function Texts(ByVal key As String) As String()
        ' Looks the key up in the program's own resLanguage resources, so the expected texts come
        ' from the same tables the program shows them from.
        Dim rm As New ResourceManager("ExcelRT.resLanguage", GetType(modGlobal).Assembly)
        ' Returns the English, Traditional and Simplified Chinese texts in that order; the tests
        ' check that a message box equals one of the three, whichever language the program has
        ' chosen.
        Return {"en", "zh-CHT", "zh-CHS"}.Select(Function(c) rm.GetString(key, New CultureInfo(c))).ToArray()
    End Function

    ' Writes a data file of the shared broker stand-in (which reads a changed file again).
    Private Shared Sub WriteData(ByVal name As String, ByVal text As String)
        Dim file As String = Path.Combine(Broker.DataDir, name)
        IO.File.WriteAllText(file, text)
        stamp = stamp.AddSeconds(1)
        IO.File.SetLastWriteTimeUtc(file, stamp)
    End Sub

    ' Runs action with a data file of the broker changed, then puts the file back.
    Private Shared Sub WithData(ByVal name As String, ByVal change As Func(Of String, String), ByVal action As Action)
        ' Broker must exist before its DataDir is read; the first test to run may be this one.
        UseBroker()
        ' The original text is read before any change, so the Finally block can write it back even
        ' when change or action throws.
        Dim original As String = IO.File.ReadAllText(Path.Combine(Broker.DataDir, name))
        Try
            WriteData(name, change(original))
            action()
        Finally
            WriteData(name, original)
        End Try
    End Sub

    Private Shared Function Setting(ByVal key As String) As String
        ' Takes the first line of settings.txt that starts with the key and an equals sign and
        ' returns the rest; a line "location=B" gives "B". The equals sign keeps a key from
        ' matching a longer key that begins with it, and First throws where no such line exists.
        Return IO.File.ReadAllLines(Path.Combine(Broker.DataDir, "settings.txt")).First(Function(l) l.StartsWith(key & "=")).Substring(key.Length + 1)
    End Function

    ' Starts the program and waits until it has ended; returns the texts of its message boxes.
    Private Shared Function RunToEnd(ByVal ParamArray args() As String) As String()
        ' Start clears Messages first, so only this run's message boxes are returned.
        Start(args)
        ' Waits up to the default 30 seconds; the failure text lists the message boxes seen, which
        ' usually tell why the program is still running.
        Assert.True(WaitFor(Function() Not Running), "the program did not end: " & MessagesSeen())
        ' The copy is taken under the lock because the answering timer adds to Messages from the
        ' program's UI thread.
        SyncLock Messages
            Return Messages.ToArray()
        End SyncLock
    End Function

    ' What a broker stand-in has written to its console so far.
    Private Shared Function OutputOf(ByVal server As BrokerFixture) As String()
        SyncLock server.Output
            Return server.Output.ToArray()
        End SyncLock
    End Function

    Private Shared Function DisclaimerShown() As Boolean
        ' Waits for the disclaimer or for the program's end, whichever comes first, so a refused
        ' login fails the wait at once instead of after 30 seconds; AndAlso Running turns an ended
        ' program into False.
        Return WaitFor(Function() (fDisclaimer IsNot Nothing AndAlso fDisclaimer.Visible) OrElse Not Running) AndAlso Running
    End Function

    Private Shared Function Version(ByVal file As String, ByVal add As Integer) As String
        Dim v As FileVersionInfo = FileVersionInfo.GetVersionInfo(Path.Combine(Application.StartupPath, file))
        Return (v.FileMajorPart + add) & "." & v.FileMinorPart & "." & v.FileBuildPart & "." & v.FilePrivatePart
    End Function

    ' Writes a file of the program's CONFIG folder, as an earlier run leaves it.
    Private Shared Sub WriteConfig(ByVal name As String, ByVal text As String)
        ' The folder is created first because UseBroker deletes CONFIG when the broker starts.
        IO.File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(Application.StartupPath, "CONFIG")).FullName, name), text)
    End Sub

    ' What a new process starts with, where an earlier start in this process left its values: the
    ' products allowed and the connection flags.
    Private Shared Sub FreshProcessState()
        ' These are shared fields that keep their values from one start to the next inside this
        ' test process, so tests that depend on permissions or connection flags clear them first.
        haveStock = False : haveOptions = False : haveTorriTo = False : haveFFutures = False
        isWSConnected = False : isSEHKWDSconnected = False : isHKFEWDSconnected = False : isPATSWDSconnected = False
        isSIMEXWDSconnected = False : isOptionConnected = False : isSTKWDSconnected = False : isSTKCCPMPSconnected = False
        isFUTWDSconnected = False : isFFWDSconnected = False : isOPTPMPconnected = False
    End Sub

    ' ---- 1. Start

    <Theory>
    <InlineData("-O SATS", True)>
    <InlineData("/O SATS USER01", True)>
    <InlineData("-O XATS USER01", False)>
    Public Sub CommandLine_OtherThanProgramAndUser_IsRefused(ByVal args As String, ByVal withMessage As Boolean)
        ' The string is split on spaces, so "-O SATS" gives two arguments and "/O SATS USER01"
        ' tries the slash form of the switch.
        Dim seen As String() = RunToEnd(args.Split(" "c))
        If withMessage Then
            ' A refused command line shows exactly one message box, with the lOpenSingle text in
            ' one of the three languages.
            Assert.Contains(Assert.Single(seen), Texts("lOpenSingle"))
        Else
            Assert.Empty(seen) ' an unknown program ends without a word
        End If
    End Sub

    <Fact>
    Public Sub SecondCopy_IsRefused()
        ' Mono names this process mono-sgen: two processes named like the program stand for the
        ' copy already running and for this one.
        Dim copies As Process() = {TestPaths.StartNamedProcess("Excel RealTime"), TestPaths.StartNamedProcess("Excel RealTime")}
        ' The two named processes must be killed even when the assertion fails, or they would make
        ' every later start look like a second copy.
        Try
            Assert.Contains(Assert.Single(RunToEnd("-O", "SATS", "USER01")), Texts("lrunningWarn"))
        Finally
            For Each p As Process In copies
                p.Kill()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub GuidancePage_GivesWebServiceLocationAndBlockedUsers()
        ' Reuses the running main window where there is one, since only the values the program
        ' took from the guidance page are checked.
        EnsureMainWindow()
        Dim service As String = "http://127.0.0.1:" & Broker.WebPort & "/DDEws/DDERM.asmx"
        Assert.Equal(service, SOAPAddress("DDES"))
        Assert.Equal(service, DDESws.Url)
        Assert.Equal(Setting("location"), userLocation)
        ' The blocked users are the comma-separated list of the blocked setting, in the same
        ' order.
        Assert.Equal(Setting("blocked").Split(","c), BlockedUser)
    End Sub

    <Fact>
    Public Sub NewerLauncher_TakesTheCriticalUpdatePath_AndEndsBeforeLogin()
        ' The working folder is changed below and must be put back in Finally for the tests that
        ' follow.
        Dim cwd As String = Environment.CurrentDirectory
        Dim work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Try
            ' Multiline mode makes the pattern match the whole LAUNCHER line only; it is replaced
            ' by a version one major part above the launcher beside the program, with
            ' UpdateNote.txt as the file to fetch.
            WithData("updates.txt", Function(t) Regex.Replace(t, "(?m)^LAUNCHER\|.*$", "LAUNCHER|" & Version("ExcelRT_Launcher.exe", 1) & "|UpdateNote.txt"),
                Sub()
                    Environment.CurrentDirectory = work ' the update lands in the current folder
                    Dim mark As Integer = OutputOf(Broker).Length
                    Assert.Contains(Assert.Single(RunToEnd("-O", "SATS", "USER01")), Texts("lcriticalUpdate"))
                    Assert.Equal(IO.File.ReadAllText(Path.Combine(Broker.DataDir, "update", "UpdateNote.txt")), IO.File.ReadAllText(Path.Combine(work, "UpdateNote.txt")))
                    ' No GetDDEAccount2 call after the mark shows that the program ended before it
                    ' tried to log in.
                    Assert.DoesNotContain(OutputOf(Broker).Skip(mark), Function(l) l.Contains("GetDDEAccount2"))
                End Sub)
        Finally
            Environment.CurrentDirectory = cwd
        End Try
    End Sub

    <Fact>
    Public Sub NewerProgram_ShowsUpdateAvailable_ThenLogsIn()
        ' The program's line announces a newer version with no file name, which is expected to
        ' give a notice and let the start go on.
        WithData("updates.txt", Function(t) Regex.Replace(t, "(?m)^Excel RealTime\|.*$", "Excel RealTime|" & Version("Excel RealTime.exe", 1) & "|"),
            Sub()
                Start("-O", "SATS", "USER01")
                Assert.True(DisclaimerShown(), MessagesSeen())
                ' By the time the disclaimer shows, the update notice is the only message box of
                ' this run.
                Assert.Contains(Assert.Single(Messages), Texts("lUpdateAva"))
                [Stop]()
            End Sub)
    End Sub

    ' ---- 2. Log in

    <Fact>
    Public Sub Login_MapsTheAccount_SetsUserTypeAndSession_ThenShowsTheDisclaimer()
        ' UseBroker is needed before OutputOf(Broker) is read for the mark.
        UseBroker()
        Dim mark As Integer = OutputOf(Broker).Length
        Start("-O", "SATS", "WEB01") ' users.txt: WEB01 logs in as AE01, an AE
        Assert.True(DisclaimerShown(), MessagesSeen())
        ' The users data maps WEB01 to AE01, so the program must go on under the mapped account.
        Assert.Equal("AE01", userID)
        Assert.Equal(2, DDESuserType)
        ' The expiry is set at login as that moment plus the lifetime in hours; with a lifetime of
        ' 8 and a check 20 seconds after login, the range runs from 7:59:20 to 8:00:20 after
        ' login, which holds it.
        Assert.InRange(sessionExpTime, Now.AddHours(sessionLifeTime).AddMinutes(-1), Now.AddHours(sessionLifeTime))
        Assert.True(tmrHeartbeat.Enabled)
        ' The login form counts as gone when it is hidden or fully transparent.
        Assert.False(fLogin.Visible AndAlso fLogin.Opacity > 0)
        Assert.True(WaitFor(Function() OutputOf(Broker).Skip(mark).Contains("UpdateVersion AE01 " & Application.ProductVersion)))
        [Stop]()
    End Sub

    <Theory>
    <InlineData("OATS", "DEALER01", "lNotOpenAcct")>
    <InlineData("SATS", "BLK01", "luserBlocked")>
    <InlineData("SATS", "NOPWD01", "linvalidPassword")>
    <InlineData("SATS", "SUSP01", "laccountSuspend")>
    Public Sub Login_Refused_WithItsMessage(ByVal program As String, ByVal user As String, ByVal key As String)
        ' Each refusal ends the program with exactly one message box whose text is the one for
        ' that key.
        Assert.Contains(Assert.Single(RunToEnd("-O", program, user)), Texts(key))
        Assert.False(fDisclaimer.Visible)
    End Sub

    <Fact>
    Public Sub Login_WhileLoggedInElsewhere_IsRefused()
        ' UseBroker is needed here for Broker.WebPort.
        UseBroker()
        Dim other As New DDESWebServ.DDERM With {.Url = "http://127.0.0.1:" & Broker.WebPort & "/DDEws/DDERM.asmx"}
        ' A second client takes the account's session from another computer; the answer "2" is
        ' checked so the test fails here if that session was not taken.
        Assert.Equal("2", other.CheckLoginNoPwd("AE01", "OTHER-PC"))
        Try
            Assert.Contains(Assert.Single(RunToEnd("-O", "SATS", "AE01")), Texts("lmultipleLogin"))
        Finally
            ' Logging the other client out in Finally frees AE01 for the tests that log in with
            ' it.
            other.LogOut("AE01")
        End Try
    End Sub

    <Theory>
    <InlineData("I", "ADMIN", "SUP01", "Supervisor is not allowed to access via internet.")>
    <InlineData("I", "SATS", "DEALER01", "Dealer is not allowed to access via internet.")>
    <InlineData("I", "SATS", "USER01", Nothing)>
    <InlineData("B", "ADMIN", "SUP01", "Supervisor is not allowed to access in branch.")>
    <InlineData("B", "SATS", "DEALER01", Nothing)>
    Public Sub Login_LocationRules(ByVal location As String, ByVal program As String, ByVal user As String, ByVal refusal As String)
        ' Setting reads settings.txt before the change is written, so it still gives the location
        ' currently in the file.
        WithData("settings.txt", Function(t) t.Replace("location=" & Setting("location"), "location=" & location),
            Sub()
                If refusal Is Nothing Then
                    Start("-O", program, user)
                    Assert.True(DisclaimerShown(), MessagesSeen())
                    Assert.Equal(location, userLocation)
                    [Stop]()
                Else
                    ' These refusals are compared as exact English texts, not resource texts.
                    Assert.Equal(refusal, Assert.Single(RunToEnd("-O", program, user)))
                End If
            End Sub)
    End Sub

    ' ---- 3. Disclaimer, message, initialisation, main window

    <Theory>
    <InlineData("en", 0)>
    <InlineData("zh-CHT", 1)>
    <InlineData("zh-CHS", 2)>
    Public Sub DisclaimerThenMessage_InTheChosenLanguage(ByVal language As String, ByVal field As Integer)
        UseBroker()
        ' The program is stopped before the settings file is written, so a running program cannot
        ' write over it.
        [Stop]()
        WriteConfig("SETTING.CFG", "langCode=" & language & vbCrLf)
        Start("-O", "SATS", "USER01")
        Assert.True(DisclaimerShown(), MessagesSeen())
        ' The agreement and message settings hold one text per language separated by bars, in the
        ' order English, Traditional, Simplified, which field picks.
        Dim agreement As String = Setting("agreement").Split("|"c)(field)
        ' The short wait allows for the text being filled in after the form is already visible.
        Assert.True(WaitFor(Function() fDisclaimer.txtAgreement.Text = agreement, 5), fDisclaimer.txtAgreement.Text)
        Click(fDisclaimer, "btnAccept")
        Assert.True(WaitFor(Function() fMessage.Visible))
        Assert.False(fDisclaimer.Visible)
        Dim message As String = Setting("message").Split("|"c)(field)
        Assert.True(WaitFor(Function() fMessage.lblMessage.Text = message, 5), fMessage.lblMessage.Text)
        ' The button text must come from frmMessage's resources for the chosen culture.
        Assert.Equal(New ResourceManager(GetType(frmMessage)).GetString("btnConfirm", New CultureInfo(language)), fMessage.btnConfirm.Text)
        [Stop]()
    End Sub

    <Fact>
    Public Sub DeclinedDisclaimer_EndsTheProgram()
        Start("-O", "SATS", "USER01")
        Assert.True(DisclaimerShown(), MessagesSeen())
        Click(fDisclaimer, "btnDecline")
        ' Declining ends the whole program, so the broker's message never shows.
        Assert.True(WaitFor(Function() Not Running))
        Assert.False(fMessage.Visible)
    End Sub

    <Fact>
    Public Sub SavedTransparency_IsAppliedToTheMinimiseWindowAtStart()
        UseBroker()
        [Stop]()
        WriteConfig("SETTING.CFG", "fMinTransparent=80" & vbCrLf)
        ' The value is set away from the saved 80, so an opacity of 0.8 can only come from the
        ' file read at start.
        fMinTransparent = 60 ' as a new process starts
        Start("-O", "SATS", "USER01")
        Assert.True(DisclaimerShown(), MessagesSeen())
        ' Opacity is read on the UI thread and compared to two decimal places.
        Assert.Equal(0.8, OnUI(Function() fMin.Opacity), 2)
        [Stop]()
    End Sub

    <Theory>
    <InlineData("USER01", "tpStock tpStockOptions tpFuturesOptions tpForeignFutures")>
    <InlineData("DEALER01", "tpStock tpFuturesOptions tpForeignFutures")>
    Public Sub Initialisation_ThenMainWindow_WithWhatThePermissionsAllow(ByVal user As String, ByVal tabs As String)
        UseBroker()
        [Stop]()
        ' The tabs depend on the product flags, which an earlier start in this process may have
        ' left set.
        FreshProcessState()
        StartToMainWindow("SATS", user)
        Try
            ' The tabs are compared by name, in their order on the main window.
            Assert.Equal(tabs, String.Join(" ", OnUI(Function() fMain.tabMain.TabPages.Cast(Of TabPage).Select(Function(t) t.Name).ToArray())))
            Dim perm As String() = IO.File.ReadAllLines(Path.Combine(Broker.DataDir, "permissions.txt")).First(Function(l) l.StartsWith(user & "|")).Split("|"c)
            ' The sixth field of the user's line in permissions.txt lists the maximums in the
            ' order stock, futures, stock options, foreign futures.
            Assert.Equal(perm(5), String.Join(",", New Integer() {maxStock, maxFutures, maxStockOptions, maxForeignFutures}))
            Assert.Equal("127.0.0.1:" & Broker.FeedPort, SEHKFeedIP)
            Assert.Equal("127.0.0.1:" & Broker.FeedPort, HKFEFeedIP)
            Assert.True(isTradableCode("00388", 1))
            Assert.True(isTradableCode("HSIF7", 3))
            ' A code absent from the tradable lists must be refused.
            Assert.False(isTradableCode("99998", 1))
            Assert.Equal(New ResourceManager(GetType(ctlStock)).GetString("btnAdd", New CultureInfo(langCode)), fMain.ctlStock.btnAdd.Text)
            Assert.False(fInitialize.Visible)
        Finally
            ' The USER01 main window is left running for later tests, which EnsureMainWindow
            ' reuses; other users' runs are ended.
            If user <> "USER01" Then [Stop]()
        End Try
    End Sub

    ' ---- 4. Connection status and heartbeat

    ' The System topic's status items and the status bar's panel tips, item by item.
    Private Shared Function Status(ByVal ParamArray items() As String) As String
        Dim tips As Dictionary(Of String, StatusBarPanel) = OnUI(
            Function()
                ' Refresh is needed because the panels set their tips from the flags only as they
                ' are drawn.
                fMain.sbMain.Refresh() ' the panels' tips follow the flags as they are drawn
                Return New Dictionary(Of String, StatusBarPanel) From {{"W", fMain.sbpWebServer}, {"S", fMain.sbpSEHK}, {"H", fMain.sbpHKFE},
                    {"P", fMain.sbpPATS}, {"X", fMain.sbpSIMEX}, {"SO", fMain.sbpSTKADV}, {"LFO", fMain.sbpFUTADV}, {"FFO", fMain.sbpFFADV},
                    {"OP", fMain.sbpOption}, {"OPO", fMain.sbpOPTADV}}
            End Function)
        Dim rm As New ResourceManager(GetType(frmMain))
        ' Each item gives "name=value/state", with the DDE System value first and then the tip
        ' shortened to connected or disconnected by its ending, or kept whole; a W item shown
        ' connected in both places gives "W=connected/connected".
        Return String.Join(" ", items.Select(Function(i) i & "=" & DdeValue("System", i & "_Status") & "/" &
            If(tips(i).ToolTipText.EndsWith(": " & rm.GetString("CConnected")), "connected", If(tips(i).ToolTipText.EndsWith(": " & rm.GetString("Disconnected")), "disconnected", tips(i).ToolTipText))))
    End Function

    Private Shared Function Expect(ByVal state As String, ByVal ParamArray items() As String) As String
        ' Writes the same state on both sides of each item, so a match needs the DDE item and the
        ' status bar to agree.
        Return String.Join(" ", items.Select(Function(i) i & "=" & state & "/" & state))
    End Function

    ''' <summary>
    ''' QuoteFeeds start with the main window; OrderFeeds start only after the spreadsheet's login.
    ''' </summary>
    Private Shared ReadOnly QuoteFeeds As String() = {"W", "S", "H", "P", "OP"}
    Private Shared ReadOnly OrderFeeds As String() = {"SO", "LFO", "FFO", "OPO"}

    ' The main window with a code added on each tab (as the spreadsheet's MONITORCODE adds them).
    Private Shared Sub StartWithCodesOnEachTab()
        [Stop]()
        ' An empty DEFINE.DAT starts the main window with no saved codes, so only the four added
        ' below are monitored.
        WriteConfig("DEFINE.DAT", "")
        FreshProcessState()
        StartToMainWindow()
        Dim codes As New Dictionary(Of String, frmMain.ProductType) From {{"00005", frmMain.ProductType.STOCK}, {"HSIZ6", frmMain.ProductType.TORRITO},
            {"TCH400.00L6", frmMain.ProductType.STOCKOPTIONS}, {CType(ForeignFuturesDefaultContract(1), clsSimpleFFuturesDefaultContract).contract, frmMain.ProductType.FFUTURES}}
        For Each code As KeyValuePair(Of String, frmMain.ProductType) In codes
            fMain.MonitorByCode(code.Key, code.Value)
        Next
    End Sub

    ' The spreadsheet's LOGIN command (run on the program's UI thread: X11 under Mono takes window calls
    ' from one thread only).
    Private Shared Sub SpreadsheetLogin()
        ' The command fields are joined by "~:~", as a linked spreadsheet sends them.
        OnUI(Sub() ProcessCommand(IntPtr.Zero, "COMMAND", "1~:~LOGIN~:~ID=USER01~:~CH=SATS"))
    End Sub

    <Fact>
    Public Sub ConnectionStatus_TurnsGreen_AsEachFeedConnects()
        UseBroker()
        StartWithCodesOnEachTab()
        ' Each wait allows 10 seconds; the failure text shows the status of each item.
        Assert.True(WaitFor(Function() Status(QuoteFeeds) = Expect("connected", QuoteFeeds), 10), Status(QuoteFeeds))
        SpreadsheetLogin() ' which starts the order feeds
        Assert.True(WaitFor(Function() Status(OrderFeeds) = Expect("connected", OrderFeeds), 10), Status(OrderFeeds))
    End Sub

    <Fact>
    Public Sub ConnectionStatus_TurnsRed_WhenTheBrokerGoesAway_AndTheHeartbeatConnectsAgain()
        UseBroker()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "excelrt-broker-" & Path.GetRandomFileName())).FullName
        Dim ports = BrokerFixture.FreePorts()
        Dim own As New BrokerFixture(ports(0), ports(1), BrokerFixture.CopyData(dir))
        Try
            guidanceAddressArray = {own.GuidanceUrl}
            StartWithCodesOnEachTab()
            SpreadsheetLogin()
            ' The web service is left out here because the heartbeat, not a feed, sets its status;
            ' it is checked on its own below.
            Dim feeds As String() = QuoteFeeds.Skip(1).Concat(OrderFeeds).ToArray()
            Assert.True(WaitFor(Function() Status(feeds) = Expect("connected", feeds), 10), Status(feeds) & " " & DdeValue("Trade", "Status") & vbLf & String.Join(vbLf, OutputOf(own).Where(Function(l) l.Contains("feed connection") AndAlso Not l.Contains(" SUB "))))
            ' The heartbeat, every minute: the web service answers.
            Dim service As DDESWebServ.DDERM = DDESws
            ' A 300 ms interval lets the heartbeat run several times within the short waits.
            tmrHeartbeat.Interval = 300
            Assert.True(WaitFor(Function() OutputOf(own).Any(Function(l) l.StartsWith("SOAP GetHeartBeat")), 5))
            ' A heartbeat that succeeds keeps the same web service object.
            Assert.Same(service, DDESws)

            Dim system As DdeRecord = DdeHistory("System")
            own.Dispose()
            Assert.True(WaitFor(Function() Status(feeds) = Expect("disconnected", feeds), 10), Status(feeds))
            ' The heartbeat fails: the web service is shown disconnected as long as it fails.
            Assert.True(WaitFor(Function() Status("W") = Expect("disconnected", "W"), 5), Status("W"))
            ' Three more heartbeats must fail without the status changing back.
            Threading.Thread.Sleep(3 * tmrHeartbeat.Interval)
            Assert.Equal(Expect("disconnected", "W"), Status("W"))
            ' The broker back: the next heartbeat sets the web service up again and shows it connected.
            own = New BrokerFixture(own.WebPort, own.FeedPort, own.DataDir)
            Assert.True(WaitFor(Function() Status("W") = Expect("connected", "W"), 5), Status("W"))
            ' Exactly one disconnected and one connected were given to W_Status since recording
            ' began.
            Assert.Equal({"disconnected", "connected"}, system.ValuesOf("W_Status"))
            ' Reconnecting builds a new web service object, set to the address the program keeps
            ' for DDES.
            Assert.NotSame(service, DDESws)
            Assert.Equal(SOAPAddress("DDES"), DDESws.Url)
        Finally
            ' The interval goes back to one minute even when the test fails, since the timer is
            ' shared with later tests.
            tmrHeartbeat.Interval = 60000
            own.Dispose()
            [Stop]()
            guidanceAddressArray = {Broker.GuidanceUrl}
        End Try
    End Sub
End Class
