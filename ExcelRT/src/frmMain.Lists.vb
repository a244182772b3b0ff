' Manages the form's watch lists and related chrome: hover colours on the toolbar buttons, a timer
' that replays buffered market updates, resizing when the icon panel folds, and creating, loading
' and saving the four contract lists. A list file holds lines of the form key=codes, with codes
' joined by DELIMITER. Loading checks each code with isTradableCode and the per-list limits,
' builds all four lists in locals, then swaps them into the defineList fields between
' unMonitorAllList and monitorAllList. Each path ends in refreshAllList. isSaved tracks unsaved
' edits, and CurrOpenFile records the last file opened.
Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text
Imports System.Timers

Partial Public Class frmMain
    Inherits frmTransparentMoveResize
    Implements iSetText
    Implements iRequester

    ''' <summary>
    ''' Restores the resting colour when the pointer leaves. The settings and minimize buttons share
    ''' one yellow, while the clock button below uses its own colour.
    ''' </summary>
    Private Sub btnSetting_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetting.MouseLeave
        btnSetting.BackColor = COLOR_ICON_YELLOW_NOT_HIGHLIGHT
    End Sub

    Private Sub btnMinimize_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinimize.MouseLeave
        btnMinimize.BackColor = COLOR_ICON_YELLOW_NOT_HIGHLIGHT
    End Sub


    Private Sub btnClock_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClock.MouseLeave
        btnClock.BackColor = COLOR_ICON_CLOCK_NOT_HIGHLIGHT
    End Sub


    ' Every 100 ms: the order updates that updateCallback buffered while their market was blocked (during
    ' a recovery) are processed in their order of arrival, as updateCallback processes them, once that
    ' market is no longer blocked.
    Private Sub tmrRefresh_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrRefresh.Elapsed
        ' Each market has its own mutex, buffer and blocked flag, so a market still blocked does
        ' not hold up the others. They are drained in the fixed order STK, FUT, FF, OPT.
        resumeUpdateBuffer(muxUpdateSTKBuffer, updateSTKBuffer, updateSTKBlocked, AddressOf processSTKUpdate)
        resumeUpdateBuffer(muxUpdateFUTBuffer, updateFUTBuffer, updateFUTBlocked, AddressOf processFUTUpdate)
        resumeUpdateBuffer(muxUpdateFFBuffer, updateFFBuffer, updateFFBlocked, AddressOf processFFUpdate)
        resumeUpdateBuffer(muxUpdateOPTBuffer, updateOPTBuffer, updateOPTBlocked, AddressOf processOPTUpdate)
    End Sub

    ''' <summary>
    ''' blocked is ByRef, so the caller's flag field itself is tested after the mutex is taken, not
    ''' a copy made when the timer fired. process is the same handler that updateCallback uses for
    ''' that market.
    ''' </summary>
    Private Sub resumeUpdateBuffer(ByVal mux As Mutex, ByVal buffer As Specialized.StringCollection, ByRef blocked As Boolean, ByVal process As Action(Of String))
        ' The unlocked Count test is only a cheap early exit on idle ticks. An update buffered
        ' just after it is picked up on the next tick.
        If buffer.Count = 0 Then Exit Sub
        mux.WaitOne()
        Try
            ' While the market is still blocked, the buffer is left untouched and retried on the
            ' next tick.
            If Not blocked Then
                For Each value As String In buffer
                    process(value)
                Next
                ' Clear runs only after every entry has been processed. If process throws partway,
                ' Clear is skipped and the whole buffer, including entries already handled, stays
                ' for the next tick.
                buffer.Clear()
            End If
        Catch ex As Exception
            writeError("tmrRefresh_Elapsed - " & ex.Message, False)
        Finally
            ' Released in Finally so an exception cannot leave this market's mutex held, which
            ' would make the next tick's WaitOne wait forever.
            mux.ReleaseMutex()
        End Try
    End Sub

    Private Sub btnSATSConnected_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSATSConnected.MouseMove
        Dim objLangMgr As New ResourceManager(GetType(frmMain))

        ' Turning Enabled off and straight back on at every mouse move leaves the button enabled.
        ' The same pair appears in the FATS and OATS handlers below.
        btnSATSConnected.Enabled = False
        btnSATSConnected.Enabled = True
    End Sub

    Private Sub btnFATSConnected_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFATSConnected.MouseMove
        Dim objLangMgr As New ResourceManager(GetType(frmMain))

        btnFATSConnected.Enabled = False
        btnFATSConnected.Enabled = True
    End Sub

    Private Sub btnOATSConnected_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOATSConnected.MouseMove
        Dim objLangMgr As New ResourceManager(GetType(frmMain))

        btnOATSConnected.Enabled = False
        btnOATSConnected.Enabled = True
    End Sub

    Private Sub cplIconList_PanelStateChanged(ByVal sender As Object, ByVal e As Salamander.Windows.Forms.PanelEventArgs) Handles cplIconList.PanelStateChanged
        ' hideIconPanel mirrors the panel state as 1 for collapsed and 0 for expanded. The resize
        ' helpers then move everything by the panel's height.
        If e.PanelState = Salamander.Windows.Forms.PanelState.Collapsed Then
            hideIconPanel = 1
            collapseIconResize()
        Else
            hideIconPanel = 0
            expandIconResize()
        End If

    End Sub

    ''' <summary>
    ''' Shrinks the form and lifts the tab control by the icon panel's height. With a 40 px panel, a
    ''' 500 px form becomes 460 and a tab top of 80 becomes 40. expandIconResize is the exact
    ''' inverse, so the two must alternate, or the layout drifts by one panel height per extra call.
    ''' </summary>
    Private Sub collapseIconResize()
        Me.Height -= pnlIconList.Height
        tabMain.Top -= pnlIconList.Height
    End Sub

    Private Sub expandIconResize()
        Me.Height += pnlIconList.Height
        tabMain.Top += pnlIconList.Height
    End Sub

    Private Sub newList()
        Dim objLangMgr As New ResourceManager("ExcelRT.resLanguage", [Assembly].GetExecutingAssembly())

        Try
            ' The question appears only when there are unsaved changes. Any answer other than Yes,
            ' including the default second button, leaves the lists as they are.
            If isSaved = False Then
                If Msgbox(Me, objLangMgr.GetString("lsaveConfirmation"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Else
                    Exit Sub
                End If
            End If

            ' The codes are released before the lists are cleared, and the lists are cleared before
            ' refreshAllList so the grids redraw empty.
            unMonitorAllList()
            defineListStock.Clear()
            defineListStockOptions.Clear()
            defineListLocatorriTo.Clear()
            defineListForeignFutures.Clear()


            refreshAllList()
            ' An empty set of lists counts as saved, so a later newList or close does not ask
            ' again.
            isSaved = True
        Catch ex As Exception
            writeError("frmMain - newList: " & ex.Message, False)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a list file and replaces all four lists with its validated contents. The
    ''' fields are changed only after the whole file has been read without an exception. If the
    ''' dialog is cancelled, only the refresh in Finally runs.
    ''' </summary>
    Private Sub openList()
        Dim objReader As StreamReader
        Dim objStream As System.IO.Stream
        Dim strRead As String
        Dim intCount As Integer

        Dim temp() As String
        Dim k As Integer = 0
        Dim entry() As String
        Dim label As String
        Dim tempStock As ArrayList
        Dim tempStockOptions As ArrayList
        Dim tempLocatorriTo As ArrayList
        Dim tempForeignFutures As ArrayList

        Try
            If fioFileOpen.ShowDialog(Me) = DialogResult.OK Then
                objStream = fioFileOpen.OpenFile()
                If Not objStream Is Nothing Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    ' Set before parsing, so it names the chosen file even when the file later
                    ' proves corrupted.
                    CurrOpenFile = fioFileOpen.FileName     ' Fullname

                    objReader = New StreamReader(objStream)
                    strRead = objReader.ReadLine

                    Try
                        intCount = 0
                        Do While Not IsNothing(strRead)
                            ' Only entry(0) and entry(1) are read, so text after a second "=" is
                            ' dropped. A line with an unrecognised key is skipped. A line that is
                            ' exactly a known key with no "=" has no entry(1) and ends up in the
                            ' corrupted-file catch.
                            entry = Split(strRead, "=")
                            If entry(0) = "defineListStock" Then
                                intCount = 0
                                If entry(1).Length > 0 Then
                                    tempStock = New System.Collections.ArrayList
                                    label = entry(1)
                                    ' String.Split here takes a single character, while DELIMITER
                                    ' may be longer, as saveList's use of DELIMITER.Length allows.
                                    ' Mapping it to ChrW(4) first lets one-character Split
                                    ' separate the codes. For example, "A" & DELIMITER & "B"
                                    ' becomes "A" & ChrW(4) & "B" and then {"A", "B"}.
                                    label = label.Replace(DELIMITER, ChrW(4))
                                    temp = label.Split(ChrW(4))
                                    For k = 0 To temp.Length - 1
                                        ' The limit is checked before each code, and rejected
                                        ' codes never raise intCount. With maxStock 3 and five
                                        ' valid codes, three are kept, the message shows once at
                                        ' the fourth, and the rest of the line is dropped. When
                                        ' checkContractLimit is False, no limit applies.
                                        If intCount >= maxStock And checkContractLimit Then
                                            Msgbox(Nothing, "Only " & maxStock & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                            Exit For
                                        End If
                                        ' The second argument (1 stock, 2 stock options, 3 the
                                        ' LocatorriTo list, 4 foreign futures in the branches
                                        ' below) selects which kind of contract the code is
                                        ' checked as. Codes that fail are logged and skipped, not
                                        ' fatal.
                                        If Not isTradableCode(temp(k), 1) Then
                                            writeError("Contract: " & temp(k) & " is not available contract", False)
                                            Continue For
                                        End If
                                        tempStock.Add(temp(k))
                                        intCount += 1
                                    Next
                                Else
                                    ' A key present with an empty value yields an empty list, so
                                    ' that list is cleared on load.
                                    tempStock = New System.Collections.ArrayList
                                End If
                            ElseIf entry(0) = "defineListStockOptions" Then
                                intCount = 0
                                If entry(1).Length > 0 Then
                                    tempStockOptions = New System.Collections.ArrayList
                                    label = entry(1)
                                    label = label.Replace(DELIMITER, ChrW(4))
                                    temp = label.Split(ChrW(4))
                                    For k = 0 To temp.Length - 1
                                        If intCount >= maxStockOptions And checkContractLimit Then
                                            Msgbox(Nothing, "Only " & maxStockOptions & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                            Exit For
                                        End If
                                        If Not isTradableCode(temp(k), 2) Then
                                            writeError("Contract: " & temp(k) & " is not available contract", False)
                                            Continue For
                                        End If
                                        tempStockOptions.Add(temp(k))
                                        intCount += 1
                                    Next
                                Else
                                    tempStockOptions = New System.Collections.ArrayList
                                End If
                            ElseIf entry(0) = "defineListLocatorriTo" Then
                                intCount = 0
                                If entry(1).Length > 0 Then
                                    tempLocatorriTo = New System.Collections.ArrayList
                                    label = entry(1)
                                    label = label.Replace(DELIMITER, ChrW(4))
                                    temp = label.Split(ChrW(4))
                                    For k = 0 To temp.Length - 1
                                        If intCount >= maxFutures And checkContractLimit Then
                                            Msgbox(Nothing, "Only " & maxFutures & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                            Exit For
                                        End If
                                        ' The three index codes are accepted in this list even
                                        ' when isTradableCode rejects them. Every other code must
                                        ' pass the check.
                                        If Not isTradableCode(temp(k), 3) AndAlso Not (temp(k) = "HSI_INDEX" Or temp(k) = "HHI_INDEX") AndAlso temp(k) <> "VHS_INDEX" Then
                                            writeError("Contract: " & temp(k) & " is not available contract", False)
                                            Continue For
                                        End If
                                        tempLocatorriTo.Add(temp(k))
                                        intCount += 1
                                    Next
                                Else
                                    tempLocatorriTo = New System.Collections.ArrayList
                                End If
                            ElseIf entry(0) = "defineListForeignFutures" Then
                                intCount = 0
                                If entry(1).Length > 0 Then
                                    tempForeignFutures = New System.Collections.ArrayList
                                    label = entry(1)
                                    label = label.Replace(DELIMITER, ChrW(4))
                                    temp = label.Split(ChrW(4))
                                    For k = 0 To temp.Length - 1
                                        If intCount >= maxForeignFutures And checkContractLimit Then
                                            Msgbox(Nothing, "Only " & maxForeignFutures & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                            Exit For
                                        End If
                                        If Not isTradableCode(temp(k), 4) Then
                                            writeError("Contract: " & temp(k) & " is not available contract", False)
                                            Continue For
                                        End If
                                        tempForeignFutures.Add(temp(k))
                                        intCount += 1
                                    Next
                                Else
                                    tempForeignFutures = New System.Collections.ArrayList
                                End If
                            End If
                            ' A key that appears again later gets a fresh ArrayList, so only its
                            ' last line counts.
                            strRead = objReader.ReadLine
                        Loop
                        ' A key missing from the file yields an empty list, so opening such a file
                        ' clears that list instead of keeping the current one.
                        If IsNothing(tempStock) Then tempStock = New System.Collections.ArrayList
                        If IsNothing(tempStockOptions) Then tempStockOptions = New System.Collections.ArrayList
                        If IsNothing(tempLocatorriTo) Then tempLocatorriTo = New System.Collections.ArrayList
                        If IsNothing(tempForeignFutures) Then tempForeignFutures = New System.Collections.ArrayList

                        objReader.Close()
                        ' The old lists stay in the fields through unMonitorAllList, and the new
                        ' ones are in place before monitorAllList, so the order of these calls
                        ' around the assignments matters.
                        unMonitorAllList()
                        defineListStock = tempStock.Clone()
                        defineListStockOptions = tempStockOptions.Clone()
                        defineListLocatorriTo = tempLocatorriTo.Clone()
                        defineListForeignFutures = tempForeignFutures.Clone()
                        ' Stops the four field writes from being reordered past the start of
                        ' monitorAllList, for code that reads these fields on other threads.
                        Thread.MemoryBarrier()
                        monitorAllList()
                    Catch ex As Exception
                        objReader.Close()
                        ' Any exception while reading, validating or swapping lands here. The
                        ' catch does not rethrow, so the cursor reset and stream close below still
                        ' run.
                        Msgbox(Nothing, "Open file corrupted.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    End Try
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

                    objStream.Close()
                End If
            End If
        Catch ex As Exception
            writeError("frmMain - openList: " & ex.Message, False)
        Finally
            ' Runs on every path, including a cancelled dialog, so the grids always redraw from
            ' the current fields.
            refreshAllList()

        End Try
    End Sub


    ''' <summary>
    ''' Loads a named file without a dialog and reports the outcome as one of four strings: "File
    ''' Not Exists", "Open file corrupted.", "Success" or "Fail". Parsing, validation and the swap
    ''' follow the dialog version exactly, and limit messages still pop up. A corrupted file is
    ''' logged rather than shown.
    ''' </summary>
    Public Function openList(ByVal filename As String) As String
        Dim objReader As StreamReader
        Dim strRead As String
        Dim intCount As Integer

        Dim temp() As String
        Dim k As Integer = 0
        Dim entry() As String
        Dim label As String
        Dim tempStock As ArrayList
        Dim tempStockOptions As ArrayList
        Dim tempLocatorriTo As ArrayList
        Dim tempForeignFutures As ArrayList

        Try
            ' Checked before CurrOpenFile is touched, so a missing file leaves both it and the
            ' lists unchanged. The Finally refresh still runs after this early return.
            If Not File.Exists(filename) Then
                Return "File Not Exists"
            End If

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            CurrOpenFile = filename
            objReader = New StreamReader(filename)
            strRead = objReader.ReadLine

            Try
                intCount = 0
                Do While Not IsNothing(strRead)
                    entry = Split(strRead, "=")
                    If entry(0) = "defineListStock" Then
                        intCount = 0
                        If entry(1).Length > 0 Then
                            tempStock = New System.Collections.ArrayList
                            label = entry(1)
                            label = label.Replace(DELIMITER, ChrW(4))
                            temp = label.Split(ChrW(4))
                            For k = 0 To temp.Length - 1
                                If intCount >= maxStock And checkContractLimit Then
                                    Msgbox(Nothing, "Only " & maxStock & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                    Exit For
                                End If
                                If Not isTradableCode(temp(k), 1) Then
                                    writeError("Contract: " & temp(k) & " is not available contract", False)
                                    Continue For
                                End If
                                tempStock.Add(temp(k))
                                intCount += 1
                            Next
                        Else
                            tempStock = New System.Collections.ArrayList
                        End If
                    ElseIf entry(0) = "defineListStockOptions" Then
                        intCount = 0
                        If entry(1).Length > 0 Then
                            tempStockOptions = New System.Collections.ArrayList
                            label = entry(1)
                            label = label.Replace(DELIMITER, ChrW(4))
                            temp = label.Split(ChrW(4))
                            For k = 0 To temp.Length - 1
                                If intCount >= maxStockOptions And checkContractLimit Then
                                    Msgbox(Nothing, "Only " & maxStockOptions & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                    Exit For
                                End If
                                If Not isTradableCode(temp(k), 2) Then
                                    writeError("Contract: " & temp(k) & " is not available contract", False)
                                    Continue For
                                End If
                                tempStockOptions.Add(temp(k))
                                intCount += 1
                            Next
                        Else
                            tempStockOptions = New System.Collections.ArrayList
                        End If
                    ElseIf entry(0) = "defineListLocatorriTo" Then
                        intCount = 0
                        If entry(1).Length > 0 Then
                            tempLocatorriTo = New System.Collections.ArrayList
                            label = entry(1)
                            label = label.Replace(DELIMITER, ChrW(4))
                            temp = label.Split(ChrW(4))
                            For k = 0 To temp.Length - 1
                                If intCount >= maxFutures And checkContractLimit Then
                                    Msgbox(Nothing, "Only " & maxFutures & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                    Exit For
                                End If
                                If Not isTradableCode(temp(k), 3) AndAlso Not (temp(k) = "HSI_INDEX" Or temp(k) = "HHI_INDEX") AndAlso temp(k) <> "VHS_INDEX" Then
                                    writeError("Contract: " & temp(k) & " is not available contract", False)
                                    Continue For
                                End If
                                tempLocatorriTo.Add(temp(k))
                                intCount += 1
                            Next
                        Else
                            tempLocatorriTo = New System.Collections.ArrayList
                        End If
                    ElseIf entry(0) = "defineListForeignFutures" Then
                        intCount = 0
                        If entry(1).Length > 0 Then
                            tempForeignFutures = New System.Collections.ArrayList
                            label = entry(1)
                            label = label.Replace(DELIMITER, ChrW(4))
                            temp = label.Split(ChrW(4))
                            For k = 0 To temp.Length - 1
                                If intCount >= maxForeignFutures And checkContractLimit Then
                                    Msgbox(Nothing, "Only " & maxForeignFutures & " items in each list is allowed to add", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                                    Exit For
                                End If
                                If Not isTradableCode(temp(k), 4) Then
                                    writeError("Contract: " & temp(k) & " is not available contract", False)
                                    Continue For
                                End If
                                tempForeignFutures.Add(temp(k))
                                intCount += 1
                            Next
                        Else
                            tempForeignFutures = New System.Collections.ArrayList
                        End If
                    End If
                    strRead = objReader.ReadLine
                Loop
                If IsNothing(tempStock) Then tempStock = New System.Collections.ArrayList
                If IsNothing(tempStockOptions) Then tempStockOptions = New System.Collections.ArrayList
                If IsNothing(tempLocatorriTo) Then tempLocatorriTo = New System.Collections.ArrayList
                If IsNothing(tempForeignFutures) Then tempForeignFutures = New System.Collections.ArrayList

                objReader.Close()
                unMonitorAllList()
                defineListStock = tempStock.Clone()
                defineListStockOptions = tempStockOptions.Clone()
                defineListLocatorriTo = tempLocatorriTo.Clone()
                defineListForeignFutures = tempForeignFutures.Clone()
                Thread.MemoryBarrier()
                monitorAllList()
            Catch ex As Exception
                objReader.Close()
                writeError("frmMain - openList: Open file corrupted.", False)
                ' Returning from inside the inner Catch skips the cursor reset below, but the
                ' outer Finally still calls refreshAllList.
                Return "Open file corrupted."
            End Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return "Success"
        Catch ex As Exception
            writeError("frmMain - openList: " & ex.Message, False)
            ' Errors outside parsing, such as failing to open the reader, are logged and reported
            ' as "Fail" rather than as corruption.
            Return "Fail"
        Finally
            refreshAllList()

        End Try
    End Function


    ''' <summary>
    ''' Writes the four lists as four key=codes lines in the fixed order openList reads, then marks
    ''' the lists saved. Cancelling the dialog changes nothing, and CurrOpenFile is not updated. A
    ''' write error shows a message box and logs it, and isSaved then stays as it was.
    ''' </summary>
    Public Sub saveList()
        Dim objStream As System.IO.Stream
        Dim objWriter As StreamWriter
        Dim label As String
        Dim x As Integer

        Try
            If fioFileSave.ShowDialog(Me) = DialogResult.OK Then
                objStream = fioFileSave.OpenFile()
                If Not objStream Is Nothing Then
                    objWriter = New StreamWriter(objStream)

                    label = ""
                    ' The empty assignment above is overwritten at once. Each line starts with its
                    ' key and "=", followed by the codes each with DELIMITER appended.
                    label = "defineListStock="
                    For x = 0 To defineListStock.Count - 1
                        label &= defineListStock(x) & DELIMITER
                    Next
                    If defineListStock.Count > 0 Then
                        ' Removes only the final DELIMITER. The Count guard matters because an
                        ' empty list would otherwise cut into "defineListStock=". An empty list is
                        ' written as "defineListStock=", which openList reads back as an empty
                        ' list. {"A","B"} is written as "defineListStock=A" & DELIMITER & "B".
                        label = label.Remove(label.Length - DELIMITER.Length, DELIMITER.Length)
                    End If
                    objWriter.WriteLine(label)

                    label = "defineListStockOptions="
                    For x = 0 To defineListStockOptions.Count - 1
                        label &= defineListStockOptions(x) & DELIMITER
                    Next
                    If defineListStockOptions.Count > 0 Then
                        label = label.Remove(label.Length - DELIMITER.Length, DELIMITER.Length)
                    End If
                    objWriter.WriteLine(label)

                    label = "defineListLocatorriTo="
                    For x = 0 To defineListLocatorriTo.Count - 1
                        label &= defineListLocatorriTo(x) & DELIMITER
                    Next
                    If defineListLocatorriTo.Count > 0 Then
                        label = label.Remove(label.Length - DELIMITER.Length, DELIMITER.Length)
                    End If
                    objWriter.WriteLine(label)

                    label = "defineListForeignFutures="
                    For x = 0 To defineListForeignFutures.Count - 1
                        label &= defineListForeignFutures(x) & DELIMITER
                    Next
                    If defineListForeignFutures.Count > 0 Then
                        label = label.Remove(label.Length - DELIMITER.Length, DELIMITER.Length)
                    End If
                    objWriter.WriteLine(label)

                    objWriter.Flush()
                    objWriter.Close()
                    ' Set only after Flush and Close succeed, so a failed write still counts as
                    ' unsaved.
                    isSaved = True
                End If
            End If
        Catch ex As Exception
            Msgbox(Nothing, "Save file Error.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            writeError("frmMain - saveList: " & ex.Message, False)
        End Try
    End Sub


End Class
