' Holds the watch-list, spreadsheet-launch, clock and re-subscription handlers of the main form.
' The four product list controls (stock, torriTo options, stock options, foreign futures) are
' driven from here: saveList writes their saved lists to a text file, and the monitor, unmonitor
' and recover methods pass those same lists back to the controls. Methods that may be called off
' the UI thread re-invoke themselves through Invoke before they touch any control. The connection
' timer asks startWDSRecover for each ADV feed, and RecoverByFeeder resends every stored key with
' its field-ID set. synSystemTime swaps the thread culture while it compares server time with UTC,
' and restores it in Finally.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.Globalization

Imports C1.Win.C1FlexGrid
Imports CollapsiblePanel

Imports Microsoft.Win32

Imports System.Collections.BitArray

Imports com.excelrt



Partial Public Class frmMain
    Inherits frmTransparentMoveResize
    Implements iSetText
    Implements iRequester

#Region " Windows Form Designer generated code "

#End Region

    ' related function : newList, openList, saveList, mnuSaveAsList_Click ,mnuSaveList_Click
    ' Returns whether the lists were saved.
    Public Function saveList(ByVal Filename As String) As Boolean
        ' Any exception, including failure to create the file, shows a warning and is logged;
        ' control then leaves the Try and the function returns the default False, so callers only
        ' report success on True.
        Try
            ' FileMode.Create truncates an existing file, so each save replaces the whole list
            ' file rather than appending to it.
            Dim afs As FileStream = New FileStream(Filename, FileMode.Create)
            Dim astreamWriter As StreamWriter = New StreamWriter(afs)
            If Not afs Is Nothing Then
                astreamWriter = New StreamWriter(afs)
                Dim line As String = ""
                Dim i As Integer
                Dim j As Integer
                Dim k As Integer

                ' Each list becomes one line "name=item1<D>item2", where <D> is
                ' modConst.DELIMITER; items "5" and "700" give "defineListStock=5<D>700". The key
                ' names and line order are stock, stock options, torriTo, foreign futures.
                line = "defineListStock="
                For i = 0 To defineListStock.Count - 1
                    line = line & defineListStock.Item(i) & modConst.DELIMITER
                Next
                ' The trailing delimiter is trimmed only when at least one item was appended; an
                ' empty list writes just "defineListStock=" with nothing to remove.
                If (defineListStock.Count > 0) Then
                    line = line.Remove(line.Length - modConst.DELIMITER.Length, modConst.DELIMITER.Length)
                End If
                astreamWriter.WriteLine(line)

                line = "defineListStockOptions="
                For j = 0 To defineListStockOptions.Count - 1
                    line = line & defineListStockOptions.Item(j) & modConst.DELIMITER
                Next
                If (defineListStockOptions.Count > 0) Then
                    line = line.Remove(line.Length - modConst.DELIMITER.Length, modConst.DELIMITER.Length)
                End If
                astreamWriter.WriteLine(line)

                ' This key pairs with defineListLocatorriTo, the list the torriTo options control
                ' is monitored and re-subscribed with elsewhere in this class.
                line = "defineListLocatorriTo="
                For k = 0 To defineListLocatorriTo.Count - 1
                    line = line & defineListLocatorriTo.Item(k) & modConst.DELIMITER
                Next
                If (defineListLocatorriTo.Count > 0) Then
                    line = line.Remove(line.Length - modConst.DELIMITER.Length, modConst.DELIMITER.Length)
                End If
                astreamWriter.WriteLine(line)

                line = "defineListForeignFutures="
                For i = 0 To defineListForeignFutures.Count - 1
                    line = line & defineListForeignFutures.Item(i) & modConst.DELIMITER
                Next
                If (defineListForeignFutures.Count > 0) Then
                    line = line.Remove(line.Length - modConst.DELIMITER.Length, modConst.DELIMITER.Length)
                End If
                astreamWriter.WriteLine(line)

                ' isSaved and the True result are reached only after Flush and Close succeed; a
                ' write failure jumps to Catch and leaves isSaved as it was.
                astreamWriter.Flush()
                astreamWriter.Close()
                isSaved = True
                Return True
            End If
        Catch ex As Exception
            Msgbox(Nothing, "Save file Error.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            writeError("frmMain - saveList: " & ex.Message, False)
        End Try
    End Function

    Private Sub newExcelFile()
        Try
            ' Workbook creation runs under SystemCulture; the thread is switched to
            ' InvariantCulture before Excel is made visible, and it stays invariant after this
            ' method returns.
            Thread.CurrentThread.CurrentCulture = SystemCulture

            Dim xlApp As New Excel.Application
            Dim xl As Excel.Workbook = xlApp.Workbooks.Add
            Dim ws As Excel.Worksheet = CType(xl.Worksheets(1), Excel.Worksheet)

            xlApp.Caption = "Cyrirel Securities DDE Server"
            ' A missing worksheet only shows the prompt; execution still goes on to reset the
            ' culture and show the Excel window.
            If (ws Is Nothing) Then
                Msgbox(Nothing, "You must have Microsoft Excel installed to run this function.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
            xlApp.Visible = True
        Catch ex As Exception
            Msgbox(Nothing, "You must have Microsoft Excel installed to run this function.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            writeError("frmMain - newExcelFile: " & ex.Message, False)
        End Try
    End Sub

    Private Sub newCalcFile()
        Dim desktop As Object
        Dim document As Object
        Dim noArgs() As Object
        Try
            ' Late-bound COM: the service manager creates the Desktop, which opens a blank
            ' spreadsheet from the private:factory/scalc URL with no load arguments. Any failure,
            ' such as the ProgID not being registered, lands in Catch.
            desktop = CreateObject("com.sun.star.ServiceManager").createInstance("com.sun.star.frame.Desktop")
            noArgs = New Object() {}
            document = desktop.loadComponentFromURL( _
                "private:factory/scalc", "_blank", 0, noArgs)
        Catch ex As Exception
            Msgbox(Nothing, "You must have Open Office Calc installed to run this function.", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            writeError("frmMain - newCalcFile: " & ex.Message, False)
        End Try
    End Sub

    Private Sub minimizeForm()
        ' The minimize window is created once and reused; the main form is hidden rather than
        ' closed, so its lists and subscriptions stay alive.
        If IsNothing(fMin) Then
            fMin = New frmMinimize
        End If
        fMin.Show()
        fMain.Hide()
    End Sub

    Private Sub setting()
        fSetting.Show()
        ' TopMost is set after Show so the settings window stays above the main form.
        fSetting.TopMost = True
        fSetting.BringToFront()
    End Sub

    Private Sub setClock()
        Try
            ' Errors from the sync are swallowed here; synSystemTime also logs its own exceptions.
            synSystemTime(True)
        Catch ex As Exception
        End Try
    End Sub

#Region "Re-scubscribe Process"
    ''' <summary>
    ''' Asks each of the four list controls to refresh its own list; no product flag is checked
    ''' here.
    ''' </summary>
    Public Sub refreshAllList()
        ctlStock.refreshList()
        cttorriToOptions.refreshList()
        ctlStockOptions.refreshList()
        ctlForeignFutures.refreshList()
    End Sub

#End Region

    '******************************************************************
    'STOCKADV, STOCKOPTADV, LFUTADV, FFUTADV re-subscribe
    '******************************************************************
    ' request id control

    Private Delegate Sub RecoverByFeederDelegate(ByVal feeder As String)
    ''' <summary>
    ''' Callable from any thread: it re-invokes itself synchronously on the UI thread, then the
    ''' feeder name picks the recovery. Exchange feeds re-subscribe the list control whose product
    ''' flag is set, using its saved list. The ADV cases resend every stored key with its field-ID
    ''' set, but only while isDDETradeLogin is True. A name that matches no case does nothing.
    ''' </summary>
    Public Sub RecoverByFeeder(ByVal feeder As String)
        If Me.InvokeRequired Then
            Dim d As New RecoverByFeederDelegate(AddressOf RecoverByFeeder)
            Me.Invoke(d, New Object() {feeder})
        Else
            Select Case feeder
                Case HKFEFeed
                    If haveTorriTo Then
                        cttorriToOptions.ResubscribeAllList(defineListLocatorriTo)
                    End If

                Case SEHKFeed
                    If haveStock Then
                        ctlStock.ResubscribeAllList(defineListStock)
                    End If

                ' PATS and SIMEX both feed the foreign futures list, so losing either one
                ' re-subscribes the same list.
                Case PATSFeeder, SIMEXFeeder
                    If haveFFutures Then
                        ctlForeignFutures.ResubscribeAllList(defineListForeignFutures)
                    End If

                Case StockOptionAlias
                    If haveOptions Then
                        ctlStockOptions.ResubscribeAllList(defineListStockOptions)
                    End If

                Case STKADV
                    If isDDETradeLogin Then
                        ' Each key in the string collection is re-subscribed on its own with the
                        ' same field-ID set; an empty collection sends nothing.
                        Dim enumerator As Collections.Specialized.StringEnumerator
                        enumerator = requestSTKKeys.GetEnumerator
                        While enumerator.MoveNext
                            cDCr.Resubscribe(Me, STKADV, enumerator.Current, requestingSTKFIDs)
                        End While
                    End If
                ' STKADVCC reuses the stock keys and field IDs of STKADV, so both feeds carry the
                ' same instruments.
                Case STKADVCC
                    If isDDETradeLogin Then
                        Dim enumerator As Collections.Specialized.StringEnumerator
                        enumerator = requestSTKKeys.GetEnumerator
                        While enumerator.MoveNext
                            cDCr.Resubscribe(Me, STKADVCC, enumerator.Current, requestingSTKFIDs)
                        End While
                    End If
                Case FUTADV
                    If isDDETradeLogin Then
                        Dim enumerator As Collections.Specialized.StringEnumerator
                        enumerator = requestFUTKeys.GetEnumerator
                        While enumerator.MoveNext
                            cDCr.Resubscribe(Me, FUTADV, enumerator.Current, requestingFUTFIDs)
                        End While
                    End If
                ' FUTADVGAME shares the futures keys and field IDs with FUTADV. The timer picks
                ' one of the two through TORRITO_Test_Server.
                Case FUTADVGAME
                    If isDDETradeLogin Then
                        Dim enumerator As Collections.Specialized.StringEnumerator
                        enumerator = requestFUTKeys.GetEnumerator
                        While enumerator.MoveNext
                            cDCr.Resubscribe(Me, FUTADVGAME, enumerator.Current, requestingFUTFIDs)
                        End While
                    End If
                ' Foreign futures ADV keys are resent with requestingFFFIDs.
                Case FFADV
                    If isDDETradeLogin Then
                        Dim enumerator As Collections.Specialized.StringEnumerator
                        enumerator = requestFFKeys.GetEnumerator
                        While enumerator.MoveNext
                            cDCr.Resubscribe(Me, FFADV, enumerator.Current, requestingFFFIDs)
                        End While
                    End If
                ' Option keys use requestingOPTIDs, not a FIDs-named set like the other feeds.
                Case OPTADV
                    If isDDETradeLogin Then
                        Dim enumerator As Collections.Specialized.StringEnumerator
                        enumerator = requestOPTKeys.GetEnumerator
                        While enumerator.MoveNext
                            cDCr.Resubscribe(Me, OPTADV, enumerator.Current, requestingOPTIDs)
                        End While
                    End If
            End Select
        End If
    End Sub
    Private Delegate Sub monitorListDelegate()
    ''' <summary>
    ''' Marshals to the UI thread the same way, then starts monitoring only for the products whose
    ''' have-flag is set, each with its saved list.
    ''' </summary>
    Public Sub monitorAllList()
        If Me.InvokeRequired Then
            Dim d As New monitorListDelegate(AddressOf monitorAllList)
            Me.Invoke(d)
        Else
            If haveStock Then
                ctlStock.monitorAllList(defineListStock)
            End If
            If haveTorriTo Then
                cttorriToOptions.monitorAllList(defineListLocatorriTo)
            End If
            If haveOptions Then
                ctlStockOptions.monitorAllList(defineListStockOptions)
            End If
            If haveFFutures Then
                ctlForeignFutures.monitorAllList(defineListForeignFutures)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Unlike monitorAllList, this checks no product flags, so all four controls receive their
    ''' lists. It reuses monitorListDelegate because the signatures match.
    ''' </summary>
    Public Sub unMonitorAllList()
        If Me.InvokeRequired Then
            Dim d As New monitorListDelegate(AddressOf unMonitorAllList)
            Me.Invoke(d)
        Else
            ctlStock.unMonitorAllList(defineListStock)
            cttorriToOptions.unMonitorAllList(defineListLocatorriTo)
            ctlStockOptions.unMonitorAllList(defineListStockOptions)
            ctlForeignFutures.unMonitorAllList(defineListForeignFutures)
        End If
    End Sub

    ' scrubscribe
    Private Delegate Sub MonByCodeDele(ByVal code As String, ByVal product As ProductType)
    ''' <summary>
    ''' Routes a single code to the list control for its product on the UI thread; a ProductType
    ''' outside the four cases is ignored.
    ''' </summary>
    Friend Sub MonitorByCode(ByVal code As String, ByVal product As ProductType)
        If Me.InvokeRequired Then
            Dim d As New MonByCodeDele(AddressOf MonitorByCode)
            Me.Invoke(d, New Object() {code, product})
        Else
            Select Case product
                Case ProductType.STOCK
                    ctlStock.AddCode(code)
                Case ProductType.TORRITO
                    cttorriToOptions.AddCode(code)
                Case ProductType.FFUTURES
                    ctlForeignFutures.AddCode(code)
                Case ProductType.STOCKOPTIONS
                    ctlStockOptions.AddCode(code)
            End Select
        End If
    End Sub

    ' unscrubscribe
    Private Delegate Sub UnmonByCodeDele(ByVal code As String, ByVal product As ProductType)
    ''' <summary>
    ''' Mirror of MonitorByCode: removes the code from the matching control, and other product types
    ''' are ignored.
    ''' </summary>
    Friend Sub UnmonitorByCode(ByVal code As String, ByVal product As ProductType)
        If Me.InvokeRequired Then
            Dim d As New UnmonByCodeDele(AddressOf UnmonitorByCode)
            Me.Invoke(d, New Object() {code, product})
        Else
            Select Case product
                Case ProductType.STOCK
                    ctlStock.RemoveCode(code)
                Case ProductType.TORRITO
                    cttorriToOptions.RemoveCode(code)
                Case ProductType.FFUTURES
                    ctlForeignFutures.RemoveCode(code)
                Case ProductType.STOCKOPTIONS
                    ctlStockOptions.RemoveCode(code)
            End Select
        End If
    End Sub




    ''' <summary>
    ''' Pushes each connection flag to cDCr2dde as a "System" item holding "connected" or
    ''' "disconnected"; with isWSConnected False, W_Status receives "disconnected". The first five
    ''' items read the *WDSconnected/PMP/WS flags, the last five the per-exchange flags.
    ''' </summary>
    Private Sub InitConnectionStatus()
        cDCr2dde.StatusCallBack(Nothing, "System", "W_Status", CStr(IIf(isWSConnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "SO_Status", CStr(IIf(isSTKWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "LFO_Status", CStr(IIf(isFUTWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "FFO_Status", CStr(IIf(isFFWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "OPO_Status", CStr(IIf(isOPTPMPconnected, "connected", "disconnected")))

        cDCr2dde.StatusCallBack(Nothing, "System", "S_Status", CStr(IIf(isSEHKWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "H_Status", CStr(IIf(isHKFEWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "P_Status", CStr(IIf(isPATSWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "X_Status", CStr(IIf(isSIMEXWDSconnected, "connected", "disconnected")))
        cDCr2dde.StatusCallBack(Nothing, "System", "OP_Status", CStr(IIf(isOptionConnected, "connected", "disconnected")))

    End Sub

    ''' <summary>
    ''' When the tab page gets focus, it is moved on to the next tab-stop control after the list
    ''' control's code box, wrapping around if needed.
    ''' </summary>
    Private Sub tpFuturesOptions_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpFuturesOptions.GotFocus
        tpFuturesOptions.SelectNextControl(cttorriToOptions.txtCode, True, True, False, True)
    End Sub

    Private Sub tpForeignFutures_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpForeignFutures.GotFocus
        tpForeignFutures.SelectNextControl(ctlForeignFutures.txtCode, True, True, False, True)
    End Sub

    Private Sub tpStockOptions_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpStockOptions.GotFocus
        tpStockOptions.SelectNextControl(ctlStockOptions.txtCode, True, True, False, True)
    End Sub

    ''' <summary>
    ''' Switching tabs counts as user activity and extends the session.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        ExtendSession()
    End Sub

    Private Sub mnuNewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewList.Click
        newList()
    End Sub

    Private Sub mnuLoadList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadList.Click
        openList()
    End Sub

    ''' <summary>
    ''' Save As calls the parameterless saveList overload rather than the path-taking one above.
    ''' </summary>
    Private Sub mnuSaveAsList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAsList.Click
        saveList()
    End Sub

    Private Sub mnuSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveList.Click
        ' An empty CurrOpenFile means no list file was opened, so the save goes to
        ' CONFIG\DEFINE.DAT under the startup folder. The success message shows only the last path
        ' segment: "C:\lists\my.dat" is split on "\" and shows "my.dat". On failure saveList has
        ' already shown its own warning.
        If CurrOpenFile <> "" Then ' open form default 'DEFINE.DAT'
            If saveList(CurrOpenFile) Then
                Msgbox(Me, "File: " & CurrOpenFile.Split("\"c)(CurrOpenFile.Split("\"c).Length - 1) & " Saved Successful.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        Else
            If saveList(Application.StartupPath & "\CONFIG\DEFINE.DAT") Then
                Msgbox(Me, "Default File: DEFINE.DAT Saved Successful.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        End If

    End Sub

    Private Sub mnuNewExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewExcel.Click
        newExcelFile()
    End Sub

    Private Sub mnuNewCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewCalc.Click
        newCalcFile()
    End Sub

    Private Sub btnMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click
        minimizeForm()
    End Sub

    Private Sub mnuSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetting.Click
        setting()
    End Sub

    Private Sub mnuClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClock.Click
        setClock()
    End Sub


    ''' <summary>
    ''' On each tick, recovery starts for stock ADV, stock ADVCC, exactly one futures feed and
    ''' foreign futures ADV; OPTADV is not started from this timer.
    ''' </summary>
    Private Sub tmrCheckConnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCheckConnect.Tick
        Call startWDSRecover(STKADV)
        Call startWDSRecover(STKADVCC)

        If TORRITO_Test_Server Then
            Call startWDSRecover(FUTADVGAME)
        Else
            Call startWDSRecover(FUTADV)
        End If

        Call startWDSRecover(FFADV)
    End Sub

    '*******************************************************
    'Procedure:     synSystemTime
    'Purpose:       synchronise the system time
    'Output:        None
    'Return:        None
    '*******************************************************
    Private Sub synSystemTime(ByVal popupWhenNoDifferent As Boolean)
        ' popupWhenNoDifferent is not read in this method; the prompt depends only on the computed
        ' difference.
        Dim enUS As CultureInfo

        Dim rm As System.Resources.ResourceManager
        Dim string7, string8 As String

        Dim result As DialogResult

        Dim datetime2 As DateTime
        Dim curculture As Globalization.CultureInfo

        Try
            ' A custom en-US culture with a 24-hour full pattern is set on the thread before the
            ' resources are read and before CDate parses. setUICulture(langCode) then reapplies
            ' the application's language on top.
            enUS = New System.Globalization.CultureInfo("en-US")
            enUS.DateTimeFormat.FullDateTimePattern = "M/d/yyyy HH:mm:ss tt"
            enUS.DateTimeFormat.ShortDatePattern = "M/d/yyyy"

            Thread.CurrentThread.CurrentCulture = enUS
            Thread.CurrentThread.CurrentUICulture = enUS
            setUICulture(langCode)

            ' Reads the txtSynTime1/txtSynTime2 texts from frmMain's resources, resolved under the
            ' UI culture set just above.
            rm = New System.Resources.ResourceManager(GetType(frmMain))

            ' The server time string is parsed first with the exact invariant pattern "M/d/yyyy
            ' h:mm:ss tt". If it does not match, CDate parses it with the current thread culture,
            ' which is the en-US culture set above.
            string8 = DDESws.FATS_SynTime

            Try
                datetime2 = DateTime.ParseExact(string8, "M/d/yyyy h:mm:ss tt", CultureInfo.InvariantCulture)
            Catch ex As Exception
                datetime2 = CDate(string8)
            End Try

            ' Whole seconds from the server time to DateTime.UtcNow; a server time of 10:00:00
            ' against UTC 10:00:03 gives "3". Any non-"0" result, negative ones included, triggers
            ' the prompt.
            string7 = CStr(DateDiff(DateInterval.Second, datetime2, DateTime.UtcNow, _
               FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

            If string7 <> "0" Then
                result = Msgbox(Nothing, rm.GetString("txtSynTime1") & string7 & "s ! " & rm.GetString("txtSynTime2") & " ?", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                If result = Windows.Forms.DialogResult.Yes Then ' yes
                    ' The server time is read and parsed again after the user answers, so the
                    ' clock is set from a fresh reading rather than the one compared above. One
                    ' second is added before SetWindowsClock applies it.
                    string8 = DDESws.FATS_SynTime
                    Try
                        datetime2 = DateTime.ParseExact(string8, "M/d/yyyy h:mm:ss tt", CultureInfo.InvariantCulture)
                    Catch ex As Exception
                        datetime2 = CDate(string8)
                    End Try

                    datetime2 = datetime2.AddSeconds(1)
                    SetWindowsClock(datetime2)

                Else ' no
                End If
            End If

            ' The clock window is shown whether or not there was a difference and whatever the
            ' user chose.
            fClock.TopMost = True
            fClock.Show()
        Catch ex As Exception
            writeError("frmMain - synSystemTime: " & ex.Message, False)
        Finally
            ' Finally runs on success and on error, leaving the thread on en-US cultures. Its
            ' FullDateTimePattern has no "tt", unlike the one set at entry, and
            ' setUICulture(langCode) is applied again.
            curculture = New System.Globalization.CultureInfo("en-US")
            curculture.DateTimeFormat.FullDateTimePattern = "M/d/yyyy HH:mm:ss"
            curculture.DateTimeFormat.ShortDatePattern = "M/d/yyyy"

            Thread.CurrentThread.CurrentCulture = curculture
            Thread.CurrentThread.CurrentUICulture = curculture
            setUICulture(langCode)
        End Try

    End Sub

End Class
