''' <summary>
''' Holds helpers used across the program. hasAvailableScreen picks a display and stores it in the
''' shared useScreen value, and CenterScreen reads that value to center a window, so the first
''' should run before the second. fromKMB reads numbers written with a K, M or B suffix, and
''' to5Digit turns a number into five characters. Msgbox shows a message box with a fixed caption
''' and logs any failure through modFiles. The contract helpers turn single letters into month
''' numbers, a "C" or "P" side or a 0 to 23 index, and a digit into a full year, while
''' isTradableCode checks a code against one of the global lists chosen by a category number.
''' </summary>
Module modUtils
    '*****************************************************************************
    'Subroutine Name: hasAvailableScreen
    'Function: The purpose of this function is to find any suitable screen for 
    '          loading of Excel. The resolution is arbitrarily set at more than
    '          or equal to 1024 x 752.
    'Input:
    'none
    'Output:
    'boolean - TRUE if success, FALSE if failure
    '
    '*****************************************************************************
    Public Function hasAvailableScreen() As Boolean
        Dim s As System.Windows.Forms.Screen
        ' Screens are checked in the order AllScreens returns them, so the first one reaching 1024
        ' by 752 wins even if a larger one follows; Bounds is the full screen size, not the
        ' working area that CenterScreen later uses.
        For Each s In System.Windows.Forms.Screen.AllScreens()
            If s.Bounds.Height >= 752 Then
                If s.Bounds.Width >= 1024 Then
                    useScreen = s
                    Return True
                End If
            End If
        Next

        ' When no screen is large enough, useScreen still points at the first screen so
        ' CenterScreen can place the window, but the False result tells the caller the size test
        ' failed.
        If Screen.AllScreens.Length > 0 Then
            useScreen = Screen.AllScreens(0)
        End If

        Return False

    End Function
    ' *****************************************************************************
    ' Subroutine Name:  CenterScreen
    ' Purpose:          To fix the position of excel
    ' Input:            left - position of left upper corner of window
    '                   top  - position of left upper corner of window
    '                   width - width of the window
    '                   height- height of the window
    ' Output:           none
    ' *****************************************************************************
    Public Sub CenterScreen(ByRef left As Integer, ByRef top As Integer, ByVal width As Integer, ByVal height As Integer)

        ' In this module useScreen is set only by hasAvailableScreen; until something sets it, the
        ' window goes to 0,0.
        If IsNothing(useScreen) Then
            left = 0
            top = 0
            Exit Sub
        End If
        ' The "/" gives a Double that is rounded to Integer on assignment, with halves going to
        ' the even number; e.g. a working area 1280 wide starting at 0 and a width of 1001 give
        ' 279 / 2 = 139.5, stored as 140. A window wider than the working area gets a left edge
        ' before the area's left.
        left = ((useScreen.WorkingArea.Width - width) / 2) + useScreen.WorkingArea.Left
        top = ((useScreen.WorkingArea.Height - height) / 2) + useScreen.WorkingArea.Top
    End Sub
    ' *****************************************************************************
    ' Subroutine Name:  fromKMB
    ' Purpose:          To export numbers with K, M, B
    ' Input:            inStr - number with K, M, B at the back
    ' Output:           Export (3428K -> 3428000)
    ' *****************************************************************************
    Public Function fromKMB(ByVal inStr As String) As Long
        ' Any failure, whether a non-numeric prefix, a null string or a value outside Long, jumps
        ' to L0 and returns 0.
        On Error GoTo L0
        ' The suffix is found anywhere after the first character, but the last character is always
        ' the one stripped, and K is tested before M and B; e.g. "3.5M" gives 3.5 * 1000000 =
        ' 3500000, while "K" alone (at index 0) falls through to CLng and returns 0.
        If inStr.IndexOf("K") > 0 Then
            Return CLng(CDbl(inStr.Substring(0, inStr.Length - 1)) * 1000)
        ElseIf inStr.IndexOf("M") > 0 Then
            Return CLng(CDbl(inStr.Substring(0, inStr.Length - 1)) * 1000000)
        ElseIf inStr.IndexOf("B") > 0 Then
            Return CLng(CDbl(inStr.Substring(0, inStr.Length - 1)) * 1000000000)
        Else
            ' With no suffix the whole text goes through CLng, so "12.5" becomes 12 because halves
            ' round to even.
            Return CLng(inStr)
        End If
L0:
        Return 0
    End Function
    Public Function fromKMB(ByVal inStr As String, ByVal dp As Integer) As String
        On Error GoTo L0
        ' The pattern has dp zeros after the point; e.g. dp = 2 builds "0.00", so "1.5K" returns
        ' "1500.00".
        Dim pattern As String = "0."
        Dim i As Integer
        Dim result As Double
        For i = 0 To dp - 1
            pattern &= "0"
        Next
        If inStr.IndexOf("K") > 0 Then
            result = CDbl(inStr.Substring(0, inStr.Length - 1)) * 1000
            Return result.ToString(pattern)
        ElseIf inStr.IndexOf("M") > 0 Then
            result = CDbl(inStr.Substring(0, inStr.Length - 1)) * 1000000
            Return result.ToString(pattern)
        ElseIf inStr.IndexOf("B") > 0 Then
            result = CDbl(inStr.Substring(0, inStr.Length - 1)) * 1000000000
            Return result.ToString(pattern)
        End If
        ' Text without a recognised suffix is returned as given, not reformatted to dp places.
        Return inStr
L0:
        ' Any error returns "0.00" whatever dp was asked for.
        Return "0.00"
    End Function
    ''' <summary>
    ''' The text of the number is padded or cut to six characters, the sixth is used only for
    ''' rounding, and five are kept; e.g. 2.71828 gives "2.7182", Round(2.7182, 3) = 2.718, and the
    ''' result is "2.718".
    ''' </summary>
    Public Function to5Digit(ByVal num As Double) As String
        Dim value As String = CStr(num)
        Dim indexOfDp As Integer


        ' Short text gets a point and trailing zeros so the Substring calls below cannot run past
        ' the end; 7 becomes "7.0000" and ends as "7.000".
        If value.Length < 6 Then
            indexOfDp = value.IndexOf("."c)
            If indexOfDp = -1 Then
                value = value + "."
            End If
            value = value.PadRight(6, "0"c)
        End If

        value = value.Substring(0, 6)
        indexOfDp = value.IndexOf("."c)

        'Round to 5 sd
        If indexOfDp <> -1 And indexOfDp < 4 Then
            ' Rounding happens only when the point falls in the first four characters; with the
            ' point at index d the six characters hold 5 - d decimals, and rounding to 4 - d drops
            ' exactly the sixth. Otherwise the text is simply cut, so 123456.7 gives "12345" and
            ' 1234.56 gives "1234.".
            Dim input As Double = CDbl(value)
            Dim result As Double = System.Math.Round(input, 4 - indexOfDp)
            value = CStr(result)
            ' Rounding can change the length, e.g. "9.9999" rounds to 10, which is padded again to
            ' "10.000" and returns "10.00".
            If value.Length < 6 Then
                indexOfDp = value.IndexOf("."c)
                If indexOfDp = -1 Then
                    value = value + "."
                End If
                value = value.PadRight(6, "0"c)
            End If
        End If
        Dim ret As String = value.Substring(0, 5)
        Return ret

    End Function
    Public Function Msgbox(ByVal owner As IWin32Window, ByVal Message As String, _
                           ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, _
                           Optional ByVal deButton As MessageBoxDefaultButton = Nothing) As DialogResult
        Try
            ' When deButton is left out it is Nothing, which selects the first button as the
            ' default.
            Return MessageBox.Show(owner, Message, "Excel RealTime", buttons, icon, deButton)
        Catch ex As Exception
            ' The failure is logged, and because no value is returned, the caller receives
            ' DialogResult.None.
            modFiles.writeError("Msgbox - " & ex.Message, False)
        End Try
    End Function
    Public Function getFuturesContractMonthNumber(ByVal month As String) As Integer

        ' The twelve letters F, G, H, J, K, M, N, Q, U, V, X and Z map in order to months 1 to 12;
        ' any other string returns 0.
        Select Case month
            Case "F"
                Return 1
            Case "G"
                Return 2
            Case "H"
                Return 3
            Case "J"
                Return 4
            Case "K"
                Return 5
            Case "M"
                Return 6
            Case "N"
                Return 7
            Case "Q"
                Return 8
            Case "U"
                Return 9
            Case "V"
                Return 10
            Case "X"
                Return 11
            Case "Z"
                Return 12
        End Select
        Return 0
    End Function
    Public Function getOptionsContractMonthNumber(ByVal month As String) As Integer
        ' A to L and M to X each cover months 1 to 12, so the month alone does not show which half
        ' the letter came from; getOptionsContractCallPut gives that.
        Select Case month
            Case "A"
                Return 1
            Case "B"
                Return 2
            Case "C"
                Return 3
            Case "D"
                Return 4
            Case "E"
                Return 5
            Case "F"
                Return 6
            Case "G"
                Return 7
            Case "H"
                Return 8
            Case "I"
                Return 9
            Case "J"
                Return 10
            Case "K"
                Return 11
            Case "L"
                Return 12
            Case "M"
                Return 1
            Case "N"
                Return 2
            Case "O"
                Return 3
            Case "P"
                Return 4
            Case "Q"
                Return 5
            Case "R"
                Return 6
            Case "S"
                Return 7
            Case "T"
                Return 8
            Case "U"
                Return 9
            Case "V"
                Return 10
            Case "W"
                Return 11
            Case "X"
                Return 12
        End Select
        Return 0
    End Function
    Public Function getOptionsContractCallPut(ByVal month As String) As String
        ' Returns "C" for the first twelve letters and "P" for the next twelve, the same halves
        ' used by getOptionsContractMonthNumber; any other input gives Nothing.
        Select Case month
            Case "A"
                Return "C"
            Case "B"
                Return "C"
            Case "C"
                Return "C"
            Case "D"
                Return "C"
            Case "E"
                Return "C"
            Case "F"
                Return "C"
            Case "G"
                Return "C"
            Case "H"
                Return "C"
            Case "I"
                Return "C"
            Case "J"
                Return "C"
            Case "K"
                Return "C"
            Case "L"
                Return "C"
            Case "M"
                Return "P"
            Case "N"
                Return "P"
            Case "O"
                Return "P"
            Case "P"
                Return "P"
            Case "Q"
                Return "P"
            Case "R"
                Return "P"
            Case "S"
                Return "P"
            Case "T"
                Return "P"
            Case "U"
                Return "P"
            Case "V"
                Return "P"
            Case "W"
                Return "P"
            Case "X"
                Return "P"
        End Select
        Return Nothing
    End Function
    Public Function getOptionMonthIndexFromCode(ByRef code As String) As Integer
        ' Codes A to X give 0 to 23, so the index Mod 12 plus 1 equals the month from
        ' getOptionsContractMonthNumber, and an index of 12 or more goes with "P". An unknown code
        ' also leaves 0, the same as "A", so the two cannot be told apart from the result.
        getOptionMonthIndexFromCode = Nothing
        Select Case code
            Case "A"
                getOptionMonthIndexFromCode = 0
            Case "B"
                getOptionMonthIndexFromCode = 1
            Case "C"
                getOptionMonthIndexFromCode = 2
            Case "D"
                getOptionMonthIndexFromCode = 3
            Case "E"
                getOptionMonthIndexFromCode = 4
            Case "F"
                getOptionMonthIndexFromCode = 5
            Case "G"
                getOptionMonthIndexFromCode = 6
            Case "H"
                getOptionMonthIndexFromCode = 7
            Case "I"
                getOptionMonthIndexFromCode = 8
            Case "J"
                getOptionMonthIndexFromCode = 9
            Case "K"
                getOptionMonthIndexFromCode = 10
            Case "L"
                getOptionMonthIndexFromCode = 11
            Case "M"
                getOptionMonthIndexFromCode = 12
            Case "N"
                getOptionMonthIndexFromCode = 13
            Case "O"
                getOptionMonthIndexFromCode = 14
            Case "P"
                getOptionMonthIndexFromCode = 15
            Case "Q"
                getOptionMonthIndexFromCode = 16
            Case "R"
                getOptionMonthIndexFromCode = 17
            Case "S"
                getOptionMonthIndexFromCode = 18
            Case "T"
                getOptionMonthIndexFromCode = 19
            Case "U"
                getOptionMonthIndexFromCode = 20
            Case "V"
                getOptionMonthIndexFromCode = 21
            Case "W"
                getOptionMonthIndexFromCode = 22
            Case "X"
                getOptionMonthIndexFromCode = 23
        End Select
    End Function
    Public Function getYearFromCode(ByRef inputYearLastDigit As String) As Integer
        Try
            ' Only a FormatException is caught, giving 0; a null or too-large string throws out of
            ' the function. A parsed value of 10 or more is added as it is and moves past the
            ' decade.
            Dim threeDigit As Integer = Integer.Parse(inputYearLastDigit)
            ' Mod binds tighter than minus, so this is the first year of the current decade plus
            ' the parsed value.
            Dim yearValue As Long = Year(Now) - Year(Now) Mod 10 + threeDigit
            ' A year up to four years back, or any later year, is kept; one five or more years
            ' back moves to the next decade. E.g. with the current year ending in 8, digit 2 is
            ' six years back and becomes the next decade's year ending in 2, while digit 5 stays
            ' three years back.
            If Year(Now) - yearValue < 5 Then
                Return yearValue
            Else
                Return yearValue + 10
            End If
        Catch ex As FormatException
            Return Nothing
        End Try
    End Function
    Public Function isTradableCode(ByVal Code As String, ByVal Category As Integer) As Boolean
        Dim j As Integer
        Dim futObj As clsSimpleFuturesList
        Dim futContracts As Integer
        Dim futObjDefault As clsSimpleFFuturesDefaultContract
        Dim futContractsDefault As Integer
        ' Category 1 searches the tradable stock list from index 0, category 2 uses
        ' OptionsList.Contains, and categories 3 and 4 compare against the contract field of
        ' entries in two contract lists. Any other category reaches the end with no Return and
        ' yields False.
        Select Case Category
            Case 1
                For j = 0 To modGlobal.tradableStock.Count - 1
                    If Code = tradableStock(j) Then
                        Return True
                    End If
                Next j
                Return False
            Case 2
                Return OptionsList.Contains(Code)
            Case 3
                ' The loop reads indexes 1 through Count, which needs a collection indexed from 1.
                For futContracts = 1 To modGlobal.LocatorriToList.Count
                    futObj = modGlobal.LocatorriToList(futContracts)
                    If Code = futObj.contract Then
                        Return True
                    End If
                Next futContracts
                Return False
            Case 4
                ' This is the same 1-based walk as category 3, over the default-contract list.
                For futContractsDefault = 1 To modGlobal.ForeignFuturesDefaultContract.Count
                    futObjDefault = modGlobal.ForeignFuturesDefaultContract(futContractsDefault)
                    If Code = futObjDefault.contract Then
                        Return True
                    End If
                Next futContractsDefault
                Return False
        End Select
    End Function
End Module
