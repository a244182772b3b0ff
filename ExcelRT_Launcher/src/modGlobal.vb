Imports Microsoft.VisualBasic
Imports System.Net


Module modGlobal

    Public Const DDEStestingWS As String = "https://dde.example/DDEws/DDERM.asmx"

    Public aCookie As New CookieContainer
    Public isTesting As Boolean = False
    Public DDESws As DDESWebServ.DDERM

    Public SOAPAddress As Hashtable = New Hashtable()
    ''' <summary>
    ''' A non-empty EXCELRT_GUIDANCE variable becomes the only guidance address; otherwise the two
    ''' built-in ones are used.
    ''' </summary>
    Public guidanceAddressArray() As String = If(Environ("EXCELRT_GUIDANCE") <> "", {Environ("EXCELRT_GUIDANCE")}, {"http://guide.example/ats/ddeip.asp", "http://203.0.113.10/ats/ddeip.asp"})
    ''' <summary>
    ''' Added to each connector's 500 ms start delay, by index. The second address starts 3 s later.
    ''' </summary>
    Public guidanceAddressDelayPenaltyArray() As Integer = {0, 3000}
    Public userLocation As String = ""

    Public BlockedUser As String()
    Public useScreen As System.Windows.Forms.Screen

    Public refArgs() As String

    Declare Function SetForegroundWindow& Lib "user32" (ByVal hwnd&)


End Module
