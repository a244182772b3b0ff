' Runs the main form's start-up, language and spreadsheet-type menus, icon-bar buttons and close,
' and turns option order updates into DDE callback records. On load it sets the culture and menu
' checks, starts the refresh timer, and seeds the DDE System and Trade items through cDCr2dde. It
' also registers the callback, position and balance topics, fetches each user's request keys from
' DDESws into the stock, option, futures and foreign futures key lists, and removes the tabs for
' products the user lacks. processOPTUpdate sends a raw option update through
' clsOptOrders.UpdateTrade; each trade it returns is logged to OptCBMsg.txt and posted to the
' OPT_CB item. Closing asks for confirmation, saves the stock grid's column widths and disposes
' the timers; Disposed then exits the application.
Imports System.Text
Imports System.Globalization
Imports System.Resources

Partial Public Class frmMain
    Inherits frmTransparentMoveResize
    Implements iSetText, iRequester

    ''' <summary>
    ''' Turns one raw option update string into callback records. The string builds a clsOptOrders,
    ''' and clsOptOrders.UpdateTrade (second argument False) returns an ArrayList of trades; an
    ''' empty list sends nothing. Each trade is mapped to status text, an open/close flag, price
    ''' strings and buy or sell quantities, then written as pipe-separated key=value pairs.
    ''' </summary>
    Private Sub processOPTUpdate(ByVal value As String)
        ' One builder serves every trade in the loop; its length is set back to 0 at the end of
        ' each pass.
        Dim ls_temp As New StringBuilder
        Dim ls_status As String
        Dim lsa_newData() As String
        Dim loa_Data As ArrayList
        Dim loo_clsTrade As clsOptOrders
        Dim newOpt As clsOptOrders

        Dim L_Sell_RQty As Long
        Dim Lst_Price As String
        Dim L_Buy_Vol As Long
        Dim Ls_raw_CtCode As String
        Dim ls_ExePrice As String
        Dim ls_OpCl As String
        Dim ls_CtCode As String
        Dim DELIMITER As String = "|" ' This handler's own separator: the shared DELIMITER stays "~:~" for the replies that other threads build meanwhile.

        lsa_newData = Split(value, "|")
        newOpt = New clsOptOrders(value)
        loa_Data = clsOptOrders.UpdateTrade(newOpt, False)
        If loa_Data.Count > 0 Then
            For Each loo_clsTrade In loa_Data
                ' Both quantities are reset for each trade, so the side not set stays 0: a buy
                ' reports AQty=0 and a sell reports BQty=0.
                L_Buy_Vol = 0
                L_Sell_RQty = 0

                ''initialize to prevent no value pass back
                ls_status = ""
                ' Maps the status code to its word; a code not listed here leaves Status empty in
                ' the record.
                Select Case loo_clsTrade.status2
                    Case "OPNO"
                        ls_status = "ORDER_RECEIVED"


                    Case "PANO"
                        ls_status = "PENDING_APPROVE"


                    Case "OPOG"
                        ls_status = "PENDING"

                    Case "OSOG"
                        ls_status = "OUTSTANDING"


                    Case "RJOG"
                        ls_status = "REJECTED"


                    Case "PWOG"
                        ls_status = "PENDING_WITHDRAW"


                    Case "WDOG"
                        ls_status = "WITHDRAW"


                    Case "DNOG"
                        ls_status = "DONE"


                    Case "PDOG"
                        ls_status = "PARTIAL_DONE"


                    Case "RM"
                        ls_status = "FINISH"


                End Select

                ls_CtCode = ""
                'Get buy/sell code
                '--------------------
                If loo_clsTrade.buy = 1 Then
                    ls_CtCode = "B"
                Else
                    ls_CtCode = "A"
                End If

                ' An executed price is sent only for DNOG, and every other status sends an empty
                ' ExePrice. Contracts whose raw code starts with "X" get three decimals and others
                ' get two, so a price of 1.5 becomes "1.500" or "1.50". Reading character 0 needs
                ' a non-empty raw_contract_code.
                If loo_clsTrade.status2 = "DNOG" Then
                    If (loo_clsTrade.raw_contract_code(0) = "X") Then  'get from the RAW_CONTRACT_CODE
                        ls_ExePrice = Format(loo_clsTrade.executed_price, "#0.000")
                        Lst_Price = Format(loo_clsTrade.price, "#0.000")
                    Else
                        ls_ExePrice = Format(loo_clsTrade.executed_price, "#0.00")
                        Lst_Price = Format(loo_clsTrade.price, "#0.00")
                    End If
                Else
                    If (loo_clsTrade.raw_contract_code(0) = "X") Then  'get from the RAW_CONTRACT_CODE
                        ls_ExePrice = ""
                        Lst_Price = Format(loo_clsTrade.price, "#0.000")
                    Else
                        ls_ExePrice = ""
                        Lst_Price = Format(loo_clsTrade.price, "#0.00")
                    End If
                End If

                ''add OpCl
                ''--------------
                ls_OpCl = "U"
                ' Open_Close_Req 1 gives "O", 2 gives "C", and any other value keeps "U".
                If loo_clsTrade.Open_Close_Req = 1 Then
                    ls_OpCl = "O"
                ElseIf loo_clsTrade.Open_Close_Req = 2 Then
                    ls_OpCl = "C"
                End If

                ' Working statuses report the unfilled quantity, order_qty minus part_quan: an
                ' order of 10 with 3 filled sends 7. Final statuses (rejected, withdrawn, done,
                ' pending withdraw) report the full order_qty. A status in neither list leaves
                ' both quantities at 0.
                Select Case loo_clsTrade.status2

                    Case "OPNO", "PANO", "OPOG", "OSOG", "PDOG", "RM"
                        If loo_clsTrade.buy = 1 Then
                            L_Buy_Vol = loo_clsTrade.order_qty - loo_clsTrade.part_quan
                        Else
                            L_Sell_RQty = loo_clsTrade.order_qty - loo_clsTrade.part_quan
                        End If

                    Case "RJOG", "WDOG", "DNOG", "PWOG"
                        If loo_clsTrade.buy = 1 Then
                            L_Buy_Vol = loo_clsTrade.order_qty
                        Else
                            L_Sell_RQty = loo_clsTrade.order_qty
                        End If

                End Select

                DELIMITER = "|"

                ' The record order is ONo, AC, CtCode, Price, BQty, AQty, OpCl, ExePrice, Status,
                ' RefNo, OrdTime, ExeTime, InBy, WDBy. The last field has no trailing separator.
                ls_temp.Append("ONo=" & loo_clsTrade.order_no & DELIMITER)

                ls_temp.Append("AC=" & loo_clsTrade.a_acno & DELIMITER)
                ls_temp.Append("CtCode=" & loo_clsTrade.raw_contract_code & DELIMITER)
                ls_temp.Append("Price=" & Lst_Price & DELIMITER)
                ls_temp.Append("BQty=" & L_Buy_Vol & DELIMITER)
                ls_temp.Append("AQty=" & L_Sell_RQty & DELIMITER)

                ls_temp.Append("OpCl=" & ls_OpCl & DELIMITER)

                ls_temp.Append("ExePrice=" & ls_ExePrice & DELIMITER)
                ls_temp.Append("Status=" & ls_status & DELIMITER)
                ls_temp.Append("RefNo=" & loo_clsTrade.ref_no & DELIMITER)


                ls_temp.Append("OrdTime=" & loo_clsTrade.order_time & DELIMITER)
                ls_temp.Append("ExeTime=" & loo_clsTrade.executed_time & DELIMITER)
                ls_temp.Append("InBy=" & loo_clsTrade.InputBy & DELIMITER)
                ls_temp.Append("WDBy=" & loo_clsTrade.WithdrawBy)

                DELIMITER = "~:~"
                ' The log file gets the full record before it is cut down.
                writeCallBackLog(ls_temp.ToString(), False, "OptCBMsg.txt")
                ' Only the DDE value is capped at 254 characters, so with long fields the trailing
                ' InBy/WDBy values can be lost in what OPT_CB receives.
                If ls_temp.Length > 254 Then
                    ls_temp.Length = 254
                End If
                ' OPTADV is passed as the first argument here, whereas the start-up placeholders
                ' in the load handler pass Nothing.
                cDCr2dde.StatusCallBack(OPTADV, "OPT_CB", "CB", ls_temp.ToString())

                ls_temp.Length = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies the current UI culture to every caption from frmMain's resources. The icon buttons
    ''' get empty text because their names are shown as tooltips by the MouseMove handlers. The
    ''' three language items keep fixed names in their own language, so each stays recognisable
    ''' whatever culture is active. setAllUserCtrlTextInCtrl(Me) then carries the same update into
    ''' the contained controls.
    ''' </summary>
    Public Sub setText() Implements iSetText.setText
        Dim loResourceManager As New ResourceManager(GetType(frmMain))

        btnNewList.Text = ""
        btnLoadList.Text = ""
        btnSaveAsList.Text = ""
        btnExit.Text = ""

        mnuFile.Text = loResourceManager.GetString("mnuFile")
        mnuNewList.Text = loResourceManager.GetString("mnuNewList")
        mnuLoadList.Text = loResourceManager.GetString("mnuLoadList")
        mnuSaveList.Text = loResourceManager.GetString("mnuSaveList")
        mnuSaveAsList.Text = loResourceManager.GetString("mnuSaveAsList")
        mnuLanguage.Text = loResourceManager.GetString("mnuLanguage")
        mnuLangENG.Text = "English"
        mnuLangCHT.Text = "中文繁體"
        mnuLangCHS.Text = "中文简体"
        mnuExit.Text = loResourceManager.GetString("mnuExit")

        mnuTools.Text = loResourceManager.GetString("mnuTools")
        mnuNewExcel.Text = loResourceManager.GetString("mnuNewExcel")
        mnuNewCalc.Text = loResourceManager.GetString("mnuNewCalc")
        mnuDragDropType.Text = loResourceManager.GetString("mnuDragDropType")
        mnuExcelType.Text = loResourceManager.GetString("mnuExcelType")
        mnuCalcType.Text = loResourceManager.GetString("mnuCalcType")

        mnuSetting.Text = loResourceManager.GetString("mnuSetting")
        mnuClock.Text = loResourceManager.GetString("mnuClock")

        tpStock.Text = loResourceManager.GetString("tpStock")
        tpFuturesOptions.Text = loResourceManager.GetString("tpFuturesOptions")
        tpStockOptions.Text = loResourceManager.GetString("tpStockOptions")
        tpForeignFutures.Text = loResourceManager.GetString("tpForeignFutures")

        fioFileOpen.Title = loResourceManager.GetString("fileOpen")

        fioFileSave.Title = loResourceManager.GetString("fileSaveAs")

        setAllUserCtrlTextInCtrl(Me)

    End Sub

    ''' <summary>
    ''' Reads the confirmation text from the resLanguage resource set rather than frmMain's. Button2
    ''' (No) is the default, so pressing Enter keeps the form open. On Yes, the stock grid's column
    ''' widths are stored in c1fgLayout under a key made of the form, control and grid names joined
    ''' by the class-level DELIMITER. On No, e.Cancel stops the close.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim loResourceManager As New ResourceManager("ExcelRT.resLanguage", System.Reflection.Assembly.GetExecutingAssembly())

        If Msgbox(Me, loResourceManager.GetString("lexitConfirmation"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            c1fgLayout("fMain" & DELIMITER & "ctlStock" & DELIMITER & "fgdStock" & DELIMITER) = GetColumnWidthString(ctlStock.fgdStock)


            ' Each timer is disposed only if it exists; tmrRefresh is created in the load handler
            ' only when it was Nothing.
            If Not IsNothing(tmrRefresh) Then
                tmrRefresh.Dispose()
            End If

            If Not IsNothing(tmrCheckConnect) Then
                tmrCheckConnect.Dispose()
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Disposing the main form ends the whole application, not just this window.
        Application.Exit()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole start-up in one Try. Any exception removes all four product tabs, logs the
    ''' message through writeError and shows a generic error box. The form is then left open without
    ''' tabs.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim lsa_Data() As String
        Dim li As Integer

        Dim ls_temp As String
        Dim lsa_keyData() As String
        Dim li_index As Integer

        Dim lsa_FFkeyData() As String
        Dim ls_ExceptKey As String
        Dim li_FFindex As Integer

        Try

            ''set the language
            setUICulture(langCode)
            ' A langCode other than the three known codes leaves no language item checked.
            If langCode = "en" Then
                mnuLangENG.Checked = True
            ElseIf langCode = "zh-CHT" Then
                mnuLangCHT.Checked = True
            ElseIf langCode = "zh-CHS" Then
                mnuLangCHS.Checked = True
            End If

            ' The spreadsheet choice sets both the icon panel title and the matching menu check;
            ' the menu handlers further down keep the same pairing.
            If spreadSheet = DDESpreadSheet.Excel Then
                cplIconList.TitleText = "Cyrirel DDE Server - Microsoft Excel"
                mnuExcelType.Checked = True
            ElseIf spreadSheet = DDESpreadSheet.CALC Then
                cplIconList.TitleText = "Cyrirel DDE Server - Open Office Calc"
                mnuCalcType.Checked = True
            End If

            ' Places the form at the top-left corner of the working area of useScreen.
            Me.Left = useScreen.WorkingArea.Left
            Me.Top = useScreen.WorkingArea.Top

            ''enable the Registration 
            If Not IsNothing(cDCr) Then
                lsa_Data = New String() {"P11"}
            End If

            ' The timer is created only once; a 100 ms interval with AutoReset True makes its
            ' Elapsed event repeat, raised on a thread-pool thread.
            If IsNothing(tmrRefresh) Then
                tmrRefresh = New Timers.Timer(100)
                tmrRefresh.AutoReset = True
                tmrRefresh.Start()
            End If

            ''DC -> DDE
            ''As the dc is a asynchronous program,therefore the program is used to send the request to DC via CallBack
            '' Once the data is obtained the thread will call back to the calling the thread(self).this way
            ''the data will be return back to the DDE
            If Not IsNothing(cDCr2dde) Then

                ' Each topic is registered with request before its items are seeded with
                ' StatusCallBack. The second argument is True only for the Trade topic. The Status
                ' item holds a timestamp, "~:~" and a state word, and InvariantInfo keeps the
                ' month abbreviation in English whatever the UI culture.
                cDCr2dde.request("System", False)
                cDCr2dde.StatusCallBack(Nothing, "System", "Formats", "CF_TEXT, XlTable")
                cDCr2dde.StatusCallBack(Nothing, "System", "Help", "Cyrirel DDE Server for Trading through DDE protocol")
                cDCr2dde.StatusCallBack(Nothing, "System", "ReturnMessage", "")
                cDCr2dde.StatusCallBack(Nothing, "System", "Status", DateTime.Now.ToString("dd-MMM-yyyy HH\:mm\:ss", DateTimeFormatInfo.InvariantInfo) & "~:~Initializing")
                cDCr2dde.StatusCallBack(Nothing, "System", "SysItems", "")
                cDCr2dde.StatusCallBack(Nothing, "System", "TopicItemList", "TopicItemList")
                cDCr2dde.StatusCallBack(Nothing, "System", "Topics", "System")

                cDCr2dde.request("Trade", True)
                ' Trade order callback items start as "N/A" until a real callback overwrites them.
                cDCr2dde.StatusCallBack(Nothing, "Trade", "STOCK_ORDER_CB", "N/A")
                cDCr2dde.StatusCallBack(Nothing, "Trade", "TORRITO_ORDER_CB", "N/A")
                cDCr2dde.StatusCallBack(Nothing, "Trade", "FFUTURES_ORDER_CB", "N/A")

                ''get all positions data from DC
                cDCr2dde.request("Positions", False)
                cDCr2dde.request("Balance", False)

                ''get all input callback data by request
                cDCr2dde.request("STK_IN", False)
                cDCr2dde.StatusCallBack(Nothing, "STK_IN", "InputNumber", "N/A")


                ''get all callback data by request
                ''------------------------------------
                cDCr2dde.request("STK_CB", False)
                '' reset all the items to N/A, if the callback end is not enable/initialize .
                '' When calling the function , the function did not turn to invoke the callback.
                ''the result need to return (else if no return ,the thread end , call back applies 
                ''after the callback=thread begin and function end)
                cDCr2dde.StatusCallBack(Nothing, "STK_CB", "OrderRef", "N/A")
                cDCr2dde.StatusCallBack(Nothing, "STK_CB", "Status", "N/A")

                ''get callback order status
                ''-----------------------------
                cDCr2dde.request("FUT_CB", False)
                cDCr2dde.request("FF_CB", False)

                ''get callback order status for stock connect
                ''------------------------------------------------
                cDCr2dde.request("STKCC_CB", False)


                ' Registers the item that processOPTUpdate later fills with option order records.
                cDCr2dde.request("OPT_CB", False)

                '' position
                '' ------------
                cDCr2dde.request("StkPos", False)
                ' Position topics are registered per product, then the matching balance topics,
                ' following the general Positions and Balance requests above.
                cDCr2dde.request("FutPos", False)
                cDCr2dde.request("FFPos", False)
                cDCr2dde.request("StkOptPos", False)

                '' Account Balance
                '' --------------------
                cDCr2dde.request("StkBal", False)
                cDCr2dde.request("FutBal", False)
                cDCr2dde.request("FFBal", False)
                cDCr2dde.request("StkOptBal", False)

            End If

            'load the information from resource file and create the key, if key is exist, do not add key
            refreshAllList()
            ' The lists are refreshed from the resource file before monitoring starts on them.
            monitorAllList()


            ''set the OpenFileDialog and OpenSaveDialog initial direction point to the local DATA 
            fioFileOpen.InitialDirectory = Application.StartupPath & "\DATA"

            ' Both file dialogs start in the DATA folder under the application's start-up path.
            fioFileSave.InitialDirectory = Application.StartupPath & "\DATA"

            ''set icon list is hide or show
            cplIconList.PanelState = hideIconPanel

            'set stock code LostFocus(for windows 7)
            ctlStock.txtStkCode.Focus()

            ' An empty user id skips the service call. Otherwise the reply is split on the
            ' class-level DELIMITER, every part becomes a stock request key, and "CLIENT" is
            ' appended as one more key.
            If SATSUserID <> "" Then
                ls_temp = DDESws.SATS_RequestList(SATSUserID)
                lsa_keyData = Split(ls_temp, DELIMITER)
                requestSTKKeys.AddRange(lsa_keyData)
                requestSTKKeys.Add("CLIENT")
            End If

            If OATSUserID <> "" Then
                ' User type 0 gets the single key "ALL" with no service call; any other type
                ' fetches a comma-separated list instead.
                If OATSuserType = 0 Then
                    requestOPTKeys.Add("ALL")
                Else
                    ls_temp = DDESws.OATS_RequestList(OATSUserID)
                    lsa_FFkeyData = Split(ls_temp, ",")
                    li_FFindex = UBound(lsa_FFkeyData)
                    ' A reply with fewer than three elements (UBound below 2) adds no option keys.
                    If li_FFindex >= 2 Then
                        ls_ExceptKey = lsa_FFkeyData(0)
                        ' Element 0 of the reply is a leading value kept in ls_ExceptKey, followed
                        ' by key/flag pairs, so key i sits at 2*i+1 and its flag at 2*i+2. For
                        ' example, UBound 4 gives an upper bound of 4/2-1 = 1, which reads the
                        ' pairs at 1,2 and 3,4. The bound uses integer division, so an unpaired last
                        ' element is skipped.
                        For li = 0 To li_FFindex \ 2 - 1
                            If lsa_FFkeyData(2 * li + 2) = "T" Then
                                requestOPTKeys.Add(lsa_FFkeyData(2 * li + 1))
                            Else
                                requestOPTKeys.Add(lsa_FFkeyData(2 * li + 1))
                            End If
                        Next
                    End If
                End If
            End If

            If FATSUserID <> "" Then
                ' The test-server flag chooses which list service is called. The reply has the
                ' same leading value followed by key/flag pairs as the option list, but is split
                ' on DELIMITER.
                If TORRITO_Test_Server Then
                    ls_temp = DDESws.GFATS_RequestList(FATSUserID)
                Else
                    ls_temp = DDESws.FATS_RequestList(FATSUserID)
                End If

                lsa_keyData = Split(ls_temp, DELIMITER)

                li_index = UBound(lsa_keyData)
                ' Same pair walk as the option list: UBound 6 gives an upper bound of 2, reading
                ' keys at 1, 3 and 5 with their flags at 2, 4 and 6.
                If li_index >= 2 Then
                    ls_ExceptKey = lsa_keyData(0)
                    For li = 0 To li_index \ 2 - 1
                        If lsa_keyData(2 * li + 2) = "T" Then
                            requestFUTKeys.Add(lsa_keyData(2 * li + 1))
                        Else
                            requestFUTKeys.Add(lsa_keyData(2 * li + 1))
                        End If

                    Next
                End If

                ' The foreign futures list also passes the user type.
                ls_temp = DDESws.FFATS_FFRequestList(FATSUserID, FATSuserType)
                lsa_keyData = Split(ls_temp, DELIMITER)
                ' Fewer than two elements adds one empty key, so the list is never left empty.
                If lsa_keyData.Length < 2 Then
                    requestFFKeys.Add("")
                Else
                    ls_ExceptKey = lsa_keyData(0)
                    ' Walks odd indexes in steps of 2, with the key at li and its flag at li+1. If
                    ' the last key has no flag, reading li+1 throws and the inner Catch swallows
                    ' it, so that key is not added. For example, with four elements the key at 1
                    ' is added and the key at 3 is not.
                    For li = 1 To lsa_keyData.Length - 1 Step 2
                        Try
                            If lsa_keyData(li + 1) = "T" Then
                                requestFFKeys.Add(lsa_keyData(li))
                            Else
                                requestFFKeys.Add(lsa_keyData(li))
                            End If
                        Catch ex1 As Exception

                        End Try

                    Next
                End If
            End If

            ' Tabs for products the user lacks are removed; an enabled product instead gets its
            ' control's captions refreshed through setText.
            If Not haveStock Then
                tabMain.Controls.Remove(tpStock)
            Else
                ctlStock.setText()
            End If

            If Not haveOptions Then
                tabMain.Controls.Remove(tpStockOptions)
            Else
                ctlStockOptions.setText()
            End If

            If Not haveTorriTo Then
                tabMain.Controls.Remove(tpFuturesOptions)
            Else
                cttorriToOptions.setText()
            End If

            If Not haveFFutures Then
                tabMain.Controls.Remove(tpForeignFutures)
            Else
                ctlForeignFutures.setText()
            End If

            'clear the callback log file
            ''----------------------------
            writeCallBackLog("", True)
            writeCallBackLog("", True, "FutCBMsg.txt")
            writeCallBackLog("", True, "FFCBMsg.txt")
            writeCallBackLog("", True, "CcCBMsg.txt")
            writeCallBackLog("", True, "CMD_Fail_Log.txt")
            writeCallBackLog("", True, "OptCBMsg.txt")

            ' Marks the window title when the web service URL equals the testing endpoint.
            If DDESws.Url = "https://dde.broker.example/DDEws/DDERM.asmx" Then
                Me.Text = Me.Text & " Testing Web Service connected"
            End If

            ' Option pricing settings are fixed before InitConnectionStatus runs.
            OptionPrice.ImpVolUpperLimit = 1.99
            OptionPrice.initInterestRate(0.005)
            InitConnectionStatus()

            tmrSysTime.Enabled = True
            ' Changes the System Status item from Initializing to Ready, using the same timestamp
            ' format, only after every earlier step has succeeded.
            If Not IsNothing(cDCr2dde) Then cDCr2dde.StatusCallBack(Nothing, "System", "Status", DateTime.Now.ToString("dd-MMM-yyyy HH\:mm\:ss", DateTimeFormatInfo.InvariantInfo) & "~:~Ready")
        Catch ex As Exception
            ' The Finally makes sure the error is logged and shown even if removing a tab throws.
            Try
                tabMain.Controls.Remove(tpStock)
                tabMain.Controls.Remove(tpStockOptions)
                tabMain.Controls.Remove(tpFuturesOptions)
                tabMain.Controls.Remove(tpForeignFutures)
            Finally
                writeError("frmMain - frmMain_Load: " & ex.Message, False)
                Msgbox(Nothing, "Error occur during loading application!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

            End Try
        End Try
    End Sub

#Region "Menu Event"

    ''' <summary>
    ''' Each language handler sets the culture first, stores langCode, checks only its own item and
    ''' then calls setAllText, so the captions are reloaded under the new culture.
    ''' </summary>
    Private Sub mnuLangENG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangENG.Click
        setUICulture("en")
        langCode = "en"
        mnuLangENG.Checked = True
        mnuLangCHT.Checked = False
        mnuLangCHS.Checked = False
        setAllText()
    End Sub

    Private Sub mnuLangCHT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangCHT.Click
        setUICulture("zh-CHT")
        langCode = "zh-CHT"
        mnuLangENG.Checked = False
        mnuLangCHT.Checked = True
        mnuLangCHS.Checked = False
        setAllText()
    End Sub

    Private Sub mnuLangCHS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangCHS.Click
        setUICulture("zh-CHS")
        langCode = "zh-CHS"
        mnuLangENG.Checked = False
        mnuLangCHT.Checked = False
        mnuLangCHS.Checked = True
        setAllText()
    End Sub

    ''' <summary>
    ''' Switching type changes only the global setting, the menu checks and the panel title; nothing
    ''' else is rebuilt here.
    ''' </summary>
    Private Sub mnuExcelType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExcelType.Click
        spreadSheet = DDESpreadSheet.Excel
        mnuExcelType.Checked = True
        mnuCalcType.Checked = False
        cplIconList.TitleText = "Cyrirel DDE Server - Microsoft Excel"
    End Sub

    Private Sub mnuCalcType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCalcType.Click
        spreadSheet = DDESpreadSheet.CALC
        mnuExcelType.Checked = False
        mnuCalcType.Checked = True
        cplIconList.TitleText = "Cyrirel DDE Server - Open Office Calc"
    End Sub

#End Region

#Region "ButtonList Event"

    ''' <summary>
    ''' Every icon action first calls ExtendSession, then runs the shared routine that the menu
    ''' uses.
    ''' </summary>
    Private Sub btnNewList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewList.Click
        ExtendSession()
        newList()
    End Sub

    Private Sub btnLoadList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadList.Click
        ExtendSession()
        openList()
    End Sub

    Private Sub btnSaveList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAsList.Click
        ExtendSession()
        saveList()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub


    Private Sub btnNewExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewExcel.Click
        ExtendSession()
        newExcelFile()
    End Sub

    Private Sub btnNewCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewCalc.Click
        ExtendSession()
        newCalcFile()
    End Sub

    Private Sub btnSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        ExtendSession()
        setting()
    End Sub

    Private Sub btnClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClock.Click
        ExtendSession()

        setClock()
    End Sub

#End Region

#Region "Icon List Mouse"
    ''' <summary>
    ''' Each hover builds a new ResourceManager, so tooltips follow the current culture. Tooltip
    ''' keys match the menu captions, and the highlight colour depends on the button group.
    ''' </summary>
    Private Sub btnNewList_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewList.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnNewList.BackColor = COLOR_ICON_HIGHLIGHT
        ttpIconList.SetToolTip(btnNewList, loResourceManager.GetString("mnuNewList"))
    End Sub

    Private Sub btnLoadList_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLoadList.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnLoadList.BackColor = COLOR_ICON_HIGHLIGHT
        ' Uses the "fileOpen" key, the same text as the Open dialog title, instead of
        ' "mnuLoadList".
        ttpIconList.SetToolTip(btnLoadList, loResourceManager.GetString("fileOpen"))
    End Sub

    Private Sub btnSaveList_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSaveAsList.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnSaveAsList.BackColor = COLOR_ICON_HIGHLIGHT
        ttpIconList.SetToolTip(btnSaveAsList, loResourceManager.GetString("fileSaveAs"))
    End Sub

    Private Sub btnExit_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnExit.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnExit.BackColor = COLOR_ICON_HIGHLIGHT
        ttpIconList.SetToolTip(btnExit, loResourceManager.GetString("mnuExit"))
    End Sub

    Private Sub btnNewExcel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewExcel.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnNewExcel.BackColor = COLOR_ICON_SPREADSHEET_HIGHLIGHT
        ttpIconList.SetToolTip(btnNewExcel, loResourceManager.GetString("mnuNewExcel"))
    End Sub

    Private Sub btnNewCalc_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnNewCalc.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnNewCalc.BackColor = COLOR_ICON_SPREADSHEET_HIGHLIGHT
        ttpIconList.SetToolTip(btnNewCalc, loResourceManager.GetString("mnuNewCalc"))
    End Sub

    Private Sub btnSetting_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSetting.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        ' Setting and minimize share the yellow highlight group, and the clock has its own.
        btnSetting.BackColor = COLOR_ICON_YELLOW_HIGHLIGHT
        ttpIconList.SetToolTip(btnSetting, loResourceManager.GetString("setting"))
    End Sub

    Private Sub btnMinimize_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMinimize.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnMinimize.BackColor = COLOR_ICON_YELLOW_HIGHLIGHT
        ttpIconList.SetToolTip(btnMinimize, loResourceManager.GetString("minimize"))
    End Sub

    Private Sub btnClock_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClock.MouseMove
        Dim loResourceManager As ResourceManager

        loResourceManager = New ResourceManager(GetType(frmMain))

        btnClock.BackColor = COLOR_ICON_CLOCK_HIGHLIGHT
        ttpIconList.SetToolTip(btnClock, loResourceManager.GetString("mnuClock"))
    End Sub

#End Region

#Region "Icon List not Mouse"
    ''' <summary>
    ''' Leaving a button restores the non-highlight colour of its group, undoing the MouseMove
    ''' highlight.
    ''' </summary>
    Private Sub btnNewList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewList.MouseLeave
        btnNewList.BackColor = COLOR_ICON_NOT_HIGHLIGHT
    End Sub

    Private Sub btnLoadList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoadList.MouseLeave
        btnLoadList.BackColor = COLOR_ICON_NOT_HIGHLIGHT
    End Sub

    Private Sub btnSaveList_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAsList.MouseLeave
        btnSaveAsList.BackColor = COLOR_ICON_NOT_HIGHLIGHT
    End Sub

    Private Sub btnExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.MouseLeave
        btnExit.BackColor = COLOR_ICON_NOT_HIGHLIGHT
    End Sub


    ''' <summary>
    ''' The spreadsheet buttons return to their own group colour rather than the general icon
    ''' colour.
    ''' </summary>
    Private Sub btnNewExcel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewExcel.MouseLeave
        btnNewExcel.BackColor = COLOR_ICON_SPREADSHEET_NOT_HIGHLIGHT
    End Sub

    Private Sub btnNewCalc_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewCalc.MouseLeave
        btnNewCalc.BackColor = COLOR_ICON_SPREADSHEET_NOT_HIGHLIGHT
    End Sub
#End Region

End Class
