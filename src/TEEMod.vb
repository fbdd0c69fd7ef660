Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Loss coefficients of tees and wyes (Idelchik's correlations for converging and diverging
''' flow, Miller's curves for tees with both side legs in or out). q is a side leg's share of the
''' common flow, a its area over the common area, Angle its angle to the common leg in degrees;
''' each K refers to the common leg's velocity.
''' </summary>
Module TEEMod

    ''' <summary>
    ''' The multiple of the common flow the flow splits are taken against.
    ''' </summary>
    Public CommonNumberInMiller As Integer = 1

    ' Straight-line interpolation in a table; the ends hold beyond its range.
    Private Function TableValue(ByVal X() As Double, ByVal Y() As Double, ByVal At As Double) As Double
        Dim i As Integer
        If At <= X(0) Then Return Y(0)
        For i = 1 To X.Length - 1
            If At <= X(i) Then Return Y(i - 1) + (Y(i) - Y(i - 1)) * (At - X(i - 1)) / (X(i) - X(i - 1))
        Next i
        Return Y(Y.Length - 1)
    End Function

    ''' <summary>
    ''' K's of a diverging branch: how much of the branch's velocity head is recovered at the
    ''' angle.
    ''' </summary>
    Public Function KsPrime(ByVal Angle As Double) As Double
        Return TableValue({0, 15, 30, 45, 60, 90}, {0, 0.04, 0.16, 0.36, 0.64, 1.0}, Angle)
    End Function

    ''' <summary>
    ''' A' of a diverging branch: 1 up to 60 degrees; at 90 degrees 0.9 once the branch velocity
    ''' over the common velocity passes 0.8 (a branch of up to 2/3 the common area) or 0.5 (a
    ''' larger branch); in between it goes over in a straight line.
    ''' </summary>
    Public Function APrime(ByVal q As Double, ByVal a As Double, ByVal Angle As Double) As Double
        Dim w As Double = q / a
        Dim A90 As Double = 1.0#
        If a <= 2.0# / 3.0# Then
            If w > 0.8 Then A90 = 0.9
        Else
            If w > 0.5 Then A90 = 0.9
        End If
        If Angle <= 60 Then Return 1.0#
        If Angle >= 90 Then Return A90
        Return 1.0# + (A90 - 1.0#) * (Angle - 60) / 30
    End Function

    ''' <summary>
    ''' A of a converging branch: 1 for a branch of up to 0.35 the common area; for a larger one
    ''' 0.9 (1 - q) up to q = 0.4 and 0.55 past it.
    ''' </summary>
    Public Function A_Tee(ByVal q As Double, ByVal a As Double) As Double
        If a <= 0.35 Then Return 1.0#
        If q <= 0.4 Then Return 0.9 * (1 - q)
        Return 0.55
    End Function

    ''' <summary>
    ''' Tau of the straight passage of a diverging tee (K = Tau q^2): 0.4 for a branch of up to
    ''' 0.4 the common area; for a larger one 2 (2q - 1) up to q = 0.5 and 0.3 (2q - 1) past it.
    ''' </summary>
    Public Function TAU(ByVal q As Double, ByVal a As Double) As Double
        If a <= 0.4 Then Return 0.4
        If q <= 0.5 Then Return 2 * (2 * q - 1)
        Return 0.3 * (2 * q - 1)
    End Function

    ''' <summary>
    ''' The correction Ks of a converging branch and Kst of a converging straight passage when the
    ''' straight leg has the common leg's area. Their tabled values stay within a tenth of a
    ''' velocity head of zero, and they are taken as zero.
    ''' </summary>
    Public Function Kss(ByVal a As Double, ByVal Angle As Double) As Double
        Return 0.0#
    End Function

    Public Function KsDPrime(ByVal a As Double, ByVal Angle As Double) As Double
        Return 0.0#
    End Function

    ''' <summary>
    ''' The straight passage of a diverging tee whose straight leg differs in area from the common
    ''' leg (area ratio StraightArea): 0.4 (1 - w)^2, w the straight leg's velocity over the
    ''' common velocity.
    ''' </summary>
    Public Function K_DivergingAreaChange(ByVal q As Double, ByVal StraightArea As Double, ByVal Angle As Double) As Double
        Dim w As Double = (1 - q) / StraightArea
        Return 0.4 * (1 - w) ^ 2
    End Function

    ''' <summary>
    ''' The branch of a diverging tee or wye: A' (1 + w^2 - 2 w cos Angle) - K's w^2, w = q / a.
    ''' </summary>
    Public Function TeeDivergeRoundData(ByVal q As Double, ByVal a As Double, ByVal Angle As Double) As Single
        Dim w As Double = q / a
        Return CSng(APrime(q, a, Angle) * (1 + w ^ 2 - 2 * w * Math.Cos(Angle * Math.PI / 180)) - KsPrime(Angle) * w ^ 2)
    End Function

    ''' <summary>
    ''' The straight passage of a converging tee or wye, the branch bringing q:
    ''' 1 - (1 - q)^2 - 2 cos Angle q^2 / a below 75 degrees, 1.55 q - q^2 from there.
    ''' </summary>
    Public Function TeeConvergeStraightRoundData(ByVal q As Double, ByVal a As Double, ByVal Angle As Double) As Single
        If Angle < 75 Then Return CSng(1 - (1 - q) ^ 2 - 2 * Math.Cos(Angle * Math.PI / 180) * q ^ 2 / a)
        Return CSng(1.55 * q - q ^ 2)
    End Function

    ''' <summary>
    ''' The branch of a converging tee or wye: A (1 + (q/a)^2 - 2 (1 - q)^2 - 2 cos Angle q^2 / a).
    ''' </summary>
    Public Function TeeConvergeBranchRoundData(ByVal q As Double, ByVal a As Double, ByVal Angle As Double) As Single
        Return CSng(A_Tee(q, a) * (1 + (q / a) ^ 2 - 2 * (1 - q) ^ 2 - 2 * Math.Cos(Angle * Math.PI / 180) * q ^ 2 / a))
    End Function

    ''' <summary>
    ''' K of a side leg of a tee whose two side legs both take flow from (Curve 1 and 2) or both
    ''' bring flow to (Curve 3 and 4) the common leg, at its share q of the common flow, for
    ''' equal areas: 1 + 0.3 q^2 dividing, 2 + 3 (q^2 - q) combining.
    ''' </summary>
    Public Function MillerTeeBranchFlow(ByVal Curve As Integer, ByVal q As Double) As Single
        q = Math.Abs(q)
        If q > 1 Then q = 1
        Select Case Curve
            Case 3, 4
                Return CSng(2 + 3 * (q ^ 2 - q))
            Case Else
                Return CSng(1 + 0.3 * q ^ 2)
        End Select
    End Function

End Module
