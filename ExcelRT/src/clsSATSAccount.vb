' Holds trading-account snapshots as plain data. A simple account takes its balance and allowance
' as strings and parses them. The detailed account passes its doubles through that string
' constructor. It then keeps two sets of cash-flow, margin and market figures, one set taken from
' the e-prefixed parameters and one from the i-prefixed parameters. ChangeToIncludeOutstanding
' picks which set is active and derives Equity from it. Security and currency positions live in
' two hashtables keyed by code, and settlement and bank details are stored later by
' SetCashDetails.
Option Explicit On 
Option Strict On

Public Class clsSATSSimpleAccount

    Public ACCode As String
    Public Status As String
    Public DisplayName As String
    Public AECode As String
    Public Balance As Double
    Public Allowance As Double
    Public Telephone As String

    ''' <summary>
    ''' Balance and Allowance are parsed with CDbl under the current culture. A parse failure is
    ''' logged and swallowed, so the object still exists with every field set before the failure and
    ''' the rest at defaults; for example, a bb of "abc" leaves both Balance and Allowance at 0.
    ''' </summary>
    Public Sub New(ByVal ac As String, ByVal ss As String, ByVal dname As String, ByVal ae As String, ByVal bb As String, ByVal allow As String)
        Try
            ACCode = ac
            Status = ss
            DisplayName = dname
            AECode = ae
            Balance = CDbl(bb)
            Allowance = CDbl(allow)
        Catch ex As Exception
            writeError("clsSimpleAccount - " & ex.Message, False)
        End Try

    End Sub

End Class

Public Class clsSATSSimplePosition
    ' can be sec positon or ccy position

    ' for security:
    ' code - scty code, q - volume, mm - margin, ap - avg price
    ' for ccy
    ' code - ccy code, q - balqty, mm - ccy margin, ap - value 
    Public Code As String
    Public Quantity As Long
    Public Margin As Double
    Public AvgPrice As Double

    ''' <summary>
    ''' Only the five-argument constructor sets Market; an object built with four arguments keeps
    ''' Nothing here.
    ''' </summary>
    Public Market As String

    Public Sub New(ByVal cc As String, ByVal qq As Long, ByVal mm As Double, ByVal ap As Double)
        Code = cc
        Quantity = qq
        Margin = mm
        AvgPrice = ap
    End Sub

    Public Sub New(ByVal cc As String, _
                   ByVal qq As Long, _
                   ByVal mm As Double, _
                   ByVal ap As Double, _
                   ByVal market As String)
        ' Chains to the four-argument constructor so the shared field assignments live in one
        ' place.
        Me.New(cc, qq, mm, ap)
        Me.Market = market
    End Sub
End Class

Public Class clsSATSDetailedAccount
    Inherits clsSATSSimpleAccount

    Public LoanLimit As Double
    Public UnClearedCheque As Double
    Public ChequeDW As Double
    Public FundTransfer As Double
    Public CashFlow As Double
    Public MarginValue As Double
    Public MarketValue As Double
    Public Equity As Double

    Public oCashFlow As Double
    Public oMarketValue As Double
    Public iCashFlow As Double
    Public iMarginValue As Double
    Public iMarketValue As Double

    Public eCashFlow As Double
    Public eMarginValue As Double
    Public eMarketValue As Double

    Public settleCash As Double
    Public T1Unsettle As Double
    Public settleMargin As Double
    Public bankName As String
    Public bankAccount As String
    Public hasSettleDetails As Boolean

    Public Positions As Hashtable
    Public ccPositions As Hashtable


    Public Sub New(ByVal ac As String, ByVal name As String, ByVal ae As String, ByVal bal As Double, ByVal stat As String, _
       ByVal allow As Double, ByVal loan As Double, ByVal cheque As Double, _
       ByVal cheDraw As Double, ByVal fundTfr As Double, ByVal ecFlow As Double, _
       ByVal emargin As Double, ByVal emarket As Double, ByVal icFlow As Double, _
       ByVal imargin As Double, ByVal imarket As Double)


        ' The doubles are turned into strings only so the base constructor can parse them back; a
        ' failure there is logged by the base class rather than thrown here.
        MyBase.New(ac, stat, name, ae, CStr(bal), CStr(allow))
        ' True makes the i-prefixed figures the default active set.
        Dim outStanding As Boolean = True

        LoanLimit = loan
        UnClearedCheque = cheque
        ChequeDW = cheDraw
        FundTransfer = fundTfr

        eCashFlow = ecFlow
        eMarginValue = emargin
        eMarketValue = emarket

        iCashFlow = icFlow
        iMarginValue = imargin
        iMarketValue = imarket

        ' Must run after LoanLimit, ChequeDW, FundTransfer and all six e/i fields are assigned,
        ' because it copies them and sums them into Equity.
        ChangeToIncludeOutstanding(outStanding) ' sets default

        Positions = New Hashtable
        ccPositions = New Hashtable

    End Sub

    ''' <summary>
    ''' Can be called any number of times; it never changes the e or i inputs, only which set
    ''' CashFlow, MarginValue and MarketValue mirror, and it recomputes Equity each time.
    ''' </summary>
    Public Sub ChangeToIncludeOutstanding(ByVal isOutstandingIncluded As Boolean)
        If isOutstandingIncluded Then
            CashFlow = iCashFlow
            MarginValue = iMarginValue
            MarketValue = iMarketValue
        Else
            CashFlow = eCashFlow
            MarginValue = eMarginValue
            MarketValue = eMarketValue
        End If
        ' Whichever branch ran, oCashFlow and oMarketValue always hold the e-prefixed figures.
        oCashFlow = eCashFlow
        oMarketValue = eMarketValue

        ' Margin counts only up to LoanLimit. Balance 1000, Allowance 200, CashFlow -300, ChequeDW
        ' 0, FundTransfer 50, LoanLimit 500, MarginValue 800 gives 1000+200-300+0+50+500 = 1450.
        Equity = Balance + Allowance + CashFlow + ChequeDW + FundTransfer + Math.Min(LoanLimit, MarginValue) ' UnCleared Cheque is Deducted already from Balance on server.
    End Sub

    ''' <summary>
    ''' Keyed by Code, so a second position with the same code replaces the first; a Nothing code
    ''' makes Hashtable throw.
    ''' </summary>
    Public Sub setPosition(ByVal aPos As clsSATSSimplePosition)
        Positions.Item(aPos.Code) = aPos
    End Sub

    ''' <summary>
    ''' An unknown code yields Nothing, since the Hashtable returns Nothing for a missing key.
    ''' </summary>
    Public Function getPostion(ByVal code As String) As clsSATSSimplePosition
        Return CType(Positions(code), clsSATSSimplePosition)
    End Function

    ''' <summary>
    ''' Same keying as setPosition, but in the currency table, so a security and a currency may
    ''' share a code.
    ''' </summary>
    Public Sub setccPosition(ByVal aPos As clsSATSSimplePosition)
        ccPositions.Item(aPos.Code) = aPos
    End Sub

    Public Function getccPostion(ByVal code As String) As clsSATSSimplePosition
        Return CType(ccPositions(code), clsSATSSimplePosition)
    End Function

    ''' <summary>
    ''' Empties both position tables but leaves every account figure unchanged.
    ''' </summary>
    Public Sub ClearPosition()
        Positions.Clear()
        ccPositions.Clear()
    End Sub

    Public Sub SetCashDetails(ByVal settleCash As Double, ByVal T1Unsettle As Double, ByVal settleMargin As Double, ByVal bankName As String, _
                              ByVal bankAccount As String, ByVal hasSettleDetails As Boolean)
        Me.settleCash = settleCash
        Me.T1Unsettle = T1Unsettle
        Me.settleMargin = settleMargin
        Me.bankName = bankName
        Me.bankAccount = bankAccount
        Me.hasSettleDetails = hasSettleDetails
    End Sub

End Class
