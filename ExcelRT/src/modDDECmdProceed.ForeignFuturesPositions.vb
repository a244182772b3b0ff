' Serves three DDE commands: foreign futures open positions for an account, adding or removing a
' code from monitoring, and a stock account balance. Each handler turns param into a Hashtable
' with mapParamToHash and tests its gates in a fixed order. It answers through Response with cmdID
' and either COMMAND_SUCCESS or COMMAND_FAIL, a reason and the echoed value. The two account
' commands push their data through cDCr2dde.StatusCallBack under the "Report" topic, one item per
' field plus a combined line cut to 254 characters, and log the full line with writeCallBackLog.
' They read module state such as isDDETradeLogin, the permission flags, the user IDs and
' SATSoperatingAcct.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports adr = System.AppDomain
Imports System.Text

Imports ExcelRT.DCOMCLIENTLib
Imports ExcelRT.GCDATADECODELib
Imports Microsoft.Office.Interop

Partial Module modDDECmdProceed

#Region "Future Foreign Command Handling"
    '------------------------------------------
    'Command FFUTURESGETPOSITIONBYACCT: Get Foreign Futures Open Position by Account Code
    '      (Request) 02003#FFUTURESGETPOSITIONBYACCT#Accode=act01~:~LME=N#<DDEQuery>
    '      (Response) CallBackLog="Exch=HKF~:~Cont=1~:~Mth=10~:~Bought=1~:~ ...(truncated)...”

    Private Sub DDE_FFUTURESGETPOSITIONBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, _
            ByVal cmdID As Integer, ByVal param() As String)
        Dim params As Hashtable = mapParamToHash(param)
        Dim acct As clsFutAccountInformation
        Dim accInput As String
        Dim accOutput As String
        Dim sb As New System.Text.StringBuilder

        ' The gates run in order (login, foreign futures permission, FATS user, then the Accode
        ' key), so a caller who is not logged in gets NOT_LOGIN even when Accode is missing.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
        ElseIf Not haveFFutures Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_FOREIGN_FUTURES_PERMISSION" & DELIMITER & value)
        ElseIf FATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "FATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
        ElseIf params.ContainsKey("Accode") Then
            accInput = params("Accode")
            accOutput = "NA"

            ' This call passes True and runs once before any record; each record later calls the
            ' same log file with False.
            writeCallBackLog("", True, "FFPos.txt")

            ' The lookup tries kind 2, marked foreign, and falls back to kind 1. It runs before
            ' the empty-code test below, so an empty Accode is looked up too.
            acct = clsFutAccountInformation.getAccount(2, accInput) ' FOREIGN
            If IsNothing(acct) Then acct = clsFutAccountInformation.getAccount(1, accInput)

            If VB.Len(accInput) = 0 Then
                ' Each failure branch first reports "NA" on the Positions item with the input
                ' code, then sends the COMMAND_FAIL response.
                cDCr2dde.StatusCallBack("Report", "Positions", accInput, accOutput)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_ACCT" & DELIMITER & value)
            ElseIf IsNothing(acct) OrElse acct.accountCodeFF = "" Then
                cDCr2dde.StatusCallBack("Report", "Positions", accInput, accOutput)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_FOUND" & DELIMITER & value)
            ElseIf acct.accountFFType <> "A" Then
                cDCr2dde.StatusCallBack("Report", "Positions", accInput, accOutput)
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
            Else
                ' A code that is not already in the foreign futures naming form is swapped for the
                ' matching name before the query.
                If Not clsFutAccountInformation.isAccountNameKindOfFF(accInput) Then
                    accInput = clsFutAccountInformation.getAppropriateFFAccountName(accInput)
                End If

                ' accOutput is cleared here so it gathers only the published record lines that are
                ' hashed at the end.
                accOutput = ""
                ' The result is one flat "~:~"-joined string with every position laid out back to
                ' back and split into sCodeSplit below.
                Dim sCode As String = DDESws.FFATS_FFGetOpenPosition_WithLME(accInput, 1)
                Dim sCodeSplit() As String = VB.Split(sCode, "~:~")
                Dim j As Integer
                Dim k As Integer
                Dim idx As Integer = 0
                ' This holds the highest index, not the count. With one 11-field record UBound is
                ' 10 and Int(0 / 12) = 0, so there is one pass. With only 10 fields UBound is 9,
                ' Int(-1 / 12) is -1 because Int floors, and the loop does not run.
                Dim lNumFuturesPos As Integer = UBound(sCodeSplit)

                If sCode <> "" Then
                    ' Each position takes 12 fields and only the first 11 are published. UBound is
                    ' the field count minus one, so 24 fields give UBound 23, (23 - 11) / 12 = 1,
                    ' and j runs 0 to 1 for two positions. Only records whose eleven published
                    ' fields are all present are read.
                    For j = 0 To Int((lNumFuturesPos - 10) / 12)
                        ' Each field goes to its own FFPos item named with the record number, so
                        ' the first record fills Exch0 to PL0 and the second fills Exch1 to PL1.
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Exch" & idx, sCodeSplit(12 * j))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Cont" & idx, sCodeSplit(12 * j + 1))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Yr" & idx, sCodeSplit(12 * j + 2))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Mth" & idx, sCodeSplit(12 * j + 3))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "BidQ" & idx, sCodeSplit(12 * j + 4))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "AskQ" & idx, sCodeSplit(12 * j + 5))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "NetQ" & idx, sCodeSplit(12 * j + 6))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Bought" & idx, sCodeSplit(12 * j + 7))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Sold" & idx, sCodeSplit(12 * j + 8))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "NetP" & idx, sCodeSplit(12 * j + 9))
                        cDCr2dde.StatusCallBack("Report", "FFPos", "PL" & idx, sCodeSplit(12 * j + 10))

                        idx += 1

                        ' The same eleven fields are then built into one "Key=value" line joined
                        ' by DELIMITER for the log and the Positions item.
                        sb.Append("Exch=").Append(sCodeSplit(12 * j))
                        sb.Append(DELIMITER).Append("Cont=").Append(sCodeSplit(12 * j + 1))
                        sb.Append(DELIMITER).Append("Yr=").Append(sCodeSplit(12 * j + 2))
                        sb.Append(DELIMITER).Append("Mth=").Append(sCodeSplit(12 * j + 3))
                        sb.Append(DELIMITER).Append("BidQ=").Append(sCodeSplit(12 * j + 4))
                        sb.Append(DELIMITER).Append("AskQ=").Append(sCodeSplit(12 * j + 5))
                        sb.Append(DELIMITER).Append("NetQ=").Append(sCodeSplit(12 * j + 6))
                        sb.Append(DELIMITER).Append("Bought=").Append(sCodeSplit(12 * j + 7))
                        sb.Append(DELIMITER).Append("Sold=").Append(sCodeSplit(12 * j + 8))
                        sb.Append(DELIMITER).Append("NetP=").Append(sCodeSplit(12 * j + 9))
                        sb.Append(DELIMITER).Append("PL=").Append(sCodeSplit(12 * j + 10))
                        ' The log gets the full line before the 254-character cut below.
                        writeCallBackLog(sb.ToString(), False, "FFPos.txt")

                        ' Only the first 254 characters are published and added to accOutput, so
                        ' the final hash covers the cut text, not the logged text.
                        If sb.Length > 254 Then sb.Length = 254
                        cDCr2dde.StatusCallBack("Report", "Positions", "FF", sb.ToString())

                        accOutput = accOutput & sb.ToString()
                        ' Clearing the builder keeps each record's line separate for the next
                        ' pass.
                        sb.Length = 0
                    Next
                End If

                ' Slots from idx up to 49 are set to "0" so that items left from an earlier,
                ' longer answer do not remain. With 3 positions, slots 3 to 49 (47 records) are
                ' zeroed. With 50 or more nothing is zeroed, and records past 49 still publish
                ' under higher numbers.
                If idx < 50 Then
                    For k = idx To 49
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Exch" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Cont" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Yr" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Mth" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "BidQ" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "AskQ" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "NetQ" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Bought" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "Sold" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "NetP" & k, "0")
                        cDCr2dde.StatusCallBack("Report", "FFPos", "PL" & k, "0")
                    Next
                End If


                ' The FINISH message carries the SHA-1 of all published lines joined in order and
                ' a timestamp in HHmmssfff form, for example 143005123. It is sent only after
                ' every record and every zeroed slot.
                accOutput = GetSha1Hash(accOutput)
                cDCr2dde.StatusCallBack("Report", "Positions", "FF", "FINISH" & DELIMITER & accOutput & DELIMITER & Date.Now.ToString("HHmmssfff"))
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
            End If
        Else
            ' This is reached when the gates pass but the Accode key is absent.
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub
#End Region

