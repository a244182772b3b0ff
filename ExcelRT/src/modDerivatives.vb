' Prices options with a Black–Scholes-style model that has zero interest cost and a carry of minus
' dividend over spot, then inverts it. ImpVol bisects on volatility, calling TheoreticalPrice
' repeatedly until the model price matches the warrant premium. Delta reuses the same d1 setup,
' and both paths get normal probabilities from CND. Maturities arrive as M/D/YYYY strings and are
' measured as whole days from the current clock divided by 365. Failures inside the Try blocks
' yield 0.
Imports System.Math

Module modDerivatives

    ''' <summary>
    ''' Returns the decimal volatility at which the model price equals warNominal × cRatio; for
    ''' example, 0.25 × 10 targets a premium of 2.5. The search brackets 0.01 to 3.0.
    ''' </summary>
    Public Function ImpVol(ByVal undNominal As Double, ByVal undDividend As Double, _
            ByVal warNominal As Double, ByVal cRatio As Double, ByVal strike As Double, _
                ByVal iMaturity As String, ByVal type As String) As Double

        Dim i As Long = 0

        Dim iIToHigh, iItoLow, iItoFind As Double

        Dim maturity As Date
        Dim Temp() As String = Split(iMaturity, "/")
        ' Month comes from Temp(0), day from Temp(1) and year from Temp(2). This runs before the
        ' Try, so a malformed string raises to the caller instead of returning 0.
        maturity = New Date(Temp(2), Temp(0), Temp(1))

        ' Relative tolerance of 5e-9 on the premium.
        Const Acc As Double = (5 / (10 ^ 9))

        Dim warPremium As Double
        Dim highPremium, lowPremium, toFindPremiun As Double

        Try
            warPremium = warNominal * cRatio
            iIToHigh = 1 / 100
            iItoLow = 300 / 100

            highPremium = TheoreticalPrice(undNominal, strike, iIToHigh, maturity, undDividend, type)
            lowPremium = TheoreticalPrice(undNominal, strike, iItoLow, maturity, undDividend, type)

            ' Price rises with volatility, so a reachable target lies between the two bracket
            ' prices and the product is positive. A negative product means the range holds no
            ' root, so the function returns 0.
            If ((highPremium - warPremium) * (warPremium - lowPremium)) < 0 Then
                ImpVol = 0
                Exit Function
            End If

            Do
                i += 1

                iItoFind = (iIToHigh + iItoLow) / 2
                toFindPremiun = TheoreticalPrice(undNominal, strike, iItoFind, maturity, undDividend, type)

                If Abs((toFindPremiun - warPremium) / warPremium) < Acc Then
                    ImpVol = iItoFind
                    Exit Function
                End If

                ' Replaces the end whose price is on the same side of the target as the
                ' midpoint's, so the target stays bracketed.
                If (highPremium - warPremium) * (toFindPremiun - warPremium) > 0 Then
                    iIToHigh = iItoFind
                    highPremium = toFindPremiun
                Else
                    iItoLow = iItoFind
                    lowPremium = toFindPremiun
                End If
            Loop While (i < 24)

        Catch ex As Exception
            ImpVol = 0
            Exit Function
        End Try

        ' After 24 halvings the bracket is 2.99 / 2^24, about 1.8e-7, so the last midpoint is
        ' returned even if the tolerance was never met.
        Return iItoFind
    End Function

    Private Function TheoreticalPrice(ByVal iNominal As Double, ByVal iStrike As Double, _
            ByVal iVolatility As Double, ByVal iMaturity As Date, _
                ByVal iDividend As Double, ByVal type As String) As Double

        '  Function is used to calculate the theoretical price of an option
        '  K1.  iNominal       - The stock price
        '  K2.  strike         - The strike price
        '  K3.  iVolatility     - The annual volatility of the stock price, measure in decimals
        '  K4.  maturity    - The maturity date
        '  K5.  cp             - "C" for a call option, anything else for a put option
        '  K6. Dividend - dividend of underlying asset. 

        Const cost As Double = 0
        Dim b, d1, d2, vol, timeToMaturity As Double

        ' Turns the dividend amount into a yield. With cost 0 the strike is never discounted, and
        ' the spot is discounted by Exp(b × T).
        b = cost - CDbl(iDividend / iNominal)

        Try

            ' Whole days over 365, so 73 days gives 0.2. At or past maturity this is not above 0
            ' and the price is 0, which makes ImpVol's bracket check fail.
            timeToMaturity = DateDiff("d", Now, iMaturity) / 365

            If iNominal > 0 And iStrike > 0 And iVolatility > 0 And timeToMaturity > 0 Then

                vol = iVolatility * Sqrt(timeToMaturity)
                d1 = (Log(iNominal / iStrike) + (b + (iVolatility * iVolatility) / 2) * timeToMaturity) / vol
                d2 = d1 - vol

                ' The match is case-sensitive: only "C" prices a call, and any other value prices
                ' a put.
                If type.Equals("C") Then
                    Return iNominal * Exp((b - cost) * timeToMaturity) * CND(d1) - iStrike * Exp(-cost * timeToMaturity) * CND(d2)
                Else
                    Return iStrike * Exp(-cost * timeToMaturity) * CND(-d2) - iNominal * Exp((b - cost) * timeToMaturity) * CND(-d1)
                End If
            Else
                Return 0
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function

    'The cumulative normal distribution formula is:
    Public Function CND(ByVal x As Double) As Double

        Try
            Dim l As Double
            Dim k As Double
            ' Polynomial approximation of the normal tail for |x|. At x = 0, a1 = 1 and the
            ' weighted coefficients sum to about 1.2533, which gives a2 ≈ 0.5.
            Dim a1 As Double = 1 / (1 + 0.2316419 * Abs(x))
            Dim a2 As Double = 0.3989422804 * Exp(-(x ^ 2) / 2) * _
               (0.31938153 * a1 + -0.356563782 * (a1 ^ 2) + _
                1.781477937 * (a1 ^ 3) + -1.821255978 * (a1 ^ 4) + _
                1.330274429 * (a1 ^ 5))

            k = a2

            ' By symmetry the tail is the answer for negative x, and 1 minus the tail is the
            ' answer for x ≥ 0.
            If x >= 0 Then k = 1 - k

            l = k
            Return l

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Spot sensitivity of the TheoreticalPrice model: Exp(b × T)·N(d1) for a call, and its
    ''' negative put counterpart otherwise. Date parsing runs outside the Try, as in ImpVol.
    ''' </summary>
    Public Function Delta(ByVal iNominal As Double, ByVal iStrike As Double, _
                ByVal iVolatility As Double, ByVal iMaturity As String, _
                            ByVal iDividend As Double, ByVal type As String) As Double

        Const cost As Double = 0

        Dim b, d1, vol, timeToMaturity As Double

        b = cost - iDividend / iNominal

        Dim maturity As Date
        Dim Temp() As String = Split(iMaturity, "/")
        maturity = New Date(Temp(2), Temp(0), Temp(1))

        Try

            timeToMaturity = DateDiff("d", Now, maturity) / 365
            If iNominal > 0 And iStrike > 0 And iVolatility > 0 And timeToMaturity > 0 Then

                vol = iVolatility * Sqrt(timeToMaturity)
                d1 = (Log(iNominal / iStrike) + (b + (iVolatility * iVolatility) / 2) * timeToMaturity) / vol

                If type.Equals("C") Then
                    Return Exp((b - cost) * timeToMaturity) * CND(d1)
                Else
                    Return -Exp((b - cost) * timeToMaturity) * CND(-d1)
                End If
            Else
                Return 0
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function
End Module
