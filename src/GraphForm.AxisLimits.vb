' Turns a data minimum and maximum into rounded axis limits plus major and minor tick spacings.
' SetMinMaxVals sorts the range into a case by the signs and relative sizes of its ends, scales
' each end by a signed power of ten, and snaps the ratio onto a ladder of steps such as 1.2, 1.5,
' 2, 3, 4, 5, 6, 8 and 10. Each case also picks a division count, and a shared final step turns
' that count into the major spacing, settles the bounds and halves the spacing for the minor
' gridline. All four arguments are ByRef outputs.
Option Compare Text

Partial Friend Class GraphForm
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' minVal and maxVal arrive as the data limits and leave as the rounded limits. maxTick leaves
    ''' as the major spacing and minT as the minor one, so their incoming values are never read.
    ''' Until the final step, maxTick holds a division count rather than a spacing.
    ''' </summary>
    Public Sub SetMinMaxVals(ByRef minVal As Double, ByRef maxVal As Double, ByRef minT As Double, ByRef maxTick As Double)

        Dim maxV As Double
        Dim minV As Double
        Dim indexTemp As Integer
        Dim ratioTemp As Double
        ' RBase and LBase hold 10 raised to the floor of the base-10 logarithm of the magnitude of
        ' maxVal and minVal, carrying the sign of that end. RVal and LVal first hold ratios to
        ' those bases and later the rounded top and bottom.
        Dim RBase As Double
        Dim LBase As Double
        Dim RVal As Double
        Dim LVal As Double
        ' ratio1 is the span of the data and only steers the choice of case below.
        Dim ratio1 As Double = maxVal - minVal

        Dim distanceRatioSignedNum As Double
        If Math.Abs(maxVal) > Math.Abs(minVal) Then
            distanceRatioSignedNum = Math.Abs(distanceRatioSignedNum / maxVal)
        Else
            distanceRatioSignedNum = Math.Abs(distanceRatioSignedNum / minVal)
        End If
        maxTick = 4
        ' And binds tighter than Or, so this reads as (span above minVal with minVal at least
        ' zero) or (equal positive ends). The first half means maxVal is more than twice a
        ' non-negative minVal, so the axis is anchored at zero: 10..73 lands here, while 42..47
        ' does not because its span 5 is below 42.
        If ratio1 > minVal And minVal >= 0 Or minVal = maxVal And minVal > 0 Then
            LVal = 0
            ' Int floors rather than truncates, so fractional values work too: maxVal 73 gives
            ' exponent 1 and RBase 10, while maxVal 0.5 gives exponent -1 and RBase 0.1. The ratio
            ' taken next therefore falls between 1 and 10.
            RBase = 10 ^ Int(Math.Log(Math.Abs(maxVal)) / Math.Log(10)) * Math.Sign(maxVal)
            ' The ladder below uses <= so a top already on a step stays put: 50 gives ratio 5, top
            ' 50 and count 5, hence spacing 10. For 73 the ratio 7.3 rounds up to 8, giving top
            ' 80, count 4 and spacing 20.
            RVal = Math.Abs(maxVal / RBase)
            'determine and set minor tick value
            If RVal <= 1 Then
                RVal = RBase
                maxTick = 5
            ElseIf RVal <= 1.2 Then
                RVal = 1.2 * RBase
                maxTick = 6
            ElseIf RVal <= 1.5 Then
                RVal = 1.5 * RBase
                maxTick = 3
            ElseIf RVal <= 2 Then
                RVal = 2 * RBase
                maxTick = 4
            ElseIf RVal <= 3 Then
                RVal = 3 * RBase
                maxTick = 6
            ElseIf RVal <= 4 Then
                RVal = 4 * RBase
                maxTick = 4
            ElseIf RVal <= 5 Then
                RVal = 5 * RBase
                maxTick = 5
            ElseIf RVal <= 6 Then
                RVal = 6 * RBase
                maxTick = 6
            ElseIf RVal <= 8 Then
                RVal = 8 * RBase
                maxTick = 4
            Else
                RVal = 10 * RBase
                maxTick = 5
            End If
        ElseIf ratio1 > Math.Abs(maxVal) And maxVal <= 0 Then
            ' Mirror of the zero-anchored case, for data at or below zero whose bottom magnitude
            ' is more than twice the top magnitude. The top is fixed at zero and the bottom rounds
            ' away from zero: -73..-5 gives LBase -10, ratio 7.3, LVal -80 and count 4, so the
            ' final step yields -80..0 with spacing 20.
            RVal = 0
            LBase = 10 ^ Int(Math.Log(Math.Abs(minVal)) / Math.Log(10)) * Math.Sign(minVal)
            LVal = Math.Abs(minVal / LBase)

            'determine and set minor tick values
            If LVal < 1.2 Then
                ' Unlike the positive case these tests are strict, so a bottom already on a step
                ' moves one step out: -10..-2 has ratio 1, becomes -12 with count 6, and ends with
                ' spacing 2.
                LVal = 1.2 * LBase
                maxTick = 6
            ElseIf LVal < 1.5 Then
                LVal = 1.5 * LBase
                maxTick = 3
            ElseIf LVal < 2 Then
                LVal = 2 * LBase
                maxTick = 4
            ElseIf LVal < 3 Then
                LVal = 3 * LBase
                maxTick = 6
            ElseIf LVal < 4 Then
                LVal = 4 * LBase
                maxTick = 4
            ElseIf LVal < 5 Then
                LVal = 5 * LBase
                maxTick = 5
            ElseIf LVal < 6 Then
                LVal = 6 * LBase
                maxTick = 6
            ElseIf LVal < 8 Then
                LVal = 8 * LBase
                maxTick = 4
            Else
                LVal = 10 * LBase
                maxTick = 4
            End If
        Else
            ' Every other range lands here: mixed-sign ranges, equal negative ends, and same-sign
            ' ranges whose span is at most the magnitude of the end nearer zero. Each end gets its
            ' own signed base, so the two ends are rounded separately.
            RBase = 10 ^ Int(Math.Log(Math.Abs(maxVal)) / Math.Log(10)) * Math.Sign(maxVal)
            LBase = 10 ^ Int(Math.Log(Math.Abs(minVal)) / Math.Log(10)) * Math.Sign(minVal)

            ' The bases match only when both ends share a sign and a decade, so a range with one
            ' negative and one positive end always takes the Else further down.
            If RBase = LBase Then
                ' The top rounds away from zero on the strict ladder. For both-positive data this
                ' is its final value, while the all-negative path below replaces it.
                ratioTemp = Math.Abs(maxVal / RBase)
                If ratioTemp < 1.2 Then
                    RVal = 1.2 * RBase
                ElseIf ratioTemp < 1.5 Then
                    RVal = 1.5 * RBase
                ElseIf ratioTemp < 2 Then
                    RVal = 2 * RBase
                ElseIf ratioTemp < 3 Then
                    RVal = 3 * RBase
                ElseIf ratioTemp < 4 Then
                    RVal = 4 * RBase
                ElseIf ratioTemp < 5 Then
                    RVal = 5 * RBase
                ElseIf ratioTemp < 6 Then
                    RVal = 6 * RBase
                ElseIf ratioTemp < 8 Then
                    RVal = 8 * RBase
                Else
                    RVal = 10 * RBase
                End If

                ' Both ends are positive and in one decade. The bottom rounds toward zero on a
                ' ladder shifted down one step, so the data stay inside the limits: 42..47 gives
                ' LVal 40 and RVal 50.
                If minVal > 0 Then
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 6 * LBase
                    Else
                        LVal = 8 * LBase
                    End If
                    ' The count is picked from the rounded span measured in multiples of RBase,
                    ' with 4 when no listed multiple matches. For 40..50 the span 10 matches 1 *
                    ' RBase, so the count is 4 and the final spacing is 2.5.
                    If CommonNumbers.NearRealNumbers(RVal - LVal, 0.2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 0.3 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 0.5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 0.8 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 1 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 1.5 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 1.8 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 2.5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 3 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 4 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 6 * RBase, 0.99999) Then
                        maxTick = 6
                    Else
                        maxTick = 4
                    End If

                ElseIf Math.Abs(minVal) < maxVal And maxVal > 0 Then
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 6 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 8 * LBase
                    Else
                        LVal = 10 * LBase
                    End If
                    If CommonNumbers.NearRealNumbers(RVal, RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.2 * RBase, 0.99999) Then
                        maxTick = 12
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.5 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 3 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 4 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 6 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 8 * RBase, 0.99999) Then
                        maxTick = 8
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 10 * RBase, 0.99999) Then
                        maxTick = 5
                    Else
                        maxTick = 4
                    End If
                ElseIf Math.Abs(minVal) > Math.Abs(maxVal) And maxVal > 0 Then
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 6 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 8 * LBase
                    Else
                        LVal = 10 * LBase
                    End If
                    RVal = -LVal
                    If CommonNumbers.NearRealNumbers(RVal, RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.2 * RBase, 0.99999) Then
                        maxTick = 12
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.5 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 3 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 4 * RBase, 0.99999) Then
                        maxTick = 8
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 6 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 8 * RBase, 0.99999) Then
                        maxTick = 8
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 10 * RBase, 0.99999) Then
                        maxTick = 5
                    Else
                        maxTick = 4
                    End If
                Else
                    ' Both ends are negative and in one decade, which includes equal negative
                    ' ends. The bottom rounds away from zero, and the top is recomputed below on
                    ' the shifted ladder: -47..-42 gives LVal -50 and RVal -40.
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 6 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 8 * LBase
                    Else
                        LVal = 10 * LBase
                    End If

                    ' This overwrites the top set before the sign test. It now feeds only the
                    ' count, because the final step pins the top of any non-positive range to
                    ' zero.
                    ratioTemp = Math.Abs(maxVal / RBase)
                    If ratioTemp < 1.2 Then
                        RVal = 1 * RBase
                    ElseIf ratioTemp < 1.5 Then
                        RVal = 1.2 * RBase
                    ElseIf ratioTemp < 2 Then
                        RVal = 1.5 * RBase
                    ElseIf ratioTemp < 3 Then
                        RVal = 2 * RBase
                    ElseIf ratioTemp < 4 Then
                        RVal = 3 * RBase
                    ElseIf ratioTemp < 5 Then
                        RVal = 4 * RBase
                    ElseIf ratioTemp < 6 Then
                        RVal = 5 * RBase
                    ElseIf ratioTemp < 8 Then
                        RVal = 6 * RBase
                    Else
                        RVal = 8 * RBase
                    End If
                    ' LVal - RVal has the sign of RBase, so the negative multiples line up. For
                    ' -50 and -40 the difference -10 matches 1 * RBase, giving count 5, and the
                    ' final step then returns -50..0 with spacing 10.
                    If CommonNumbers.NearRealNumbers(LVal - RVal, 0.2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 0.3 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 0.5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 0.8 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 1 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 1.5 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 1.8 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 2.5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 3 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 4 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 6 * RBase, 0.99999) Then
                        maxTick = 6
                    Else
                        maxTick = 4
                    End If
                End If
            Else
                ' The ends are in different decades or of opposite sign. The top rounds away from
                ' zero on the strict ladder, so a positive maxVal of 70 becomes 80 and 12 becomes
                ' 15.
                ratioTemp = Math.Abs(maxVal / RBase)

                'determine and set minor tick values
                If ratioTemp < 1.2 Then
                    RVal = 1.2 * RBase
                ElseIf ratioTemp < 1.5 Then
                    RVal = 1.5 * RBase
                ElseIf ratioTemp < 2 Then
                    RVal = 2 * RBase
                ElseIf ratioTemp < 3 Then
                    RVal = 3 * RBase
                ElseIf ratioTemp < 4 Then
                    RVal = 4 * RBase
                ElseIf ratioTemp < 5 Then
                    RVal = 5 * RBase
                ElseIf ratioTemp < 6 Then
                    RVal = 6 * RBase
                ElseIf ratioTemp < 8 Then
                    RVal = 8 * RBase
                Else
                    RVal = 10 * RBase
                End If

                ' Both ends are positive but in different decades, and the span is at most minVal.
                ' The bottom rounds toward zero on the shifted ladder: 8..12 gives LVal 8 with
                ' base 1 and RVal 15 with base 10.
                If minVal > 0 Then
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 6 * LBase
                    Else
                        LVal = 8 * LBase
                    End If

                    ' Since the decades differ, the span is measured in multiples of the lower
                    ' base. For 8..15 the span 7 meets the 7 * LBase test, so the count is 7 and
                    ' the final spacing is 1.
                    If CommonNumbers.NearRealNumbers(RVal - LVal, 2 * LBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 4 * LBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 5 * LBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 6 * LBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 7 * LBase, 0.99999) Then
                        maxTick = 7
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 9 * LBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal - LVal, 12 * LBase, 0.99999) Then
                        maxTick = 6
                    Else
                        maxTick = 4
                    End If

                ElseIf Math.Abs(minVal) < maxVal And maxVal > 0 Then
                    ' The positive side is larger, so the bottom simply mirrors the rounded top.
                    ' Only its negative sign matters later, because the final step rebuilds the
                    ' bottom from the spacing.
                    LVal = -RVal

                    ' The count depends only on which step the top landed on, with 2 when none
                    ' matches. For -30..70 the top 80 matches 8 * RBase, giving count 4, spacing
                    ' 20, and a bottom of -40 from the loop at the end.
                    If CommonNumbers.NearRealNumbers(RVal, RBase, 0.99999) Then
                        maxTick = 2
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.2 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.5 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 2 * RBase, 0.99999) Then
                        maxTick = 2
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 3 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 4 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 6 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 8 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 10 * RBase, 0.99999) Then
                        maxTick = 5
                    Else
                        maxTick = 2
                    End If

                ElseIf Math.Abs(minVal) >= Math.Abs(maxVal) And maxVal > 0 Then
                    ' The negative side is at least as large, so it is rounded first and then mirrored to
                    ' set the top: -70..30 gives LVal -80 and RVal 80.
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 6 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 8 * LBase
                    Else
                        LVal = 10 * LBase
                    End If

                    RVal = -LVal
                    ' Here RVal can be many times RBase because it comes from the larger negative
                    ' end. For -70..30 it is 8 * RBase, giving count 4, spacing 20 and bottom -80.
                    ' For -700..30 it is 800 against RBase 10, no test matches, and count 2 gives
                    ' spacing 400 and limits -800..800.
                    If CommonNumbers.NearRealNumbers(RVal, RBase, 0.99999) Then
                        maxTick = 2
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.2 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 1.5 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 2 * RBase, 0.99999) Then
                        maxTick = 2
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 3 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 4 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 6 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 8 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(RVal, 10 * RBase, 0.99999) Then
                        maxTick = 5
                    Else
                        maxTick = 2
                    End If
                Else
                    ' Reached when maxVal is at or below zero. LVal rounds away from zero and
                    ' RVal toward zero.
                    ratioTemp = Math.Abs(minVal / LBase)

                    'determine and set minor tick values
                    If ratioTemp < 1.2 Then
                        LVal = 1.2 * LBase
                    ElseIf ratioTemp < 1.5 Then
                        LVal = 1.5 * LBase
                    ElseIf ratioTemp < 2 Then
                        LVal = 2 * LBase
                    ElseIf ratioTemp < 3 Then
                        LVal = 3 * LBase
                    ElseIf ratioTemp < 4 Then
                        LVal = 4 * LBase
                    ElseIf ratioTemp < 5 Then
                        LVal = 5 * LBase
                    ElseIf ratioTemp < 6 Then
                        LVal = 6 * LBase
                    ElseIf ratioTemp < 8 Then
                        LVal = 8 * LBase
                    Else
                        LVal = 10 * LBase
                    End If

                    ' The top is recomputed with its own mapping, which rounds toward zero up to
                    ' ratio 5 and away from zero above that. For -120..-80 the bottom becomes -150
                    ' and the top -100.
                    ratioTemp = Math.Abs(maxVal / RBase)
                    If ratioTemp < 1.2 Then
                        RVal = 1 * RBase
                    ElseIf ratioTemp < 1.5 Then
                        RVal = 1.2 * RBase
                    ElseIf ratioTemp < 2 Then
                        RVal = 1.5 * RBase
                    ElseIf ratioTemp < 3 Then
                        RVal = 2 * RBase
                    ElseIf ratioTemp < 4 Then
                        RVal = 3 * RBase
                    ElseIf ratioTemp < 5 Then
                        RVal = 4 * RBase
                    ElseIf ratioTemp < 6 Then
                        RVal = 6 * RBase
                    ElseIf ratioTemp < 8 Then
                        RVal = 8 * RBase
                    Else
                        RVal = 10 * RBase
                    End If
                    ' The difference carries the sign of RBase. For -150 and -100 it is -50, which
                    ' matches 5 * RBase, so the count is 5 and the final step gives -150..0 with
                    ' spacing 30.
                    If CommonNumbers.NearRealNumbers(LVal - RVal, 2 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 4 * RBase, 0.99999) Then
                        maxTick = 4
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 5 * RBase, 0.99999) Then
                        maxTick = 5
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 6 * RBase, 0.99999) Then
                        maxTick = 6
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 7 * RBase, 0.99999) Then
                        maxTick = 7
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 9 * RBase, 0.99999) Then
                        maxTick = 3
                    ElseIf CommonNumbers.NearRealNumbers(LVal - RVal, 12 * RBase, 0.99999) Then
                        maxTick = 6
                    Else
                        maxTick = 4
                    End If
                End If
            End If
        End If

        ' A non-negative bottom means both rounded ends are kept and the span is divided by the
        ' count: 0..80 with count 4 gives spacing 20. From here on maxTick holds a spacing.
        If LVal >= 0 Then
            maxTick = (RVal - LVal) / maxTick
            maxVal = RVal
            minVal = LVal
        ElseIf (RVal > 0) Then
            ' A range crossing zero takes its spacing from the top alone, so ticks fall on zero
            ' and on multiples of the spacing in both directions. The rounded LVal is not used
            ' here.
            maxTick = RVal / maxTick
            maxVal = RVal
            ' The bottom becomes the first of at most ten multiples of the spacing that lies
            ' strictly beyond the magnitude of minVal, so -40 with spacing 20 becomes -60, not
            ' -40. If none of the ten multiples exceeds it, minVal keeps its input value.
            For indexTemp = 1 To 10
                If indexTemp * maxTick > Math.Abs(minVal) Then
                    minVal = -(indexTemp * maxTick)
                    Exit For
                End If
            Next
        Else
            ' Any range reaching this branch tops out at zero, and its rounded top only mattered
            ' for choosing the count. The spacing is the magnitude of LVal divided by the count,
            ' so -80 with count 4 gives 20.
            maxVal = 0
            minVal = LVal
            maxTick = Math.Abs(LVal / maxTick)
        End If

        'the minor gridline is half of the major tick spacing
        minT = Math.Abs(CommonNumbers.RoundNumber(maxTick / 2, 0, 4))
    End Sub
End Class
