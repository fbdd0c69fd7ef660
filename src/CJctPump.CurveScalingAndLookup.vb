' Scales stored pump curves (head, NPSH and efficiency or power against flow) for speed, impeller
' size and the CH, CQ and CE correction factors, and evaluates the scaled curves at a given flow.
' UpdatePumpCurveData fills the adjusted arrays mvarPumpConfigAdjusted and mvarRawDataAdjusted for
' each impeller stored at the running speed. It rescales either raw points or polynomial constants
' taken from the unadjusted copies. GetPumpDP, GetPumpNPSH and GetPumpEfficiency then read only
' the adjusted arrays, summing polynomial terms or interpolating raw points, and they blend two
' neighbouring impellers when the size lies between stored diameters. UpdatePumpCurveData must
' therefore run after speed, impeller or factors change and before these lookups.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class CJctPump

    '----------------------------------------------------------------------
    '*************************** PUBLIC VARIABLES ***********************


    '************** Pump control information

    '--------------------------------------------------------------------------
    '*************************   MODEL SOLVER variables *********************


    '******************* Pump Parameters ***************************

    'Last calculation data

    '----------------------------------------------------------------------
    Public Sub AdjustRawDataForPumpFormPlot(ByRef SourceRawData As CRawDataSet, ByRef AdjustedRawData As CRawDataSet, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2)

        ' Rebuilds AdjustedRawData from SourceRawData point by point. Column 1 (head) is always
        ' written, column 2 (NPSH) only when AdjustNPSH is set, and column 3 (efficiency or power)
        ' only when AdjustEff is set. Every column of a point is written at the same adjusted flow
        ' value.
        Dim i As Integer
        Dim XValue As Single
        Dim YValue As Single
        Dim NewXValue As Single
        Dim NewYValue As Single
        Dim CE As Single
        Dim CQ As Single
        Dim CH As Single

        Dim CurrentDataCol As Integer

        ' The output set is cleared first, so a call that exits early on a zero speed, impeller
        ' ratio or CQ leaves AdjustedRawData empty rather than holding the previous points.
        AdjustedRawData.ClearAllXYData()

        If NewSpeed = 0 Or NewImpellerRatio = 0 Or NewCQ = 0 Then
            Exit Sub
        End If

        With SourceRawData
            For i = 1 To .NumDataPoints

                CurrentDataCol = 1
                XValue = .XValue(i)

                'Adjust flow values
                If ViscosityCorrection Or (SlurryDerateMethod >= 1) Then
                    'If Viscosity or Slurry Correction factors are applied
                    'then do not adjust head curve
                    CH = 1
                    CQ = 1
                    CE = 1

                    ' With viscosity or slurry correction active, CH, CQ and CE are forced to 1,
                    ' so only the affinity laws apply: flow scales with speed times ratio, and
                    ' head with the square of both. Example: speed 0.5 and ratio 1 turn the point
                    ' (100, 80) into (50, 20).
                    NewXValue = XValue * NewSpeed * NewImpellerRatio
                    YValue = .YValue(i, 1)
                    NewYValue = YValue * NewSpeed ^ 2 * NewImpellerRatio ^ 2

                    AdjustedRawData.AddXYData(NewXValue, NewYValue, CurrentDataCol, 0, False)
                Else
                    'Adjust head curve values
                    NewYValue = .YValue(i, 1)
                    NewXValue = XValue * NewSpeed * NewImpellerRatio
                    NewYValue = NewYValue * NewSpeed ^ 2 * NewImpellerRatio ^ 2
                    CH = NewCH
                    CQ = NewCQ
                    CE = NewCE

                    ' Adjust flow values
                    NewXValue = NewXValue * CQ
                    ' The same affinity scaling is applied first, and CQ and CH are then applied
                    ' on top. Example: speed 0.5, ratio 1, CQ 0.9 and CH 0.95 turn (100, 80) into
                    ' (45, 19).
                    NewYValue = NewYValue * CH

                    AdjustedRawData.AddXYData(NewXValue, NewYValue, CurrentDataCol, 0, False)
                End If

                'Adjust NPSH values
                If AdjustNPSH Then

                    ' NPSH points reuse NewXValue from the head column, so they sit at the same
                    ' corrected flow. Only the Y value is rescaled, by (speed*ratio)^AffinityExp,
                    ' which matches the head scaling when AffinityExp is 2.
                    CurrentDataCol = 2
                    NewYValue = .YValue(i, 2)
                    NewYValue = NewYValue * NewSpeed ^ AffinityExp * NewImpellerRatio ^ AffinityExp

                    AdjustedRawData.AddXYData(NewXValue, NewYValue, CurrentDataCol, 0, False)
                End If

                'Adjust Efficiency values
                If AdjustEff Then
                    'Adjust Efficiency value
                    CurrentDataCol = 3

                    ' In settling slurry mode with slurry derating on and derating type 1,
                    ' SlurryEffDeratingValue replaces CE for the column 3 scaling, including in
                    ' the viscosity branch where CE was set to 1.
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling And _
                        SlurryDerateMethod >= 1 Then
                        If SlurryEffDeratingType = 1 Then
                            CE = SlurryEffDeratingValue
                        End If
                    End If

                    YValue = .YValue(i, 3)
                    ' PowerType 0 stores efficiency, which is scaled only by CE. PowerType 1
                    ' stores power, which scales with the cube of speed times ratio and with
                    ' CH*CQ/CE. Example: speed 0.5, ratio 1 and all factors 1 turn a power of 40
                    ' into 5.
                    If PowerType = 0 Then
                        'Adjust Brake Power Values
                        NewYValue = YValue * CE
                    ElseIf PowerType = 1 Then
                        'Adjust HHP Value
                        NewYValue = YValue * NewSpeed ^ 3 * NewImpellerRatio ^ 3 * CH * CQ / CE
                    End If

                    AdjustedRawData.AddXYData(NewXValue, NewYValue, CurrentDataCol, 0, False)
                End If
            Next i

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds only column 3 of AdjustedRawData. Each flow is scaled by NewCQ and each efficiency
    ''' or power value by NewCE, with no speed or impeller scaling. Example: NewCQ 0.9 and NewCE
    ''' 0.95 turn (100, 0.70) into (90, 0.665).
    ''' </summary>
    Public Sub AdjustEffDataForPumpFormPlot(ByRef SourceRawData As CRawDataSet, ByRef AdjustedRawData As CRawDataSet, ByRef NewCQ As Single, ByRef NewCE As Single)

        'Similar to the command above except it only adjusts the efficiency curve fit values

        Dim i As Integer
        Dim XValue As Single
        Dim YValue As Single
        Dim CE As Single
        Dim CQ As Single
        Dim CurrentDataCol As Integer

        AdjustedRawData.ClearAllXYData()

        CQ = NewCQ
        CE = NewCE

        With SourceRawData
            For i = 1 To .NumDataPoints

                XValue = .XValue(i)
                XValue = XValue * CQ

                CurrentDataCol = 3

                ' This is the same settling-slurry override as in AdjustRawDataForPumpFormPlot. CE
                ' is not reset inside the loop, but the override assigns the same value on every
                ' pass.
                If SlurryMode() = slurrymodeEnum.slurrymodeSettling And _
                    SlurryDerateMethod >= 1 Then
                    If SlurryEffDeratingType = 1 Then
                        CE = SlurryEffDeratingValue
                    End If
                End If

                YValue = .YValue(i, 3)
                YValue = YValue * CE

                AdjustedRawData.AddXYData(XValue, YValue, CurrentDataCol, 0, False)
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Rescales polynomial curve-fit constants instead of points. For a curve y = sum a_i*Q^i whose
    ''' flow is stretched by f = speed*ratio*CQ and whose value is multiplied by k, each constant
    ''' becomes a_i*k/f^i. The loops below apply that rule with a different k for head, NPSH and
    ''' efficiency or power.
    ''' </summary>
    Public Sub AdjustCurveFitsForPumpData(ByRef SourceConfig As CPumpConfiguration, ByRef AdjustedConfig As CPumpConfiguration, ByRef AdjustNPSH As Boolean, ByRef AdjustEff As Boolean, ByRef NewSpeed As Single, ByRef NewImpellerRatio As Single, ByRef NewCH As Single, ByRef NewCQ As Single, ByRef NewCE As Single, Optional ByRef AffinityExp As Single = 2.0#)

        'AffinityExp, or the variation of the affinity exponent should 2.0 in the
        'normal case.  However, there are cases that seem to indicate it can be higher and need to be adjusted.
        '
        ' NewSpeed NewImpellerRatio should be in the range 1 - 0
        ' a speed of 1 is 1750 rpm and a ratio of 1 is the max Impeller Diameter

        Dim i As Integer

        ' Exits before touching AdjustedConfig when a divisor would be zero, so its existing
        ' constants stay in place.
        If NewSpeed = 0 Or NewImpellerRatio = 0 Or NewCQ = 0 Then
            Exit Sub
        End If

        'The if linput parameters are bad, not too much you could do condition then
        With SourceConfig

            'Adjust Curve Fit Constants
            'Adjust Head Curve Fit Constants
            For i = 0 To .NumCurveFitConsts - 1
                ' For head, k = CH*(speed*ratio)^2. Example with CH = CQ = 1, speed 0.5 and ratio
                ' 1: a0 is multiplied by 0.25, a1 by 0.5, and a2 is unchanged. This matches head
                ' scaled by 0.25 at flow scaled by 0.5.
                AdjustedConfig.CurveFitConstantSolver(i) = CSng(.CurveFitConstantSolver(i) * NewCH * NewSpeed ^ (2 - i) * NewImpellerRatio ^ (2 - i) / NewCQ ^ i)
            Next i

            'Adjust NPSH Curve Fit Constants
            If AdjustNPSH Then

                For i = 0 To .NumNPSHCurveFitConsts - 1
                    ' With ImpellerVariationType 1, the NPSH constants are scaled by speed alone
                    ' and ignore the impeller ratio, while each term is still divided by CQ^i.
                    If ImpellerVariationType = 1 Then
                        AdjustedConfig.NPSHCurveFitConstantSolver(i) = CSng(.NPSHCurveFitConstantSolver(i) * NewSpeed ^ (AffinityExp - i) / NewCQ ^ i)
                    Else
                        AdjustedConfig.NPSHCurveFitConstantSolver(i) = CSng(.NPSHCurveFitConstantSolver(i) * NewSpeed ^ (AffinityExp - i) * NewImpellerRatio ^ (AffinityExp - i) / NewCQ ^ i)
                    End If
                Next i
            End If

            'Adjust Efficiency Curve Fit Constants
            If AdjustEff Then
                For i = 0 To .NumEffCurveFitConsts - 1

                    ' PowerType 0 fits efficiency: k = NewCE and the flow stretch gives
                    ' (speed*ratio)^-i*CE/CQ^i. PowerType 1 fits power: k =
                    ' (speed*ratio)^3*CH*CQ/CE, which gives the exponent 3 - i. For any other
                    ' PowerType the adjusted efficiency constants are left unchanged.
                    If PowerType = 0 Then '**************IMPORTANT_ASUMPTION************                        'Bad Efficiency Constant Adjustment
                        AdjustedConfig.EffCurveFitConstantSolver(i) = CSng(.EffCurveFitConstantSolver(i) * NewSpeed ^ (-i) * NewImpellerRatio ^ (-i) * NewCE / NewCQ ^ i)
                    ElseIf PowerType = 1 Then
                        'Good Efficiency Constant Adjustment
                        AdjustedConfig.EffCurveFitConstantSolver(i) = CSng(.EffCurveFitConstantSolver(i) * NewCH * NewCQ / NewCE * NewSpeed ^ (3 - i) * NewImpellerRatio ^ (3 - i) / NewCQ ^ i)
                    End If
                Next i
            End If

        End With

    End Sub

    ''' <summary>
    ''' Refreshes the adjusted curve data of every impeller stored at the running speed from its
    ''' unadjusted copy, then records the inputs and the density as the Last* values. Only PumpType
    ''' 0 has curves to adjust; other pump types only record the values.
    ''' </summary>
    Public Sub UpdatePumpCurveData(ByRef ImpellerSizeLocal As Single, ByRef ImpellerRatioLocal As Single, ByRef SpeedLocal As Single, ByRef CHLocal As Single, ByRef CQLocal As Single, ByRef CELocal As Single)

        Dim ImpConstrainVariable As Single
        Dim DensityLocal As Single
        Dim AffinityExp As Single
        Dim ImpellerCounter As Integer

        ' SetupSolverConstants below needs ParentJctIndex. Without a parent junction, nothing is
        ' adjusted or recorded.
        If ParentJctIndex <= 0 Then Exit Sub

        If PumpType = 0 Then
            ' A curve-based pump without a selected configuration also exits before recording the
            ' Last* values.
            If CurrentConfig < 1 Then Exit Sub
        End If

        DensityLocal = getDensity(0)
        'Adjust all of the models that are being used by this pump

        Select Case PumpType
            Case 0
                For ImpellerCounter = 1 To NumImpellersAtRPM

                    'If there is an NPSH model being used, then
                    'Use the NPSH model or the default value of 2, if the data is not available
                    With mvarPumpConfigAdjusted(ImpellerCounter)
                        ' AffinityExp takes the stored NPSH affinity exponent when that exponent
                        ' is positive, and 2 otherwise. It is only assigned when NPSH data exists.
                        If .NPSHDataExists Then
                            If .NPSHAffinityExponent > 0 Then
                                AffinityExp = .NPSHAffinityExponent
                            Else
                                AffinityExp = 2
                            End If
                        End If

                        ' ImpConstrainVariable is the impeller ratio passed to the scaling
                        ' routines. It is 1 with no impeller variation, the given ratio for type
                        ' 1, or the requested size over this impeller's stored diameter for type
                        ' 2. Example: size 9 on a stored diameter of 10 gives 0.9.
                        Select Case ImpellerVariationType
                            Case 0
                                ImpConstrainVariable = 1
                            Case 1
                                ImpConstrainVariable = ImpellerRatioLocal
                            Case 2
                                ImpConstrainVariable = ImpellerSizeLocal / .ImpellerDiaSolver
                        End Select

                        ' CurveFitType 2 keeps raw points and rescales them; every other type
                        ' rescales polynomial constants.
                        If .CurveFitType = 2 Then
                            Call Me.AdjustRawDataForPumpData(mvarRawDataUnadjusted(ImpellerCounter), mvarRawDataAdjusted(ImpellerCounter), .NPSHDataExists, .EfficiencyDataExists, SpeedLocal, ImpConstrainVariable, CHLocal, CQLocal, CELocal, AffinityExp)
                        Else
                            ' The unadjusted solver constants depend on density, so they are
                            ' rebuilt before scaling when density has moved away from LastRho.
                            ' LastRho is only overwritten after this loop, which keeps that
                            ' comparison meaningful.
                            If Not NearRealNumbers(LastRho, DensityLocal, 0.99999) Then
                                'Setup the data again when the density changes
                                'This if condition is to decide if curve fits should be calculated.
                                mvarPumpConfigUnadjusted(ImpellerCounter).SetupSolverConstants(ParentJctIndex)
                            End If

                            Call Me.AdjustCurveFitsForPumpData(mvarPumpConfigUnadjusted(ImpellerCounter), mvarPumpConfigAdjusted(ImpellerCounter), .NPSHDataExists, .EfficiencyDataExists, SpeedLocal, ImpConstrainVariable, CHLocal, CQLocal, CELocal, AffinityExp)

                        End If
                    End With
                Next ImpellerCounter
        End Select

        'Yes, update these values no matter what they are
        LastImpellerRatio = ImpellerRatioLocal
        ' These values are stored for every pump type once the guards pass, so the next call
        ' compares density against the value from this call.
        LastImpellerSize = ImpellerSizeLocal
        LastSpeed = SpeedLocal
        LastCH = CHLocal
        LastCQ = CQLocal
        LastCE = CELocal
        LastRho = DensityLocal

    End Sub

    ''' <summary>
    ''' Returns the pressure rise across the junction at total flow mdot. The flow is split equally
    ''' over the parallel pumps, a single-pump rise is found, and that rise is multiplied by the
    ''' series count. On an exception the error is logged and the function returns 0.
    ''' </summary>
    Public Function GetPumpDP(ByVal mdot As Single) As Single

        Dim PumpDP As Single
        Dim PumpDP1 As Single
        Dim PumpDP2 As Single
        Dim AvgPumpDP As Single

        Dim mdot_pump As Single 'Flow through one pump

        'Variables for Macro Impeller Variation ( Pump curves for impellers at constant RPM)
        Dim RawData As CRawDataSet
        Dim EffData As CRawDataSet
        Dim NPSHData As CRawDataSet
        Dim PumpConfig As CPumpConfiguration
        Dim ImpArrayPtr1 As Integer 'Pointer to impeller array of impeller curve files used in interpolation
        Dim ImpArrayPtr2 As Integer
        Dim ImpellerDiameter1 As Single
        Dim ImpellerDiameter2 As Single
        Dim ImpellerArrayCounter As Integer 'Counter to keep track of which data file is being interpolated

        Try

            mdot_pump = mdot / NumberParallelPumps

            If PumpType = 3 Or PumpType = 4 Then
                ' Fixed-rise pump types divide the rise by the series count here and multiply it
                ' back at the end, so the result is PressureRiseSolver*PumpCH. Example: 30 with 3
                ' pumps in series gives 10, then 30.
                PumpDP = CSng((PressureRiseSolver / NumberSeriesPumps) * PumpCH)
            Else

                ' Chooses which stored impeller curves apply. At or below the smallest diameter,
                ' or with no impeller variation, the first impeller is used; at or above the
                ' largest, the last; otherwise the two neighbours are blended. These branches
                ' assume the impellers are stored by increasing diameter.
                If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or ImpellerVariationType = 0 Then
                    '---------------------------------------------------------------------------------------------------------------------
                    If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(1)
                        PumpDP = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumCurveFitConsts - 1
                            ' Evaluates the fitted head polynomial sum a_i*q^i. Example: constants
                            ' 100, 0 and -0.01 at q = 50 give 100 - 25 = 75.
                            PumpDP = PumpDP + PumpConfig.CurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        PumpDP = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(mdot_pump, 1, True, 0, False, False, False)
                    End If
                    '***********************************************************************************************************************
                ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                    '----------------------------------------------------------------------------------------------------------------------
                    If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(NumImpellersAtRPM)

                        PumpDP = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumCurveFitConsts - 1
                            PumpDP = PumpDP + PumpConfig.CurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        ' The raw-data lookup in this branch takes the per-pump flow divided by
                        ' PumpCQ.
                        mdot_pump = mdot_pump / PumpCQ
                        PumpDP = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(mdot_pump, 1, True, 0, False, False, False)
                    End If
                    '***********************************************************************************************************************
                Else
                    'What we call CONST_IMP in the solver

                    'Interpoling between impeller diameters -- - top of each header is 25% of diameter while bottom of header is 50% of diameter
                    ImpellerArrayCounter = 1
                    ' Finds the first stored impeller whose diameter is not below the requested
                    ' size. Example: diameters 8, 10, 12 with size 11 stop at 3, giving neighbours
                    ' 2 and 3. The guard below keeps the lower neighbour at index 1 or above.
                    Do Until ImpellerSizeSolver <= mvarPumpConfigAdjusted(ImpellerArrayCounter).ImpellerDiaSolver
                        ImpellerArrayCounter = ImpellerArrayCounter + 1
                    Loop

                    If ImpellerArrayCounter = 1 Then ImpellerArrayCounter = 2

                    ' The neighbour indices are captured here, before ImpellerArrayCounter is
                    ' reused as the summation index in the loops below.
                    ImpArrayPtr1 = ImpellerArrayCounter - 1
                    ImpArrayPtr2 = ImpellerArrayCounter

                    'DO interpolation between the two curve files
                    If mvarPumpConfigAdjusted(ImpArrayPtr1).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(ImpArrayPtr1)
                        PumpDP1 = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumCurveFitConsts - 1
                            PumpDP1 = PumpDP1 + PumpConfig.CurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        mdot_pump = mdot_pump / PumpCQ
                        PumpDP1 = mvarRawDataAdjusted(ImpArrayPtr1).GetInterpolatedValueSolverUnits(mdot_pump, 1, True, 0, False, False, False)
                    End If
                    If mvarPumpConfigAdjusted(ImpArrayPtr2).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(ImpArrayPtr2)
                        PumpDP2 = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumCurveFitConsts - 1
                            PumpDP2 = PumpDP2 + PumpConfig.CurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        ' mdot_pump is rebuilt from mdot so that the PumpCQ division is not
                        ' applied a second time when the first neighbour's raw branch already
                        ' divided it.
                        mdot_pump = mdot / NumberParallelPumps / PumpCQ
                        PumpDP2 = mvarRawDataAdjusted(ImpArrayPtr2).GetInterpolatedValueSolverUnits(mdot_pump, 1, True, 0, False, False, False)
                    End If

                    'Interpolate between the two determined values
                    AvgPumpDP = Avg_S(PumpDP2, PumpDP1)

                    ' Builds three points for Interpolate_Quadratic: the two neighbour diameters
                    ' with their rises, plus a diameter a quarter of the way up from the lower one
                    ' carrying the value from Avg_S. Example: diameters 10 and 12 put the middle
                    ' point at 10.5.
                    ImpellerDiameter1 = CSng(mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver + 0.25 * (mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver - mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver))

                    PumpDP = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver, ImpellerDiameter1, mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver, PumpDP1, AvgPumpDP, PumpDP2))

                End If
            End If

            ' Pumps in series add their rises, so the single-pump value is multiplied by
            ' NumberSeriesPumps.
            GetPumpDP = CSng(PumpDP * NumberSeriesPumps)
            Exit Function
        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the best-efficiency flow for the whole junction in solver flow units, scaled by
    ''' impeller, speed, PumpCQ and the number of parallel pumps. When no BEP is available it
    ''' returns special output flag 3. For mass flow with non-positive density, the function result
    ''' is left unassigned and so returns 0.
    ''' </summary>
    Public Function GetBEP(Optional ByVal Use100PctSpeed As Boolean = False) As Single

        Dim FlowData As Single
        Dim PumpSpeed As Single
        Dim FlowDataImp1 As Single
        Dim FlowDataImp2 As Single

        Dim ImpellerArrayCounter As Integer
        Dim ImpArrayPtr1 As Integer
        Dim ImpArrayPtr2 As Integer
        Dim SumDensity As Single

        Dim DensityLocal As Single

        Dim ImpFactor As Single 'Used Impeller diameter adjustment for both velocity and flow

        ' Only curve-based pumps (PumpType 0) have a BEP; every other type returns special output
        ' flag 3.
        If PumpType <> 0 Then
            GetBEP = CSng(COMMON.GetSpecialOutputFlags(3, False))
            Exit Function
        End If

        DensityLocal = getDensity(0)

        ' For ImpellerVariationType 2, ImpFactor is left unset here and is computed per stored
        ' impeller further down.
        Select Case ImpellerVariationType
            Case 0
                ImpFactor = 1
            Case 1
                ImpFactor = ImpellerRatioSolver
            Case 2
                'Do nothing
        End Select

        ' Use100PctSpeed reports the BEP at speed ratio 1 instead of the junction's current pump
        ' speed.
        If Use100PctSpeed Then
            PumpSpeed = 1
        Else
            PumpSpeed = GetPumpSpeed(ParentJctIndex, False)
        End If

        Select Case ImpellerVariationType
            Case 0, 1
                If mvarBEP_Flow > 0 Then
                    Select Case FlowType
                        Case 0
                            ' BEP flow scales linearly with speed and impeller ratio. Example:
                            ' ratio 0.9, speed 0.5, 2 parallel pumps and PumpCQ 1 give 0.9 times
                            ' the stored BEP flow after unit conversion.
                            GetBEP = CSng(ImpFactor * PumpSpeed * BEP_Flow * UNITS.Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ)
                        Case 1
                            If DensityLocal > 0 Then
                                ' On a mass-flow basis, the stored BEP is divided by density
                                ' before the lbm/s conversion and then multiplied by the
                                ' junction's RefDensityRatio for that density.
                                GetBEP = CSng(ImpFactor * PumpSpeed * BEP_Flow / DensityLocal * UNITS.Convert_To_lbm_s(FlowUnits) * NumberParallelPumps * PumpCQ * JctObj(ParentJctIndex).RefDensityRatio(DensityLocal))
                            End If
                    End Select
                Else
                    GetBEP = CSng(COMMON.GetSpecialOutputFlags(3, False))
                End If
            Case 2
                ' Beyond the stored diameter range, the nearest impeller's calculated BEP is
                ' scaled by the size over that impeller's diameter. Example: size 7 on a smallest
                ' diameter of 8 gives a factor of 0.875.
                If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Then
                    ImpellerArrayCounter = 1
                    ImpFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(ImpellerArrayCounter).ImpellerDiaSolver)
                    FlowData = mvarPumpConfigUnadjusted(ImpellerArrayCounter).BEPCalc
                    If FlowData > 0 Then
                        Select Case FlowType
                            Case 0
                                GetBEP = CSng(ImpFactor * PumpSpeed * FlowData * UNITS.Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ)
                            Case 1
                                If DensityLocal > 0 Then
                                    GetBEP = CSng(ImpFactor * PumpSpeed * FlowData / DensityLocal * UNITS.Convert_To_lbm_s(FlowUnits) * NumberParallelPumps * PumpCQ)
                                End If
                        End Select
                    Else
                        GetBEP = CSng(COMMON.GetSpecialOutputFlags(3, False))
                    End If
                ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                    ImpellerArrayCounter = NumImpellersAtRPM
                    ImpFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(ImpellerArrayCounter).ImpellerDiaSolver)
                    FlowData = mvarPumpConfigUnadjusted(ImpellerArrayCounter).BEPCalc
                    If FlowData > 0 Then
                        Select Case FlowType
                            Case 0
                                GetBEP = CSng(ImpFactor * PumpSpeed * FlowData * UNITS.Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ)
                            Case 1
                                If DensityLocal > 0 Then
                                    GetBEP = CSng(ImpFactor * PumpSpeed * FlowData / DensityLocal * UNITS.Convert_To_lbm_s(FlowUnits) * NumberParallelPumps * PumpCQ)
                                End If
                        End Select
                    Else
                        GetBEP = CSng(COMMON.GetSpecialOutputFlags(3, False))
                    End If
                Else
                    'What we call CONST_IMP in the solver

                    ImpellerArrayCounter = 1
                    ' Stops at the impeller whose next diameter exceeds the size. Example:
                    ' diameters 8, 10, 12 with size 11 give neighbours 2 and 3.
                    Do Until ImpellerSizeSolver < mvarPumpConfigAdjusted(ImpellerArrayCounter + 1).ImpellerDiaSolver
                        ImpellerArrayCounter = ImpellerArrayCounter + 1
                    Loop

                    ImpArrayPtr1 = ImpellerArrayCounter
                    ImpArrayPtr2 = ImpellerArrayCounter + 1

                    ' Each neighbour's BEP is first scaled to the requested size by the size over
                    ' that impeller's own diameter. The two scaled flows are then passed to
                    ' Interpolate_Y across the two diameters.
                    ImpFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver)
                    FlowData = mvarPumpConfigUnadjusted(ImpArrayPtr1).BEPCalc
                    Select Case FlowType
                        Case 0
                            FlowDataImp1 = ImpFactor * PumpSpeed * FlowData * UNITS.Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ

                        Case 1
                            If DensityLocal > 0 Then
                                FlowDataImp1 = ImpFactor * PumpSpeed * FlowData / DensityLocal * UNITS.Convert_To_lbm_s(FlowUnits) * NumberParallelPumps * PumpCQ
                            End If
                    End Select

                    ImpFactor = CSng(ImpellerSizeSolver / mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver)
                    FlowData = mvarPumpConfigUnadjusted(ImpArrayPtr2).BEPCalc
                    Select Case FlowType
                        Case 0
                            FlowDataImp2 = ImpFactor * PumpSpeed * FlowData * UNITS.Convert_To_CFS(FlowUnits) * NumberParallelPumps * PumpCQ
                        Case 1
                            If DensityLocal > 0 Then
                                FlowDataImp2 = ImpFactor * PumpSpeed * FlowData / DensityLocal * UNITS.Convert_To_lbm_s(FlowUnits) * NumberParallelPumps * PumpCQ
                            End If
                    End Select

                    ' Both scaled flows must be positive. A missing BEP on either neighbour, or
                    ' non-positive density with mass flow, gives special output flag 3.
                    If FlowDataImp1 > 0 And FlowDataImp2 > 0 Then

                        GetBEP = Interpolate_Y(ImpellerSizeSolver, mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver, _
                        mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver, _
                        FlowDataImp1, FlowDataImp2)
                    Else
                        GetBEP = CSng(COMMON.GetSpecialOutputFlags(3, False))
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Returns the required NPSH for one pump at total flow mdot. It uses the same impeller
    ''' selection and three-point blend as GetPumpDP, but reads the NPSH constants or raw column 2,
    ''' and the result is not multiplied by the series count.
    ''' </summary>
    Public Function GetPumpNPSH(ByVal mdot As Single) As Single

        Dim mdot_pump As Single
        Dim NPSH As Single
        Dim NPSH1 As Single
        Dim NPSH2 As Single
        Dim AvgNPSH As Single

        Dim PumpConfig As CPumpConfiguration
        Dim ImpArrayPtr1 As Integer 'Pointer to impeller array of impeller curve files used in interpolation
        Dim ImpArrayPtr2 As Integer
        Dim ImpellerDiameter1 As Single
        Dim ImpellerArrayCounter As Integer 'Counter to keep track of which data file is being interpolated

        'Variables for Macro Impeller Variation ( Pump curves for impellers at constant RPM)

        mdot_pump = mdot / NumberParallelPumps

        ' Non-curve pumps report NominalNPSHFeet only when it exceeds special output flag 0;
        ' otherwise the result stays 0.
        If PumpType <> 0 Then
            If NominalNPSHFeet > COMMON.GetSpecialOutputFlags(0, True) Then
                NPSH = NominalNPSHFeet
            End If
        Else
            ' Unlike GetPumpDP, impeller variation type 1 also uses the first impeller here,
            ' because UpdatePumpCurveData has already scaled that impeller's curves by the
            ' impeller ratio.
            If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or ImpellerVariationType <= 1 Then
                If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                    PumpConfig = mvarPumpConfigAdjusted(1)
                    NPSH = 0
                    For ImpellerArrayCounter = 0 To mvarPumpConfigAdjusted(1).NumNPSHCurveFitConsts - 1
                        NPSH = NPSH + PumpConfig.NPSHCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                    Next ImpellerArrayCounter
                Else
                    mdot_pump = mdot_pump / PumpCQ
                    NPSH = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(mdot_pump, 2, True, 0, False, False, False)
                End If

            ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then

                If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                    PumpConfig = mvarPumpConfigAdjusted(NumImpellersAtRPM)
                    NPSH = 0

                    For ImpellerArrayCounter = 0 To PumpConfig.NumNPSHCurveFitConsts - 1
                        NPSH = NPSH + PumpConfig.NPSHCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                    Next ImpellerArrayCounter
                Else
                    mdot_pump = mdot_pump / PumpCQ
                    NPSH = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(mdot_pump, 2, True, 0, False, False, False)
                End If

            Else
                'What we call CONST_IMP in the solver

                'Interpoling between impeller diameters -- - top of each header is 25% of diameter while bottom of header is 50% of diameter
                For ImpellerArrayCounter = 1 To Me.NumImpellersAtRPM
                    ' Exits at the first diameter strictly above the size. Example: diameters 8,
                    ' 10, 12 with size 11 stop the loop at 3, giving neighbours 2 and 3.
                    If Me.ImpellerSizeSolver < mvarPumpConfigAdjusted(ImpellerArrayCounter).ImpellerDiaSolver Then
                        Exit For
                    End If
                Next ImpellerArrayCounter

                ' The neighbour indices are taken before ImpellerArrayCounter is reused as the
                ' polynomial summation index.
                ImpArrayPtr1 = ImpellerArrayCounter - 1
                ImpArrayPtr2 = ImpellerArrayCounter


                'DO interpolation between the two curve files
                If mvarPumpConfigAdjusted(ImpArrayPtr1).CurveFitType = 1 Then
                    PumpConfig = mvarPumpConfigAdjusted(ImpArrayPtr1)
                    NPSH1 = 0
                    For ImpellerArrayCounter = 0 To PumpConfig.NumNPSHCurveFitConsts - 1
                        NPSH1 = NPSH1 + PumpConfig.NPSHCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                    Next ImpellerArrayCounter
                Else
                    mdot_pump = mdot_pump / PumpCQ
                    NPSH1 = mvarRawDataAdjusted(ImpArrayPtr1).GetInterpolatedValueSolverUnits(mdot_pump, 2, True, 0, False, False, False)
                End If

                If mvarPumpConfigAdjusted(ImpArrayPtr2).CurveFitType = 1 Then
                    PumpConfig = mvarPumpConfigAdjusted(ImpArrayPtr2)
                    NPSH2 = 0
                    For ImpellerArrayCounter = 0 To PumpConfig.NumNPSHCurveFitConsts - 1
                        NPSH2 = NPSH2 + PumpConfig.NPSHCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                    Next ImpellerArrayCounter
                Else
                    ' mdot_pump is rebuilt from mdot so that the PumpCQ division from the first
                    ' neighbour is not applied twice.
                    mdot_pump = mdot / NumberParallelPumps / PumpCQ
                    NPSH2 = mvarRawDataAdjusted(ImpArrayPtr2).GetInterpolatedValueSolverUnits(mdot_pump, 2, True, 0, False, False, False)
                End If

                'Interpolate between the two determined values
                AvgNPSH = Avg_S(NPSH1, NPSH2)

                ' Uses the same three points as in GetPumpDP: the lower diameter, a point a
                ' quarter of the way to the upper diameter carrying the Avg_S value, and the upper
                ' diameter.
                ImpellerDiameter1 = CSng(mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver + 0.25 * (mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver - mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver))
                NPSH = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver, ImpellerDiameter1, mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver, NPSH1, AvgNPSH, NPSH2))

            End If
        End If

        GetPumpNPSH = NPSH

    End Function

    ''' <summary>
    ''' Returns pump efficiency at total flow mdot, with 1 as the default whenever data is missing.
    ''' Non-curve pumps use the nominal efficiency times PumpCE. Curve pumps with power data divide
    ''' hydraulic power by brake power. Curve pumps with efficiency data read the curves using the
    ''' same impeller selection as GetPumpDP.
    ''' </summary>
    Public Function GetPumpEfficiency(ByVal mdot As Single, Optional ByVal DoNotUseFourQuadrant As Boolean = True) As Single

        Dim PumpEfficiency As Single
        Dim CEff As Single

        Dim DeltaPoverDensity As Single 'Head that multiplies the flow to give the water horsepower
        Dim PumpHHPData As Double 'HHP of pump according to Euler's Equation

        Dim mdot_pump As Single
        Dim Eff As Single
        Dim Eff1 As Single
        Dim Eff2 As Single
        Dim AvgEff As Single
        Dim EffData As CRawDataSet
        Dim PumpConfig As CPumpConfiguration
        Dim ImpArrayPtr1 As Integer 'Pointer to impeller array of impeller curve files used in interpolation
        Dim ImpArrayPtr2 As Integer
        Dim ImpellerDiameter1 As Single
        Dim ImpellerArrayCounter As Integer 'Counter to keep track of which data file is being interpolated

        mdot_pump = mdot / NumberParallelPumps
        'Specify Default Efficiency

        CEff = 1.0#

        If PumpType <> 0 Then
            'Real efficiency data not available so pass nominal efficiency
            If NominalEfficiencyDecimal > 0 Then
                ' When the nominal efficiency is not positive, the default of 1 is kept.
                CEff = NominalEfficiencyDecimal * PumpCE
            End If
        Else

            ' PowerType 1 curves hold power, so efficiency is derived. The rise divided by GetHtoP
            ' gives head, head times mdot times a fixed factor gives hydraulic power, and that is
            ' divided by GetPumpPower. Total mdot is passed, since GetPumpDP divides it over the
            ' parallel pumps itself.
            If PowerType = 1 Then
                'Do check of required data
                If mvarPumpConfigAdjusted(1).EfficiencyDataExists AndAlso mdot > 0 Then
                    DeltaPoverDensity = Me.GetPumpDP(mdot) / Me.GetHtoP()

                    'It is exteremly important that mdot is the nondimnesionalized mdot for the pump not the flow through the pump junction


                    PumpHHPData = DeltaPoverDensity * mdot * 0.00128506746

                    CEff = 1.0#

                    Dim PumpBHPData As Double
                    PumpBHPData = Me.GetPumpPower(mdot)
                    ' A zero brake power leaves CEff at 1 instead of dividing by zero.
                    If PumpBHPData <> 0 Then
                        CEff = PumpHHPData / PumpBHPData
                    End If

                Else
                    ' With no efficiency data on the first impeller, or no positive flow, the
                    ' default of 1 is returned.
                    CEff = 1.0#
                End If
            Else

                ' For PowerType 0, efficiency is read directly from the adjusted efficiency
                ' constants or from raw column 3, using the same first, last or neighbour
                ' selection as GetPumpDP.
                If ImpellerSizeSolver <= mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or ImpellerVariationType = 0 Then
                    '---------------------------------------------------------------------------------------------------------------------
                    If mvarPumpConfigAdjusted(1).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(1)
                        CEff = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumEffCurveFitConsts - 1
                            CEff = CEff + PumpConfig.EffCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        mdot_pump = mdot_pump / PumpCQ
                        CEff = mvarRawDataAdjusted(1).GetInterpolatedValueSolverUnits(mdot_pump, 3, True, 0, False, False, False)
                    End If
                    '***********************************************************************************************************************
                ElseIf ImpellerSizeSolver >= mvarPumpConfigAdjusted(NumImpellersAtRPM).ImpellerDiaSolver Then
                    '----------------------------------------------------------------------------------------------------------------------
                    If mvarPumpConfigAdjusted(NumImpellersAtRPM).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(NumImpellersAtRPM)
                        CEff = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumEffCurveFitConsts - 1
                            CEff = CEff + PumpConfig.EffCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        mdot_pump = mdot_pump / PumpCQ
                        CEff = mvarRawDataAdjusted(NumImpellersAtRPM).GetInterpolatedValueSolverUnits(mdot_pump, 3, True, 0, False, False, False)
                    End If

                    '***********************************************************************************************************************
                Else
                    'What we call CONST_IMP in the solver

                    'Interpoling between impeller diameters -- - top of each header is 25% of diameter while bottom of header is 50% of diameter
                    ImpellerArrayCounter = 1
                    ' Advances while the size is at or above each diameter, so it stops at the
                    ' first diameter strictly above the size, which becomes the upper neighbour.
                    Do While ImpellerSizeSolver >= mvarPumpConfigAdjusted(ImpellerArrayCounter).ImpellerDiaSolver
                        ImpellerArrayCounter = ImpellerArrayCounter + 1
                    Loop
                    'In the initial cases
                    ImpArrayPtr1 = ImpellerArrayCounter - 1
                    ' Both neighbour indices are fixed here, before ImpellerArrayCounter is reused
                    ' in the summation loops.
                    ImpArrayPtr2 = ImpellerArrayCounter

                    'DO interpolation between the two curve files
                    If mvarPumpConfigAdjusted(ImpArrayPtr1).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(ImpArrayPtr1)
                        Eff1 = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumEffCurveFitConsts - 1
                            Eff1 = Eff1 + PumpConfig.EffCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        mdot_pump = mdot_pump / PumpCQ
                        Eff1 = mvarRawDataAdjusted(ImpArrayPtr1).GetInterpolatedValueSolverUnits(mdot_pump, 3, True, 0, False, False, False)
                    End If
                    If mvarPumpConfigAdjusted(ImpArrayPtr2).CurveFitType = 1 Then
                        PumpConfig = mvarPumpConfigAdjusted(ImpArrayPtr2)
                        Eff2 = 0
                        For ImpellerArrayCounter = 0 To PumpConfig.NumEffCurveFitConsts - 1
                            Eff2 = Eff2 + PumpConfig.EffCurveFitConstantSolver(ImpellerArrayCounter) * mdot_pump ^ ImpellerArrayCounter
                        Next ImpellerArrayCounter
                    Else
                        ' mdot_pump is rebuilt from mdot so that a PumpCQ division already made
                        ' for the first neighbour is not repeated.
                        mdot_pump = mdot / NumberParallelPumps / PumpCQ
                        Eff2 = mvarRawDataAdjusted(ImpArrayPtr2).GetInterpolatedValueSolverUnits(mdot_pump, 3, True, 0, False, False, False)
                    End If
                    'Interpolate between the two determined values
                    AvgEff = Avg_S(Eff1, Eff2)
                    ' Uses the same three points as GetPumpDP: the lower diameter, a point a
                    ' quarter of the way to the upper diameter carrying the Avg_S value of Eff1
                    ' and Eff2, and the upper diameter.
                    ImpellerDiameter1 = CSng(mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver + 0.25 * (mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver - mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver))
                    CEff = CSng(Interpolate_Quadratic(ImpellerSizeSolver, mvarPumpConfigAdjusted(ImpArrayPtr1).ImpellerDiaSolver, ImpellerDiameter1, mvarPumpConfigAdjusted(ImpArrayPtr2).ImpellerDiaSolver, Eff1, AvgEff, Eff2))

                End If

            End If

        End If

        GetPumpEfficiency = CEff
        Exit Function

    End Function


End Class