#Region "Group Command Handling"

    '------------------------------------------------------------------------------------------------
    'Command MONITORCODE: Monitor/unmonitor given Code
    '      (Request) 02011#MONITORCODE#Code=0039~:~Type=Add~:~Product=STK#<DDEQuery>
    '      (Response) RETURN="02011#COMMAND_SUCCESS#<DDEQuery>”
    Private Sub DDE_MONITORCODE(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, _
            ByVal cmdID As Integer, ByVal param() As String)
        Dim params As Hashtable = mapParamToHash(param)
        Dim code As String
        Dim cmdType As String
        Dim add As Boolean
        Dim product As String

        ' All three keys must be present; a missing one gives INVALID_PARAM before any value is
        ' checked.
        If params.ContainsKey("Code") AndAlso params.ContainsKey("Product") AndAlso params.ContainsKey("Type") Then
            code = params("Code")

            ' The code is used exactly as sent, without trimming or case change; only a
            ' zero-length code is rejected, and that happens before Type is examined.
            If code.Length = 0 Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_CODE" & DELIMITER & value)
                Exit Sub
            End If

            cmdType = params("Type")

            add = True
            ' Type is matched case-insensitively after trimming, so " remove " is accepted as
            ' REMOVE.
            cmdType = cmdType.ToUpper().Trim()
            If cmdType.Length = 0 OrElse Not (String.Equals(cmdType, "ADD") OrElse String.Equals(cmdType, "REMOVE")) Then
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_TYPE" & DELIMITER & value)
                Exit Sub
            Else
                ' add is False only for REMOVE, which selects UnmonitorByCode below.
                add = String.Equals(cmdType, "ADD")
            End If

            product = params("Product")
            ' Product is also upper-cased and trimmed, so "ff" selects the FF branch.
            product = product.ToUpper().Trim()

            ' Each product maps to one frmMain.ProductType (STK to STOCK, FUT to TORRITO, FF to
            ' FFUTURES, OPT to STOCKOPTIONS) and is gated by its own permission flag. A missing
            ' permission fails the command without calling fMain.
            Select Case product
                Case "STK"
                    If haveStock Then
                        If add Then
                            fMain.MonitorByCode(code, frmMain.ProductType.STOCK)
                        Else
                            fMain.UnmonitorByCode(code, frmMain.ProductType.STOCK)
                        End If
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
                    Else
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
                    End If
                Case "FUT"
                    If haveTorriTo Then
                        If add Then
                            fMain.MonitorByCode(code, frmMain.ProductType.TORRITO)
                        Else
                            fMain.UnmonitorByCode(code, frmMain.ProductType.TORRITO)
                        End If
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
                    Else
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_LOCAL_FUTURES_PERMISSION" & DELIMITER & value)
                    End If
                Case "FF"
                    If haveFFutures Then
                        If add Then
                            fMain.MonitorByCode(code, frmMain.ProductType.FFUTURES)
                        Else
                            fMain.UnmonitorByCode(code, frmMain.ProductType.FFUTURES)
                        End If
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
                    Else
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_FOREIGN_FUTURES_PERMISSION" & DELIMITER & value)
                    End If
                Case "OPT"
                    If haveOptions Then
                        If add Then
                            fMain.MonitorByCode(code, frmMain.ProductType.STOCKOPTIONS)
                        Else
                            fMain.UnmonitorByCode(code, frmMain.ProductType.STOCKOPTIONS)
                        End If
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
                    Else
                        Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_OOPTIONS_PERMISSION" & DELIMITER & value)
                    End If
                Case Else
                    Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PRODUCT" & DELIMITER & value)
            End Select
        Else
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub
#End Region

