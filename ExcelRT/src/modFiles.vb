' Loads and saves the program's settings, the stock grid's column widths and four contract lists
' as text files in the CONFIG folder beside the executable, and writes log files in the Log
' folder. getConfig and GetDefaultSymbolList read what setConfig writes: SETTING.CFG holds
' key=value lines, C1FGLAYOUT.CFG holds rows of DELIMITER-separated widths, and DEFINE.DAT holds
' one key=list line per contract category. When a read fails, that file is truncated to empty and
' a message box tells the user. Each weekday logger first calls CheckWeekdayReset, which under a
' lock runs the reset routines once when the weekday changes.
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports C1.Win.C1FlexGrid


Module modFiles

    ''' <summary>
    ''' Lock object for CheckWeekdayReset, so only one thread at a time compares currWeekday and
    ''' runs the log resets.
    ''' </summary>
    Private ioBusy As New Object

    ''' <summary>
    ''' Returns False only when an exception escapes both inner handlers, such as failing to create
    ''' the CONFIG folder or to open a file. A damaged file is reset instead and still yields True,
    ''' and values read before the bad line stay applied.
    ''' </summary>
    Public Function getConfig() As Boolean
        Try
            Dim intMajorVersion As Integer
            ' The folder must exist first, because FileStream with OpenOrCreate creates the file
            ' but not its directory.
            If IO.Directory.Exists(Application.StartupPath & "\CONFIG") = False Then
                IO.Directory.CreateDirectory(Application.StartupPath & "\CONFIG")
            End If
            ' OpenOrCreate gives an empty file on first run, so the loop reads nothing and only
            ' the defaults set below apply.
            Dim isFile As New FileStream(Application.StartupPath + "\CONFIG\" & "SETTING.CFG", FileMode.OpenOrCreate)
            Dim Reader As New StreamReader(isFile)

            ' Saved so that a BrokerID read from a file written under a different major version
            ' can be undone after the loop.
            Dim oldBrokerId As String = brokerID
            ' Defaults used when the file has no cyrirelBrokers line: ten entries, the last six
            ' empty.
            cyrirelBrokers = Split("6825,6835,6839,6829,,,,,,", ",")
            langCode = "zh-CHT"

            ' Only cyrirelBrokers, langCode and these three flags are reset before reading. Every
            ' other setting keeps the value it already held when its key is absent from the file.
            TORRITO_Test_Server = False
            PMP_Is_SSL = False
            PMP_CN = False

            Dim lnstring As String
            Dim strArr() As String
            Try
                lnstring = Reader.ReadLine
                While Not IsNothing(lnstring)
                    ' The line is split on every '=' and only the first two parts are used, so a
                    ' value containing '=' is cut off there. A line with no '=' makes strArr(1)
                    ' throw, which sends control to the reset handler. Keys are matched
                    ' case-sensitively.
                    strArr = Split(lnstring, "=")
                    If strArr(0).Equals("cyrirelBrokers") Then
                        ' Split on DELIMITER, matching how setConfig joins the array; the built-in
                        ' default above is split on commas instead.
                        cyrirelBrokers = Split(strArr(1), DELIMITER)
                    ElseIf strArr(0).Equals("DDE_App_Name") Then
                        DDE_App_Name = strArr(1)
                    ElseIf strArr(0).Equals("langCode") Then
                        langCode = strArr(1)
                    ElseIf strArr(0).Equals("spreadSheet") Then
                        spreadSheet = strArr(1)
                    ElseIf strArr(0).Equals("BrokerID") Then
                        brokerID = strArr(1)
                    ElseIf strArr(0).Equals("fMinTransparent") Then
                        fMinTransparent = strArr(1)
                    ElseIf strArr(0).Equals("hideIconPanel") Then
                        hideIconPanel = strArr(1)
                    ElseIf strArr(0).Equals("useKMB") Then
                        ' Boolean keys accept any integer text: exactly 1 means True and any other
                        ' number means False. Non-numeric text throws and resets the whole file.
                        If CInt(strArr(1)) = 1 Then
                            useKMB = True
                        Else
                            useKMB = False
                        End If
                    ElseIf strArr(0).Equals("TORRITO_Test_Server") Then
                        If CInt(strArr(1)) = 1 Then
                            TORRITO_Test_Server = True
                        Else
                            TORRITO_Test_Server = False
                        End If
                    ElseIf strArr(0).Equals("MajorVersion") Then
                        ' Implicit string-to-integer conversion; when the key is missing,
                        ' intMajorVersion stays 0.
                        intMajorVersion = strArr(1)
                    ElseIf strArr(0).Equals("PMP_Is_SSL") Then
                        If CInt(strArr(1)) = 1 Then
                            PMP_Is_SSL = True
                        Else
                            PMP_Is_SSL = False
                        End If
                    ElseIf strArr(0).Equals("PMP_CN") Then
                        If CInt(strArr(1)) = 1 Then
                            PMP_CN = True
                        Else
                            PMP_CN = False
                        End If
                    ElseIf strArr(0).Equals("PMP_TIMEWAIT") Then
                        ' VolatileWrite makes the value visible to other threads reading
                        ' pmp_timewait; setConfig reads it back with VolatileRead.
                        Thread.VolatileWrite(pmp_timewait, CInt(strArr(1)))
                    ElseIf strArr(0).Equals("SESSION_LIFE_TIME") Then
                        Dim dblTemp As Double = strArr(1)
                        ' Clamped to the range 2 to 10: for example 15 becomes 10, 0.5 becomes 2,
                        ' and 6 is kept.
                        If dblTemp < 2 Then
                            dblTemp = 2
                        ElseIf dblTemp > 10 Then
                            dblTemp = 10
                        End If
                        Thread.VolatileWrite(sessionLifeTime, dblTemp)

                    End If
                    lnstring = Reader.ReadLine
                End While
                ' A file from a different major version, or one with no MajorVersion line (read as
                ' 0), cannot set the broker: brokerID goes back to its value from before the call,
                ' while every other key read stays in effect. This check runs only when the whole
                ' file was read without error.
                If intMajorVersion <> GetType(modGlobal).Assembly.GetName().Version.Major Then
                    brokerID = oldBrokerId
                End If
                Reader.Close()

            Catch ex As Exception
                ' setup file is damaged
                Reader.Close()
                ' FileMode.Create truncates the damaged file to empty, so the next start reads
                ' only defaults; settings applied before the failing line are not undone.
                isFile = New FileStream(Application.StartupPath + "\CONFIG\" & "SETTING.CFG", FileMode.Create)
                isFile.Close()
                Msgbox(Nothing, "Setting file is colapsed. Default setting will be used.", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End Try

            ' Each layout line is DELIMITER-separated: form name, control name and grid name, then
            ' one width per column starting at field 3.
            isFile = New FileStream(Application.StartupPath + "\CONFIG\" & "C1FGLAYOUT.CFG", FileMode.OpenOrCreate)
            Reader = New StreamReader(isFile)
            lnstring = Reader.ReadLine
            Try
                While Not IsNothing(lnstring)
                    strArr = Split(lnstring, DELIMITER)
                    Dim myC1fg As C1.Win.C1FlexGrid.C1FlexGrid = Nothing
                    ' Only the stock grid on fMain is recognised. AndAlso stops at the first
                    ' mismatch, so a short line for any other form is skipped without indexing
                    ' past its end. A line starting with fMain but with fewer than three fields
                    ' throws and resets the layout file.
                    If strArr(0) = "fMain" AndAlso strArr(1) = "ctlStock" AndAlso strArr(2) = "fgdStock" Then
                        myC1fg = fMain.ctlStock.fgdStock
                    End If
                    If Not IsNothing(myC1fg) Then
                        For i As Integer = 0 To myC1fg.Cols.Count - 1
                            ' Per-column handler: when the line has fewer widths than the grid has
                            ' columns, or a width is not numeric, that column keeps its current
                            ' width. Example: a 5-column grid and a line with 3 widths sets
                            ' columns 0 to 2 and leaves columns 3 and 4 as they are.
                            Try
                                myC1fg.Cols(i).Width = strArr(3 + i)
                            Catch ex As Exception
                                'continue loop
                            End Try

                        Next
                    End If

                    lnstring = Reader.ReadLine
                End While
                Reader.Close()
            Catch ex As Exception
                ' config file is damaged
                Reader.Close()
                ' Truncates the layout file; grid widths already applied from earlier lines stay.
                isFile = New FileStream(Application.StartupPath + "\CONFIG\" & "C1FGLAYOUT.CFG", FileMode.Create)
                isFile.Close()
                Msgbox(Nothing, "Layout file is colasped. Layout is reset.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End Try

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Overwrites all three CONFIG files from the current globals, in the formats that getConfig
    ''' and GetDefaultSymbolList read. There is no handler here, so an I/O error goes to the caller,
    ''' and a failure partway leaves the later files unwritten.
    ''' </summary>
    Public Sub setConfig()
        If IO.Directory.Exists(Application.StartupPath & "\CONFIG") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\CONFIG")
        End If
        Dim isFile As New FileStream(Application.StartupPath + "\CONFIG\" & "SETTING.CFG", FileMode.Create)
        Dim writer As New StreamWriter(isFile)
        writer.Write("cyrirelBrokers=")
        Dim i As Integer
        Dim strWriter As String = ""
        ' Each element gets a leading DELIMITER, and the first one is stripped afterwards. With
        ' delimiter D, {6825, 6835} builds D6825D6835 and then 6825D6835. An empty array writes an
        ' empty value.
        For i = 0 To cyrirelBrokers.Length - 1
            strWriter &= DELIMITER & cyrirelBrokers(i)
        Next
        If strWriter.Length >= DELIMITER.Length Then
            strWriter = strWriter.Substring(DELIMITER.Length)
        End If
        writer.WriteLine(strWriter)
        writer.WriteLine("DDE_App_Name=" & DDE_App_Name)
        writer.WriteLine("langCode=" & langCode)
        writer.WriteLine("spreadSheet=" & spreadSheet)
        ' The saved BrokerID is honoured on the next load only because MajorVersion is written
        ' alongside it below.
        writer.WriteLine("BrokerID=" & brokerID)
        writer.WriteLine("fMinTransparent=" & fMinTransparent)
        writer.WriteLine("hideIconPanel=" & hideIconPanel)
        If useKMB Then
            writer.WriteLine("useKMB=1")
        Else
            writer.WriteLine("useKMB=0")
        End If
        If TORRITO_Test_Server Then
            writer.WriteLine("TORRITO_Test_Server=1")
        Else
            writer.WriteLine("TORRITO_Test_Server=0")

        End If
        If PMP_Is_SSL Then
            writer.WriteLine("PMP_Is_SSL=1")
        Else
            writer.WriteLine("PMP_Is_SSL=0")
        End If
        If PMP_CN Then
            writer.WriteLine("PMP_CN=1")
        Else
            writer.WriteLine("PMP_CN=0")
        End If

        writer.WriteLine("PMP_TIMEWAIT=" & Thread.VolatileRead(pmp_timewait))
        ' getConfig compares this with the running assembly's major version to decide whether the
        ' saved BrokerID applies.
        writer.WriteLine("MajorVersion=" & GetType(modGlobal).Assembly.GetName().Version.Major)

        writer.WriteLine("SESSION_LIFE_TIME=" & Thread.VolatileRead(sessionLifeTime))

        writer.Flush()
        writer.Close()

        isFile = New FileStream(Application.StartupPath + "\CONFIG\" & "C1FGLAYOUT.CFG", FileMode.Create)
        writer = New StreamWriter(isFile)
        ' The value is written directly after its key with nothing in between. The key and value
        ' must therefore supply the DELIMITER boundaries that getConfig splits into form, control,
        ' grid and widths, with the widths as built by GetColumnWidthString.
        For Each k As Object In c1fgLayout.Keys
            writer.WriteLine(k & c1fgLayout.Item(k))
        Next
        writer.Flush()
        writer.Close()

        ' One line per list: the key, '=', then the items joined by DELIMITER with the trailing
        ' delimiter removed. A list that is Nothing writes no line. An empty list writes the key
        ' with an empty value, which GetDefaultSymbolList reads back as an empty list.
        isFile = New FileStream(Application.StartupPath + "\CONFIG\" & "DEFINE.DAT", FileMode.Create)
        writer = New StreamWriter(isFile)
        Dim strTemp As String = ""

        strTemp = "defineListStock="
        If Not IsNothing(defineListStock) Then
            For i = 0 To defineListStock.Count - 1
                strTemp &= defineListStock.Item(i) & DELIMITER
            Next
            ' Without this guard, an empty list would make Remove cut the end off the key itself.
            If defineListStock.Count > 0 Then
                strTemp = strTemp.Remove(strTemp.Length - DELIMITER.Length, DELIMITER.Length)
            End If
            writer.WriteLine(strTemp)
        End If

        strTemp = "defineListStockOptions="
        If Not IsNothing(defineListStockOptions) Then
            For i = 0 To defineListStockOptions.Count - 1
                strTemp &= defineListStockOptions.Item(i) & DELIMITER
            Next
            If defineListStockOptions.Count > 0 Then
                strTemp = strTemp.Remove(strTemp.Length - DELIMITER.Length, DELIMITER.Length)
            End If
            writer.WriteLine(strTemp)
        End If

        strTemp = "defineListLocatorriTo="
        If Not IsNothing(defineListLocatorriTo) Then
            For i = 0 To defineListLocatorriTo.Count - 1
                strTemp &= defineListLocatorriTo.Item(i) & DELIMITER
            Next
            If defineListLocatorriTo.Count > 0 Then
                strTemp = strTemp.Remove(strTemp.Length - DELIMITER.Length, DELIMITER.Length)
            End If
            writer.WriteLine(strTemp)
        End If

        strTemp = "defineListForeignFutures="
        If Not IsNothing(defineListForeignFutures) Then
            For i = 0 To defineListForeignFutures.Count - 1
                strTemp &= defineListForeignFutures.Item(i) & DELIMITER
            Next
            If defineListForeignFutures.Count > 0 Then
                strTemp = strTemp.Remove(strTemp.Length - DELIMITER.Length, DELIMITER.Length)
            End If
            writer.WriteLine(strTemp)
        End If

        writer.Flush()
        writer.Close()

    End Sub

    ''' <summary>
    ''' Loads the four contract lists from DEFINE.DAT into the global lists. It drops codes that
    ''' isTradableCode rejects and, when checkContractLimit is on, stops each list at its maximum,
    ''' logging every rejection or cut through writeError. It has no return type and no Return, so
    ''' callers get Nothing. The file is opened before the Try, so a failure to open it reaches the
    ''' caller rather than the reset handler.
    ''' </summary>
    Public Function GetDefaultSymbolList()
        Dim i As Integer = 0
        Dim isFile As New FileStream(Application.StartupPath + "\CONFIG\" & "DEFINE.DAT", FileMode.OpenOrCreate)
        Dim Reader As New StreamReader(isFile)
        Dim lnstring As String
        lnstring = Reader.ReadLine
        Try
            Dim itemCount As Integer
            While Not IsNothing(lnstring)
                Dim strArr() As String
                ' A line without '=' throws on strArr(1), and the handler then empties all four
                ' lists, including any already loaded.
                strArr = Split(lnstring, "=")
                If strArr(0) = "defineListStock" Then
                    itemCount = 0
                    ' A key that appears again replaces the list built from its earlier line,
                    ' because a new ArrayList is made each time.
                    If strArr(1).Length > 0 Then
                        defineListStock = New ArrayList
                        Dim s As String = strArr(1)
                        Dim listText As String
                        ' The DELIMITER is swapped for Chr(4) so that String.Split can cut on a
                        ' single character.
                        s = s.Replace(DELIMITER, Chr(4))
                        listText = s
                        Dim arr() As String
                        arr = (listText).Split(Chr(4))
                        For i = 0 To arr.Length - 1
StockRep:
                            ' And evaluates both sides. The limit applies only when
                            ' checkContractLimit is True, and reaching it ends the whole list, not
                            ' just the current item.
                            If itemCount >= maxStock And checkContractLimit Then
                                writeError("Only " & maxStock & " items in stock list is allowed to add")
                                Exit For
                            End If
                            ' A rejected code is skipped by advancing i by hand and jumping back
                            ' to the limit check, so the next code is checked in the same pass;
                            ' Next then moves past whichever code was added. Example with a
                            ' maximum of 2 and {A, X, B, C} where X is rejected: A is added, X is
                            ' logged, B is added, and C hits the limit and ends the list.
                            If Not isTradableCode(arr(i), 1) Then
                                writeError("Contract: " & arr(i) & " is not available contract")
                                i += 1
                                If i > arr.Length - 1 Then
                                    Exit For
                                Else
                                    GoTo StockRep
                                End If
                            End If
                            defineListStock.Add(arr(i))
                            itemCount += 1
                        Next
                    Else
                        defineListStock = New ArrayList
                    End If
                ElseIf strArr(0) = "defineListStockOptions" Then
                    itemCount = 0
                    If strArr(1).Length > 0 Then
                        defineListStockOptions = New ArrayList
                        Dim s As String = strArr(1)
                        Dim listText As String
                        s = s.Replace(DELIMITER, Chr(4))
                        listText = s
                        Dim arr() As String
                        arr = (listText).Split(Chr(4))
                        For i = 0 To arr.Length - 1
StockOptionRep:
                            If itemCount >= maxStockOptions And checkContractLimit Then
                                writeError("Only " & maxStockOptions & " items in stock options list is allowed to add")
                                Exit For
                            End If
                            If Not isTradableCode(arr(i), 2) Then
                                writeError("Contract: " & arr(i) & " is not available contract")
                                i += 1
                                If i > arr.Length - 1 Then
                                    Exit For
                                Else
                                    GoTo StockOptionRep
                                End If
                            End If
                            defineListStockOptions.Add(arr(i))
                            itemCount += 1
                        Next
                    Else
                        defineListStockOptions = New ArrayList
                    End If
                ElseIf strArr(0) = "defineListLocatorriTo" Then
                    itemCount = 0
                    If strArr(1).Length > 0 Then
                        defineListLocatorriTo = New ArrayList
                        Dim s As String = strArr(1)
                        Dim listText As String
                        s = s.Replace(DELIMITER, Chr(4))
                        listText = s
                        Dim arr() As String
                        arr = (listText).Split(Chr(4))
                        For i = 0 To arr.Length - 1
locatorriToRep:
                            If itemCount >= maxFutures And checkContractLimit Then
                                writeError("Only " & maxFutures & " items in local futures list is allowed to add")
                                Exit For
                            End If
                            ' The three index names are accepted even when isTradableCode rejects
                            ' them. Not binds tighter than And, so this reads as: not tradable,
                            ' and not one of the three names.
                            If Not isTradableCode(arr(i), 3) And arr(i) <> "HSI_INDEX" And arr(i) <> "HHI_INDEX" AndAlso arr(i) <> "VHS_INDEX" Then
                                writeError("Contract: " & arr(i) & " is not available contract")
                                i += 1
                                If i > arr.Length - 1 Then
                                    Exit For
                                Else
                                    GoTo locatorriToRep
                                End If
                            End If
                            defineListLocatorriTo.Add(arr(i))
                            itemCount += 1
                        Next
                    Else
                        defineListLocatorriTo = New ArrayList
                    End If
                ElseIf strArr(0) = "defineListForeignFutures" Then
                    itemCount = 0
                    If strArr(1).Length > 0 Then
                        defineListForeignFutures = New ArrayList
                        Dim s As String = strArr(1)
                        Dim listText As String
                        s = s.Replace(DELIMITER, Chr(4))
                        listText = s
                        Dim arr() As String
                        arr = (listText).Split(Chr(4))
                        For i = 0 To arr.Length - 1
foreignFuturesRep:
                            If itemCount >= maxForeignFutures And checkContractLimit Then
                                writeError("Only " & maxForeignFutures & " items in foreign futures list is allowed to add")
                                Exit For
                            End If
                            If Not isTradableCode(arr(i), 4) Then
                                writeError("Contract: " & arr(i) & " is not available contract")
                                ' The same skip as in the other lists, on one line: move to the
                                ' next code, or leave the loop when the rejected code was the last
                                ' one.
                                If i < arr.Length - 1 Then i += 1 Else Exit For
                                GoTo foreignFuturesRep
                            End If
                            defineListForeignFutures.Add(arr(i))
                            itemCount += 1
                        Next
                    Else
                        defineListForeignFutures = New ArrayList
                    End If
                End If
                lnstring = Reader.ReadLine
            End While
            ' A key absent from the file leaves that list as it was before the call. Only a list
            ' that is still Nothing is replaced by an empty one, so all four lists are usable
            ' after the loop completes.
            If IsNothing(defineListStock) Then
                'setup file missing stock symbol
                defineListStock = New ArrayList
            End If
            If IsNothing(defineListStockOptions) Then
                defineListStockOptions = New ArrayList
            End If
            If IsNothing(defineListLocatorriTo) Then
                defineListLocatorriTo = New ArrayList
            End If
            If IsNothing(defineListForeignFutures) Then
                defineListForeignFutures = New ArrayList
            End If
            Reader.Close()
        Catch ex As Exception
            'config file is damaged
            defineListStock = New ArrayList
            defineListStockOptions = New ArrayList
            defineListLocatorriTo = New ArrayList
            defineListForeignFutures = New ArrayList
            Reader.Close()
            ' Truncating DEFINE.DAT means the next load finds no lines, and all four lists start
            ' empty.
            isFile = New FileStream(Application.StartupPath + "\CONFIG\" & "DEFINE.DAT", FileMode.Create)
            isFile.Close()
            Msgbox(Nothing, "DefineList file colapsed. Default setting will be used.", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try

    End Function

    ''' <summary>
    ''' Joins the grid's column widths in order with DELIMITER; with delimiter D, widths 80, 120 and
    ''' 60 give 80D120D60. A grid with no columns, or Nothing, gives an empty string. Any exception
    ''' is swallowed and the text built so far is returned.
    ''' </summary>
    Public Function GetColumnWidthString(ByVal c1fg As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Dim result As String = ""
        Try
            For i As Integer = 0 To c1fg.Cols.Count - 1
                result &= DELIMITER & c1fg.Cols(i).Width
            Next
            If result.Length > DELIMITER.Length Then
                result = result.Substring(DELIMITER.Length)
            End If

        Catch ex As Exception
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Appends one time-stamped line to this weekday's Error_ log. On Error Resume Next skips each
    ''' failing statement, so logging does not throw to the caller. Setting the invariant culture
    ''' changes the calling thread's culture for everything it does afterwards, not just this line.
    ''' </summary>
    Public Sub writeError(ByVal errMsg As String, Optional ByVal logToDB As Boolean = False)
        On Error Resume Next
        CheckWeekdayReset()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        errMsg = Now.ToLongTimeString & " - " & errMsg

        Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

        ' Weekday with Monday first gives 1 for Monday through 7 for Sunday, and Mod 7 turns
        ' Sunday's 7 into 0, matching DayOfWeek, where Sunday is 0 and Monday is 1. So on a Sunday
        ' the line goes to Error_Sunday.log. The call is late-bound because myformat is typed
        ' Object. In this module only the reset routines create the Log folder.
        Dim sw As New StreamWriter(New FileStream(Application.StartupPath & "\Log\" _
                                                    & "Error_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log", _
                                                    FileMode.Append))
        sw.WriteLine(errMsg)
        sw.Flush()
        sw.Close()

        If logToDB Then

        End If

    End Sub

    ''' <summary>
    ''' Writes to Log\CBMsg.txt: when isReset is True the file's contents are replaced by this
    ''' message alone, otherwise the message is appended. No time stamp is added, no weekday reset
    ''' runs, and errors are skipped.
    ''' </summary>
    Public Sub writeCallBackLog(ByVal errMsg As String, ByVal isReset As Boolean)
        On Error Resume Next
        Dim sw As StreamWriter
        If isReset Then
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\CBMsg.txt", _
                                                   FileMode.Create))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        Else
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\CBMsg.txt", _
                                                    FileMode.Append))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same replace-or-append rule, for a file in the Log folder named by the caller.
    ''' </summary>
    Public Sub writeCallBackLog(ByVal errMsg As String, ByVal isReset As Boolean, ByVal fileName As String)
        On Error Resume Next
        Dim sw As StreamWriter
        If isReset Then
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\" & fileName, _
                                                   FileMode.Create))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        Else
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\" & fileName, _
                                                    FileMode.Append))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same replace-or-append rule for Log\RecoverOrderMsg.txt, with no time stamp and no weekday
    ''' reset.
    ''' </summary>
    Public Sub writeFullRecoverLog(ByVal errMsg As String, ByVal isReset As Boolean)
        On Error Resume Next
        Dim sw As StreamWriter
        If isReset Then
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\RecoverOrderMsg.txt", _
                                                   FileMode.Create))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        Else
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\RecoverOrderMsg.txt", _
                                                    FileMode.Append))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        End If

    End Sub
    ''' <summary>
    ''' Same rule as the overload above, for a file in the Log folder named by the caller.
    ''' </summary>
    Public Sub writeFullRecoverLog(ByVal errMsg As String, ByVal isReset As Boolean, ByVal fileName As String)
        On Error Resume Next
        Dim sw As StreamWriter
        If isReset Then
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\" & fileName, _
                                                   FileMode.Create))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        Else
            sw = New StreamWriter(New FileStream(Application.StartupPath & "\Log\" & fileName, _
                                                    FileMode.Append))
            sw.WriteLine(errMsg)
            sw.Flush()
            sw.Close()
        End If

    End Sub
    ''' <summary>
    ''' Makes sure the Log folder exists, then checks the first line of today's weekday file. When
    ''' that line is not today's date as MMddyyyy, the file is new or holds an earlier date's lines,
    ''' so it is truncated and restarted with today's date as its first line. A file already stamped
    ''' today is kept, so a restart later the same day keeps that day's entries.
    ''' </summary>
    Public Sub ResetErrorLog()
        Try
            Dim dir As New IO.DirectoryInfo(Application.StartupPath & "\Log")
            If Not dir.Exists Then
                dir.Create()
            End If


            Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

            Dim strFileName As String = Application.StartupPath & "\Log\" _
                    & "Error_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log"
            ' OpenOrCreate creates a missing file. Reading an empty file gives Nothing, which VB
            ' compares as an empty string, so it differs from the date and the stamp gets written.
            Dim sr As New StreamReader(New FileStream(strFileName, FileMode.OpenOrCreate))
            Dim str As String = sr.ReadLine
            sr.Close()

            If str <> Now.ToString("MMddyyyy") Then
                Dim sw As New StreamWriter(New FileStream(strFileName, FileMode.Create))
                sw.WriteLine(Now.ToString("MMddyyyy"))
                sw.Close()
            End If

        Catch ex As Exception
            Msgbox(Nothing, "Error on reset error log file. Program resumed." & vbCrLf & ex.Message, _
                   MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Same as writeError, but writes to the DDE_Error_ file for the weekday.
    ''' </summary>
    Public Sub writeDDEError(ByVal errMsg As String, Optional ByVal logToDB As Boolean = False)
        On Error Resume Next
        CheckWeekdayReset()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        errMsg = Now.ToLongTimeString & " - " & errMsg

        Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

        Dim sw As New StreamWriter(New FileStream(Application.StartupPath & "\Log\" _
                                                    & "DDE_Error_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log", _
                                                    FileMode.Append))
        sw.WriteLine(errMsg)
        sw.Flush()
        sw.Close()

        If logToDB Then

        End If

    End Sub


    ''' <summary>
    ''' Same date-stamp rule as ResetErrorLog, for the DDE_Error_ files.
    ''' </summary>
    Public Sub ResetDDEErrorLog()
        Try
            Dim dir As New IO.DirectoryInfo(Application.StartupPath & "\Log")
            If Not dir.Exists Then
                dir.Create()
            End If


            Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

            Dim strFileName As String = Application.StartupPath & "\Log\" _
                    & "DDE_Error_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log"
            Dim sr As New StreamReader(New FileStream(strFileName, FileMode.OpenOrCreate))
            Dim str As String = sr.ReadLine
            sr.Close()

            If str <> Now.ToString("MMddyyyy") Then
                Dim sw As New StreamWriter(New FileStream(strFileName, FileMode.Create))
                sw.WriteLine(Now.ToString("MMddyyyy"))
                sw.Close()
            End If

        Catch ex As Exception
            Msgbox(Nothing, "Error on reset DDE error log file. Program resumed." & vbCrLf & ex.Message, _
                   MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Appends to the Log_Command_ file for the weekday. Unlike the other day-named logs, each line
    ''' starts with the MMddyyyy date before the long time.
    ''' </summary>
    Public Sub writePokeCommand(ByVal msg As String, Optional ByVal logToDB As Boolean = False)
        On Error Resume Next
        CheckWeekdayReset()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        msg = Now.ToString("MMddyyyy") & " - " & Now.ToLongTimeString & " - " & msg

        Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

        Dim sw As New StreamWriter(New FileStream(Application.StartupPath & "\Log\" _
                                                    & "Log_Command_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log", _
                                                    FileMode.Append))
        sw.WriteLine(msg)
        sw.Flush()
        sw.Close()

        If logToDB Then

        End If

    End Sub
    ''' <summary>
    ''' Only makes sure the folder and the file exist. The first line is read but never compared, so
    ''' Log_Command files are not truncated and keep lines from earlier weeks, each carrying its own
    ''' date.
    ''' </summary>
    Public Sub ResetPokeCommandLog()
        Try
            Dim dir As New IO.DirectoryInfo(Application.StartupPath & "\Log")
            If Not dir.Exists Then
                dir.Create()
            End If


            Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

            Dim strFileName As String = Application.StartupPath & "\Log\" _
                    & "Log_Command_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log"
            Dim sr As New StreamReader(New FileStream(strFileName, FileMode.OpenOrCreate))
            Dim str As String = sr.ReadLine
            sr.Close()

        Catch ex As Exception
            Msgbox(Nothing, "Error on reset Command log file. Program resumed." & vbCrLf & ex.Message, _
                   MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a time-stamped line to the DDE_Response_ file for the weekday.
    ''' </summary>
    Public Sub writeDDEResponse(ByVal Msg As String)
        On Error Resume Next
        CheckWeekdayReset()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        Msg = Now.ToLongTimeString & " - " & Msg

        Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

        Dim sw As New StreamWriter(New FileStream(Application.StartupPath & "\Log\" _
                                                    & "DDE_Response_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log", _
                                                    FileMode.Append))
        sw.WriteLine(Msg)
        sw.Flush()
        sw.Close()

    End Sub
    ''' <summary>
    ''' Same date-stamp rule as ResetErrorLog, for the DDE_Response_ files.
    ''' </summary>
    Public Sub ResetDDEResponse()
        Try
            Dim dir As New IO.DirectoryInfo(Application.StartupPath & "\Log")
            If Not dir.Exists Then
                dir.Create()
            End If


            Dim myformat As Object = New System.Globalization.CultureInfo("en-US")

            Dim strFileName As String = Application.StartupPath & "\Log\" _
                    & "DDE_Response_" & myformat.DateTimeFormat.GetDayName((Weekday(Today, FirstDayOfWeek.Monday)) Mod 7) & ".log"
            Dim sr As New StreamReader(New FileStream(strFileName, FileMode.OpenOrCreate))
            Dim str As String = sr.ReadLine
            sr.Close()

            If str <> Now.ToString("MMddyyyy") Then
                Dim sw As New StreamWriter(New FileStream(strFileName, FileMode.Create))
                sw.WriteLine(Now.ToString("MMddyyyy"))
                sw.Close()
            End If

        Catch ex As Exception
            Msgbox(Nothing, "Error on reset DDE response log file. Program resumed." & vbCrLf & ex.Message, _
                   MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Called by every weekday logger before it writes. When today's weekday differs from
    ''' currWeekday, it resets all four day-named logs and then records the new weekday, so the
    ''' resets run once per change of day. The lock covers only this check; the callers' appends run
    ''' outside it.
    ''' </summary>
    Private Sub CheckWeekdayReset()
        SyncLock ioBusy
            If currWeekday <> Weekday(Today, FirstDayOfWeek.Monday) Then
                ResetDDEResponse()
                ResetPokeCommandLog()
                ResetDDEErrorLog()
                ResetErrorLog()
                ' Updated after the resets, so a thread that was waiting on the lock sees the new
                ' weekday and skips them.
                currWeekday = Weekday(Today, FirstDayOfWeek.Monday)
            End If
        End SyncLock

    End Sub

End Module
