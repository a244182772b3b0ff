Imports System.Threading
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports Microsoft.Win32
Imports System.Timers
Imports System.Net
Imports System.Net.Sockets
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Process-wide state shared by the forms and helper classes: the web service proxy and its
''' connection flags, login identity, feed addresses, localized resources, the form instances and
''' the startup, heartbeat and shutdown sequence that ties them together.
''' </summary>
Module modGlobal
    ''' <summary>
    ''' Replaced with a fresh proxy on every iniWebService call; the heartbeat, logout and the
    ''' update checks in modUpdate all call through whichever instance is current.
    ''' </summary>
    Public DDESws As DDESWebServ.DDERM
    ''' <summary>
    ''' Used in two cases: when isTesting is set, and as the fallback "DDES" address whenever
    ''' initGuidanceParameter cannot read the guidance page.
    ''' </summary>
    Public Const DDEStestingWS As String = "https://dde.broker.example/DDEws/DDERM.asmx"

    ''' <summary>
    ''' When True, iniWebService points the proxy at DDEStestingWS and ignores SOAPAddress("DDES").
    ''' </summary>
    Public isTesting As Boolean = False

    Public isWDSAvail As Boolean = True

    ' for checking the pending order
    Public haveStock As Boolean = False
    Public haveOptions As Boolean = False
    Public haveTorriTo As Boolean = False
    Public haveFFutures As Boolean = False

    Public writeDBLog As Boolean = True
    Public checkContractLimit As Boolean = True

    Public BlockedUser() As String

    ''' <summary>
    ''' These four arrays run in parallel, so the same index always describes one file.
    ''' isUpdateRequired or isUpdateAvailable fills them, and downloadFiles and runFiles read them.
    ''' </summary>
    Public filesDownloadPath() As String
    Public filesSizeFromServer() As Long
    Public filesSize() As Long
    Public filesName() As String

    Public userID As String = ""  ' for saving userid when login
    Public refUserID As String = "" ' for referring the user id in DB
    Public refProgram As String = "" ' for referring if it is SATS or FATS
    Public DDESuserType As Integer = -1  ' for SATS, FATS, OATS, Admin
    Public SATSuserType As Integer = -1  ' for SATS, FATS, OATS, Admin
    Public FATSuserType As Integer = -1
    Public OATSuserType As Integer = -1
    Public encryptPassword As String = ""  ' for saving password when login
    Public password As String = ""  ' for saving password when login
    Public machineName As String = ""
    Public SATSpermission As String = ""


    ' SATS -- Common
    Public SATSmaxCancelNum As Integer = 0


    ' SATS -- Stock
    Public SATSmaxOrderLot As Integer = 600
    Public SATSmaxOrderSplit As Integer = 10

    ' FATS
    Public SATSsingleTradeLimit As Integer = 0

    Public FATSisSpecialFunctionOCOEnabled As Boolean = False
    Public FATSisChartEnabled As Boolean = True
    Public FATSisAOAllowed As Boolean = False
    Public FATSisIndexAllowed As Boolean = True
    Public FATSisTickEnabled As Boolean = True

    Public FATSisLFTradable As Boolean = False
    Public FATSisFFTradable As Boolean = False

    Public bulkCancelNumber As Integer = 0

    Public FATSdefaultQuantityMaximum As Integer = 0

    ' OATS - Options
    Public FATSuniqueKeyLargestOrderNumber As Long = 1
    Public OATSMaxContract As Integer = 0
    Public OATSMM As Double = 1.5
    Public OATSIM As Double = 1

    ' Global Web Service cookie
    Public aCookie As CookieContainer = New CookieContainer


    ' list of Web Service
    Public SOAPAddress As Hashtable = New Hashtable

    Public userLocation As String = ""

    Public SEHKFeedIP As String = ""
    Public HKFEFeedIP As String = ""

    Public PATSFeedIP As String = ""
    Public SIMEXFeedIP As String = ""

    Public STKADVIP As String = ""  ' for getting snap
    Public FUTADVIP As String = ""
    Public FFADVIP As String = ""

    Public StOptFeedIP As String = ""
    Public OPTADVIP As String = ""

    ''' <summary>
    ''' Environ returns an empty string for an unset variable. So EXCELRT_GUIDANCE, when set and
    ''' non-empty, replaces the built-in address with a one-element array.
    ''' </summary>
    Public guidanceAddressArray() As String = If(Environ("EXCELRT_GUIDANCE") <> "", {Environ("EXCELRT_GUIDANCE")}, {"http://guide.broker.example/ats/ddeip.asp"})

    ''' <summary>
    ''' Indexed in step with guidanceAddressArray, so the first address gets delay 0 and the second
    ''' 3000. It needs at least as many elements as there are addresses, or initGuidanceParameter
    ''' falls into its catch and uses the first address.
    ''' </summary>
    Public guidanceAddressDelayPenaltyArray() As Integer = {0, 3000}

    Public c1fgLayout As Hashtable = New Hashtable

    Public langCode As String = "zh-CHT"
    Public spreadSheet As Integer = 0
    Public DDE_App_Name As String = "EX.RT"
    ''' <summary>
    ''' Percentage: it is divided by 100 for fMin.Opacity, so 60 gives 0.6.
    ''' </summary>
    Public fMinTransparent As Double = 60

    Public brokerID As String = "6825"

    Public cyrirelBrokers() As String = {"6825", "6835", "6839", "", "", "", "", "", "", ""}

    Public ccBrokerID As String = "6824"

    Public isSaved As Boolean = False
    Public useKMB As Boolean = True

    Public TORRITO_Test_Server As Boolean = True

    Public hideIconPanel As Integer = 0


    '//////////////////////////////////////////////////////////////////////////////////////////////////////
    'For FUTURES
    '//////////////////////////////////////////////////////////////////////////////////////////////////////
    Public LFSearchableType As ArrayList = New ArrayList


    Public tradableStock As Specialized.StringCollection = New Specialized.StringCollection
    Public warrantIssuer As Specialized.StringCollection = New Specialized.StringCollection
    Public futuresMonth As Specialized.StringCollection = New Specialized.StringCollection
    Public isDDETradeLogin As Boolean = False

    Public isWSConnected As Boolean = False
    Public isSTKWDSconnected As Boolean = False
    Public isSTKCCPMPSconnected As Boolean = False
    Public isFUTWDSconnected As Boolean = False
    Public isFFWDSconnected As Boolean = False
    Public isOPTPMPconnected As Boolean = False

    Public isSEHKWDSconnected As Boolean = False
    Public isHKFEWDSconnected As Boolean = False
    Public isPATSWDSconnected As Boolean = False
    Public isSIMEXWDSconnected As Boolean = False

    Public isOptionConnected As Boolean = False

    Public SATSUserID As String = ""
    Public FATSUserID As String = ""
    Public OATSUserID As String = ""
    Public SELFAcct As String = ""

    Public maxStock As Integer = 0
    Public maxFutures As Integer = 0
    Public maxStockOptions As Integer = 0
    Public maxForeignFutures As Integer = 0

    Public CurrOpenFile As String = ""

    ''' <summary>
    ''' ExtendSession only moves this forward while it still lies in the future. Once it has passed,
    ''' the session cannot be extended.
    ''' </summary>
    Public sessionExpTime As Date
    ''' <summary>
    ''' Hours added to the current time by each successful ExtendSession.
    ''' </summary>
    Public sessionLifeTime As Double = 2 ' unit:- Hours

    Public PMP_Is_SSL As Object = False

    Public PMP_CN As Object = False

    Public pmp_batch_size As Integer = 20
    Public pmp_timewait As Integer = 200


    ''' <summary>
    ''' Captured once, when the module is first touched, before StartProgram changes any culture
    ''' setting.
    ''' </summary>
    Public SystemCulture As CultureInfo = Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' With vbMonday, Monday is 1 and Sunday is 7. The value is computed once at module start and
    ''' is not refreshed if the program runs past midnight.
    ''' </summary>
    Public currWeekday As Integer = Weekday(Today, vbMonday)


    ''' <summary>
    ''' Created in StartProgram; every localized message box text there is looked up through it.
    ''' </summary>
    Dim LocRM As ResourceManager

    Public defineListStock As ArrayList
    Public defineListStockOptions As ArrayList
    Public defineListLocatorriTo As ArrayList
    Public defineListForeignFutures As ArrayList

    Public ChineseStockList As clsSctyList
    Public EnglishStockList As clsSctyList
    Public LocatorriToList As clsFuturesList

    Public ForeignFuturesList As clsFuturesList
    Public ForeignFuturesInfo As clsFFuturesInfo
    Public ForeignFuturesDefaultContract As clsFFuturesDefaultContract

    Public OptionsList As clsOptionsList
    Public SOStockNameList As clsSOStockName
    Public futuresStockContractName As Collection

    Public useScreen As Windows.Forms.Screen
    Public SATSoperatingAcct As clsSATSDetailedAccount
    Public SATScAct As clsSATSAccounts
    Public SATSaeList As Specialized.StringCollection
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    '*********************************************************************
    '*
    '*  Class:            modGlobal
    '*
    '*  Function:         Declaration of object for communication with server,
    '*                    database object that store the share and futures full name and status,
    '*                    error handling and Web Server cookie storage.
    '*
    '*********************************************************************
    Public cDCr As clsDataCenter        '* ref. to the clsDataCenter class

    Public cBkr As clsBrokers

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ' Form Declaration
    Public fLogin As frmLogin
    Public fDisclaimer As frmDisclaimer
    Public fMessage As frmMessage
    Public fInitialize As frmInitialize
    Public fSctySearch As frmSctySearch
    Public fLFContractSearch As frmLFContractSearch
    Public fFFContractSearch As frmFFContractSearch
    Public fSOContractSearch As frmSOContractSearch
    Public fSetting As frmSetting
    Public fClock As frmClock
    Public fMin As frmMinimize
    Public fMain As frmMain
    ''' <summary>
    ''' Its OnError and OnPoke events are handled further down in this module. StartProgram creates
    ''' it just before the login form runs.
    ''' </summary>
    Public WithEvents cDCr2dde As clsDC2DDE

    ''' <summary>
    ''' Created once in iniWebService as a 60-second auto-reset timer; each tick raises Elapsed,
    ''' which tmrHeartbeat_Elapsed handles.
    ''' </summary>
    Public WithEvents tmrHeartbeat As System.Timers.Timer
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    ' Order list from exchange
    Public STK_IN_OrderNo As New Text.StringBuilder
    ''''' stock cancel back order
    Public STK_CB_OrderRef As New Text.StringBuilder
    Public STK_CB_Status As New Text.StringBuilder
    Public STK_CB_OutQty As New Text.StringBuilder
    Public STK_CB_DNQty As New Text.StringBuilder
    Public STK_CB_DNPrice As New Text.StringBuilder
    Public STK_CB_ReduceQty As New Text.StringBuilder
    Public STK_CB_RJQty As New Text.StringBuilder
    Public STK_CB_StkCode As New Text.StringBuilder
    Public STK_CB_Side As New Text.StringBuilder

    ' Object stockOrders for maintaining orders in Database and collected WebService order status data
    Public stockOrders As New clsStkOrders
    Public stockCCOrders As New clsStkOrders


    ' Hashtable of Enable Future Market
    Public ffEnableMkList As New Hashtable

    ' Hashtable of Blur Expand
    Public lfExpLUT As New Hashtable

    Public ccStockMarketLUT As New Hashtable

    Public cIdFeederNameMap As New Hashtable ' <ContractId, ContractName>

    '//////////////////////////////////////////////////////////////////////////////////////////////////////
    'End
    '//////////////////////////////////////////////////////////////////////////////////////////////////////

    Private reconWebService As Boolean = False

    ' Every minute after login: asks the web service for a heartbeat; while it fails, the web service
    ' is shown disconnected; once it answers again, it is set up and shown connected through iniWebService.
    Private Sub tmrHeartbeat_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrHeartbeat.Elapsed
        ' A tick that arrives while the previous one is still running is simply dropped.
        If reconWebService Then Exit Sub
        reconWebService = True
        Try
            DDESws.GetHeartBeat()
            ' A successful heartbeat after a disconnect rebuilds the proxy. iniWebService also
            ' flips isWSConnected back and reports "connected".
            If Not isWSConnected Then iniWebService()
        Catch ex As Exception
            writeError("tmrHeartbeat_Elapsed() " + ex.Message, False)
            ' Status changes only on the connected-to-disconnected transition, so repeated
            ' failures report "disconnected" once. Each failure is still logged.
            If isWSConnected AndAlso Not IsNothing(fMain) Then
                isWSConnected = False
                fMain.sbMain.Refresh()
                If Not cDCr2dde Is Nothing Then
                    Call cDCr2dde.StatusCallBack(Nothing, "System", "W_Status", "disconnected")
                End If
            End If
        Finally
            ' Always cleared, even after an exception, so the next tick can run.
            reconWebService = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the configuration, then ends the session. The timer is stopped before LogOut so no
    ''' heartbeat calls the service, or tries to reconnect, after the user has logged out.
    ''' </summary>
    Public Sub exitApplication()
        setConfig()

        tmrHeartbeat.Stop()
        DDESws.LogOut(userID)
        cDCr.ReleaseAllAndStop()
    End Sub

    ''' <summary>
    ''' Returns "T" and sets the expiry to now plus sessionLifeTime hours while the session is
    ''' alive; otherwise returns "F" and leaves the expiry alone. For example, with expiry at 10:00,
    ''' a call at 9:30 gives a new expiry of 11:30 (2-hour lifetime), while a call at 10:05 returns
    ''' "F".
    ''' </summary>
    Public Function ExtendSession() As String
        If Now < sessionExpTime Then
            Thread.VolatileWrite(sessionExpTime, Now.AddHours(sessionLifeTime))
            Return "T"
        Else
            Return "F"
        End If
    End Function

    ''' <summary>
    ''' Re-applies localized text on every form. Each form must already exist, as StartProgram
    ''' creates them, or the first missing one throws.
    ''' </summary>
    Public Sub setAllText()
        Cursor.Current = Cursors.WaitCursor
        fLogin.setText()
        fDisclaimer.setText()
        fMessage.setText()
        fInitialize.setText()
        fSctySearch.setText()
        fLFContractSearch.setText()
        fFFContractSearch.setText()
        fSOContractSearch.setText()
        fSetting.setText()
        fClock.setText()
        fMain.setText()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps a feeder name constant to its configured address. Several feeders share one address:
    ''' HKFEFeed and MAINIndex share HKFEFeedIP, FUTADV and FUTADVGAME share FUTADVIP, and STKADV
    ''' and STKADVCC share STKADVIP. Any other name yields an empty string.
    ''' </summary>
    Public Function GetWDSipByFeederName(ByVal feeder As String)
        If feeder = HKFEFeed Then
            Return HKFEFeedIP
        ElseIf feeder = MAINIndex Then
            Return HKFEFeedIP
        ElseIf feeder = SEHKFeed Then
            Return SEHKFeedIP
        ElseIf feeder = PATSFeeder Then
            Return PATSFeedIP
        ElseIf feeder = SIMEXFeeder Then
            Return SIMEXFeedIP
        ElseIf feeder = STKADV Then
            Return STKADVIP
        ElseIf feeder = FUTADV Then
            Return FUTADVIP
        ElseIf feeder = FUTADVGAME Then
            Return FUTADVIP
        ElseIf feeder = FFADV Then
            Return FFADVIP
        ElseIf feeder = StockOptionAlias Then
            Return StOptFeedIP
        ElseIf feeder = STKADVCC Then
            Return STKADVIP
        ElseIf feeder = OPTADV Then
            Return OPTADVIP
        End If
        Return ""
    End Function

    ' create Web reference instance and setting 
    Public Function iniWebService() As Boolean
        Try

            Using consoleKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Console", True)
                consoleKey.SetValue("LoadConIme", 0)
            End Using

            ' using to validate Webserver Certificate 
            ServicePointManager.CertificatePolicy = New MyPolicy
            DDESws = New DDESWebServ.DDERM

            ' Initial ticker object and add event
            If IsNothing(tmrHeartbeat) Then
                tmrHeartbeat = New System.Timers.Timer(60000)
                tmrHeartbeat.AutoReset = True
            End If
            ' A new container drops any session cookies from the previous connection. The
            ' module-level aCookie always refers to the container the current proxy uses.
            aCookie = New CookieContainer

            DDESws.CookieContainer = aCookie

            If isTesting = True Then
                DDESws.Url = DDEStestingWS
            Else
                ' initGuidanceParameter fills this entry, either from the guidance page or with
                ' the fallback test address.
                DDESws.Url = SOAPAddress("DDES")
            End If
            ' TLS 1.2 is forced only when the URL starts with "https", in any letter case.
            If Left(DDESws.Url, 5).ToLower = "https" Then
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            End If
            ServicePointManager.Expect100Continue = False
            iniWebService = True

            ' While fMain is Nothing the flag stays False. Each later heartbeat therefore sees a
            ' disconnected state and rebuilds the proxy again.
            If isWSConnected = False Then
                If Not IsNothing(fMain) Then
                    isWSConnected = True
                    fMain.sbMain.Refresh()
                    If Not cDCr2dde Is Nothing Then
                        Call cDCr2dde.StatusCallBack(Nothing, "System", "W_Status", "connected")
                    End If
                End If
            End If
        Catch ex As Exception
            iniWebService = False


            If isWSConnected = True Then
                If Not IsNothing(fMain) Then
                    isWSConnected = False
                    fMain.sbMain.Refresh()
                    If Not cDCr2dde Is Nothing Then
                        Call cDCr2dde.StatusCallBack(Nothing, "System", "W_Status", "disconnected")
                    End If
                End If
            End If
            ' The message is prefixed with the function's result, which is "False" at this point.
            writeError(CStr(iniWebService) + ex.ToString, False)
        Finally
            Using consoleKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Console", True)
                consoleKey.SetValue("LoadConIme", 1)
            End Using
        End Try
    End Function

    ''' <summary>
    ''' Starts one clsGuidanceConnector thread per guidance address, each with its own
    ''' AutoResetEvent and delay, and waits up to 20 seconds for any of them to signal. It falls
    ''' back to the first address on timeout, on error, or when no connector recorded an address. It
    ''' then reads the chosen page: line one is a name and a URL, stored in SOAPAddress; line two is
    ''' userLocation; line three is the BlockedUser list.
    ''' </summary>
    Public Sub initGuidanceParameter()
        Dim aGuidanceComplete As AutoResetEvent()
        Dim threadGuidance As Thread()

        ' Both arrays get one slot per guidance address.
        ReDim aGuidanceComplete(UBound(guidanceAddressArray))
        ReDim threadGuidance(UBound(guidanceAddressArray))

        ' The shared result fields are cleared before any thread starts, so a value from an
        ' earlier run cannot be taken for this run's winner.
        clsGuidanceConnector.addressIsSet = False
        clsGuidanceConnector.successGuidanceAddress = ""

        Try
            For i As Integer = 0 To UBound(guidanceAddressArray)

                aGuidanceComplete(i) = New AutoResetEvent(False)
                Dim agc As New clsGuidanceConnector
                agc.wh = aGuidanceComplete(i)
                agc.address = guidanceAddressArray(i)
                ' Each connector's delay comes from the same index as its address.
                agc.delay = guidanceAddressDelayPenaltyArray(i)
                threadGuidance(i) = New Thread(AddressOf agc.connect)

            Next

            For i As Integer = 0 To UBound(guidanceAddressArray)
                threadGuidance(i).Start()
            Next

            ' WaitAny returns the index of the first event signalled, or &H102
            ' (WaitHandle.WaitTimeout) if none signals within 20000 ms.
            Dim WhichOneFirst As Integer = WaitHandle.WaitAny(aGuidanceComplete, 20000, True)
            Thread.Sleep(500)
            ' On timeout the first address is used and the shared fields are marked as set.
            If WhichOneFirst = &H102 Then ' timeout
                clsGuidanceConnector.addressIsSet = True
                clsGuidanceConnector.successGuidanceAddress = guidanceAddressArray(0)
                writeError("initGuidanceParameter() - Timeout in getting better guidance route", False)
                Exit Try
            End If
            ' A connector can signal without recording an address; the first address is then used.
            If clsGuidanceConnector.addressIsSet = False Then
                clsGuidanceConnector.addressIsSet = True
                clsGuidanceConnector.successGuidanceAddress = guidanceAddressArray(0)
                writeError("initGuidanceParameter() - Fail in getting better guidance route", False)
            End If
        Catch ex As Exception
            ' Any failure while creating or starting the threads also falls back to the first
            ' address.
            clsGuidanceConnector.addressIsSet = True
            clsGuidanceConnector.successGuidanceAddress = guidanceAddressArray(0)
        End Try


        Dim timeout As Integer = 0
        Dim wc As New Net.WebClient
        Dim aStream As IO.Stream = Nothing
        Try
            aStream = wc.OpenRead(clsGuidanceConnector.successGuidanceAddress)
            Dim aStreamReader As New IO.StreamReader(aStream)
            Dim tempString As String = aStreamReader.ReadLine

            Dim stringArray() As String

            ' DELIMITER is first replaced with ChrW(4) so that a single-character Split can
            ' separate the fields whatever DELIMITER holds. For example, "DDES", DELIMITER, then a
            ' URL yields the array {"DDES", URL}.
            tempString = tempString.Replace(DELIMITER, ChrW(4))
            stringArray = tempString.Split(ChrW(4))
            ' Only a line with at least two parts updates SOAPAddress. Any parts beyond the second
            ' are ignored.
            If stringArray.Length < 2 Then
                writeError("initGuidanceParameter() cannot split line" + vbCrLf _
                    + tempString + vbCrLf + stringArray(0) + vbCrLf + stringArray(1), False)
            Else
                SOAPAddress(stringArray(0)) = stringArray(1)
            End If
            ' Lines two and three are read in order after the address line.
            userLocation = aStreamReader.ReadLine
            tempString = aStreamReader.ReadLine

            BlockedUser = Split(tempString, DELIMITER)
            aStreamReader.Close()
            aStreamReader = Nothing
        Catch ex As WebException
            ' If the page cannot be fetched or read, "DDES" points at the test service, so
            ' iniWebService still has a URL.
            SOAPAddress.Item("DDES") = DDEStestingWS
            writeError("initGuidanceParameter() Broker address page is not ready " + vbCrLf + ex.ToString, False)
        Catch ex As Exception
            SOAPAddress.Item("DDES") = DDEStestingWS
            writeError("initGuidanceParameter() " + ex.ToString, False)
        Finally
            ' Runs whichever way the read ended.
            If aStream IsNot Nothing Then aStream.Close()
            wc.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Called before getConfig, so the culture and the opacity set here come from the declared
    ''' defaults. StartProgram sets the opacity again once the configuration is loaded.
    ''' </summary>
    Public Sub initProgram()
        isSaved = True
        setUICulture(langCode)

        ' Creates the DATA folder beside the executable if it does not exist yet.
        If Not IO.Directory.Exists(Application.StartupPath + "\DATA") Then
            IO.Directory.CreateDirectory(Application.StartupPath + "\DATA")
        End If


        fMin.Opacity = fMinTransparent / 100
    End Sub


    ''' <summary>
    ''' Errors raised by the DDE bridge go to the DDE error log, separate from the general error
    ''' log.
    ''' </summary>
    Private Sub cDCr2dde_OnError(ByVal errMsg As String) Handles cDCr2dde.OnError
        writeDDEError(errMsg, False)
    End Sub

    ''' <summary>
    ''' Logs each poke, then runs ProcessCommand on a thread-pool thread through the delegate's
    ''' BeginInvoke. The DDE event returns without waiting for the command to finish.
    ''' </summary>
    Private Sub cDCr2dde_OnPoke(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String) Handles cDCr2dde.OnPoke
        writePokeCommand("Command Received from " & hWnd.ToString() + " - Item: " + item + ", Value: " + value, False)
        Dim tProcessCommand As New _ProcessCommand(AddressOf ProcessCommand)
        tProcessCommand.BeginInvoke(hWnd, item, value, Nothing, Nothing)

    End Sub


    ''' <summary>
    ''' Windows Forms needs the single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        StartProgram(System.Environment.GetCommandLineArgs())
    End Sub

    ' Main's work for a command line (its first element the program itself).
    Public Sub StartProgram(ByVal commandLine() As String)

        Try

            Dim x As Boolean = False

            ' Messages shown before the configuration loads come out in English. initProgram later
            ' switches to langCode.
            setUICulture("en")

            ' Loaded from the executing assembly's resLanguage resources.
            LocRM = New ResourceManager("ExcelRT.resLanguage", Assembly.GetExecutingAssembly)

            ' Needs the program path plus three arguments: "-O", a program type and a user id. For
            ' example, "-o FATS 12345" sets refUserID to "12345" and refProgram to "FATS".
            If commandLine.Length < 4 Then

                Msgbox(Nothing, LocRM.GetString("lOpenSingle"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            Else

                writeError("Main , " + commandLine(1) + " , " + commandLine(2) + " , " + commandLine(3), False)

                ' The switch is compared without regard to case, but the program type below is
                ' matched exactly. So "fats" leaves x False and nothing more starts.
                If commandLine(1).ToUpper = "-O" Then

                    Select Case commandLine(2)
                        Case "SATS"
                            refUserID = commandLine(3)
                            x = True
                        Case "FATS"
                            refUserID = commandLine(3)
                            x = True
                        Case "OATS"
                            refUserID = commandLine(3)
                            x = True
                        Case "ADMIN"
                            refUserID = commandLine(3)
                            x = True
                        Case Else
                            x = False
                    End Select


                    ' Stored in upper case even when the type was not recognized.
                    refProgram = commandLine(2).ToUpper
                Else
                    Msgbox(Nothing, LocRM.GetString("lOpenSingle"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If


            End If

            If x = True Then


                ' All forms are created up front, because initProgram (through fMin) and
                ' setAllText use them.
                fLogin = New frmLogin
                fDisclaimer = New frmDisclaimer
                fMessage = New frmMessage
                fInitialize = New frmInitialize
                fSctySearch = New frmSctySearch
                fLFContractSearch = New frmLFContractSearch
                fFFContractSearch = New frmFFContractSearch
                fSOContractSearch = New frmSOContractSearch
                fSetting = New frmSetting
                fClock = New frmClock
                fMin = New frmMinimize
                fMain = New frmMain

                ResetErrorLog()
                ResetDDEErrorLog()
                ResetPokeCommandLog()
                ResetDDEResponse()

                initProgram()
                ' When getConfig fails, the declared defaults are restored. One exception:
                ' TORRITO_Test_Server becomes False here, whereas its declared value is True.
                If getConfig() = False Then
                    Call Msgbox(Nothing, "cannot get config file. Default setting will be used.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                    langCode = "zh-CHT"
                    spreadSheet = 0
                    DDE_App_Name = "EX.RT"
                    fMinTransparent = 60
                    hideIconPanel = 0
                    useKMB = True
                    TORRITO_Test_Server = False
                    PMP_Is_SSL = False
                    PMP_CN = False

                    defineListStock = New ArrayList
                    defineListStockOptions = New ArrayList
                    defineListLocatorriTo = New ArrayList
                    defineListForeignFutures = New ArrayList

                End If
                ' Re-applied because getConfig may have changed fMinTransparent after initProgram
                ' set the opacity.
                fMin.Opacity = fMinTransparent / 100

                Dim runningProcess() As Diagnostics.Process
                Dim tProcess As Diagnostics.Process

                ' The count includes this process, so more than one means another copy is already
                ' running, and this one quits.
                runningProcess = Diagnostics.Process.GetProcessesByName("Excel RealTime")
                If runningProcess.Length > 1 Then
                    Msgbox(Nothing, LocRM.GetString("lrunningWarn"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If


                tProcess = Diagnostics.Process.GetCurrentProcess

                Try
                    ' A failure to record the process id is logged but does not stop startup.
                    writeProcessIDToRegistry("Excel RealTime", tProcess.Id)
                Catch ex As Exception
                    writeError("modGlobal - writeProcessIDToRegistry: " + ex.Message, False)
                End Try


                ' Only a warning; startup continues either way.
                If hasAvailableScreen() = False Then
                    Call Msgbox(Nothing, LocRM.GetString("lscreenWarn"), MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If


                ' Must come before iniWebService, which reads the SOAPAddress("DDES") entry set
                ' here.
                initGuidanceParameter()

                If iniWebService() = False Then
                    MessageBox.Show("Error in loading webservice!")
                Else


                    '/////////////////////////////////////////////////////////////////////////////////
                    If isUpdateRequired() Then
                        ' Blocks until the first process whose main module is EXCELRT_LAUNCHER.EXE
                        ' exits. A process whose module cannot be read is skipped, and the 500 ms
                        ' pause in Finally follows in every case.
                        Try
                            Dim tprocessOne As Diagnostics.Process
                            Dim plist() As Diagnostics.Process
                            plist = Diagnostics.Process.GetProcesses()
                            For Each tprocessOne In plist
                                ' A process whose module can't be read (access denied) is passed over; the search goes on.
                                Try
                                    If tprocessOne.MainModule.ModuleName.ToUpper = "EXCELRT_LAUNCHER.EXE" Then
                                        tprocessOne.WaitForExit()
                                        Exit For
                                    End If
                                Catch ex As Exception
                                End Try
                            Next
                        Catch ex As Exception
                        Finally
                            Thread.Sleep(500)
                        End Try

                        ' On a required update, this path downloads and runs the update files,
                        ' then tells the user. The login form is never shown, so the program ends
                        ' after the message.
                        If downloadFiles() Then
                            runFiles()
                            Call Msgbox(Nothing, LocRM.GetString("lcriticalUpdate"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                        End If
                    Else
                        ' An optional update only informs the user; startup goes on to login.
                        If isUpdateAvailable() Then
                            Call Msgbox(Nothing, LocRM.GetString("lUpdateAva"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        End If


                        ' The data center and the DDE bridge, named by the configured
                        ' DDE_App_Name, exist before the login form opens.
                        cDCr = New clsDataCenter
                        cDCr2dde = New clsDC2DDE(DDE_App_Name)

                        ' Blocks until the login form's message loop ends; the shutdown sequence
                        ' runs after that.
                        Application.Run(fLogin)
                        exitApplication()

                    End If

                    '/////////////////////////////////////////////////////////////////////////////////
                End If


            End If
        Catch ex As Exception
            ' Any unhandled startup failure is logged and the program ends.
            writeError("Main" + ex.ToString, False)
        End Try
    End Sub


End Module
