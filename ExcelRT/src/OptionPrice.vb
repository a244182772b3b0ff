' Prices European options with the Black-Scholes formula, derives delta, gamma and vega, and
' solves for the implied volatility that matches a market price. All inputs live in shared fields.
' impliedVolatility writes spot, strike and expiry, and OPInitialize turns the expiry into a year
' fraction. OPriceBS and calDGVBS then read those fields, so calDGVBS prices whatever option the
' last impliedVolatility call set up.
Imports System.Math
Imports System.Timers.Timer
Imports System.Web

Public Class OptionPrice
    Private Shared SP As Double
    Private Shared XP As Double
    Private Shared sigma As Double
    Private Shared tDate As Date
    Private Shared tDbl As Double
    Private Shared dt As Double
    Private Const DayofYear As Integer = 365
    Private Shared Df As Double
    Public Gamma As Double
    Public Delta As Double
    Public Vega As Double
    Private tmpDelta As Double
    Private tmpGamma As Double
    Public Shared ImpVolUpperLimit As Double
    Public Shared optionInterestRate As Double = 0.03

    'Compute CND
    Private Const a1 As Double = 0.31938153
    Private Const a2 As Double = -0.356563782
    Private Const a3 As Double = 1.781477937
    Private Const a4 As Double = -1.821255978
    Private Const a5 As Double = 1.330274429

    ''' <summary>
    ''' CDbl follows the current culture. Text that cannot be converted resets the rate to 0.03
    ''' rather than keeping the previous value.
    ''' </summary>
    Public Shared Sub initInterestRate(ByVal rawString As String)

        Try
            optionInterestRate = CDbl(rawString)
        Catch ex As Exception
            optionInterestRate = 0.03
        End Try

    End Sub

    Public Shared Sub OPInitialize(ByVal iStartDate As Date)
        ' DateDiff counts whole calendar days, and dividing by 365 gives years: 73 days gives 0.2.
        ' An expiry on or before the start date gives zero or less, which the pricing functions
        ' reject.
        tDbl = DateDiff("d", iStartDate, tDate) / DayofYear
    End Sub

    ''' <summary>
    ''' Evaluates the polynomial on |x| to get the upper tail, then mirrors it. At x = 0, k = 1 and
    ''' the coefficients sum to about 1.2533; times 0.3989 that gives 0.5, so both branches agree.
    ''' Errors yield 0.
    ''' </summary>
    Private Shared Function CND(ByVal x As Double) As Double

        On Error GoTo Err
        Dim lx As Double
        lx = System.Math.Abs(x)
        Dim k As Double
        k = 1 / (1 + 0.2316419 * lx)

        CND = 0.3989422804 * Exp(-1 * 0.5 * lx * lx) * (a1 * k + a2 * k ^ 2 + a3 * k ^ 3 + a4 * k ^ 4 + a5 * k ^ 5)


        If x >= 0 Then
            Return (1 - CND)
        Else
            Return (CND)
        End If
        Exit Function
Err:
        Return (0.0#)
    End Function

    ''' <summary>
    ''' Any CallPut other than "C" is priced as a put. Sets the shared sigma and returns 0 when
    ''' spot, strike, volatility or time is not positive.
    ''' </summary>
    Public Shared Function OPriceBS(ByVal CallPut As String, ByVal lSigma As Double) As Double
        On Error GoTo Err
        If SP > 0 And XP > 0 And lSigma > 0 And tDbl > 0 Then
            Dim d1 As Double
            Dim d2 As Double
            Dim sigT As Double
            sigma = lSigma
            sigT = sigma * Math.Sqrt(tDbl)
            d1 = (Math.Log(SP / XP) + (optionInterestRate + sigma * sigma / 2) * tDbl) / sigT
            d2 = d1 - sigT


            If CallPut = "C" Then
                OPriceBS = SP * CND(d1) - XP * Exp(-1 * optionInterestRate * tDbl) * CND(d2)
            Else
                OPriceBS = XP * Exp(-1 * optionInterestRate * tDbl) * CND(-d2) - SP * CND(-d1)
            End If
        Else
            Return 0
        End If
        Exit Function
Err:
        Return 0
    End Function

    Public Shared Function calDGVBS(ByVal CallPut As String, ByVal lSigma As Double) As OptionPrice
        On Error GoTo Err
        Dim l_temp As New OptionPrice
        If SP > 0 And XP > 0 And lSigma > 0 And tDbl > 0 Then
            Dim d1 As Double
            Dim sigT As Double
            Dim nd1 As Double
            sigma = lSigma
            sigT = sigma * Math.Sqrt(tDbl)
            d1 = (Math.Log(SP / XP) + (optionInterestRate + sigma * sigma / 2) * tDbl) / sigT
            nd1 = 0.3989422804 / Exp(0.5 * d1 * d1)

            If CallPut = "C" Then
                l_temp.Delta = CND(d1)
            Else
                l_temp.Delta = -1 * CND(-d1)
            End If

            ' Gamma and vega are the same for calls and puts; vega is per unit of volatility.
            l_temp.Gamma = nd1 / (SP * sigma * Sqrt(tDbl))

            l_temp.Vega = SP * nd1 * Sqrt(tDbl)
            Return l_temp
        Else
            l_temp.Delta = 0
            l_temp.Gamma = 0
            l_temp.Vega = 0
            Return l_temp
        End If
        Exit Function
Err:
        l_temp.Delta = 0
        l_temp.Gamma = 0
        l_temp.Vega = 0
        Return l_temp
    End Function

    ''' <summary>
    ''' Searches [0.01, ImpVolUpperLimit] for the volatility whose price matches iPrice, measuring
    ''' time from Today. Returns 0 when iPrice lies outside the bound prices, and also when 50
    ''' rounds end without convergence, because the result is then never assigned.
    ''' </summary>
    Public Shared Function impliedVolatility(ByVal iSP As Double, ByVal iXP As Double, ByVal iCP As String, ByVal iTDate As Date, ByVal iPrice As Double) As Double

        Dim PQL As Double
        Dim PQR As Double
        Dim PQM As Double
        Dim PPAbs As Double
        Dim PQLAbs As Double
        Dim PQRAbs As Double
        Dim PQMAbs As Double

        Dim signFlag As Boolean
        Dim PL As Double
        Dim PR As Double
        Dim PM As Double

        Dim iMaxLoop As Long
        Dim iCurLoop As Long


        PL = 0.01
        PR = ImpVolUpperLimit

        'Update the corresponding parameters
        SP = iSP
        XP = iXP
        tDate = iTDate
        Call OPInitialize(Today)

        'Set Original option price
        PQL = OPriceBS(iCP, PL)
        PQLAbs = Abs(PQL)

        'PQR
        PQR = OPriceBS(iCP, PR)
        PQRAbs = Abs(PQR)

        'PP
        PPAbs = Abs(iPrice)

        ' The product is negative only when iPrice is not between PQL and PQR.
        If ((PQL - iPrice) * (iPrice - PQR) < 0) Then
            impliedVolatility = 0.0#
            Exit Function
        End If


        signFlag = True

        iCurLoop = 0
        iMaxLoop = 50
        While iCurLoop < iMaxLoop And signFlag
            iCurLoop = iCurLoop + 1

            If PQLAbs > 1 And PQRAbs > 1 Then

                'do interpolation only if difference of option price is more than 0.1%
                If Abs((PQLAbs - PPAbs) / PPAbs) > 0.001 And Abs((PQRAbs - PPAbs) / PPAbs) > 0.001 Then
                    ' Weights each bound by the other bound's price error, so PM lands nearer the
                    ' bound whose price is closer. Example: PL 0.1, PR 0.5, prices 2 and 6, target
                    ' 3 give (0.5*1 + 0.1*3)/(1+3) = 0.2. Otherwise the search falls back to
                    ' bisection.
                    PM = (PR * Abs(PQLAbs - PPAbs) + PL * Abs(PQRAbs - PPAbs)) / (Abs(PQLAbs - PPAbs) + Abs(PQRAbs - PPAbs))
                Else
                    PM = (PL + PR) / 2
                End If
            Else
                PM = (PL + PR) / 2
            End If

            PQM = OPriceBS(iCP, PM)
            PQMAbs = Abs(PQM)

            If Abs((PQMAbs - PPAbs) / PPAbs) < 0.000000005 Then 'target 10 dp
                impliedVolatility = PM
                signFlag = False
            Else
                ' A left error of the same sign means the root lies right of PM, so PM becomes the
                ' left bound; otherwise PM becomes the right bound.
                If ((PQL - iPrice) * (PQM - iPrice) > 0) Then
                    PL = PM
                    PQL = PQM
                    PQLAbs = PQMAbs
                Else
                    PR = PM
                    PQR = PQM
                    PQRAbs = PQMAbs
                End If

            End If

        End While

    End Function
End Class
