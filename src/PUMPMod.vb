Option Compare Text

Module PUMPMod
    ''' <summary>
    ''' Tables are indexed (row, point, 1 or 2) from 1. Each DHData and ViscData row is a straight
    ''' line through two points, keyed by DHValues or ViscValues.
    ''' </summary>
    Private DHData(,,) As Single
    Private DHValues() As Single
    Private NumDHData As Integer
    Private ViscData(,,) As Single
    Private ViscValues() As Single
    Private NumViscData As Integer
    Private CQData(,) As Single
    Private NumCQData As Integer
    Private CHData(,,) As Single
    Private NumCHData As Integer
    Private CEData(,) As Single
    Private NumCEData As Integer
    Public Const WATERVISCOSITY_CST_AT68F As Double = 1.0
    Public Const ASSUMED_MAX_EFFICIENCY_DECIMAL As Double = 0.8
    Private Viscosity_Correction_MaxEff_Flag As Integer

    Public Enum Viscosity_Correction_MaxEff_Flags
        maxEff_NoError = 0
        maxEff_UseNominalEffAsMaxEff = 1
        maxEff_AssumeMaxEff = 2
        ''' <summary>
        ''' maxEff_Max aliases the highest member. It must be moved when a member is added after it,
        ''' so range checks against it still cover all values.
        ''' </summary>
        maxEff_Max = maxEff_AssumeMaxEff
    End Enum

    ''' <summary>
    ''' Any value not listed returns Nothing rather than an empty string, unlike DerateMethodText.
    ''' </summary>
    Public Function PumpTypeText(ByRef PumpType As GlobalMod.PumpTypeEnum) As String
        '---------------------------------------------------------------------------
        Select Case PumpType
            Case GlobalMod.PumpTypeEnum.PumpTypeCurve
                PumpTypeText = "Pump Curve"
            Case GlobalMod.PumpTypeEnum.PumpTypeVolFlow
                PumpTypeText = "Fixed Volumetric Flow Rate"
            Case GlobalMod.PumpTypeEnum.PumpTypeMassFlow
                PumpTypeText = "Fixed Mass Flow Rate"
            Case GlobalMod.PumpTypeEnum.PumpTypeFixedHeadRise
                PumpTypeText = "Fixed Head Rise"
            Case GlobalMod.PumpTypeEnum.PumpTypeFixedPressureRise
                PumpTypeText = "Fixed Pressure Rise"
            Case GlobalMod.PumpTypeEnum.PumpTypeFixedCompressionRatio
                PumpTypeText = "Fixed Compression Ratio"
        End Select

    End Function

    Public Function CalcCHSolids(ByVal SGS As Single, ByVal Cv As Single, ByVal imp_diam As Single, ByVal xh As Single, ByVal d50 As Single) As Single
        '--------------------------------------------------------------------------------------
        Dim Kmatty As Single
        Dim i As Single
        Dim r As Single
        Dim cf0 As Single
        ' The diameter is multiplied by 12 before use. The 28 threshold and the 43.75 reference
        ' below are compared against the scaled value.
        imp_diam = (imp_diam * 12#)
        If imp_diam <= 28# Then
            cf0 = 4.04
        Else
            cf0 = 6.5
        End If

        '-find head degradation caused by hydraulic transport solids
        Kmatty = 0.4 * (1000.0 / d50) ^ 0.25
        ' Kmatty = 0.4 * (1000 / d50)^0.25, so d50 = 1000 gives 0.4 and d50 = 62.5 gives 0.8. d50
        ' must be non-zero.
        i = 1.0
        ' Each ratio equals 1 at its reference: SGS 2.65, Cv 0.15 and a scaled diameter of 43.75.
        ' At those values with xh = 0, r = cf0 * (d50 * 0.001)^Kmatty. For d50 = 1000 that is 6.5,
        ' giving a factor of 0.935. Cv = 0 or xh = 1 give r = 0 and a factor of 1.
        r = cf0 * (d50 * 0.001) ^ Kmatty * (43.75 / imp_diam) ^ 0.9 * ((SGS - 1) / 1.65) ^ 0.65 * (Cv / 0.15) ^ i * (1.0 - xh) ^ 2.0
        ' r is held to 0..100 so the factor below stays within 0..1.
        If r < 0.0 Then
            r = 0.0
        ElseIf r > 100 Then
            r = 100
        End If

        'r is head degradation, represents the percentage 0% < r < 100%

        If r < 100.0 Then
            ' Example: r = 20 gives 0.8.
            CalcCHSolids = 1.0 - r / 100.0
        Else
            CalcCHSolids = 0.0
        End If

    End Function

    Public Function DerateMethodText(ByRef SlurryFlowMethod As Integer) As String
        '----------------------------------------------------------------------------
        Select Case SlurryFlowMethod
            Case 0
                DerateMethodText = "None"
            Case 1
                DerateMethodText = "ANSI/HI 12.1-12.6-2005"
            Case 2
                DerateMethodText = "Warman"
            Case 3
                DerateMethodText = "User Defined"
            Case Else
                DerateMethodText = ""
        End Select
    End Function

    Public Function CalcRFr(ByRef SpeedRatio As Single) As Single
        '-------------------------------------------------------
        'this function is a four-quadrant function to correct the effect of rotational speed on efficiency
        CalcRFr = 1.0 - ASSUMED_MAX_EFFICIENCY_DECIMAL * SpeedRatio
        ' The result is 1 - 0.8 * SpeedRatio. Example: 0.5 gives 0.6. Ratios of 1.25 and above
        ' give 0, and negative ratios give more than 1, which is clamped to 1.
        If CalcRFr < 0.0 Then CalcRFr = 0.0
        If CalcRFr > 1.0 Then CalcRFr = 1.0
    End Function

    ''' <summary>
    ''' Builds and fits the whole table on every call and keeps no state between calls. The result
    ''' is clamped to 0..1.
    ''' </summary>
    Public Function CalcRFq(ByRef PctBEP As Double, ByRef FlowGPM As Double) As Double
        '--------------------------------------------------------------------------------
        'this function will calculate the reduction factor of efficiency for a pump running at a given percentage of BEP

        Dim MaxDegree As Integer = 6
        Dim RFqQValues(4) As Single
        Dim RFqMValues(7) As Single
        Dim RFqMData(7, 4) As Single
        Dim RFqCoefs(4, MaxDegree) As Single
        Dim RFqXCoefs(MaxDegree) As Single
        Dim RFqYData(7) As Single

        Dim i0 As Integer
        Dim i1 As Integer
        Dim iLow As Integer
        Dim iHigh As Integer
        Dim RFqY1 As Single
        Dim RFqY2 As Single
        '========end declarations=============================

        'load the Q data (Q = 50, 1000, 2000, 3000 GPM)
        RFqQValues(1) = 50
        RFqQValues(2) = 1000
        RFqQValues(3) = 2000
        RFqQValues(4) = 3000

        'load the M data (fraction of BEP flow)
        RFqMValues(1) = 0.0
        RFqMValues(2) = 0.25
        RFqMValues(3) = 0.5
        RFqMValues(4) = 0.75
        RFqMValues(5) = 1.0
        RFqMValues(6) = 1.125
        RFqMValues(7) = 1.25

        'efficiency ratio data: first index = fraction of BEP flow, second index = flow rate
        RFqMData(1, 1) = 0.5
        RFqMData(1, 2) = 0.37
        RFqMData(1, 3) = 0.215
        RFqMData(1, 4) = 0.0

        RFqMData(2, 1) = 0.69
        RFqMData(2, 2) = 0.59
        RFqMData(2, 3) = 0.5
        RFqMData(2, 4) = 0.36

        RFqMData(3, 1) = 0.85
        RFqMData(3, 2) = 0.805
        RFqMData(3, 3) = 0.76
        RFqMData(3, 4) = 0.685

        RFqMData(4, 1) = 0.96
        RFqMData(4, 2) = 0.95
        RFqMData(4, 3) = 0.935
        RFqMData(4, 4) = 0.915

        RFqMData(5, 1) = 1.0
        RFqMData(5, 2) = 1.0
        RFqMData(5, 3) = 1.0
        RFqMData(5, 4) = 1.0

        RFqMData(6, 1) = 0.78
        RFqMData(6, 2) = 0.78
        RFqMData(6, 3) = 0.78
        RFqMData(6, 4) = 0.78

        RFqMData(7, 1) = 0.0
        RFqMData(7, 2) = 0.0
        RFqMData(7, 3) = 0.0
        RFqMData(7, 4) = 0.0

        'fit a polynomial to the data of each flow rate
        For i0 = 1 To 4
            For i1 = 1 To 7
                RFqYData(i1) = RFqMData(i1, i0)
            Next
            ' Each column of RFqMData, one per tabulated flow, gets its own polynomial. Seven
            ' points and degree six give as many coefficients as points.
            CommonNumbers.PolyCurveFit(RFqMValues, RFqYData, 7, MaxDegree, RFqXCoefs)

            For i1 = 0 To MaxDegree
                RFqCoefs(i0, i1) = RFqXCoefs(i1)
            Next
        Next i0

        'find the flow rates around the given flow
        If FlowGPM <= RFqQValues(1) Then
            ' Flows at or below 50 gpm, or at or above 3000 gpm, use a single curve for both ends.
            iLow = 1
            iHigh = 1
        ElseIf FlowGPM >= RFqQValues(4) Then
            iLow = 4
            iHigh = 4
        Else
            ' Finds the first tabulated flow above FlowGPM. Example: 1500 gpm gives iLow = 2
            ' (1000) and iHigh = 3 (2000), and the result lies halfway between the two curves.
            For i1 = 2 To 4
                If FlowGPM < RFqQValues(i1) Then
                    iLow = i1 - 1
                    iHigh = i1
                    Exit For
                End If
            Next
        End If

        'evaluate the polynomial at the lower flow rate
        RFqY1 = 0.0
        For i1 = 0 To MaxDegree
            ' The polynomials are fitted against fractions of BEP flow from 0 to 1.25, with 1.0 at
            ' BEP. PctBEP must be passed on that scale, not as 0 to 125.
            RFqY1 = CSng(RFqY1 + RFqCoefs(iLow, i1) * PctBEP ^ i1)
        Next

        'evaluate the polynomial at the higher flow rate
        RFqY2 = 0.0
        For i1 = 0 To MaxDegree
            RFqY2 = CSng(RFqY2 + RFqCoefs(iHigh, i1) * PctBEP ^ i1)
        Next

        'finally, a linear interpolation
        CalcRFq = CommonNumbers.Interpolate_Y(CSng(FlowGPM), RFqQValues(iLow), RFqQValues(iHigh), RFqY1, RFqY2)

        ' PctBEP outside 0..1.25 is extrapolated by the polynomial; the clamp keeps the result
        ' within 0..1.
        If CalcRFq < 0.0 Then CalcRFq = 0.0
        If CalcRFq > 1.0 Then CalcRFq = 1.0

    End Function

    Public Sub LoadStandardFourQuadDataIntoArrays()
    End Sub

    Public Sub LoadStandardFourQuadDataIntoArraysBrownRogers()
    End Sub

    Public Sub LoadStandardFourQuadDataIntoArraysDonsky()
    End Sub

    Public Sub LoadStandardFourQuadDataIntoArraysThorley()
    End Sub

    Public Function CalcRFd(ByRef SpeedRatio As Single, ByRef DiameterRatio As Single) As Double
        '-----------------------------------------------------------------------------------
        'this function will calculate the Brown-Rogers RFd factor
        'this function is a four-quadrant function to correct the effect of impeller diameter on efficiency

        Dim RFdYValues(4) As Single
        Dim RFdXValues(11) As Single

        Dim RFdRatioData(4, 11) As Single

        Dim RFd0_33(8) As Single
        Dim RFdXValues2(4) As Single

        Dim RFdCoefs(,) As Single
        Dim RFdXCoefs(), RFdYData(), RFdXData() As Single
        Dim MaxDegree As Integer

        Dim RFdY1 As Single
        Dim RFdY2 As Single

        Dim i2 As Integer
        Dim i1 As Integer
        Dim N2 As Integer
        Dim iLow As Integer
        Dim iHigh As Integer
        '=============end declarations================================================

        MaxDegree = 3
        ' At or below 0.75, the fit uses the eight points from 0 to 0.75 with degree 7. Above
        ' 0.75, it uses the four points from 0.75 to 1.0 with degree 3. Each choice gives as many
        ' coefficients as points. MaxDegree must be set before the ReDim below sizes the
        ' coefficient arrays.
        If DiameterRatio <= 0.75 Then MaxDegree = 7

        ReDim RFdCoefs(4, MaxDegree)
        ReDim RFdXCoefs(MaxDegree)

        'Speed values
        RFdXValues2(1) = 0.33
        RFdXValues2(2) = 0.5
        RFdXValues2(3) = 0.67
        RFdXValues2(4) = 1.0

        'diameter ratio values
        RFdXValues(1) = 0.0
        RFdXValues(2) = 0.1
        RFdXValues(3) = 0.2
        RFdXValues(4) = 0.3
        RFdXValues(5) = 0.4
        RFdXValues(6) = 0.5
        RFdXValues(7) = 0.6
        RFdXValues(8) = 0.75
        RFdXValues(9) = 0.8
        RFdXValues(10) = 0.9
        RFdXValues(11) = 1.0

        'Here we go adding the ratio efficiency data.
        'First index = four speed factors, Second index = eleven diameter ratios
        RFdRatioData(1, 1) = 0.84
        RFdRatioData(1, 2) = 0.845
        RFdRatioData(1, 3) = 0.87
        RFdRatioData(1, 4) = 0.895
        RFdRatioData(1, 5) = 0.925
        RFdRatioData(1, 6) = 0.955
        RFdRatioData(1, 7) = 0.98
        RFdRatioData(1, 8) = 1.0
        RFdRatioData(1, 9) = 0.975
        RFdRatioData(1, 10) = 0.81
        RFdRatioData(1, 11) = 0.68

        RFdRatioData(2, 1) = 0.76
        RFdRatioData(2, 2) = 0.78
        RFdRatioData(2, 3) = 0.81
        RFdRatioData(2, 4) = 0.835
        RFdRatioData(2, 5) = 0.88
        RFdRatioData(2, 6) = 0.925
        RFdRatioData(2, 7) = 0.97
        RFdRatioData(2, 8) = 1.0
        RFdRatioData(2, 9) = 0.955
        RFdRatioData(2, 10) = 0.7
        RFdRatioData(2, 11) = 0.5

        RFdRatioData(3, 1) = 0.68
        RFdRatioData(3, 2) = 0.7
        RFdRatioData(3, 3) = 0.73
        RFdRatioData(3, 4) = 0.795
        RFdRatioData(3, 5) = 0.85
        RFdRatioData(3, 6) = 0.91
        RFdRatioData(3, 7) = 0.96
        RFdRatioData(3, 8) = 1.0
        RFdRatioData(3, 9) = 0.93
        RFdRatioData(3, 10) = 0.59
        RFdRatioData(3, 11) = 0.34

        RFdRatioData(4, 1) = 0.5
        RFdRatioData(4, 2) = 0.53
        RFdRatioData(4, 3) = 0.595
        RFdRatioData(4, 4) = 0.695
        RFdRatioData(4, 5) = 0.785
        RFdRatioData(4, 6) = 0.875
        RFdRatioData(4, 7) = 0.95
        RFdRatioData(4, 8) = 1.0
        RFdRatioData(4, 9) = 0.91
        RFdRatioData(4, 10) = 0.38
        RFdRatioData(4, 11) = 0.0

        If DiameterRatio <= 0.75 Then
            'use the first eight values of each speed factor
            ReDim RFdYData(8)
            ReDim RFdXData(8)
            For i1 = 1 To 4
                For i2 = 1 To 8
                    RFdYData(i2) = RFdRatioData(i1, i2)
                Next
                For i2 = 1 To 8
                    RFdXData(i2) = RFdXValues(i2)
                Next
                N2 = 8
                CommonNumbers.PolyCurveFit(RFdXData, RFdYData, N2, MaxDegree, RFdXCoefs)

                'store the coefficients of this speed factor
                For i2 = 0 To MaxDegree
                    RFdCoefs(i1, i2) = RFdXCoefs(i2)
                Next

            Next i1
        Else
            'use the last four values only (.75 to 1.0) of each speed factor
            ReDim RFdYData(4)
            ReDim RFdXData(4)
            For i1 = 1 To 4
                For i2 = 1 To 4
                    ' i2 + 7 maps 1..4 onto columns 8..11 (diameter ratios 0.75, 0.8, 0.9 and
                    ' 1.0). The 0.75 column is shared with the lower range.
                    RFdYData(i2) = RFdRatioData(i1, i2 + 7)
                Next
                For i2 = 1 To 4
                    RFdXData(i2) = RFdXValues(i2 + 7)
                Next
                N2 = 4
                CommonNumbers.PolyCurveFit(RFdXData, RFdYData, N2, MaxDegree, RFdXCoefs)

                'store the coefficients of this speed factor
                For i2 = 0 To MaxDegree
                    RFdCoefs(i1, i2) = RFdXCoefs(i2)
                Next
            Next i1

        End If

        'find the speed factors around the speed ratio
        If SpeedRatio <= RFdXValues2(1) Then
            ' Speed ratios at or below 0.33, or at or above 1.0, use one speed curve for both
            ' ends, so no speed interpolation takes place.
            iLow = 1
            iHigh = 1
        ElseIf SpeedRatio >= RFdXValues2(4) Then
            iLow = 4
            iHigh = 4
        Else
            'this is the block for interpolation
            For i2 = 2 To 4
                If SpeedRatio < RFdXValues2(i2) Then
                    iLow = i2 - 1
                    iHigh = i2
                    Exit For
                End If
            Next i2
        End If

        'calculate RFdy at the lower speed factor
        RFdY1 = 0.0
        For i2 = 0 To MaxDegree
            ' The polynomial is in the diameter ratio. The speed ratio only picks and weights the
            ' two curves.
            RFdY1 = CSng(RFdY1 + RFdCoefs(iLow, i2) * DiameterRatio ^ (i2))
        Next i2

        'calculate RFdy at the higher speed factor
        RFdY2 = 0.0
        For i2 = 0 To MaxDegree
            RFdY2 = CSng(RFdY2 + RFdCoefs(iHigh, i2) * DiameterRatio ^ (i2))
        Next i2

        'finally, a linear interpolation
        CalcRFd = CommonNumbers.Interpolate_Y(SpeedRatio, RFdXValues2(iLow), RFdXValues2(iHigh), RFdY1, RFdY2)

        ' A diameter ratio outside 0..1 is extrapolated by the polynomial; the clamp keeps the
        ' result within 0..1.
        If CalcRFd < 0.0 Then CalcRFd = 0.0
        If CalcRFd > 1.0 Then CalcRFd = 1.0

    End Function


    Public Function PumpCtrlState(ByRef JctIndex As Integer) As Integer
        '----------------------------------------------------------------
        'This function returns the control state of the pump
        '4 = Pump flow, controlling
        '5 = Pump head, controlling
        '6 = Pump head, not controlling
        '3 = Normal (user entered head and flow values)
        '2 = Special condition (timed state change)
        '1 = Pump set to off or failed

        If GlobalMod.EXE_Mode Then On Error Resume Next

        ' Non-pump junctions return 0, a value outside the list above.
        With GlobalMod.JctObj(JctIndex)
            If .JctType <> GlobalMod.RptJunctionType.JTypePump Then
                PumpCtrlState = 0
                Exit Function
            End If


            With .JPump
                ' The checks run in this order and the first match wins. A pump with no control
                ' returns 1 even under a special condition, and a flow-controlling pump returns 4
                ' whatever ControlIfExceeded holds.
                If .ControlType = GlobalMod.conNone Then
                    PumpCtrlState = 1
                    Exit Function
                ElseIf GlobalMod.JctObj(JctIndex).SpecialCondition > 0 Then
                    PumpCtrlState = 2
                    Exit Function
                ElseIf .IsControlFlowPump Then 'flow controlled pump
                    PumpCtrlState = 4
                    Exit Function
                ' ControlIfExceeded = 0 returns 6 before IsPumpControlling is consulted.
                ElseIf .ControlIfExceeded = 0 Then
                    PumpCtrlState = 6
                    Exit Function
                ElseIf .IsPumpControlling Then
                    PumpCtrlState = 5
                    Exit Function
                Else
                    PumpCtrlState = 3
                    Exit Function
                End If
            End With
        End With

    End Function

    ''' <summary>
    ''' Consts(k) is taken as the coefficient of flow^k, as the sign test on Consts(1) shows. On the
    ''' argument path, ArgConstants must hold CurveOrder + 1 entries indexed from 0, each
    ''' convertible to Single.
    ''' </summary>
    Public Function PumpCurveOK(Optional ByVal JctIndex As Integer = 0, Optional ByRef ArgConstants As Object = Nothing, Optional ByVal CurveOrder As Integer = 0, Optional ByRef DisplayWarning As Boolean = False) As Boolean
        '-----------------------------------------------------------------------------------------------------------
        'This function returns True if the pump curve is OK
        'If it is NOT ok, the user will be warned if the argument below is set to True.
        'The data to be checked may come from the junction pump data object, or it may
        'come from an alternative source. If the latter, the data is contained in the
        'ArgConstants array.

        'Pump curves are bad if the head rise/flow relationship does not
        'close off the first quadrant.

        'Before beginning to check, we must extract the constants, if necessary.

        Dim slope As Single
        Dim dHdQ As Single
        Dim IsCurveOK As Boolean
        Dim Consts() As Single

        Dim ErrorMsg As String

        Dim CoefIndex As Integer
        Dim IsAnyConstants As Boolean
        Dim rc As COMMON.rootEnum
        Dim rc2 As COMMON.rootEnum

        'If the first argument is 0, then we know the constants are in the argument array;
        'otherwise, they are in the junction pump data object. We have to pull them into
        'their own array in either case.

        'first, see if this is a pump junction
        If JctIndex > 0 Then
            If GlobalMod.JctObj(JctIndex).JctType <> GlobalMod.RptJunctionType.JTypePump Then
                PumpCurveOK = True
                Exit Function
            End If


            ' Returns True, meaning there is nothing to check, for non-pump junctions, non-curve
            ' pump types, raw-data curves and all-zero constants.
            With GlobalMod.JctObj(JctIndex).JPump

                'next, see if its type 0 (pump curve)
                If .PumpType > GlobalMod.PumpTypeEnum.PumpTypeCurve Then
                    PumpCurveOK = True
                    Exit Function
                End If

                'next, see if it's polynomial (not raw data)
                If .PumpConfig(.CurrentConfig).CurveFitType <> CURVE_FIT_TYPES.EXPON_POLY_CF Then
                    PumpCurveOK = True
                    Exit Function
                End If

                'the curve order comes from the number of curve fit constants
                IsAnyConstants = False
                ' With no constants, CurveOrder becomes -1 and the array is empty. The loop then
                ' does not run, and the no-constants exit below returns True.
                CurveOrder = .PumpConfig(.CurrentConfig).NumCurveFitConsts - 1

                ReDim Consts(CurveOrder)
                For CoefIndex = 0 To CurveOrder
                    Consts(CoefIndex) = .PumpConfig(.CurrentConfig).CurveFitConstant(CoefIndex)
                    If Consts(CoefIndex) <> 0.0 Then IsAnyConstants = True
                Next CoefIndex

            End With

            'if there are no constants at all, then simply exit

            If Not IsAnyConstants Then
                PumpCurveOK = True
                Exit Function
            End If
        Else

            '(re)dimension the array, without regard to null
            ReDim Consts(CurveOrder)
            ' Unlike the junction path, all-zero argument constants get no early exit; they go on
            ' to the order checks below.
            IsAnyConstants = False
            For CoefIndex = 0 To CurveOrder
                Consts(CoefIndex) = CSng(ArgConstants(CoefIndex))
                If Consts(CoefIndex) <> 0.0 Then IsAnyConstants = True
            Next CoefIndex

        End If

        'now we check, by curve order
        Select Case CurveOrder

            Case 0

                'a constant head rise is accepted
                IsCurveOK = True

            Case 1

                ' Example: H = 100 - 0.5 Q has Consts(1) = -0.5 and crosses the flow axis at Q =
                ' 200.
                If Consts(1) = 0.0 Then
                    'a flat curve is accepted
                    IsCurveOK = True
                ElseIf Consts(1) > 0.0 Then
                    'a head rise that increases with flow never closes off the first quadrant
                    IsCurveOK = False
                Else
                    'a falling curve is OK if it crosses the flow axis at a unique root
                    rc = CommonNumbers.FindRoot(Consts, CurveOrder, slope, 0.0, True, False, True, 0.00001)
                    If rc = COMMON.rootEnum.RootUnique Then
                        IsCurveOK = True
                    Else
                        IsCurveOK = False
                    End If
                End If

            Case 2

                'check to see if the pump curve crosses the flow axis
                rc = CommonNumbers.FindRoot(Consts, CurveOrder, slope, 0.0, True, False, True, 0.00001)
                Select Case rc
                    ' For order 2, both no root and a root-finder error are accepted. Only order 3
                    ' and above re-check an error with FindPumpCurveZero.
                    Case COMMON.rootEnum.rootNone
                        CommonFiles.WriteLog()
                        IsCurveOK = True
                    Case COMMON.rootEnum.RootError
                        IsCurveOK = True
                    Case COMMON.rootEnum.RootImaginary, COMMON.rootEnum.RootUniqueUnsatisfactory, COMMON.rootEnum.RootMultipleUnsatisfactory
                        'if there is no suitable root, then
                        'the curve does not close off the first quadrant
                        IsCurveOK = False
                    ' dHdQ is evaluated at the value FindRoot left in slope.
                    Case COMMON.rootEnum.RootMultiple, COMMON.rootEnum.RootUnique
                        'get the slope of the polynomial at the root
                        dHdQ = CommonNumbers.GetPolyFirstDerivative(slope, Consts, CurveOrder)
                        'the curve must be falling where it crosses the flow axis
                        If dHdQ <= 0.0 Then
                            ' A zero slope at the crossing is accepted; only a rising curve fails.
                            IsCurveOK = True
                        Else
                            IsCurveOK = False
                        End If
                End Select
            Case Is >= 3

                'check to see if the pump curve crosses the flow axis
                rc = CommonNumbers.FindRoot(Consts, CurveOrder, slope, 0.0, True, False, True, 0.00001)
                Select Case rc
                    Case COMMON.rootEnum.rootNone
                        CommonFiles.WriteLog()
                        IsCurveOK = True
                    Case COMMON.rootEnum.RootError  'this is no real root...look for a zero of the curve
                        IsCurveOK = True
                        If CommonNumbers.FindPumpCurveZero(Consts, CurveOrder) < 0.0 Then IsCurveOK = False
                    Case COMMON.rootEnum.RootImaginary, COMMON.rootEnum.RootUniqueUnsatisfactory
                        'if there is no suitable root, then
                        'the curve does not close off the first quadrant
                        IsCurveOK = False
                    Case COMMON.rootEnum.RootMultipleUnsatisfactory, COMMON.rootEnum.RootMultiple, COMMON.rootEnum.RootUnique

                        'look for another root
                        If rc = COMMON.rootEnum.RootMultipleUnsatisfactory Then
                            rc2 = CommonNumbers.FindAnotherRoot(Consts, CurveOrder, slope, 0.0, 1)
                            If rc2 = COMMON.rootEnum.rootNone Then IsCurveOK = False
                        End If

                        'the curve must be falling where it crosses the flow axis
                        dHdQ = CommonNumbers.GetPolyFirstDerivative(slope, Consts, CurveOrder)
                        If dHdQ <= 0.0 Then
                            IsCurveOK = True
                        Else
                            IsCurveOK = False
                        End If
                End Select
        End Select

        If DisplayWarning And Not IsCurveOK Then

            If JctIndex > 0 Then
                ErrorMsg = "Junction " & GlobalMod.JctObj(JctIndex).NumberAndName(False, GlobalMod.NameMode.NodeName, False)
                ' The configuration name is added only when the pump has more than one
                ' configuration.
                If GlobalMod.JctObj(JctIndex).JPump.NumConfigs > 1 Then
                    ErrorMsg = ErrorMsg & vbNewLine & "Configuration: " & GlobalMod.JctObj(JctIndex).JPump.PumpConfig(GlobalMod.JctObj(JctIndex).JPump.CurrentConfig).ConfigName
                End If
                ErrorMsg = ErrorMsg & vbNewLine & vbNewLine
                ErrorMsg = ErrorMsg & "The above pump appears to have an invalid curve fit. The curve fit constants do not close off the first quandrant."
                ErrorMsg = ErrorMsg & " Please consult the User Guide or Help Syetm for more information."
            Else
                ErrorMsg = "This pump appears to have an invalid curve fit. The curve fit constants do not close off the first quandrant."
                ErrorMsg = ErrorMsg & " Please consult the User Guide or Help System for more information."
            End If

            ' The default cursor is restored before the modal box, so a wait cursor is not left
            ' showing while the user reads it.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            MsgBox(ErrorMsg, MsgBoxStyle.Critical, GlobalMod.AFTAppName)

        End If

        PumpCurveOK = IsCurveOK

    End Function

    ''' <summary>
    ''' mu in lbm/(ft s) divided by rho in lbm/ft^3 gives ft^2/s. Dividing by 10.7639111056 ft^2 per
    ''' m^2 gives m^2/s, and 1 cSt is 1e-6 m^2/s. Example: 1.0764e-5 ft^2/s is 1.0 cSt, the
    ''' WATERVISCOSITY_CST_AT68F value. rho must be non-zero.
    ''' </summary>
    Public Function Convert_to_CStoke(ByRef mu As Single, ByRef rho As Single) As Single
        '---------------------------------------------------------------------------------
        Dim nu As Single

        'convert viscosity from lbm/sec/ft to ft^2/sec => nu
        nu = mu / rho


        'convert from ft^2/sec to m^2/sec
        nu = CSng(nu / 10.7639111056)

        'convert to  centistokes
        Convert_to_CStoke = nu * 1000000.0

    End Function

    ''' <summary>
    ''' Inverts cst = 0.22 * SSU - 180 / SSU, taking only the positive root.
    ''' </summary>
    Public Function Convert_to_SSU(ByRef mu As Single, ByRef rho As Single) As Single
        '---------------------------------------------------------------------------------
        Dim cst As Single
        Dim ssu As Single

        Dim a As Single
        Dim b As Single
        Dim c As Single

        'convert to cst
        cst = Convert_to_CStoke(mu, rho)

        'here we solve cst = 0.22 * SSU - 180 / SSU for SSU:
        'SSU^2 - SSU * cst / 0.22 - 180 / 0.22 = 0

        a = 1.0#
        b = (-cst / 0.22)
        c = -(180.0 / 0.22)
        ' With a = 1 this is the positive root of the quadratic. Because c is negative, b^2 - 4ac
        ' is larger than b^2, so the root is real and positive for any finite cst. Example: cst =
        ' 20 gives b = -90.91, c = -818.2 and SSU = 45.45 + 53.71 = 99.2. Check: 0.22 * 99.2 - 180
        ' / 99.2 = 20.0.
        ssu = CSng(-b / 2 + System.Math.Sqrt((b ^ 2 - 4 * a * c)) / 2.0)

        Convert_to_SSU = ssu

    End Function
    ''' <summary>
    ''' Reads DHValues and DHData, which SetStaticConstants fills; the tables must be loaded before
    ''' the first call. DHFeet = 0 skips all work and returns 0.
    ''' </summary>
    Private Function GetAbscissaValue(ByRef PumpFlowGPM As Single, ByRef DHFeet As Single) As Single
        '--------------------------------------------------------------------------------------------
        Dim i0 As Integer
        Dim i1 As Integer
        Dim N3 As Integer
        Dim N2 As Integer
        Dim qlo As Integer
        Dim qhi As Integer
        Dim dhi As Integer
        Dim dlo As Integer
        Dim dx As Single
        Dim dx2 As Single
        Dim qx As Single
        Dim best As Single
        Dim q1 As Single
        Dim xcoef(2) As Single
        '==========end declarations==================================================

        If DHFeet <> 0 Then
            N2 = 1

            ' Finds the first tabulated head at or above DHFeet, so DHValues must ascend. A head
            ' above the last entry leaves i0 = NumDHData + 1, which falls into the upper-end
            ' branch below.
            For i0 = 1 To NumDHData
                If DHFeet <= DHValues(i0) Then
                    Exit For
                End If
            Next

            'Decide about the three-point versus the four-point solution
            If (i0 <= 2) Then
                ' Near either end only three rows lie around the head, so three points are fitted.
                ' Elsewhere two rows below and two at or above are used. Example: DHFeet = 50
                ' gives i0 = 5 and rows 3 to 6 (30, 40, 60 and 80 ft).
                N3 = 3
            ElseIf (i0 >= NumDHData - 1) Then
                N3 = 3
            Else
                N3 = 4
            End If

            ' x and y are sized by N3 and used from index 1; index 0 stays unused.
            Dim x(N3) As Single
            Dim y(N3) As Single

            'Now we have to grab the three or four values around dhfeet
            'and determine which data to take for 3- or 4-point solution.
            If (i0 <= 2) Then
                qlo = 1
                qhi = 2
                dlo = 3
            ElseIf (i0 >= NumDHData - 1) Then
                qlo = NumDHData - 2
                qhi = NumDHData - 1
                dlo = NumDHData
            Else
                qlo = i0 - 2
                qhi = i0 - 1
                dlo = i0
                dhi = i0 + 1
            End If

            x(1) = DHValues(qlo)
            x(2) = DHValues(qhi)
            x(3) = DHValues(dlo)

            If N3 = 4 Then x(4) = DHValues(dhi)

            'find the first table value
            dx = DHData(qlo, 1, 1)
            ' Each table row is a straight line through its two points. Every row is read at dx,
            ' the first abscissa of row qlo, so all three or four y values share one abscissa.
            y(1) = DHData(qlo, 1, 2)

            'Now, in the second column of data
            y(2) = CommonNumbers.Interpolate_Y(dx, DHData(qhi, 1, 1), DHData(qhi, 2, 1), DHData(qhi, 1, 2), DHData(qhi, 2, 2))

            'Now, in the third column of data
            y(3) = CommonNumbers.Interpolate_Y(dx, DHData(dlo, 1, 1), DHData(dlo, 2, 1), DHData(dlo, 1, 2), DHData(dlo, 2, 2))

            If N3 = 4 Then
                'Now, in the fourth column of data
                y(4) = CommonNumbers.Interpolate_Y(dx, DHData(dhi, 1, 1), DHData(dhi, 2, 1), DHData(dhi, 1, 2), DHData(dhi, 2, 2))

            End If

            'Take the logarithms in their respective places
            For i1 = 1 To 4
                ' With N2 = 1 the fit is a straight line in log10 head against log10 value, which
                ' is a power law. This is why the result is raised back to a power of ten. Every x
                ' and y must be positive for the logarithms.
                If i1 <= 3 Or N3 = 4 Then
                    x(i1) = CommonNumbers.log10(x(i1))
                    y(i1) = CommonNumbers.log10(y(i1))
                End If
            Next
            CommonNumbers.PolyCurveFit(x, y, N3, N2, xcoef)

            'here we have the coefficients, evaluate the fit at dhfeet
            best = 0.0
            For i1 = 0 To N2
                best = CSng(best + xcoef(i1) * CommonNumbers.log10(DHFeet) ^ i1)
            Next

            best = CSng(System.Math.Pow(10, best))

            'Now, repeat for the second table value
            dx2 = DHData(qlo, 2, 1)
            y(1) = DHData(qlo, 2, 2)
            y(2) = CommonNumbers.Interpolate_Y(dx2, DHData(qhi, 1, 1), DHData(qhi, 2, 1), DHData(qhi, 1, 2), DHData(qhi, 2, 2))

            'Now, in the third column of data
            y(3) = CommonNumbers.Interpolate_Y(dx2, DHData(dlo, 1, 1), DHData(dlo, 2, 1), DHData(dlo, 1, 2), DHData(dlo, 2, 2))

            If N3 = 4 Then
                'Now, in the fourth column of data
                y(4) = CommonNumbers.Interpolate_Y(dx2, DHData(dhi, 1, 1), DHData(dhi, 2, 1), DHData(dhi, 1, 2), DHData(dhi, 2, 2))
            End If

            'Take the logarithms in their respective places
            For i1 = 1 To 4
                ' Only y is logged on this pass. x already holds the log10 heads from the first
                ' pass, and logging it again would fit against the logarithm of a logarithm.
                If i1 <= 3 Or N3 = 4 Then
                    y(i1) = CommonNumbers.log10(y(i1))
                End If
            Next
            CommonNumbers.PolyCurveFit(x, y, N3, N2, xcoef)

            q1 = 0.0
            'evaluate the fit at dhfeet
            For i1 = 0 To N2
                q1 = CSng(q1 + xcoef(i1) * CommonNumbers.log10(DHFeet) ^ i1)
            Next i1

            q1 = System.Math.Pow(10, q1)

            ' Non-positive flow maps to qx = 0, the log10 of 1, so no logarithm of zero or of a
            ' negative number is taken. qx is on the same log scale as dx and dx2, which it is
            ' interpolated between.
            If PumpFlowGPM > 0.0 Then
                qx = CommonNumbers.log10(PumpFlowGPM)
            Else
                qx = 0.0
            End If

            'here we do a simple linear interpolation on what hopefully is the desired value
            GetAbscissaValue = CommonNumbers.Interpolate_Y(qx, dx, dx2, best, q1)

        End If

    End Function

    Public Sub GetViscosityConstants(ByRef PumpFlowGPM As Double, ByRef PumpFlowGPMMaxEff As Single, ByRef DHFeet As Single, ByRef mu_lbm_s_ft As Single, ByRef rho As Single, ByRef Speed_RPM As Single, ByRef MaxEfficiency As Single, ByRef CH As Single, ByRef CQ As Single, ByRef CE As Single, ByRef B As Single)
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'subroutine to set the values of CH,CQ,CE.
        Dim FlowGPM As Single
        Dim nu_cst As Single



        ' Non-positive flow or head returns all three constants as 1 without computing B. B keeps
        ' whatever value the caller passed in.
        If PumpFlowGPM <= 0.0# Or DHFeet <= 0.0 Then
            CH = 1.0
            CQ = 1.0
            CE = 1.0
            Return
        End If

        'Calculate the flow value to use as basis for viscosity constants
        If PumpFlowGPMMaxEff <= 0.0 Then
            ' With no BEP flow given, the operating flow is the reference. The flow ratio is then
            ' 1, so CH comes out equal to CQ.
            FlowGPM = CSng(PumpFlowGPM)
        Else
            ' CH scales the CQ loss by (PumpFlowGPM / FlowGPM)^0.75. Example: at half the BEP flow
            ' with CQ = 0.853, CH = 1 - 0.147 * 0.595 = 0.913.
            FlowGPM = PumpFlowGPMMaxEff
        End If

        nu_cst = Convert_to_CStoke(mu_lbm_s_ft, rho)

        'B factor as function of viscosity, operating speed RPM,
        'and pump head rise and flow at maximum efficiency.
        B = CSng(26.6 * (nu_cst ^ 0.5 * DHFeet ^ 0.0625 / (FlowGPM ^ 0.375 * Speed_RPM ^ 0.25)))
        ' B = 26.6 * nu^0.5 * H^0.0625 / (Q^0.375 * N^0.25), where Q is the BEP flow when one is
        ' known. Example: 100 cSt, 100 ft, 100 gpm and 1750 rpm give B = 9.75, then CQ = 0.853, CE
        ' = 0.549, and CH = 0.853 at BEP flow. B <= 1 leaves all three at 1.
        If B <= 1.0 Then

            'When B <= 1, set CH = CQ = CE = 1, and leave the curve fit alone.
            CH = 1.0
            CQ = 1.0
            CE = 1.0

        Else
            'CQ as a function of the B factor
            CQ = CSng(2.71 ^ (-0.165 * (CommonNumbers.log10(B) ^ 3.15)))
            'CH as a function of the B factor and CQ.
            CH = CSng(1.0 - (1.0 - CQ) * ((PumpFlowGPM / FlowGPM) ^ 0.75))

            'CE as a function of the B factor.
            CE = CSng(B ^ (-0.0547 * B ^ 0.69))

        End If

        'Minimum values for CH, CQ, CE are positive 0.001.  We
        'cannot let the multiplying factor become zero or negative,
        'because we work with viscosity constants by dividing by them.
        If CH <= 0.0 Then CH = 0.001
        If CQ <= 0.0 Then CQ = 0.001
        If CE <= 0.0 Then CE = 0.001

    End Sub

    ''' <summary>
    ''' Uses the same three- or four-point scheme as GetAbscissaValue, keyed on viscosity in
    ''' ViscValues. SetStaticConstants must have run first.
    ''' </summary>
    Private Function GetViscousFlow(ByRef Abscissa As Single, ByRef Nu_cs As Single) As Single
        '----------------------------------------------------------------------------------------
        'This function takes the appropriate abscissa over water flow, reads the viscous flow value
        'for that combination of viscosity and water abscissa.
        'The function works regardless of the units, as long as the units stay consistent
        'with those of the data set in SetStaticConstants.

        Dim abscissacs As Single
        Dim dummymn As Single
        Dim dummymx As Single
        Dim best As Single
        Dim best2 As Single
        Dim xcoef(2) As Single
        Dim imn As Integer 'variables used for convenience
        Dim i As Integer
        Dim qmn As Integer
        Dim qmx As Integer
        Dim dmn As Integer
        Dim dmx As Integer
        Dim N3 As Integer
        Dim N2 As Integer

        N2 = 1

        '"Look up" on the Nu_cs values
        'Identify the point just above the desired viscosity
        For imn = 1 To NumViscData
            ' This test is strict, where GetAbscissaValue uses <=, so a viscosity equal to a
            ' tabulated value selects the next row up. A viscosity at or above the last entry
            ' leaves imn = NumViscData + 1 and uses the last three rows.
            If Nu_cs < ViscValues(imn) Then
                Exit For
            End If
        Next

        'Decide about the three-point versus the four-point solution
        If imn <= 2 Then
            N3 = 3
        ElseIf imn >= (NumViscData - 1) Then
            N3 = 3
        Else
            N3 = 4
        End If
        Dim x(N3) As Single
        Dim y(N3) As Single

        'Now we have to grab the three or four values around Nu_cs
        'and determine which data to take for 3- or 4-point solution.
        If imn <= 2 Then
            qmn = 1
            qmx = 2
            dmn = 3
        ElseIf imn >= NumViscData - 1 Then
            qmn = NumViscData - 2
            qmx = NumViscData - 1
            dmn = NumViscData
        Else
            qmn = imn - 2
            qmx = imn - 1
            dmn = imn
            dmx = imn + 1
        End If

        x(1) = ViscValues(qmn)
        x(2) = ViscValues(qmx)
        x(3) = ViscValues(dmn)

        If N3 = 4 Then x(4) = ViscValues(dmx)

        'find the first table value
        dummymn = ViscData(qmn, 1, 2)
        ' ViscData is read the other way round from DHData: entry (row, k, 2) is the abscissa and
        ' (row, k, 1) the value. That is why dummymn and dummymx come from column 2.
        y(1) = ViscData(qmn, 1, 1)

        'Now, in the second column of data
        y(2) = CommonNumbers.Interpolate_Y(dummymn, ViscData(qmx, 1, 2), ViscData(qmx, 2, 2), ViscData(qmx, 1, 1), ViscData(qmx, 2, 1))

        'Now, in the third column of data
        y(3) = CommonNumbers.Interpolate_Y(dummymn, ViscData(dmn, 1, 2), ViscData(dmn, 2, 2), ViscData(dmn, 1, 1), ViscData(dmn, 2, 1))

        If N3 = 4 Then
            'Now, in the fourth column of data
            y(4) = CommonNumbers.Interpolate_Y(dummymn, ViscData(dmx, 1, 2), ViscData(dmx, 2, 2), ViscData(dmx, 1, 1), ViscData(dmx, 2, 1))

        End If

        'Take the logarithms in their respective places
        For i = 1 To 4
            If i <= 3 Or N3 = 4 Then
                ' Only viscosity is logged, so Nu_cs must be positive for the evaluation below.
                x(i) = CommonNumbers.log10(x(i))
            End If
        Next

        CommonNumbers.PolyCurveFit(x, y, N3, N2, xcoef)

        'here we have the coefficients, evaluate the fit at Nu_cs
        best = 0.0
        For i = 0 To N2
            best = CSng(best + xcoef(i) * CommonNumbers.log10(Nu_cs) ^ i)
        Next i

        'repeat for the second table value

        dummymx = ViscData(qmn, 2, 2)
        y(1) = ViscData(qmn, 2, 1)

        'Now, in the second column of data
        y(2) = CommonNumbers.Interpolate_Y(dummymx, ViscData(qmx, 1, 2), ViscData(qmx, 2, 2), ViscData(qmx, 1, 1), ViscData(qmx, 2, 1))

        'Now, in the third column of data
        y(3) = CommonNumbers.Interpolate_Y(dummymx, ViscData(dmn, 1, 2), ViscData(dmn, 2, 2), ViscData(dmn, 1, 1), ViscData(dmn, 2, 1))

        If N3 = 4 Then
            'Now, in the fourth column of data
            y(4) = CommonNumbers.Interpolate_Y(dummymx, ViscData(dmx, 1, 2), ViscData(dmx, 2, 2), ViscData(dmx, 1, 1), ViscData(dmx, 2, 1))
        End If


        ' x still holds the log10 viscosities from the first fit and is reused unchanged. Unlike
        ' GetAbscissaValue, y is not logged in either fit; it stays on the scale of column 1 of
        ' ViscData.
        CommonNumbers.PolyCurveFit(x, y, N3, N2, xcoef)

        'evaluate the fit at Nu_cs
        best2 = 0.0
        For i = 0 To N2
            best2 = CSng(best2 + xcoef(i) * CommonNumbers.log10(Nu_cs) ^ i)
        Next i

        'here we do a simple linear interpolation on what hopefully is the
        'desired value

        abscissacs = CommonNumbers.Interpolate_Y(Abscissa, dummymn, dummymx, best, best2)
        ' The fitted and interpolated values are treated as log10 quantities and raised back to a
        ' power of ten, so column 1 of ViscData must stay on that log scale.
        GetViscousFlow = CSng(System.Math.Pow(10, abscissacs))

    End Function

    Public Function NPSHDataExists(ByRef jct As Integer) As Integer
        '------------------------------------------------------------
        'This function returns true if NPSH data exists for this specified pump

        Dim RawIndex As Integer
        Dim NumberOfDataPoints As Integer
        Dim T As String
        Dim CoeffIndex As Integer

        ' The function is declared As Integer, so True is stored as -1 and False as 0. Callers
        ' should test for a non-zero result rather than compare with 1.
        NPSHDataExists = False

        With GlobalMod.JctObj(jct).JPump

            ' Non-curve pump types with nominal NPSH units return True at once. Otherwise the
            ' current configuration is examined.
            If .PumpType >= 1 And CommonStrings.UnitsExist(.NominalNPSHUnits) Then
                NPSHDataExists = True


            ' A CurrentConfig outside 1..NumConfigs returns False.
            ElseIf .CurrentConfig > 0 And .CurrentConfig <= .NumConfigs Then
                With .PumpConfig(.CurrentConfig)
                    If .CurveFitType = CURVE_FIT_TYPES.EXPON_POLY_CF Then
                        For CoeffIndex = 0 To .NumNPSHCurveFitConsts - 1
                            If .NPSHCurveFitConstant(CoeffIndex) <> 0 Then
                                NPSHDataExists = True
                                Exit Function
                            End If
                        Next CoeffIndex
                    Else
                        T = .RawDataFileName
                        RawIndex = COMPDATA.RawDataManager.GetDataSetIndex(T)
                        ' Only a positive data set index is used. That raw data set then needs at
                        ' least two valid points in Y set 2.
                        If RawIndex > 0 Then
                            With COMPDATA.RawDataManager(RawIndex)
                                NumberOfDataPoints = .NumValidYDataPoints(2)
                            End With
                            If NumberOfDataPoints > 1 Then
                                NPSHDataExists = True
                                Exit Function
                            End If
                        End If
                    End If
                End With
            End If
        End With

    End Function

    ''' <summary>
    ''' The Num counts must match the rows filled below, because the lookups loop up to them.
    ''' DHValues, ViscValues and the first column of CEData must ascend, because each lookup stops
    ''' at the first larger value. Index 0 of every table stays unused. This must run before
    ''' GetAbscissaValue, GetViscousFlow or GetCE.
    ''' </summary>
    Private Sub SetStaticConstants()
        '--------------------------------------------------------------------
        'this sub is called to set the constant data tables

        NumDHData = 12
        NumViscData = 19
        NumCQData = 12
        NumCHData = 13
        NumCEData = 12

        ReDim DHData(NumDHData, 2, 2)

        ReDim DHValues(NumDHData)
        ReDim ViscData(NumViscData, 2, 2)

        ReDim ViscValues(NumViscData)

        ReDim CQData(NumCQData, 2)

        ReDim CHData(NumCHData, 4, 2)

        ReDim CEData(NumCEData, 2)

        DHValues(1) = 15.0
        ' DHData(row, k, 1) is the abscissa and DHData(row, k, 2) the value of point k on that
        ' row's line.
        DHData(1, 1, 1) = 2.0
        DHData(1, 1, 2) = 9.25
        DHData(1, 2, 1) = 3.51
        DHData(1, 2, 2) = 55.2
        DHValues(2) = 20.0
        DHData(2, 1, 1) = 2.0
        DHData(2, 1, 2) = 11.5
        DHData(2, 2, 1) = 3.67
        DHData(2, 2, 2) = 61.8
        DHValues(3) = 30.0
        DHData(3, 1, 1) = 2.0
        DHData(3, 1, 2) = 14.0
        DHData(3, 2, 1) = 3.85
        DHData(3, 2, 2) = 69.9
        DHValues(4) = 40.0
        DHData(4, 1, 1) = 2.0
        DHData(4, 1, 2) = 15.8
        DHData(4, 2, 1) = 4.0
        DHData(4, 2, 2) = 76.2
        DHValues(5) = 60.0
        DHData(5, 1, 1) = 2.0
        DHData(5, 1, 2) = 18.7
        DHData(5, 2, 1) = 4.0
        DHData(5, 2, 2) = 79.3
        DHValues(6) = 80.0
        DHData(6, 1, 1) = 2.0
        DHData(6, 1, 2) = 20.5
        DHData(6, 2, 1) = 4.0
        DHData(6, 2, 2) = 81.0
        DHValues(7) = 100.0
        DHData(7, 1, 1) = 2.0
        DHData(7, 1, 2) = 22.3
        DHData(7, 2, 1) = 4.0
        DHData(7, 2, 2) = 82.9
        DHValues(8) = 150.0
        DHData(8, 1, 1) = 2.0
        DHData(8, 1, 2) = 24.8
        DHData(8, 2, 1) = 4.0
        DHData(8, 2, 2) = 85.1
        DHValues(9) = 200.0
        DHData(9, 1, 1) = 2.0
        DHData(9, 1, 2) = 26.5
        DHData(9, 2, 1) = 4.0
        DHData(9, 2, 2) = 87.2
        DHValues(10) = 300.0
        DHData(10, 1, 1) = 2.0
        DHData(10, 1, 2) = 29.3
        DHData(10, 2, 1) = 4.0
        DHData(10, 2, 2) = 89.7
        DHValues(11) = 400.0
        DHData(11, 1, 1) = 2.0
        DHData(11, 1, 2) = 31.2
        DHData(11, 2, 1) = 4.0
        DHData(11, 2, 2) = 91.8
        DHValues(12) = 600.0
        DHData(12, 1, 1) = 2.0
        DHData(12, 1, 2) = 33.7
        DHData(12, 2, 1) = 4.0
        DHData(12, 2, 2) = 94.3
        ViscValues(1) = 4.3
        ViscData(1, 1, 1) = 2.0
        ViscData(1, 1, 2) = 81.8
        ViscData(1, 2, 1) = 2.588
        ViscData(1, 2, 2) = 10.5
        ViscValues(2) = 10.0
        ViscData(2, 1, 1) = 2.0547
        ViscData(2, 1, 2) = 100.0
        ViscData(2, 2, 1) = 2.771
        ViscData(2, 2, 2) = 10.5
        ViscValues(3) = 15.0
        ViscData(3, 1, 1) = 2.139
        ViscData(3, 1, 2) = 100.0
        ViscData(3, 2, 1) = 2.86
        ViscData(3, 2, 2) = 10.5
        ViscValues(4) = 20.0
        ViscData(4, 1, 1) = 2.198
        ViscData(4, 1, 2) = 100.0
        ViscData(4, 2, 1) = 2.916
        ViscData(4, 2, 2) = 10.5
        ViscValues(5) = 32.0
        ViscData(5, 1, 1) = 2.304
        ViscData(5, 1, 2) = 100.0
        ViscData(5, 2, 1) = 3.02
        ViscData(5, 2, 2) = 10.5
        ViscValues(6) = 43.0
        ViscData(6, 1, 1) = 2.366
        ViscData(6, 1, 2) = 100.0
        ViscData(6, 2, 1) = 3.08
        ViscData(6, 2, 2) = 10.5
        ViscValues(7) = 65.0
        ViscData(7, 1, 1) = 2.459
        ViscData(7, 1, 2) = 100.0
        ViscData(7, 2, 1) = 3.18
        ViscData(7, 2, 2) = 10.5
        ViscValues(8) = 88.0
        ViscData(8, 1, 1) = 2.52
        ViscData(8, 1, 2) = 100.0
        ViscData(8, 2, 1) = 3.24
        ViscData(8, 2, 2) = 10.5
        ViscValues(9) = 132.0
        ViscData(9, 1, 1) = 2.604
        ViscData(9, 1, 2) = 100.0
        ViscData(9, 2, 1) = 3.33
        ViscData(9, 2, 2) = 10.5
        ViscValues(10) = 176.0
        ViscData(10, 1, 1) = 2.663
        ViscData(10, 1, 2) = 100.0
        ViscData(10, 2, 1) = 3.39
        ViscData(10, 2, 2) = 10.5
        ViscValues(11) = 220.0
        ViscData(11, 1, 1) = 2.711
        ViscData(11, 1, 2) = 100.0
        ViscData(11, 2, 1) = 3.44
        ViscData(11, 2, 2) = 10.5
        ViscValues(12) = 330.0
        ViscData(12, 1, 1) = 2.798
        ViscData(12, 1, 2) = 100.0
        ViscData(12, 2, 1) = 3.53
        ViscData(12, 2, 2) = 10.5
        ViscValues(13) = 440.0
        ViscData(13, 1, 1) = 2.857
        ViscData(13, 1, 2) = 100.0
        ViscData(13, 2, 1) = 3.6
        ViscData(13, 2, 2) = 10.5
        ViscValues(14) = 660.0
        ViscData(14, 1, 1) = 2.944
        ViscData(14, 1, 2) = 100.0
        ViscData(14, 2, 1) = 3.68
        ViscData(14, 2, 2) = 10.5
        ViscValues(15) = 880.0
        ViscData(15, 1, 1) = 3.01
        ViscData(15, 1, 2) = 100.0
        ViscData(15, 2, 1) = 3.74
        ViscData(15, 2, 2) = 10.5
        ViscValues(16) = 1320.0
        ViscData(16, 1, 1) = 3.1
        ViscData(16, 1, 2) = 100.0
        ViscData(16, 2, 1) = 3.83
        ViscData(16, 2, 2) = 10.5
        ViscValues(17) = 1760.0
        ViscData(17, 1, 1) = 3.16
        ViscData(17, 1, 2) = 100.0
        ViscData(17, 2, 1) = 3.89
        ViscData(17, 2, 2) = 10.5
        ViscValues(18) = 2200.0
        ViscData(18, 1, 1) = 3.21
        ViscData(18, 1, 2) = 100.0
        ViscData(18, 2, 1) = 3.94
        ViscData(18, 2, 2) = 10.5
        ViscValues(19) = 3300.0
        ViscData(19, 1, 1) = 3.29
        ViscData(19, 1, 2) = 100.0
        ViscData(19, 2, 1) = 4.02
        ViscData(19, 2, 2) = 12.0


        CQData(1, 1) = 2.808
        CQData(1, 2) = 100.0
        CQData(2, 1) = 2.917
        CQData(2, 2) = 99.4625
        CQData(3, 1) = 3.01
        CQData(3, 2) = 98.325
        CQData(4, 1) = 3.12
        CQData(4, 2) = 95.8875
        CQData(5, 1) = 3.21
        CQData(5, 2) = 92.475
        CQData(6, 1) = 3.29
        CQData(6, 2) = 88.25
        CQData(7, 1) = 3.36
        CQData(7, 2) = 83.5375
        CQData(8, 1) = 3.43
        CQData(8, 2) = 78.0125
        CQData(9, 1) = 3.49
        CQData(9, 2) = 72.4875
        CQData(10, 1) = 3.54
        CQData(10, 2) = 66.8
        CQData(11, 1) = 3.58
        CQData(11, 2) = 61.6
        CQData(12, 1) = 3.64
        CQData(12, 2) = 54.6125


        CHData(1, 1, 1) = 2.0
        CHData(1, 1, 2) = 100.0
        CHData(2, 1, 1) = 2.2
        CHData(2, 1, 2) = 100.0
        CHData(3, 1, 1) = 2.49
        CHData(3, 1, 2) = 100.0
        CHData(4, 1, 1) = 2.65
        CHData(4, 1, 2) = 99.3
        CHData(5, 1, 1) = 2.78
        CHData(5, 1, 2) = 98.9
        CHData(6, 1, 1) = 2.88
        CHData(6, 1, 2) = 98.7
        CHData(7, 1, 1) = 3.01
        CHData(7, 1, 2) = 97.4
        CHData(8, 1, 1) = 3.14
        CHData(8, 1, 2) = 96.0
        CHData(9, 1, 1) = 3.26
        CHData(9, 1, 2) = 93.7
        CHData(10, 1, 1) = 3.37
        CHData(10, 1, 2) = 90.5
        CHData(11, 1, 1) = 3.46
        CHData(11, 1, 2) = 86.6
        CHData(12, 1, 1) = 3.54
        CHData(12, 1, 2) = 82.5
        CHData(13, 1, 1) = 3.63
        CHData(13, 1, 2) = 77.5


        CHData(1, 2, 1) = 2.0
        CHData(1, 2, 2) = 100.0
        CHData(2, 2, 1) = 2.1
        CHData(2, 2, 2) = 100.0
        CHData(3, 2, 1) = 2.2
        CHData(3, 2, 2) = 100.0
        CHData(4, 2, 1) = 2.4
        CHData(4, 2, 2) = 100.0
        CHData(5, 2, 1) = 2.73
        CHData(5, 2, 2) = 98.5
        CHData(6, 2, 1) = 2.91
        CHData(6, 2, 2) = 97.0
        CHData(7, 2, 1) = 3.07
        CHData(7, 2, 2) = 95.4
        CHData(8, 2, 1) = 3.2
        CHData(8, 2, 2) = 92.9
        CHData(9, 2, 1) = 3.32
        CHData(9, 2, 2) = 89.2
        CHData(10, 2, 1) = 3.4
        CHData(10, 2, 2) = 85.5
        CHData(11, 2, 1) = 3.51
        CHData(11, 2, 2) = 80.0
        CHData(12, 2, 1) = 3.57
        CHData(12, 2, 2) = 76.7
        CHData(13, 2, 1) = 3.63
        CHData(13, 2, 2) = 72.6


        CHData(1, 3, 1) = 2.0
        CHData(1, 3, 2) = 100.0
        CHData(2, 3, 1) = 2.1
        CHData(2, 3, 2) = 100.0
        CHData(3, 3, 1) = 2.385
        CHData(3, 3, 2) = 100.0
        CHData(4, 3, 1) = 2.385
        CHData(4, 3, 2) = 100.0
        CHData(5, 3, 1) = 2.623
        CHData(5, 3, 2) = 98.375
        CHData(6, 3, 1) = 2.81
        CHData(6, 3, 2) = 96.9125
        CHData(7, 3, 1) = 2.976
        CHData(7, 3, 2) = 94.8
        CHData(8, 3, 1) = 3.14
        CHData(8, 3, 2) = 92.2
        CHData(9, 3, 1) = 3.27
        CHData(9, 3, 2) = 88.625
        CHData(10, 3, 1) = 3.38
        CHData(10, 3, 2) = 84.075
        CHData(11, 3, 1) = 3.48
        CHData(11, 3, 2) = 78.7125
        CHData(12, 3, 1) = 3.55
        CHData(12, 3, 2) = 74.975
        CHData(13, 3, 1) = 3.64
        CHData(13, 3, 2) = 68.8


        CHData(1, 4, 1) = 2.19
        CHData(1, 4, 2) = 100.0
        CHData(2, 4, 1) = 2.32
        CHData(2, 4, 2) = 99.1
        CHData(3, 4, 1) = 2.43
        CHData(3, 4, 2) = 98.3
        CHData(4, 4, 1) = 2.58
        CHData(4, 4, 2) = 97.5
        CHData(5, 4, 1) = 2.7
        CHData(5, 4, 2) = 96.0
        CHData(6, 4, 1) = 2.82
        CHData(6, 4, 2) = 95.0
        CHData(7, 4, 1) = 2.92
        CHData(7, 4, 2) = 93.4
        CHData(8, 4, 1) = 3.03
        CHData(8, 4, 2) = 91.3
        CHData(9, 4, 1) = 3.13
        CHData(9, 4, 2) = 89.3
        CHData(10, 4, 1) = 3.24
        CHData(10, 4, 2) = 86.4
        CHData(11, 4, 1) = 3.33
        CHData(11, 4, 2) = 82.3
        CHData(12, 4, 1) = 3.48
        CHData(12, 4, 2) = 74.3
        CHData(13, 4, 1) = 3.63
        CHData(13, 4, 2) = 64.3


        CEData(1, 1) = 2.0
        CEData(1, 2) = 100.0
        CEData(2, 1) = 2.176
        CEData(2, 2) = 99.0
        CEData(3, 1) = 2.301
        CEData(3, 2) = 97.5
        CEData(4, 1) = 2.477
        CEData(4, 2) = 94.1
        CEData(5, 1) = 2.602
        CEData(5, 2) = 90.2
        CEData(6, 1) = 2.699
        CEData(6, 2) = 87.2
        CEData(7, 1) = 2.778
        CEData(7, 2) = 83.4
        CEData(8, 1) = 2.903
        CEData(8, 2) = 77.9
        CEData(9, 1) = 3.0
        CEData(9, 2) = 72.5
        CEData(10, 1) = 3.176
        CEData(10, 2) = 60.0
        CEData(11, 1) = 3.301
        CEData(11, 2) = 48.5
        CEData(12, 1) = 3.477
        CEData(12, 2) = 28.8


    End Sub

    Public Function GetCE(ByRef ViscousFlow As Single) As Single
        '----------------------------------------------------------
        Dim N1 As Integer
        Dim ilow As Integer
        Dim ihi As Integer
        Dim FlowLogs As Single

        If ViscousFlow = 0.0 Then
            'if flow x is zero, the efficiency is 100%
            GetCE = 100.0
        Else

            ' ViscousFlow must be positive here for the logarithm; zero is handled above.
            FlowLogs = CommonNumbers.log10(ViscousFlow)

            'look it up in the first column of CEData
            For N1 = 1 To NumCEData
                ' Looks up log10 of the flow in the ascending first column. A flow above the last
                ' entry leaves N1 = NumCEData + 1 and uses the last two points.
                If FlowLogs < CEData(N1, 1) Then
                    Exit For
                End If
            Next

            'if N1 = 1 then we are in the first point (the lowest flow)
            If N1 = 1 Then
                ' Below the first tabulated value, the first table value is returned without
                ' interpolation.
                GetCE = 100.0
            Else

                'find the low (ilow) and high index (ihi) and interpolate
                If N1 <= 2 Then
                    ' N1 = 1 is handled above, so this branch runs only for N1 = 2.
                    ilow = 1
                    ihi = 2
                ElseIf N1 >= NumCEData Then
                    ilow = NumCEData - 1
                    ihi = NumCEData
                Else
                    ilow = N1 - 1
                    ihi = N1
                End If

                'do the interpolation
                GetCE = CommonNumbers.Interpolate_Y(FlowLogs, CEData(ilow, 1), CEData(ihi, 1), CEData(ilow, 2), CEData(ihi, 2))
            End If

        End If

    End Function
    Public Sub GetViscosityConstantsOperatingPoint(ByRef PumpFlowGPM As Double, ByRef PumpFlowGPMMaxEff As Single, ByRef DHFeet As Single, ByRef mu_lbm_s_ft As Single, ByRef rho As Single, ByRef Speed_RPM As Single, ByRef MaxEfficiency As Single, ByRef CH As Single, ByRef CQ As Single, ByRef CE As Single, ByRef B As Single)

        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'this subroutine will iterate until the constants are equal to their previous values within a tolerance

        Dim prevCH As Single
        Dim prevCQ As Single
        Dim tol As Single

        Dim count As Integer
        Dim maxiterations As Integer
        Dim difQ As Single
        Dim difH As Single
        '===========end declarations===============================================================================

        'create tolerance
        maxiterations = 500
        tol = 0.00001
        count = 0
        difQ = 1.0
        ' CQ and CH start at 1.0, so the first pass is measured against the uncorrected state.
        CQ = 1.0
        difH = 1.0
        CH = 1.0