#Region "Trade Command Handling"
    '------------------------------------------
    'Command STOCKGETBALANCEBYACCT: Get Stock Account Balance given account Code

    '(Request) 02017 # STOCKGETBALANCEBYACCT # Accode = act01 # < DDEQuery >
    '(Response) CallBackLog = "PrevBal=309411.67~:~Allowance=70000~:~CashFlow=ERROR~:~ChequeDW=100000~

    Private Sub DDE_STOCKGETBALANCEBYACCT(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String, _
           ByVal cmdID As Integer, ByVal param() As String)
        Dim params As Hashtable = mapParamToHash(param)
        Dim accInput As String
        Dim accOutput As String
        Dim sb As New System.Text.StringBuilder

        ' The gates run in the same order as the foreign positions command, but they check the
        ' stock permission and SATSUserID instead.
        If Not isDDETradeLogin Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NOT_LOGIN" & DELIMITER & value)
        ElseIf Not haveStock Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "NO_STOCK_PERMISSION" & DELIMITER & value)
        ElseIf SATSUserID = "" Then
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "SATS_ACCOUNT_NOT_AVAIL" & DELIMITER & value)
        ElseIf params.ContainsKey("Accode") Then
            accInput = params("Accode")
            accOutput = "NA"

            ' As in the positions command, the True call runs once before the data line is logged
            ' with False.
            writeCallBackLog("", True, "StockBal.txt")

            ' After this call SATSoperatingAcct is read as the account to report; if it is Nothing
            ' the command fails with ACCT_NOT_AVAIL.
            getOperatingAccts(accInput)

            If Not IsNothing(SATSoperatingAcct) Then
                accOutput = ""

                Dim objSatsAcct As clsSATSDetailedAccount = SATSoperatingAcct

                ' Each of the nine balance fields is published as its own StkBal item before the
                ' combined line is built.
                cDCr2dde.StatusCallBack("Report", "StkBal", "PrevBal", objSatsAcct.Balance)
                cDCr2dde.StatusCallBack("Report", "StkBal", "Allowance", objSatsAcct.Allowance)
                cDCr2dde.StatusCallBack("Report", "StkBal", "CashFlow", objSatsAcct.CashFlow)
                cDCr2dde.StatusCallBack("Report", "StkBal", "ChequeDW", objSatsAcct.ChequeDW)
                cDCr2dde.StatusCallBack("Report", "StkBal", "UnClrCheque", objSatsAcct.UnClearedCheque)
                cDCr2dde.StatusCallBack("Report", "StkBal", "FundTrf", objSatsAcct.FundTransfer)
                cDCr2dde.StatusCallBack("Report", "StkBal", "Margin", objSatsAcct.MarginValue)
                cDCr2dde.StatusCallBack("Report", "StkBal", "MarketVal", objSatsAcct.MarketValue)
                cDCr2dde.StatusCallBack("Report", "StkBal", "LoanLimit", objSatsAcct.LoanLimit)
                ' The combined line uses the same names as the StkBal items, joined by DELIMITER,
                ' and goes to the log in full.
                sb.Append("PrevBal=").Append(objSatsAcct.Balance)
                sb.Append(DELIMITER).Append("Allowance=").Append(objSatsAcct.Allowance)
                sb.Append(DELIMITER).Append("CashFlow=").Append(objSatsAcct.CashFlow)
                sb.Append(DELIMITER).Append("ChequeDW=").Append(objSatsAcct.ChequeDW)
                sb.Append(DELIMITER).Append("UnClrCheque=").Append(objSatsAcct.UnClearedCheque)
                sb.Append(DELIMITER).Append("FundTrf=").Append(objSatsAcct.FundTransfer)
                sb.Append(DELIMITER).Append("Margin=").Append(objSatsAcct.MarginValue)
                sb.Append(DELIMITER).Append("MarketVal=").Append(objSatsAcct.MarketValue)
                sb.Append(DELIMITER).Append("LoanLimit=").Append(objSatsAcct.LoanLimit)
                writeCallBackLog(sb.ToString(), False, "StockBal.txt")

                ' The Balance/Stk item gets at most 254 characters, the same cap used for
                ' positions.
                If sb.Length > 254 Then sb.Length = 254
                cDCr2dde.StatusCallBack("Report", "Balance", "Stk", sb.ToString())

                accOutput = accOutput & sb.ToString()
                sb.Length = 0
                objSatsAcct = Nothing
                ' UpdateTime is sent after all fields and the combined line, in HH:mm:ss form.
                cDCr2dde.StatusCallBack("Report", "StkBal", "UpdateTime", Date.Now.ToString("HH:mm:ss"))

                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_SUCCESS")
            Else
                Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "ACCT_NOT_AVAIL" & DELIMITER & value)
            End If
        Else
            ' This is reached when the gates pass but the Accode key is absent.
            Response(hWnd, item, cmdID & DELIMITER & "COMMAND_FAIL" & DELIMITER & "INVALID_PARAM" & DELIMITER & value)
        End If
    End Sub
#End Region

End Module
