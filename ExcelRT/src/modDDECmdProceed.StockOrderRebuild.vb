' Rebuilds the in-memory stock order collections from the trading web service after a DDE trade
' login. RecoverStkOrders runs two passes behind the same guard: one fills a fresh stockOrders,
' the other a fresh stockCCOrders for CC orders. Each pass calls its service repeatedly with a
' resume index and cuts each reply into fixed-width records. It then filters the records by
' quantity, account access and, in the first pass, broker, and hands the rest to UpdateStatus.
' fMain.updateSTKBlocked is set while a pass runs and is cleared after its loop finishes.
Imports System
Imports System.Collections.ArrayList
Imports System.Collections.CollectionBase
Imports System.Collections.Comparer
Imports System.Collections.Queue
Imports System.Collections.SortedList
Imports System.Collections.Stack
Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports System.Text
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Xml.XPath
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols

Partial Module modDDECmdProceed
    ''' <summary>
    ''' Delegate type for a handler that receives a window handle plus a DDE item name and value as
    ''' strings.
    ''' </summary>
    Public Delegate Sub _ProcessCommand(ByVal hWnd As IntPtr, ByVal item As String, ByVal value As String)


    ''' <summary>
    ''' Both passes need isDDETradeLogin, haveStock and a non-empty SATSUserID; otherwise nothing is
    ''' recovered and the existing collections are kept. An exception inside a pass is logged
    ''' through writeError and ends only that pass, so the CC pass still runs after the stock pass
    ''' fails.
    ''' </summary>
    Private Sub RecoverStkOrders()
        Dim localCurrIndex, localMaxIndex As Integer
        Dim TempResult As String

        If isDDETradeLogin = True AndAlso haveStock = True AndAlso Not SATSUserID = "" Then
            Try
                localCurrIndex = 0 : localMaxIndex = 0
                fMain.updateSTKBlocked = True
                ' The collection is replaced before any data arrives, so an empty or failed reply
                ' leaves it empty rather than holding the old orders.
                stockOrders = New clsStkOrders

                While True
                    ' The index starts at 0 and advances from each reply. An empty reply is the
                    ' only way the loop ends normally.
                    TempResult = DDESws.SATS_RecoverAllOrdersWithShortSell( _
                    SATSUserID, SATSuserType, localCurrIndex)

                    If TempResult.Length = 0 Then Exit While
                    ' Swapping the multi-character DELIMITER for Chr(4) lets Split cut on one
                    ' character. All records arrive flattened into a single array.
                    TempResult = TempResult.Replace(DELIMITER, Chr(4))

                    Dim AryRecord As String() = TempResult.Split(Chr(4))
                    'each splitted record will be executed here
                    Dim i As Integer = 0
                    ' Each record is 25 consecutive elements. Array.Copy needs 25 elements
                    ' starting at i, so a shorter tail raises an exception; the outer Catch logs
                    ' it, which ends this pass.
                    For i = 0 To AryRecord.Length - 1 Step 25
                        Dim tempString As New StringBuilder()
                        Dim RecordFields(24) As String
                        Array.Copy(AryRecord, i, RecordFields, 0, 25)
                        If UBound(RecordFields) < 24 Then Exit For

                        '0-TR Actno
                        '1-QTY Matched 成交股數 #,##0
                        '2-Side 買賣方向 B/S
                        '3-TR code
                        '4-Account No
                        '5-Client order no.
                        '6-TR Time
                        '7-TR Price 成交價 #,##0.00#
                        '8-Order No
                        '9-Order Qty
                        '10-Order Status Time
                        '11-Order Status  '20040420 New status "C"? 
                        '12-Ext Status
                        '13-When to display popup
                        '14-Tool tips
                        '15-Buy Power 買入力指數[0]
                        '16-Input staff ID null
                        '17-User ID of the inputted staff
                        '18-Updated Datetime
                        '20040408 Soon-To-Expire Flag  "S"
                        '20041019 New input field - blocked qty
                        '21-Open/Close d
                        '22-Exchange Price
                        '23-Broker ID 

                        Dim OrdActNo, OrdQty, OrdSide, Acct, ClientOrdNo, OrdNo, OrdStatus As String
                        Dim ExtStatus, Popup, ToolTips As String
                        Dim TranActNo, TranQty, TranPrice, TranTime, OpenClose As String
                        Dim OrdQtyMatched, StockCode, BuyPower, BlockedQty, OrdBrokerID, OrdExchPrice As String
                        Dim IsStkSplit, stkSplitTime As String
                        Dim OrdStatusTime, StaffID, UserID, UpdatedDatetime, SoonToExpire As String

                        TranActNo = RecordFields(0)
                        TranQty = RecordFields(1)
                        OrdSide = RecordFields(2)
                        StockCode = RecordFields(3)
                        Acct = RecordFields(4)
                        ClientOrdNo = RecordFields(5)

                        TranTime = RecordFields(6)
                        TranPrice = RecordFields(7)
                        OrdNo = RecordFields(8)
                        OrdQty = RecordFields(9)
                        IsStkSplit = "" : stkSplitTime = ""
                        ' Converts the status time in field 10 to 24-hour form. The token with a
                        ' colon is the time, and a token containing 午 or M is the AM/PM marker.
                        ' For example, 1:05:09 PM gives hour 1, plus 12, which is 13:05:09;
                        ' 9:30:00 AM gives hour 9, which is below 10, so it becomes 09:30:00.
                        Try
                            Dim allS As String() = Split(RecordFields(10), " ")
                            Dim isSplit As Integer = 0
                            For isSplit = 0 To allS.Length - 1
                                If allS(isSplit).IndexOf(":") <> -1 Then
                                    IsStkSplit = allS(isSplit)
                                ElseIf allS(isSplit).IndexOf("午") <> -1 OrElse allS(isSplit).ToUpper.IndexOf("M") <> -1 Then
                                    stkSplitTime = allS(isSplit)
                                End If
                            Next
                            Dim splitArray As String() = Split(IsStkSplit, ":")
                            ' With no colon token, IsStkSplit is empty, so its only part is empty
                            ' and the conversion to Integer throws. The Catch logs this, and the
                            ' raw field is used below.
                            Dim HoursCnt As Integer = splitArray(0)

                            ' Only the exact markers PM and 下午 shift the hour, and hour 12 is
                            ' never shifted, so 12:15 PM stays 12:15.
                            If stkSplitTime = "PM" OrElse stkSplitTime = "下午" Then
                                If HoursCnt <> 12 Then
                                    HoursCnt = HoursCnt + 12
                                    IsStkSplit = HoursCnt & IsStkSplit.Substring(IsStkSplit.IndexOf(":"))
                                End If
                            End If
                            If HoursCnt < 10 Then
                                IsStkSplit = "0" & IsStkSplit
                            End If
                        Catch ex As Exception
                            writeError("Stock split time - " & ex.Message, False)
                        End Try
                        If IsStkSplit = "" Then IsStkSplit = RecordFields(10)
                        OrdStatusTime = IsStkSplit

                        OrdStatus = RecordFields(11)
                        ExtStatus = RecordFields(12)
                        Popup = RecordFields(13)
                        ToolTips = RecordFields(14)
                        BuyPower = RecordFields(15)
                        StaffID = RecordFields(16)
                        UserID = RecordFields(17)
                        OrdActNo = OrdStatusTime
                        UpdatedDatetime = RecordFields(18)

                        SoonToExpire = RecordFields(19)
                        BlockedQty = RecordFields(20)
                        OpenClose = RecordFields(21)
                        OrdExchPrice = RecordFields(22)
                        OrdBrokerID = RecordFields(23)
                        OrdQtyMatched = RecordFields(24)

                        ' This pass uses only records whose broker ID matches brokerID. The CC
                        ' pass below does not check the broker.
                        If brokerID = OrdBrokerID Then
                            ' TranQty is a string compared with a number, so VB converts it.
                            ' Records with zero or negative traded quantity are skipped. A
                            ' non-numeric value raises an exception and ends the pass.
                            If TranQty <= 0 Then Continue For

                            ' A non-super user keeps a record only if its account is found in
                            ' SATScAct or the record was entered by this user. Super users keep
                            ' every record.
                            If SATSuserType <> USER_SUPER AndAlso _
                            IsNothing(SATScAct.getAccount(Acct)) AndAlso _
                            UserID <> SATSUserID Then Continue For

                            Dim tempStr As String = ""
                            ' Of the parsed fields, only these reach the collection, with an empty
                            ' string as the sixth argument.
                            stockOrders.UpdateStatus(TranQty, OrdSide, TranActNo, BlockedQty, OrdQty, tempStr, TranPrice, ExtStatus, OrdStatus, Popup)
                        End If
                    Next
                    ' After the loop, i is one step past the last block's start. With 50 elements,
                    ' i is 50 and index 47 is read, which is field 22 of the last record; it
                    ' becomes the resume index for the next call.
                    localCurrIndex = AryRecord(i - 3)

                End While
                ' Cleared here once the loop ends on an empty reply.
                fMain.updateSTKBlocked = False

            Catch ex As Exception
                writeError("RecoverStkOrders failed : [" + ex.Message + "]", False)
            End Try
        End If

        If isDDETradeLogin = True AndAlso haveStock = True AndAlso Not SATSUserID = "" Then
            Try
                Dim localCurrIndexCC, localMaxIndexCC As Integer
                Dim TempResultCC As String

                localCurrIndexCC = 0 : localMaxIndexCC = 0
                fMain.updateSTKBlocked = True
                ' The CC pass repeats the stock pass against a separate service and collection,
                ' using 31-field records.
                stockCCOrders = New clsStkOrders

                While True
                    TempResultCC = DDESws.SATS_CCOG_M_RecoverAllOrdersWithShortSell( _
                    SATSUserID, SATSuserType, localCurrIndexCC)

                    If TempResultCC.Length = 0 Then Exit While
                    TempResultCC = TempResultCC.Replace(DELIMITER, Chr(4))

                    Dim AryRecordCC As String() = TempResultCC.Split(Chr(4))
                    'each splitted record will be executed here
                    Dim i As Integer = 0
                    ' Records are 31 elements wide. Besides fields 0 to 24, only field 30, the
                    ' CCASS code, is read.
                    For i = 0 To AryRecordCC.Length - 1 Step 31
                        Dim tempString As New StringBuilder()
                        Dim RecordFieldsCC(30) As String
                        Array.Copy(AryRecordCC, i, RecordFieldsCC, 0, 31)
                        If UBound(RecordFieldsCC) < 30 Then Exit For

                        '0-TR Actno
                        '1-QTY Matched 成交股數 #,##0
                        '2-Side 買賣方向 B/S
                        '3-TR code
                        '4-Account No
                        '6-TR Time
                        '7-TR Price 成交價 #,##0.00#
                        '8-Order No
                        '9-Order Qty
                        '10-Order Status Time
                        '11-Order Status
                        '12-Ext Status
                        '13-When to display popup
                        '14-Tool tips
                        '15-Buy Power 買入力指數[0]
                        '16-Input staff ID null
                        '17-User ID of the inputted staff
                        '18-Updated Datetime
                        '20040420 "S"
                        '20041019 Newly added field - blocked qty
                        '20050131 Newly added field - CCass code

                        Dim OrdActNo, OrdQty, OrdSide, Acct, OrdNo, OrdStatus As String
                        Dim ExtStatus, Popup, ToolTips As String
                        Dim TranActNo, TranQty, TranPrice, TranTime, OpenClose As String
                        Dim OrdQtyMatched, StockCode, BuyPower, BlockedQty, OrdBrokerID, OrdExchPrice As String
                        Dim IsStkSplit, stkSplitTime As String
                        Dim ccassCode, origCode As String
                        Dim OrdStatusTime, StaffID, UserID, UpdatedDatetime, SoonToExpire As String

                        TranActNo = RecordFieldsCC(0)
                        TranQty = RecordFieldsCC(1)
                        OrdSide = RecordFieldsCC(2)
                        StockCode = RecordFieldsCC(3)
                        Acct = RecordFieldsCC(4)
                        origCode = RecordFieldsCC(5)
                        ' Object.Equals lets a Nothing lookup result compare as unequal. When the
                        ' code's market is ASZR, .SZ is appended.
                        If Object.Equals(ccStockMarketLUT(origCode), DB_MARKET_SHENZHEN) Then
                            origCode &= ".SZ"
                        End If

                        TranTime = RecordFieldsCC(6)
                        TranPrice = RecordFieldsCC(7)
                        OrdNo = RecordFieldsCC(8)
                        OrdQty = RecordFieldsCC(9)
                        IsStkSplit = "" : stkSplitTime = ""

                        ' Same time conversion as the stock pass, with the same fallback to the
                        ' raw field.
                        Try
                            Dim allS As String() = Split(RecordFieldsCC(10), " ")
                            Dim isSplit As Integer = 0
                            For isSplit = 0 To allS.Length - 1
                                If allS(isSplit).IndexOf(":") <> -1 Then
                                    IsStkSplit = allS(isSplit)
                                ElseIf allS(isSplit).IndexOf("午") <> -1 OrElse allS(isSplit).ToUpper.IndexOf("M") <> -1 Then
                                    stkSplitTime = allS(isSplit)
                                End If
                            Next
                            Dim splitArray As String() = Split(IsStkSplit, ":")
                            Dim HoursCnt As Integer = splitArray(0)

                            If stkSplitTime = "PM" OrElse stkSplitTime = "下午" Then
                                If HoursCnt <> 12 Then
                                    HoursCnt = HoursCnt + 12
                                    IsStkSplit = HoursCnt & IsStkSplit.Substring(IsStkSplit.IndexOf(":"))
                                End If
                            End If
                            If HoursCnt < 10 Then
                                IsStkSplit = "0" & IsStkSplit
                            End If
                        Catch ex As Exception
                            writeError("Stock split time - " & ex.Message, False)
                        End Try
                        If IsStkSplit = "" Then IsStkSplit = RecordFieldsCC(10)
                        OrdStatusTime = IsStkSplit

                        OrdStatus = RecordFieldsCC(11)
                        ExtStatus = RecordFieldsCC(12)
                        Popup = RecordFieldsCC(13)
                        ToolTips = RecordFieldsCC(14)
                        BuyPower = RecordFieldsCC(15)
                        StaffID = RecordFieldsCC(16)
                        UserID = RecordFieldsCC(17)
                        OrdActNo = OrdStatusTime
                        UpdatedDatetime = RecordFieldsCC(18)

                        SoonToExpire = RecordFieldsCC(19)
                        BlockedQty = RecordFieldsCC(20)
                        OpenClose = RecordFieldsCC(21)
                        OrdExchPrice = RecordFieldsCC(22)
                        OrdBrokerID = RecordFieldsCC(23)
                        OrdQtyMatched = RecordFieldsCC(24)
                        ccassCode = RecordFieldsCC(30)

                        ' There is no broker check here, unlike the stock pass; the quantity and
                        ' account filters are the same.
                        If TranQty <= 0 Then Continue For

                        If SATSuserType <> USER_SUPER AndAlso _
                        IsNothing(SATScAct.getAccount(Acct)) AndAlso _
                        UserID <> SATSUserID Then Continue For

                        Dim tempStr As String = ""

                        stockCCOrders.UpdateStatus(TranQty, OrdSide, TranActNo, BlockedQty, OrdQty, tempStr, TranPrice, ExtStatus, OrdStatus, Popup)

                    Next
                    ' This again reads field 22 of the last record: with 62 elements, i ends at 62
                    ' and index 53 is read.
                    localCurrIndexCC = AryRecordCC(i - 9)

                End While
                fMain.updateSTKBlocked = False

            Catch ex As Exception
                writeError("REcoverStkOrder (CC) failed : [" + ex.Message + "]", False)
                ' This Catch also clears the blocked flag, so a failure in the CC pass does not
                ' leave it set.
                fMain.updateSTKBlocked = False
            End Try
        End If
    End Sub

End Module
