' Shows a start-up splash form that loads the program's session data from the DDESws web service
' on a background thread, while the form fades in and a progress bar advances. The Load handler
' sizes the bar, starts getFromWS asynchronously and starts the fade. getFromWS then runs a fixed
' sequence of service calls, and each one parses a delimited reply into shared global state such
' as permission flags, user IDs, contract lists, accounts and feed addresses. Each stage has its
' own Try, so a failed call is logged with writeError and the sequence moves on. Worker-thread UI
' updates go through setStatus, stepTask and setOpacity, which marshal onto the UI thread, and the
' end of the run invokes ShowMainForm, which swaps the splash for the main form only when the bar
' is full.
Imports System.Threading
Imports System.IO
Public Class frmInitialize
    Implements iSetText

    ''' <summary>
    ''' Number of progress steps the bar's Maximum is sized for. ShowMainForm opens the main program
    ''' only once that many steps have been performed.
    ''' </summary>
    Private Const NUM_OF_TASK As Integer = 17
    ''' <summary>
    ''' Delegate types used either to start a method on a pool thread with BeginInvoke or to marshal
    ''' a call onto the UI thread through Control.Invoke.
    ''' </summary>
    Private Delegate Sub _ShowMainForm()
    Private Delegate Sub _getFromWS()
    Private Delegate Sub _increasingOpacity()
    Private Delegate Sub _setStatus(ByVal text As String)
    Private Delegate Sub _setOpacity(ByVal value As Double)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Satisfies iSetText with an empty body, so calling it has no effect on this form.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText

    End Sub

    ''' <summary>
    ''' Callable from the worker thread. When InvokeRequired is True it re-enters itself through
    ''' Control.Invoke on the UI thread, which blocks the caller until the label is updated, so
    ''' status lines appear in the same order as the stages run.
    ''' </summary>
    Private Sub setStatus(ByVal text As String)
        If Me.InvokeRequired Then
            Me.Invoke(New _setStatus(AddressOf setStatus), text)
        Else
            lblStatus.Text = text
        End If
    End Sub

    ''' <summary>
    ''' Advances pbTask by one Step, using the same marshal-to-UI pattern. MethodInvoker is enough
    ''' here because no argument is passed. PerformStep never moves Value past Maximum, so
    ''' ShowMainForm's full-bar test is met once 17 steps have been performed.
    ''' </summary>
    Private Sub stepTask()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf stepTask))
        Else
            pbTask.PerformStep()
        End If
    End Sub

    ''' <summary>
    ''' Sets the form's Opacity from any thread through the same Invoke pattern. The value is a
    ''' fraction, where 0 is fully transparent and 1 is fully opaque.
    ''' </summary>
    Private Sub setOpacity(ByVal value As Double)
        If Me.InvokeRequired Then
            Me.Invoke(New _setOpacity(AddressOf setOpacity), value)
        Else
            Me.Opacity = value
        End If
    End Sub
    ''' <summary>
    ''' Fade-in that runs on a pool thread. It starts at 0, then sets 0.1, 0.2 up to 1.0 with a 100
    ''' ms pause after each, about one second in total. Because the sleeps happen on its own thread,
    ''' the UI keeps painting while it runs.
    ''' </summary>
    Private Sub increasingOpacity()
        setOpacity(0)
        For i As Integer = 0 To 9
            setOpacity((i + 1) * 0.1)
            Thread.Sleep(100)
        Next
    End Sub
    ''' <summary>
    ''' Worker routine started by the Load handler. Each stage posts a status line, calls the
    ''' service, parses the reply into globals and usually advances the bar. When a stage throws,
    ''' the error is logged together with tStr, the last raw reply received, and later stages still
    ''' run.
    ''' </summary>
    Private Sub getFromWS()
        Dim tStr As String = ""
        'init
        setStatus("DDE: Get Permission...")
        Try
            ' The reply is a list of product codes: 1 sets haveStock, 2 haveOptions, 3 haveTorriTo
            ' and 4 haveFFutures. Other codes are ignored, and this stage only ever turns flags
            ' on.
            tStr = DDESws.GetPermission(userID)
            ' DELIMITER is replaced by the single character Chr(4) so that String.Split(Char) can
            ' break the reply into fields. The same step comes before most of the splits below.
            tStr = tStr.Replace(DELIMITER, Chr(4))
            Dim tempStrArray() As String = tStr.Split(Chr(4))
            For I As Integer = 0 To tempStrArray.Length - 1
                Select Case tempStrArray(I)
                    Case "1"
                        haveStock = True
                    Case "2"
                        haveOptions = True
                    Case "3"
                        haveTorriTo = True
                    Case "4"
                        haveFFutures = True
                End Select
            Next
        Catch ex As Exception
            writeError("DDE: Get Permission failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("DDE: Get ATS Accounts Information...")
        Try
            'user id & password to get the accounts id is not clear
            'just by passing an user id, not sure it is a correct account id.
            writeError("1) DDESws.URL : " & DDESws.Url, False)
            ' Each field is a five-character key followed by a value; for example, FATS:ABC123
            ' gives key FATS: and value ABC123. A field shorter than five characters makes
            ' Substring throw, and the Catch then ends this whole stage, user-type lookups
            ' included.
            tStr = DDESws.GetAcctMatch2(userID)
            writeError("2) tStr : " & tStr, False)
            ' For the ADMIN program the reply is replaced by a built string that maps the login
            ' userID to all three trading systems.
            If refProgram = "ADMIN" Then
                tStr = "SATS:" & userID & "~:~" & "FATS:" & userID & "~:~" & "OATS:" & userID
            End If
            tStr = tStr.Replace(DELIMITER, Chr(4))
            Dim tempStrArray() As String = tStr.Split(Chr(4))
            Dim tKey As String, tValue
            For I As Integer = 0 To tempStrArray.Length - 1
                tValue = tempStrArray(I).Substring(5)
                tKey = tempStrArray(I).Substring(0, 5)
                If tKey = "SATS:" Then
                    ' AC_SUSPENDED clears the mapped ID and warns the user. The empty ID then
                    ' switches the matching product off further down.
                    If tValue.Equals("AC_SUSPENDED") Then
                        SATSUserID = String.Empty
                        MessageBox.Show("Mapped SATS user is suspended!")
                    Else
                        SATSUserID = tValue
                    End If
                ElseIf tKey = "FATS:" Then
                    If tValue.Equals("AC_SUSPENDED") Then
                        FATSUserID = String.Empty
                        MessageBox.Show("Mapped FATS user is suspended!")
                    Else
                        FATSUserID = tValue
                    End If
                ElseIf tKey = "OATS:" Then
                    If tValue.Equals("AC_SUSPENDED") Then
                        OATSUserID = String.Empty
                        MessageBox.Show("Mapped OATS user is suspended!")
                    Else
                        OATSUserID = tValue
                    End If
                ElseIf tKey = "SELF:" Then
                    SELFAcct = tValue
                End If
            Next
            ' A refUserID overrides the mapped ID of whichever system refProgram names.
            Select Case refProgram
                Case "SATS"
                    SATSUserID = refUserID
                Case "FATS"
                    FATSUserID = refUserID
                Case "OATS"
                    OATSUserID = refUserID
            End Select
            ' Stock is kept only for the SATS and ADMIN programs.
            If Not (refProgram.Equals("SATS") OrElse refProgram.Equals("ADMIN")) Then
                haveStock = False
            End If
            If TORRITO_Test_Server = True Then
                FATSUserID = refUserID
            End If
            ' Reconciliation runs in two passes. First each ID is cleared when its product
            ' permission is missing, then each permission is cleared when its ID is empty, so
            ' afterwards a flag stays True only alongside a non-empty ID. For example, haveOptions
            ' True with an empty OATSUserID ends as haveOptions False.
            If haveStock = False Then 'have no stock product, the sats user ID must be blank
                SATSUserID = String.Empty
            End If
            If haveTorriTo = False AndAlso haveFFutures = False Then
                FATSUserID = String.Empty
            End If
            If haveOptions = False Then
                OATSUserID = String.Empty
            End If
            If SATSUserID.Equals(String.Empty) Then
                haveStock = False
            End If
            If FATSUserID.Equals(String.Empty) Then
                haveTorriTo = False
                haveFFutures = False
            End If
            If OATSUserID.Equals(String.Empty) Then
                haveOptions = False
            End If

            ' User types are fetched only for systems that still have an ID. FATSuserType is used
            ' again when foreign futures accounts are fetched.
            If Not SATSUserID = "" Then
                SATSuserType = DDESws.SATS_GetUserType(SATSUserID)
            End If
            If Not FATSUserID = "" Then
                ' When TORRITO_Test_Server is set, the FATS calls in this routine go to their
                ' GFATS counterparts instead.
                If TORRITO_Test_Server = True Then
                    FATSuserType = DDESws.GFATS_GetUserType(FATSUserID)
                Else
                    FATSuserType = DDESws.FATS_GetUserType(FATSUserID)
                End If
            End If
            If Not OATSUserID = "" Then
                OATSuserType = DDESws.OATS_GetUserType(OATSUserID)
            End If
        Catch ex As Exception
            writeError("DDE: Get ATS Accounts Information failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("SATS: Get Securities Info...")
        Try
            ' Each stock takes seven consecutive fields. The first is the code, which is also
            ' stored under P1. The next six values are stored under Z320, P15, Z321, Z322, Z323
            ' and Z324 in that order. A trailing partial record pushes an I + n index past the
            ' array, and the Catch ends the loop while keeping the records already stored.
            tStr = DDESws.SATS_GetSctyInfo()
            tStr = tStr.Replace(DELIMITER, Chr(4))
            Dim tempStrArray() As String = tStr.Split(Chr(4))
            For I As Integer = 0 To tempStrArray.Length - 1 Step 7
                tradableStock.Add(tempStrArray(I))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "P1", tempStrArray(I))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "Z320", tempStrArray(I + 1))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "P15", tempStrArray(I + 2))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "Z321", tempStrArray(I + 3))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "Z322", tempStrArray(I + 4))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "Z323", tempStrArray(I + 5))
                cDCr.putRecord(0, SEHKFeed, tempStrArray(I), "Z324", tempStrArray(I + 6))
            Next
        Catch ex As Exception
            writeError("SATS: GetSctyInfo failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("SATS: Get Securities Name...")
        Try
            ' Replies are code/name pairs, read two fields at a time. The list is created only
            ' after the call returns, so if the call throws the previous list remains; if parsing
            ' fails partway, the new list keeps the pairs added so far.
            tStr = DDESws.SATS_GetChineseName()
            tStr = tStr.Replace(DELIMITER, Chr(4))
            'init
            ChineseStockList = New clsSctyList()

            Dim tempStrArray() As String = tStr.Split(Chr(4))
            For I As Integer = 0 To tempStrArray.Length - 1 Step 2
                ChineseStockList.Add(tempStrArray(I), tempStrArray(I + 1))
            Next
        Catch ex As Exception
            writeError("SATS: GetChineseName failed : " & "[" & tStr & "]", False)
        End Try
        Try
            ' Same pair format as the Chinese names, stored in a new EnglishStockList.
            tStr = DDESws.SATS_GetStockName()
            tStr = tStr.Replace(DELIMITER, Chr(4))
            EnglishStockList = New clsSctyList()

            Dim tempStrArray() As String = tStr.Split(Chr(4))

            For I As Integer = 0 To tempStrArray.Length - 1 Step 2
                EnglishStockList.Add(tempStrArray(I), tempStrArray(I + 1))
            Next
        Catch ex As Exception
            writeError("SATS: GetStockName failed : " & "[" & tStr & "]", False)
        End Try

        Dim tempstrArray1() As String
        Dim tempstrArray2() As String
        Dim item As String
        Try
            ' The format has two levels. DELIMITER2 separates entries, and DELIMITER separates
            ' each entry's key from its value, so key + DELIMITER + value becomes one Hashtable
            ' pair. Hashtable.Add throws on a repeated key, and the Catch then ends the loop.
            tStr = DDESws.SATS_GetStockCCMarketLUT()
            tStr = tStr.Replace(DELIMITER2, Chr(4))
            ccStockMarketLUT = New Hashtable()

            tempstrArray1 = tStr.Split(Chr(4))

            For Each item1 As String In tempstrArray1
                item = item1
                item = item.Replace(DELIMITER, Chr(4))
                tempstrArray2 = item.Split(Chr(4))
                ccStockMarketLUT.Add(tempstrArray2(0), tempstrArray2(1))
            Next
        Catch ex As Exception
            writeError("SATS: GetStockCCMarketLUT failed : " & "[" & tStr & "]", False)
        End Try

        stepTask()

        setStatus("FATS: Get Local Futures Info...")

        Try
            Dim tempStrArray() As String
            ' These flags record which index prefixes occur among the contracts and are not yet in
            ' LFSearchableType. They are added after the loop, so each prefix is added once no
            ' matter how many contracts share it.
            Dim hsi As Boolean = False, mhi As Boolean = False, hhi As Boolean = False, mch As Boolean = False
            If TORRITO_Test_Server = True Then 'hence is everybody need to use game server.
                tStr = DDESws.GFATS_GetContracts()
            Else
                tStr = DDESws.FATS_GetContracts()
            End If
            tStr = tStr.Replace(DELIMITER, Chr(4))
            tempStrArray = tStr.Split(Chr(4))
            ' The list is read from index 1 to Count. Each contract's prevClose is stored under
            ' tag P3.
            LocatorriToList = New clsFuturesList(tempStrArray)


            For I As Integer = 1 To LocatorriToList.Count
                Dim tempContract As String
                tempContract = LocatorriToList(I).contract
                If tempContract.StartsWith("HSI") Then
                    If Not LFSearchableType.Contains("HSI") Then hsi = True
                ElseIf tempContract.StartsWith("MHI") Then
                    If Not LFSearchableType.Contains("MHI") Then mhi = True
                ElseIf tempContract.StartsWith("HHI") Then
                    If Not LFSearchableType.Contains("HHI") Then hhi = True
                ElseIf tempContract.StartsWith("MCH") Then
                    If Not LFSearchableType.Contains("MCH") Then mch = True
                End If
                cDCr.putRecord(0, HKFEFeed, LocatorriToList(I).contract, "P3", LocatorriToList(I).prevClose)
            Next

            If hsi Then LFSearchableType.Add("HSI")
            If mhi Then LFSearchableType.Add("MHI")
            If hhi Then LFSearchableType.Add("HHI")
            If mch Then LFSearchableType.Add("MCH")

        Catch ex As Exception
            writeError("FATS: GetLocatorriToInfo failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("FATS: Get Local Stock Futures Name...")
        Try
            futuresStockContractName = New Collection()
            Dim futuresStockName As String
            If TORRITO_Test_Server = True Then
                futuresStockName = DDESws.GFATS_GetStockFutureName()
            Else
                futuresStockName = DDESws.FATS_GetStockFutureName()
            End If
            Dim futuresStockArr() As String
            Dim maxNum As Long
            Dim I As Long

            ' Names are upper-cased and split with the VB Split function, which accepts the
            ' delimiter as a whole string, so the Chr(4) swap is not needed.
            futuresStockName = UCase(futuresStockName)
            futuresStockArr = Split(futuresStockName, DELIMITER)

            maxNum = UBound(futuresStockArr)
            For I = 0 To maxNum
                futuresStockContractName.Add(futuresStockArr(I))
            Next I

        Catch ex As Exception
            writeError("FATS: ContractInformation - initStockFutureName: " & ex.Message, False)
        End Try
        stepTask()
        setStatus("FATS: Get Foregin Futures Contract Info...")
        ' tempArray is shared by the foreign futures and options stages, and each stage reassigns
        ' it before use.
        Dim tempArray() As String
        Try
            'Get Foregin futures contract info.
            tStr = DDESws.FFATS_FFGetContractInfo(0)
            tStr = tStr.Replace(DELIMITER, Chr(4))
            tempArray = tStr.Split(Chr(4))
            ForeignFuturesInfo = New clsFFuturesInfo(tempArray)
        Catch ex As Exception
            writeError("FATS: GetForeginFuturesInfo failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("FATS: Get Foregin Futures Tradable Contract...")
        Try
            'Get Foregin futures traadable contract.
            tStr = DDESws.FFATS_FFGetTradableContract()
            tStr = tStr.Replace(DELIMITER, Chr(4))
            tempArray = tStr.Split(Chr(4))
            ' The list is rebuilt on each run, and every field becomes one tradable contract.
            ForeignFuturesList = New clsFuturesList()
            For I As Integer = 0 To tempArray.Length - 1
                ForeignFuturesList.Add(tempArray(I))
            Next
        Catch ex As Exception
            writeError("FATS: GetForeginFuturesTradableContract failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("FATS: Get Foregin Futures Default Contract...")
        Try
            'Get Foregin futures deflaut contract.
            tStr = DDESws.FFATS_FFGetDefaultContract()
            tStr = tStr.Replace(DELIMITER, Chr(4))
            tempArray = tStr.Split(Chr(4))
            ForeignFuturesDefaultContract = New clsFFuturesDefaultContract(tempArray)
        Catch ex As Exception
            writeError("FATS: GetForeginFuturesDefaultContract failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("OATS: Get Stock Options Info...")
        Try
            tStr = DDESws.OATS_NewgetContracts()
            tStr = tStr.Replace(DELIMITER, Chr(4))
            tempArray = tStr.Split(Chr(4))
            ' The list is read from 1 to Count, and each option contract's settlementprice is
            ' stored under tag P3 against StockOptionAlias.
            OptionsList = New clsOptionsList(tempArray)

            For I As Integer = 1 To OptionsList.Count
                cDCr.putRecord(0, StockOptionAlias, OptionsList(I).contract, "P3", OptionsList(I).settlementprice)
            Next
        Catch ex As Exception
            writeError("OATS: GetStockOptionsInfo failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("OATS: Get Stock Options Stock Name...")
        Try
            tStr = DDESws.OATS_NewGetStockInfo("A")
            tStr = tStr.Replace(DELIMITER, Chr(4))
            tempArray = tStr.Split(Chr(4))
            SOStockNameList = New clsSOStockName(tempArray)
        Catch ex As Exception
            writeError("OATS: GetStockOptionsStockName failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("SATS: Get User Accounts...")
        Try
            ' SATScAct is left empty when there is no SATS ID or when the user type is 0.
            ' Otherwise it is built from the accounts reply, with SELFAcct passed along when one
            ' was mapped.
            If Not SATSUserID = "" Then
                writeError("*) SATSuserType : " & SATSuserType.ToString(), False)
                If SATSuserType = 0 Then
                    SATScAct = New clsSATSAccounts()
                Else
                    tStr = DDESws.SATS_GetAcct(SATSUserID)

                    writeError("DDESws : " & DDESws.Url, False)
                    writeError("**) DDESws.SATS_GetAcct : " & tStr & " , SATSUserID = " & SATSUserID, False)

                    tStr = tStr.Replace(DELIMITER, Chr(4))
                    tempArray = tStr.Split(Chr(4))
                    If SELFAcct = "" Then
                        SATScAct = New clsSATSAccounts(tempArray)
                    Else
                        SATScAct = New clsSATSAccounts(tempArray, SELFAcct)
                    End If
                    Dim itemAcct As String
                    ' Runs after SATScAct is built because it walks the new account keys, making
                    ' one Positions status callback per account.
                    For Each itemAcct In SATScAct.keys 'just for getting the position of each non-discretionary accounts.
                        cDCr2dde.StatusCallBack(Nothing, "Positions", itemAcct, "")
                    Next
                End If
            Else
                SATScAct = New clsSATSAccounts()
            End If
        Catch ex As Exception
            writeError("SATS: GetAcct failed : " & "[" & tStr & "]", False)
        End Try
        setStatus("SATS: Get User Permissions...")
        Try
            If Not SATSUserID = "" Then
                ' The reply has ten fields in fixed order. Fields 0 to 4 and 8 to 9 are T/F
                ' switches appended to SATSpermission as I, P, M, L, D, S and N, and fields 5 to 7
                ' are integer limits. For example, T,F,T,F,F,5,100,200,T,F appends IMS and sets
                ' the limits to 5, 100 and 200. An empty reply changes nothing, and a short reply
                ' throws partway, keeping any letters already appended.
                tStr = DDESws.SATS_GetPermission(SATSUserID)
                If tStr = "" Then Exit Try
                Dim strArr() As String
                strArr = Split(tStr, DELIMITER)
                If strArr(0).Equals("T") Then SATSpermission = SATSpermission & "I"
                If strArr(1).Equals("T") Then SATSpermission = SATSpermission & "P"
                If strArr(2).Equals("T") Then SATSpermission = SATSpermission & "M"
                If strArr(3).Equals("T") Then SATSpermission = SATSpermission & "L"
                If strArr(4).Equals("T") Then SATSpermission = SATSpermission & "D"
                SATSmaxCancelNum = CInt(strArr(5))
                SATSmaxOrderLot = CInt(strArr(6))
                SATSsingleTradeLimit = CInt(strArr(7))
                If strArr(8).Equals("T") Then SATSpermission = SATSpermission & "S"
                If strArr(9).Equals("T") Then SATSpermission = SATSpermission & "N"
            Else
                SATSpermission = ""
            End If
        Catch ex As Exception
            writeError("SATS: GetPermission failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("FATS: Get User Permissions...")
        Try
            If Not FATSUserID = "" Then
                If TORRITO_Test_Server = True Then
                    tStr = DDESws.GFATS_GetPermission(FATSUserID)
                Else
                    tStr = DDESws.FATS_GetPermission(FATSUserID)
                End If
                ' Upper-casing first lets the T tests also accept t. Missing trailing fields
                ' default to False, and bulkCancelNumber to 0, so a shorter reply is accepted. A
                ' non-numeric sixth field throws and skips the rest of the stage, including the
                ' accounts.
                tStr = UCase(tStr)
                tStr = tStr.Replace(DELIMITER, Chr(4))
                Dim tStrArr() As String = tStr.Split(Chr(4))

                If tStrArr.Length > 0 AndAlso tStrArr(0) = "T" Then
                    FATSisSpecialFunctionOCOEnabled = True
                Else
                    FATSisSpecialFunctionOCOEnabled = False
                End If
                If tStrArr.Length > 1 AndAlso tStrArr(1) = "T" Then
                    FATSisChartEnabled = True ' No Need to be consist with Server first word is about the chart or Anything other(not yet assigned) 
                Else
                    FATSisChartEnabled = False
                End If
                If tStrArr.Length > 2 AndAlso tStrArr(2) = "T" Then
                    FATSisAOAllowed = True
                Else
                    FATSisAOAllowed = False
                End If
                If tStrArr.Length > 3 AndAlso tStrArr(3) = "T" Then
                    FATSisLFTradable = True
                Else
                    FATSisLFTradable = False
                End If
                If tStrArr.Length > 4 AndAlso tStrArr(4) = "T" Then
                    FATSisFFTradable = True
                Else
                    FATSisFFTradable = False
                End If
                If tStrArr.Length > 5 Then
                    bulkCancelNumber = Integer.Parse(tStrArr(5))
                Else
                    bulkCancelNumber = 0
                End If

                If TORRITO_Test_Server = True Then
                    FATSdefaultQuantityMaximum = DDESws.GFATS_GetMaxDContract(FATSUserID)
                Else
                    FATSdefaultQuantityMaximum = DDESws.FATS_GetMaxDContract(FATSUserID)
                End If


                Dim tAcct As String
                If TORRITO_Test_Server = True Then
                    tAcct = DDESws.GFATS_GetAcct(FATSUserID)
                Else
                    tAcct = DDESws.FATS_GetAcct(FATSUserID)
                End If

                ' An empty account reply is only logged. The collection below is still cleared and
                ' then stays empty.
                If tAcct = "" Then
                    writeError("FATS: GetAccounts failed : " & "[" & tStr & "]", False)
                End If

                ' accountsCollection is created once. On later runs it is emptied by removing item
                ' 1 Count times, so the same object is reused.
                If IsNothing(clsFutAccountInformation.accountsCollection) Then
                    clsFutAccountInformation.accountsCollection = New Collection()
                Else
                    For I As Integer = 1 To clsFutAccountInformation.accountsCollection.Count
                        clsFutAccountInformation.accountsCollection.Remove(1)
                    Next
                End If
                If tAcct.Length > 0 Then
                    Dim arr_acct() As String = Split(tAcct, DELIMITER)
                    Dim I As Long
                    Dim tempFATAccount As clsFutAccountInformation
                    ' Each account has three fields: the code field, the name and the AE code. The
                    ' code field ends with a status character and an order flag; for example,
                    ' ABC12AT gives accountCode ABC12, status A and haveOrder True. The account
                    ' code is the collection key, so a duplicate code throws and ends the stage.
                    For I = 0 To arr_acct.Length - 1 Step 3
                        tempFATAccount = New clsFutAccountInformation
                        With tempFATAccount
                            .accountCode = UCase(Strings.Left(arr_acct(I), Len(arr_acct(I)) - 2))
                            .name = arr_acct(I + 1)
                            .status = Mid(arr_acct(I), arr_acct(I).Length - 1, 1)
                            .AECode = arr_acct(I + 2)
                            If Strings.Right(arr_acct(I), 1) = "T" Then
                                .haveOrder = True
                            Else
                                .haveOrder = False
                            End If
                        End With
                        clsFutAccountInformation.accountsCollection.Add(tempFATAccount, tempFATAccount.accountCode)
                    Next

                    If FATSisFFTradable = True Then 'this block of the code is also added from the old code.(it is use for blocking adding FF account)

                        ' The foreign futures collection is rebuilt only when the user may trade
                        ' foreign futures. A failed fetch is logged by the inner Catch, and the
                        ' mapping below still runs on whatever was collected.
                        clsFutAccountInformation.accountsCollectionFF = New Collection()
                        'for foreign futures
                        Try
                            tAcct = DDESws.FFATS_FFGetAcct(FATSUserID, FATSuserType)
                            If tAcct = "" Then
                                Throw New Exception("Error Get Acct")
                            End If
                            arr_acct = Split(tAcct, DELIMITER)
                            Dim tempFFAccount As clsFutAccountInformation
                            ' Each account has four fields. The fourth holds the type in its first
                            ' character and the order flag in its last; for example, CT gives type
                            ' C and haveOrderFF True.
                            For I = 0 To arr_acct.Length - 1 Step 4
                                tempFFAccount = New clsFutAccountInformation
                                With tempFFAccount
                                    .accountCodeFF = UCase(arr_acct(I))
                                    .name = arr_acct(I + 1)
                                    .AECode = arr_acct(I + 2)
                                    .accountFFType = Strings.Left(arr_acct(I + 3), 1)
                                    If Strings.Right(arr_acct(I + 3), 1) = "T" Then
                                        .haveOrderFF = True
                                    Else
                                        .haveOrderFF = False
                                    End If
                                End With
                                clsFutAccountInformation.accountsCollectionFF.Add(tempFFAccount, tempFFAccount.accountCodeFF)
                            Next
                        Catch ex As Exception
                            writeError("FATS: FFGetAcct failed : " & "[" & tAcct & "]", False)
                        End Try

                        ' Must run after both collections are filled, since it links each local
                        ' account to its foreign counterpart.
                        _mapFFAccountsToLocalAccounts()
                    End If
                End If
            Else
                If IsNothing(clsFutAccountInformation.accountsCollection) Then
                    clsFutAccountInformation.accountsCollection = New Collection()
                End If
            End If
        Catch ex As Exception
            writeError("FATS: GetPermission failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("OATS: Get User Accounts...")
        Try
            If Not OATSUserID = "" Then
                OATSMaxContract = DDESws.OATS_GetMaxDContract(OATSUserID)
                Dim acct As String
                acct = DDESws.OATS_GetAcctAdvanced3(OATSUserID)

                Dim acctArr
                Dim acctArrList() As String = Split(acct, "~:~")
                Dim account As clsOptAccount
                Dim I As Integer
                ' Each account has eight fields, and numAcct is the index of the last account. For
                ' example, 16 fields give UBound 15, and (15 - 7) / 8 = 1, so accounts 0 and 1 are
                ' read.
                Dim numAcct As Integer = CInt((UBound(acctArrList) - 7) / 8)
                ' acctList is created only when it is Nothing. Otherwise accounts are added to the
                ' existing table, where a key already present makes Hashtable.Add throw.
                If IsNothing(clsOptAccount.acctList) Then
                    clsOptAccount.acctList = New Hashtable(numAcct + 1)
                End If
                For I = 0 To numAcct
                    account = New clsOptAccount(acctArrList(8 * I), acctArrList(8 * I + 1), acctArrList(8 * I + 2), acctArrList(8 * I + 3), acctArrList(8 * I + 4), acctArrList(8 * I + 5), acctArrList(8 * I + 6), acctArrList(8 * I + 7))
                    clsOptAccount.acctList.Add(acctArrList(8 * I), account)
                Next

                ' The margin reply is comma-separated. The first value sets OATSIM and the second
                ' sets OATSMM, each only when it is numeric.
                Dim tempResult = DDESws.OATS_GetMarginFactor()
                acctArr = Split(CStr(tempResult), ",")
                If IsNumeric(acctArr(0)) Then OATSIM = CDbl(acctArr(0))
                If IsNumeric(acctArr(1)) Then
                    OATSMM = CDbl(acctArr(1))
                    Exit Try
                End If
            End If
        Catch ex As Exception
            writeError("OATS: GetPermission failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("SATS: Get Broker Name...")
        Try
            'init
            tStr = DDESws.SATS_GetBrokerName()
            ' The broker reply is split with VB Split directly, without the Chr(4) step.
            cBkr = New clsBrokers(Split(tStr, DELIMITER))
        Catch ex As Exception
            writeError("SATS: GetBrokerName failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("SATS: Get Warrant Issuer...")
        Try
            tStr = DDESws.SATS_GetWarrantIssuer()
            ' Issuers are appended to warrantIssuer only when the reply is non-empty.
            If tStr <> "" Then warrantIssuer.AddRange(Split(tStr, DELIMITER))
        Catch ex As Exception
            writeError("SATS: GetWarrantIssuer failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("DDE: Get maximum contracts...")
        Try
            tStr = DDESws.GetMaxSymbol(userID)
            tStr = tStr.Replace(DELIMITER, Chr(4))
            Dim tempStrArray() As String = tStr.Split(Chr(4))
            ' The four limits are taken only when exactly four fields arrive, in the order stock,
            ' futures, stock options, foreign futures; otherwise the existing values stay.
            ' GetDefaultSymbolList runs either way, but it is skipped when GetMaxSymbol throws.
            If tempStrArray.Length = 4 Then 'int
                maxStock = tempStrArray(0)
                maxFutures = tempStrArray(1)
                maxStockOptions = tempStrArray(2)
                maxForeignFutures = tempStrArray(3)
            End If
            GetDefaultSymbolList()
        Catch ex As Exception
            writeError("DDE: Get maximum contracts failed : " & "[" & tStr & "]", False)
        End Try
        stepTask()
        setStatus("DDES: Get and Assign PMP IP...")
        Try
            STKADV = "\RealTime\STKADVNET\STKADV25\"
            If isTesting = True Then
                SEHKFeedIP = "203.0.113.17:80"

                If TORRITO_Test_Server = True Then
                    HKFEFeedIP = DDESws.GFATS_GetWDSIP("FATSGAME", userLocation)
                Else
                    HKFEFeedIP = DDESws.GetWDSIP(HKFEFeed, userLocation)
                End If
                PATSFeedIP = DDESws.GetWDSIP(PATSFeeder, userLocation)
                SIMEXFeedIP = DDESws.GetWDSIP(SIMEXFeeder, userLocation)
                STKADVIP = "203.0.113.17:80"
                If TORRITO_Test_Server = True Then
                    FUTADVIP = DDESws.GFATS_GetWDSIP("FATS", userLocation)
                Else
                    FUTADVIP = DDESws.FATS_GetWDSIP("FATS", userLocation)
                End If

                FFADVIP = DDESws.FATS_GetWDSIP("FATS_FF", userLocation)
                SEHKFeedIP = "pmp04.feeds.example:80"
                HKFEFeedIP = "203.0.113.112:80"
                PATSFeedIP = "pmp01.feeds.example:80"
                SIMEXFeedIP = "pmp01.feeds.example:80"
                STKADVIP = "pmp04.feeds.example:80"
                StOptFeedIP = "pmp102.feeds.example:80"
                FUTADVIP = "203.0.113.112:80"
                FFADVIP = "pmp01.feeds.example:80"
                OPTADVIP = "192.168.18.77:443"
            Else
                Dim newLocation As String
                ' With PMP_CN set, every address is requested for location Z instead of
                ' userLocation.
                If PMP_CN Then
                    newLocation = "Z"
                Else
                    newLocation = userLocation
                End If
                SEHKFeedIP = DDESws.GetPMPIP("SEHKFeed", newLocation)
                If TORRITO_Test_Server = True Then
                    HKFEFeedIP = DDESws.GetPMPIP("FATSGAMEOMD", newLocation)
                Else
                    HKFEFeedIP = DDESws.GetPMPIP("HKFEFeedOMD", newLocation)
                End If
                PATSFeedIP = DDESws.GetPMPIP("PATSFeeder", newLocation)
                SIMEXFeedIP = DDESws.GetPMPIP("FFFeed", newLocation)
                STKADVIP = DDESws.GetPMPIP("STKADV", newLocation)
                StOptFeedIP = DDESws.GetPMPIP("StkOptOMD", newLocation)
                If TORRITO_Test_Server = True Then
                    FUTADVIP = DDESws.GetPMPIP("FUTADVGAME", newLocation)
                Else
                    FUTADVIP = DDESws.GetPMPIP("FUTADV", newLocation)
                End If
                FFADVIP = DDESws.GetPMPIP("FFADV", newLocation)
                OPTADVIP = DDESws.GetPMPIP("OPTADV", newLocation)
            End If

            ' When isWDSAvail is False, every feed address is blanked. Otherwise a .WDS file in
            ' the start-up folder overrides the service value when its first line is non-empty.
            ' This covers seven feeds; StOptFeedIP and OPTADVIP have no file override.
            If isWDSAvail = False Then
                SEHKFeedIP = ""
                HKFEFeedIP = ""
                PATSFeedIP = ""
                SIMEXFeedIP = ""
                STKADVIP = ""
                FUTADVIP = ""
                FFADVIP = ""
                StOptFeedIP = ""
                OPTADVIP = ""
            Else
                Dim tStrFile As String = ""
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\SEHKFeed.WDS")
                If tStrFile <> "" Then
                    SEHKFeedIP = tStrFile
                End If
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\HKFEFeed.WDS")
                If tStrFile <> "" Then
                    HKFEFeedIP = tStrFile
                End If
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\PATSFeed.WDS")
                If tStrFile <> "" Then
                    PATSFeedIP = tStrFile
                End If
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\SIMEXFeed.WDS")
                If tStrFile <> "" Then
                    SIMEXFeedIP = tStrFile
                End If
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\STKADVFeed.WDS")
                If tStrFile <> "" Then
                    STKADVIP = tStrFile
                End If
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\FUTADVFeed.WDS")
                If tStrFile <> "" Then
                    FUTADVIP = tStrFile
                End If
                tStrFile = readHiddenWDSFile(Application.StartupPath + "\FFADVFeed.WDS")
                If tStrFile <> "" Then
                    FFADVIP = tStrFile
                End If
            End If
        Catch ex As Exception
            writeError("DDES: GetPMPIP failed : " & "[" & tStr & "]", False)
        End Try
        ' The subscription stage has no progress step and runs only with a FATS ID. The reply
        ' lists markets separated by ~%~, each written as name~:~code, and codes 1, 2 or 3 mark
        ' the market as enabled; for example, CME~:~2 adds CME as True.
        If Not FATSUserID = String.Empty Then
            Try
                Dim ffEnableMkStr As String = DDESws.FATS_FFGetCMESubscription(FATSUserID)
                Dim ffEnableMkStrArr() As String = Split(ffEnableMkStr, "~%~")
                If ffEnableMkStrArr.Length > 0 Then
                    Dim ffEnableMkOneStr As String
                    For Each ffEnableMkOneStr In ffEnableMkStrArr
                        Dim ffEnableMkOneStrArr As String() = Split(ffEnableMkOneStr, "~:~")
                        Dim subScribeType As Boolean = ffEnableMkOneStrArr(1) = "1" OrElse ffEnableMkOneStrArr(1) = "2" OrElse ffEnableMkOneStrArr(1) = "3"
                        ffEnableMkList.Add(ffEnableMkOneStrArr(0), subScribeType)
                    Next
                End If
            Catch ex As Exception
                ' On any failure, including a record with no ~:~ part, the list is reset to six
                ' markets, all disabled.
                ffEnableMkList.Clear()
                ffEnableMkList.Add("CME", False)
                ffEnableMkList.Add("CBOT", False)
                ffEnableMkList.Add("COMEX", False)
                ffEnableMkList.Add("NYMEX", False)
                ffEnableMkList.Add("ICE", False)
                ffEnableMkList.Add("ICEEUC", False)
                writeError("FATS: GetCMESubscription failed", False)
            End Try
        End If
        stepTask()
        setStatus("Excel RealTime: Start Main Program...")
        Dim _sm As New _ShowMainForm(AddressOf ShowMainForm)
        ' BeginInvoke queues ShowMainForm on the UI thread, and EndInvoke makes this worker wait
        ' until it has run.
        Me.EndInvoke(Me.BeginInvoke(_sm))
    End Sub
    ''' <summary>
    ''' Returns the trimmed first line of the file, or an empty string when the file is missing or
    ''' cannot be read. For an empty file the result stays Nothing, which the callers' &lt;&gt; ""
    ''' test treats like an empty string, so no override happens.
    ''' </summary>
    Private Function readHiddenWDSFile(ByVal filename As String) As String
        Try
            Dim tFileInfo As New FileInfo(filename)
            If tFileInfo.Exists Then
                Dim streamFile As New FileStream(filename, FileMode.Open)
                Dim lineFile As String
                Dim streamReader As New StreamReader(streamFile)
                lineFile = streamReader.ReadLine()
                If Not IsNothing(lineFile) Then
                    readHiddenWDSFile = lineFile.Trim()
                End If
                streamReader.Close()
                streamFile.Close()
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Links each local futures account to a foreign futures account. The name from
    ''' getAppropriateFFAccountName is tried first as a key. Collection.Item throws for a missing
    ''' key, and that exception triggers the fallback. The link goes both ways: the local account
    ''' receives the foreign code, type and order flag, and the foreign account receives the local
    ''' accountCode.
    ''' </summary>
    Private Sub _mapFFAccountsToLocalAccounts()
        Try
            Dim currentFATAccount As clsFutAccountInformation
            Dim mappedAccountCodeFF As String
            Dim mappedAccountCodeFF_A As String
            For I As Long = 1 To clsFutAccountInformation.accountsCollection.Count
                currentFATAccount = clsFutAccountInformation.accountsCollection.Item(I)
                mappedAccountCodeFF = clsFutAccountInformation.getAppropriateFFAccountName(currentFATAccount.accountCode)
                mappedAccountCodeFF_A = clsFutAccountInformation.getAppropriateFFAccountName_A(currentFATAccount.accountCode)

                If Not IsNothing(mappedAccountCodeFF) Then
                    Try
                        Dim correspondFFAccount As clsFutAccountInformation = clsFutAccountInformation.accountsCollectionFF.Item(mappedAccountCodeFF)
                        currentFATAccount.accountCodeFF = correspondFFAccount.accountCodeFF
                        currentFATAccount.accountFFType = correspondFFAccount.accountFFType
                        currentFATAccount.haveOrderFF = correspondFFAccount.haveOrderFF
                        correspondFFAccount.accountCode = currentFATAccount.accountCode 'With adding this statement, it will enable this FF account to sort order.
                    Catch ex As Exception
                        ' Fallback for a six-character base name. The letters A to Z (codes 65 to
                        ' 90) are appended in turn until a key exists; for example, ABC123 tries
                        ' ABC123A, then ABC123B. The loop stops at the first match, and if none
                        ' matches the account stays unlinked.
                        If mappedAccountCodeFF_A.Length = 6 Then
                            Dim indexNum As Integer = 65
                            Dim foundCorrespondFFAccount As Integer = 0
                            Do While indexNum <= 90 And foundCorrespondFFAccount = 0
                                Dim favFFAccount As clsFutAccountInformation
                                Dim FFAccountName As String = mappedAccountCodeFF_A & Chr(indexNum)
                                Try
                                    favFFAccount = clsFutAccountInformation.accountsCollectionFF.Item(FFAccountName)
                                    currentFATAccount.accountCodeFF = favFFAccount.accountCodeFF
                                    currentFATAccount.accountFFType = favFFAccount.accountFFType
                                    currentFATAccount.haveOrderFF = favFFAccount.haveOrderFF
                                    favFFAccount.accountCode = currentFATAccount.accountCode 'With adding this statement, it will enable this FF account to sort order.
                                    foundCorrespondFFAccount = 1
                                Catch ex1 As Exception
                                    indexNum = indexNum + 1
                                End Try
                            Loop
                        End If
                    End Try
                End If
            Next I
        Catch ex2 As Exception
            writeError("frmInitialize -  _mapFFAccountsToLocalAccounts: " & ex2.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. If the bar is not full, nothing happens and the splash form stays
    ''' visible. Otherwise the splash is hidden, the search and settings forms get fMain as their
    ''' Owner so they stay in front of it and close with it, and fMain is shown.
    ''' </summary>
    Private Sub ShowMainForm()
        If pbTask.Value >= pbTask.Maximum Then
            Me.Hide()
            fSctySearch.Owner = fMain
            fLFContractSearch.Owner = fMain
            fSOContractSearch.Owner = fMain
            fSetting.Owner = fMain
            fMain.Show()
        End If
    End Sub

    ''' <summary>
    ''' Picks the splash image by TORRITO_Test_Server and sets the bar's Maximum to Step ×
    ''' NUM_OF_TASK, so that NUM_OF_TASK PerformStep calls fill it; for example, a Step of 10 gives
    ''' 170. It then starts getFromWS and the fade on pool threads through delegate BeginInvoke.
    ''' Neither is awaited, and the worker reports back only through the marshalling helpers.
    ''' </summary>
    Private Sub frmInitialize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim res As System.Resources.ResourceManager
        res = New System.Resources.ResourceManager(GetType(frmInitialize))
        If TORRITO_Test_Server = True Then
            Me.BackgroundImage = CType(res.GetObject("$this.BackgroundImageFATSGame"), System.Drawing.Image)
        Else
            Me.BackgroundImage = CType(res.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        End If
        'set step : 1% for one task
        pbTask.Maximum = pbTask.Step * NUM_OF_TASK
        'run ws in other thread to show progress bar
        Dim _gws As New _getFromWS(AddressOf getFromWS)
        _gws.BeginInvoke(Nothing, Nothing)
        'center screen
        modUtils.CenterScreen(Me.Left, Me.Top, Me.Width, Me.Height)

        ' Opacity is set to 1 here. increasingOpacity then sets it to 0 on its own thread and
        ' fades it back up.
        Me.Opacity = 1
        Dim _increasingOpacity As New _increasingOpacity(AddressOf increasingOpacity)
        _increasingOpacity.BeginInvoke(Nothing, Nothing)
    End Sub
End Class