DoAgain:
        count = count + 1
        prevCH = CH
        prevCQ = CQ
        ' GetViscosityConstants never reads CH or CQ on entry and writes none of the other inputs.
        ' A second pass therefore returns the same values as the first, and the loop ends after
        ' two passes. When B <= 1, or flow or head is not positive, the first pass already returns
        ' 1.0 for both, and the loop ends after one.
        GetViscosityConstants(PumpFlowGPM, PumpFlowGPMMaxEff, DHFeet, mu_lbm_s_ft, rho, Speed_RPM, MaxEfficiency, CH, CQ, CE, B)

        'determine error
        difQ = Math.Abs(CQ - prevCQ)
        difH = Math.Abs(CH - prevCH)

        ' count is tested after it is incremented, so the cap allows at most 501 calls. The loop
        ' also ends once both CH and CQ move by less than tol between passes.
        If (difQ >= tol Or difH >= tol) And count <= maxiterations Then GoTo DoAgain
        CommonFiles.WriteLog()
    End Sub

    Public Function GetPumpListName(ByRef JctIndex As Integer) As String
        '---------------------------------------------------------------
        Dim Temp As String

        'prepend the letter J to the user-entered junction number
        Temp = "J" & CommonStrings.ToSTR((GlobalMod.JctObj(JctIndex).Number))

        Return Temp

    End Function

    Public Function GetSteadyStatePumpCurveText(ByRef Index As Integer) As String
    End Function

    Public Function GetPumpFourQuadText(ByRef Index As Integer) As String
    End Function

    Public Function GetPumpModelText(ByRef Index As Integer) As String
    End Function

    Public Function GetPumpRawDataIndex(ByRef DataType As Integer, ByRef TransientModel As Integer, ByRef TransientType As Integer) As Integer
    End Function


    Public Function PumpConfigurationHeadDataAreSame(ByRef JctIndexPump1 As Integer, ByRef JctIndexPump2 As Integer, ByRef mdotOperation As Double, Optional ByRef NumPointsToCheck As Integer = 12) As Boolean
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'This function compares the pump head of two pumps at a number of test flows.

        Dim DPPump1 As Double
        Dim DPPump2 As Double
        Dim mdotTest As Double
        Dim cnt As Integer


        'By default, this function returns TRUE meaning that the data are the same.
        'If at any one flow the pump heads differ, it returns FALSE.
        PumpConfigurationHeadDataAreSame = True

        ' Test flows run from 1.2 * mdotOperation / NumPointsToCheck up to 1.2 * mdotOperation.
        ' The default of 12 points gives 0.1, 0.2 and so on up to 1.2 times the operating flow.
        ' NumPointsToCheck of 0 or less skips the loop and returns True. The loop stops at the
        ' first mismatch.
        For cnt = 1 To NumPointsToCheck

            'must use the same test points when retrieving the flow
            mdotTest = mdotOperation * 1.2 * cnt / NumPointsToCheck

            'use the operating point
            DPPump1 = SolveMod.PumpDP(JctIndexPump1, mdotTest, False, False, -1, False, False, -1)
            DPPump2 = SolveMod.PumpDP(JctIndexPump2, mdotTest, False, False, -1, False, False, -1)

            If Not CommonNumbers.NearRealNumbers(DPPump1, DPPump2, 0.999) Then
                PumpConfigurationHeadDataAreSame = False
                'now exit and function returns false
                Exit For
            End If

        Next cnt

    End Function

    Public Function PumpConfigurationEfficiencyDataAreSame(ByRef JctIndexPump1 As Integer, ByRef JctIndexPump2 As Integer, ByRef mdotOperation As Double, Optional ByRef NumPointsToCheck As Integer = 12) As Boolean
        '-------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'This function compares the pump efficiency of two pumps at a number of test flows.

        Dim etaPump1 As Double
        Dim etaPump2 As Double
        Dim mdotTest As Double
        Dim cnt As Integer


        'By default, this function returns TRUE meaning that the data are the same.
        'If at any one flow the pump efficiencies differ, it returns FALSE.
        PumpConfigurationEfficiencyDataAreSame = True

        ' Uses the same test flows as the head comparison. The flows are narrowed to Single for
        ' GetPumpEfficiency.
        For cnt = 1 To NumPointsToCheck

            'must use the same test points when retrieving the flow
            mdotTest = mdotOperation * 1.2 * cnt / NumPointsToCheck

            'use the operating point
            etaPump1 = GlobalMod.JctObj(JctIndexPump1).JPump.GetPumpEfficiency(CSng(mdotTest), True)
            etaPump2 = GlobalMod.JctObj(JctIndexPump2).JPump.GetPumpEfficiency(CSng(mdotTest), True)
            If Not CommonNumbers.NearRealNumbers(etaPump1, etaPump2, 0.999) Then
                PumpConfigurationEfficiencyDataAreSame = False
                'now exit and function returns false
                Exit For
            End If

        Next cnt


    End Function

End Module
