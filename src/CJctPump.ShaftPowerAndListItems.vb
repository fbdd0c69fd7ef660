' Computes two values for a pump junction: the shaft power drawn at a given mass flow, and the
' adjusted end-of-curve flow. Both split or scale by the parallel and series pump counts. Both
' choose among the impeller configurations, numbered 1 to NumImpellersAtRPM. They either clamp to
' the smallest or largest diameter, or blend the two configurations whose diameters bracket
' ImpellerSizeSolver. Smaller helpers clear the transient model flag when its data is gone, map
' old item codes to the jctpumplistItems codes, and derive an impeller ratio for a configuration.
Option Compare Text

Partial Friend Class CJctPump


    Public Function GetPumpPower(ByVal mdot As Single) As Single

        Dim DP, PumpPower, mdot_I, coeff As Single
        Dim i As Integer
        Dim PumpHead, PumpEff, HydraulicPower As Double
        Dim CurvePower As Single
        Dim HighRefFlow As Single
        Dim LowerBound, UpperBound As Integer
        Dim CurvePumpSpeedRPM As Single
        'This could be a solve element pump, single pump or PumpStation
        mdot_I = mdot / Me.NumberParallelPumps

        ' A constant pressure or head rise is shared evenly by the series pumps, then converted
        ' to head with GetHtoP before the power factor is applied.
        If Me.PumpType = PumpTypeEnum.JPPcompconst_PRESSURE_RISE Or Me.PumpType = PumpTypeEnum.JPPcompconst_HEAD_RISE Then
            PumpHead = Me.PressureRiseSolver / Me.NumberSeriesPumps
            PumpHead = PumpHead / GetHtoP()
            PumpPower = (PumpHead * mdot_I) * 0.00128506746
            If Me.NominalEfficiencyDecimal > 0 Then
                ' When NominalEfficiencyDecimal is zero or negative, both divisions are skipped.
                ' The result is then the same product that the BHP branch calls HydraulicPower.
                PumpPower = PumpPower / Me.NominalEfficiencyDecimal / Me.PumpCE
            End If
        ElseIf Me.PumpType = PumpTypeEnum.JPPcompconst_VOL_FLOW Or Me.PumpType = PumpTypeEnum.JPPcompconst_MASS_FLOW Then
            'Convert pressure rise to power
            DP = Me.GetPumpDP(mdot) / GetHtoP()
            ' GetPumpDP works on the total flow. Its result is divided by GetHtoP, as in the
            ' constant-rise branch, and then shared over the series pumps.
            DP = DP / Me.NumberSeriesPumps
            PumpPower = (DP * mdot_I) * 0.00128506746
            If Me.NominalEfficiencyDecimal > 0 Then
                PumpPower = PumpPower / Me.NominalEfficiencyDecimal / Me.PumpCE
            End If
        Else
            ' Curve-driven pumps. BHP divides the hydraulic power from the head curve by an
            ' efficiency. Otherwise power is read straight from the efficiency-curve constants or
            ' from the raw data, indexed by flow.
            If Me.PowerType = PumpPowerTypeEnum.BHP Then
                If Me.mvarPumpConfigAdjusted(1).EfficiencyDataExists = True Then
                    ' With no efficiency data, a flow of zero or less, or an efficiency of zero,
                    ' PumpPower keeps its default of 0. The function then returns 0.
                    If mdot > 0 Then
                        DP = Me.GetPumpDP(mdot) / GetHtoP()
                        DP = DP / Me.NumberSeriesPumps
                        HydraulicPower = (DP * mdot_I) * 0.00128506746
                        ' Efficiency is looked up at the total flow mdot, while HydraulicPower
                        ' uses the per-pump flow mdot_I.
                        PumpEff = Me.GetPumpEfficiency(mdot, True)     ' fraction not %
                        If PumpEff <> 0 Then
                            PumpPower = HydraulicPower / PumpEff
                        End If
                    End If
                End If
            Else
                ' Configuration 1 is used when the impeller is at or below the smallest diameter.
                ' It is also used whenever impellers do not vary, whatever ImpellerSizeSolver
                ' holds.
                If Me.ImpellerSizeSolver <= Me.mvarPumpConfigAdjusted(1).ImpellerDiaSolver Or Me.ImpellerVariationType = ImpellerVariationTypeEnum.IMPELLER_VARY_NONE Then
                    ' CONSTANT configurations evaluate a polynomial, the sum of
                    ' EffCurveFitConstantSolver(i) * mdot_I^i. For example, constants 2 and 0.5 at
                    ' mdot_I = 4 give 2 + 0.5*4 = 4.
                    If Me.mvarPumpConfigAdjusted(1).CurveFitType = CurveFitTypeEnum.CONSTANT Then
                        With Me.mvarPumpConfigAdjusted(1)
                            PumpPower = 0
                            For i = 0 To .NumEffCurveFitConsts - 1
                                PumpPower = PumpPower + .EffCurveFitConstantSolver(i) * mdot_I ^ i
                            Next i
                        End With
                    Else
                        With Me.mvarRawDataAdjusted(1)
                            ' Here the per-pump flow goes to the lookup without being divided by
                            ' PumpCQ, unlike the lookups in the other two impeller cases.
                            PumpPower = .GetInterpolatedValueSolverUnits(mdot_I, CommonConstants.ComputedParamEnum.PEFF, True, CommonConstants.TransientParamEnum.DIMENSIONLESS_FLOW, False, False, False)
                        End With
                    End If
                ElseIf Me.ImpellerSizeSolver >= Me.mvarPumpConfigAdjusted(Me.NumImpellersAtRPM).ImpellerDiaSolver Then
                    If Me.mvarPumpConfigAdjusted(Me.NumImpellersAtRPM).CurveFitType = CurveFitTypeEnum.CONSTANT Then
                        With Me.mvarPumpConfigAdjusted(Me.NumImpellersAtRPM)
                            PumpPower = 0
                            For i = 0 To .NumEffCurveFitConsts - 1
                                PumpPower = PumpPower + .EffCurveFitConstantSolver(i) * mdot_I ^ i
                            Next i
                        End With
                    Else
                        ' mdot_I is overwritten with the PumpCQ-scaled flow, so the lookup below
                        ' sees the scaled flow.
                        mdot_I = mdot_I / Me.PumpCQ
                        With Me.mvarRawDataAdjusted(Me.NumImpellersAtRPM)
                            PumpPower = .GetInterpolatedValueSolverUnits(mdot_I, CommonConstants.ComputedParamEnum.PEFF, True, CommonConstants.TransientParamEnum.DIMENSIONLESS_FLOW, False, False, False)
                        End With
                    End If
                Else
                    'Find out which impellers we are between
                    UpperBound = 1
                    ' This relies on diameters ascending with index, and the size lies strictly
                    ' between the first and last. For diameters 10, 12 and 14 with a size of 12.5,
                    ' the test fails at index 2 (12.5 is not below 12) and passes at index 3. That
                    ' gives LowerBound = 2 and UpperBound = 3.
                    While Not Me.ImpellerSizeSolver < Me.mvarPumpConfigAdjusted(UpperBound + 1).ImpellerDiaSolver
                        UpperBound = UpperBound + 1
                    End While
                    ' LowerBound is the last configuration, counting from 1, whose diameter
                    ' ImpellerSizeSolver reaches. UpperBound is the next index, so that
                    ' configuration must exist in mvarPumpConfigAdjusted and mvarRawDataAdjusted.
                    LowerBound = UpperBound
                    UpperBound = UpperBound + 1
                    If Me.mvarPumpConfigAdjusted(LowerBound).CurveFitType = CurveFitTypeEnum.CONSTANT Then
                        With Me.mvarPumpConfigAdjusted(LowerBound)
                            CurvePower = 0
                            For i = 0 To .NumEffCurveFitConsts - 1
                                CurvePower = CurvePower + .EffCurveFitConstantSolver(i) * mdot_I ^ i
                            Next i
                        End With
                    Else
                        mdot_I = mdot_I / Me.PumpCQ
                        With Me.mvarRawDataAdjusted(LowerBound)
                            CurvePower = .GetInterpolatedValueSolverUnits(mdot_I, CommonConstants.ComputedParamEnum.PEFF, True, CommonConstants.TransientParamEnum.DIMENSIONLESS_FLOW, False, False, False)
                        End With
                    End If
                    If Me.mvarPumpConfigAdjusted(UpperBound).CurveFitType = CurveFitTypeEnum.CONSTANT Then
                        With Me.mvarPumpConfigAdjusted(UpperBound)
                            HighRefFlow = 0
                            For i = 0 To .NumEffCurveFitConsts - 1
                                HighRefFlow = HighRefFlow + .EffCurveFitConstantSolver(i) * mdot_I ^ i
                            Next i
                        End With
                    Else
                        ' The flow is rebuilt from mdot rather than by dividing mdot_I again, so
                        ' PumpCQ is not applied twice when the lower curve already divided by it.
                        mdot_I = mdot / Me.NumberParallelPumps / Me.PumpCQ
                        With Me.mvarRawDataAdjusted(UpperBound)
                            HighRefFlow = .GetInterpolatedValueSolverUnits(mdot_I, CommonConstants.ComputedParamEnum.PEFF, True, CommonConstants.TransientParamEnum.DIMENSIONLESS_FLOW, False, False, False)
                        End With
                    End If
                    coeff = CommonNumbers.Avg_S(HighRefFlow, CurvePower)
                    ' Despite its name, this holds a diameter one eighth of the way from the lower
                    ' to the upper diameter. With diameters 10 and 12 it is 10 + 0.125*2 = 10.25.
                    CurvePumpSpeedRPM = Me.mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver + (0.125 * (Me.mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver - Me.mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver))
                    ' Three diameter/power pairs go to Interpolate_Quadratic: the lower curve
                    ' power, the Avg_S value of both powers at the one-eighth diameter, and the
                    ' upper curve power. ImpellerSizeSolver is the diameter to evaluate at.
                    PumpPower = CommonNumbers.Interpolate_Quadratic(Me.ImpellerSizeSolver, Me.mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver, CurvePumpSpeedRPM, Me.mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver, CurvePower, coeff, HighRefFlow)
                End If
            End If
        End If
        ' For example, with 2 parallel and 3 series pumps, total flow 10 gives mdot_I = 5. A
        ' per-pump power P then becomes a total of 6P.
        GetPumpPower = PumpPower * Me.NumberSeriesPumps * Me.NumberParallelPumps

    End Function

    ''' <summary>
    ''' Returns the largest usable total flow for MANUAL pumps. It scales a configuration's runout
    ''' flow by impeller ratio, global speed, parallel count and PumpCQ. Between two impeller sizes
    ''' it interpolates the two scaled values by diameter. When no runout flow can be found, it
    ''' returns the MAXFLOWADJUSTED special output flag instead.
    ''' </summary>
    Public Function GetEndOfCurveAdjusted() As Single

        Dim EndOfCurveAdjusted As Single
        Dim R1 As Single
        Dim R15 As Single
        Dim LowerBound As Integer
        Dim UpperBound As Integer
        Dim density As Single
        Dim RunoutFlow As Single
        Dim GlobalSpeed As Single
        Dim Runoutflow15 As Single
        Dim endofcurve As Single
        Dim endofcurve15 As Single
        Dim LocalRawDataSetIndex As Integer
        Dim key As String

        ' Only MANUAL pumps have a curve end to compute. Every other pump type gets the special
        ' flag straight away.
        If Me.PumpType <> PumpTypeEnum.JPPcompconst_MANUAL Then
            Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
        End If

        density = Me.getDensity(0)

        ' For by-size variation, R1 is left unset here and derived per configuration in the second
        ' Select.
        Select Case Me.ImpellerVariationType
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_NONE
                R1 = 1
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_BYRATIO
                R1 = Me.ImpellerRatioSolver
            Case Else
                'Impeller variation type = by size
        End Select
        ' The global speed multiplies every end-of-curve value below. A speed of zero therefore
        ' yields 0, not the flag.
        GlobalSpeed = SolveMod.GetPumpSpeed(Me.ParentJctIndex, False)

        Select Case Me.ImpellerVariationType
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_NONE, ImpellerVariationTypeEnum.IMPELLER_VARY_BYRATIO
                ' A runout flow of zero or less means none was entered. The largest X value of the
                ' raw data set named by the configuration's RawDataFileName is used instead.
                RunoutFlow = Me.PumpConfig(Me.CurrentConfig).RunoutFlow
                If RunoutFlow <= 0 Then
                    key = Me.PumpConfig(Me.CurrentConfig).RawDataFileName
                    LocalRawDataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(key)
                    If LocalRawDataSetIndex > 0 Then
                        RunoutFlow = CSng(COMPDATA.RawDataManager(LocalRawDataSetIndex).GetMaxXValue())
                    End If
                End If
                If RunoutFlow > 0 Then
                    ' For example, R1 = 0.9, speed 1, runout 100, 2 parallel pumps and PumpCQ 1
                    ' give 0.9*1*100*2*1 = 180.
                    EndOfCurveAdjusted = R1 * GlobalSpeed * RunoutFlow * Me.NumberParallelPumps * Me.PumpCQ
                Else
                    'Return something really big
                    Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
                End If
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_BYSIZE
                'Find out which curve we are below, then find out which curve we are above
                If Me.ImpellerSizeSolver <= Me.mvarPumpConfigAdjusted(1).ImpellerDiaSolver Then
                    UpperBound = 1
                    LowerBound = 1
                    ' The ratio uses the adjusted diameter, while the runout flow and file name
                    ' come from mvarPumpConfigUnadjusted.
                    R1 = Me.ImpellerSizeSolver / Me.mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver
                    RunoutFlow = Me.mvarPumpConfigUnadjusted(LowerBound).RunoutFlow
                    If RunoutFlow <= 0 Then
                        key = Me.mvarPumpConfigUnadjusted(LowerBound).RawDataFileName
                        LocalRawDataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(key)
                        If LocalRawDataSetIndex > 0 Then
                            RunoutFlow = CSng(COMPDATA.RawDataManager(LocalRawDataSetIndex).GetMaxXValue())
                        Else
                            Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
                        End If
                    End If
                    ' If a data set is found but its largest X value is zero or less,
                    ' EndOfCurveAdjusted stays 0 and 0 is returned, not the flag.
                    If RunoutFlow > 0 Then
                        EndOfCurveAdjusted = R1 * GlobalSpeed * RunoutFlow * Me.NumberParallelPumps * Me.PumpCQ
                    End If
                ElseIf Me.ImpellerSizeSolver >= Me.mvarPumpConfigAdjusted(Me.NumImpellersAtRPM).ImpellerDiaSolver Then
                    UpperBound = Me.NumImpellersAtRPM
                    LowerBound = Me.NumImpellersAtRPM
                    R1 = Me.ImpellerSizeSolver / Me.mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver
                    RunoutFlow = Me.mvarPumpConfigUnadjusted(UpperBound).RunoutFlow
                    If RunoutFlow <= 0 Then
                        key = Me.mvarPumpConfigUnadjusted(UpperBound).RawDataFileName
                        LocalRawDataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(key)
                        If LocalRawDataSetIndex > 0 Then
                            RunoutFlow = CSng(COMPDATA.RawDataManager(LocalRawDataSetIndex).GetMaxXValue())
                        Else
                            Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
                        End If
                    End If
                    If RunoutFlow > 0 Then
                        EndOfCurveAdjusted = R1 * GlobalSpeed * RunoutFlow * Me.NumberParallelPumps * Me.PumpCQ
                    End If
                Else
                    'Find out which impellers we are between
                    LowerBound = 1
                    ' This is the same bracketing search as in GetPumpPower, with the same need
                    ' for ascending diameters. Here the counter becomes LowerBound directly.
                    While Not Me.ImpellerSizeSolver < Me.mvarPumpConfigAdjusted(LowerBound + 1).ImpellerDiaSolver
                        LowerBound = LowerBound + 1
                    End While
                    UpperBound = LowerBound + 1
                    'Try to solve R1 for the LOWER curve

                    R1 = Me.ImpellerSizeSolver / Me.mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver
                    RunoutFlow = Me.mvarPumpConfigUnadjusted(LowerBound).RunoutFlow
                    If RunoutFlow <= 0 Then
                        key = Me.mvarPumpConfigUnadjusted(LowerBound).RawDataFileName
                        LocalRawDataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(key)
                        If LocalRawDataSetIndex > 0 Then
                            RunoutFlow = CSng(COMPDATA.RawDataManager(LocalRawDataSetIndex).GetMaxXValue())
                        Else
                            Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
                        End If
                    End If
                    If RunoutFlow > 0 Then
                        ' endofcurve is scaled by the impeller's ratio to the lower diameter, and
                        ' endofcurve15 below by its ratio to the upper diameter.
                        endofcurve = R1 * GlobalSpeed * RunoutFlow * Me.NumberParallelPumps * Me.PumpCQ
                    End If
                    'Now do the same for the Upper Curve
                    R15 = Me.ImpellerSizeSolver / Me.mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver
                    Runoutflow15 = Me.mvarPumpConfigUnadjusted(UpperBound).RunoutFlow
                    If Runoutflow15 <= 0 Then
                        key = Me.mvarPumpConfigUnadjusted(UpperBound).RawDataFileName
                        LocalRawDataSetIndex = COMPDATA.RawDataManager.GetDataSetIndex(key)
                        If LocalRawDataSetIndex > 0 Then
                            Runoutflow15 = CSng(COMPDATA.RawDataManager(LocalRawDataSetIndex).GetMaxXValue())
                        Else
                            Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
                        End If
                    End If
                    If Runoutflow15 > 0 Then
                        endofcurve15 = R15 * GlobalSpeed * Runoutflow15 * Me.NumberParallelPumps * Me.PumpCQ
                    End If
                    ' Both bracketing curves need a positive end. If either lacks one, the flag is
                    ' returned rather than a one-sided value.
                    If endofcurve15 > 0 And endofcurve > 0 Then
                        ' The end flow is interpolated by impeller diameter, from the lower
                        ' diameter's value to the upper diameter's value.
                        EndOfCurveAdjusted = CommonNumbers.Interpolate_Y(Me.ImpellerSizeSolver, Me.mvarPumpConfigAdjusted(LowerBound).ImpellerDiaSolver, Me.mvarPumpConfigAdjusted(UpperBound).ImpellerDiaSolver, endofcurve, endofcurve15)
                    Else
                        'Return SOMETHING TOO BIG
                        Return COMMON.GetSpecialOutputFlags(ComputedParamEnum.MAXFLOWADJUSTED, False)
                    End If
                End If
        End Select
        Return EndOfCurveAdjusted

    End Function
    ' Check if other models have data and if not, clear model flag
    Public Sub CheckAndClearTransientModel()
        ' If no model then nothing to check
        If Me.TransientModel = PumpTransientModelEnum.NO_MODEL Then Exit Sub
        ' Both branches apply the same test. The model is cleared only when transient data set 0
        ' has no points, whatever AbsoluteTime holds.
        If Me.AbsoluteTime >= 1 Then
            If Me.mvarTransientData(0).NumDataPoints = 0 Then
                ' Abs time in range but data deleted
                Me.TransientModel = PumpTransientModelEnum.NO_MODEL
            End If
        Else
            ' Abs time out of range
            If Me.mvarTransientData(0).NumDataPoints = 0 Then
                ' must have deleted data set
                Me.TransientModel = PumpTransientModelEnum.NO_MODEL
            End If
        End If
    End Sub


    ''' <summary>
    ''' Maps item codes 110 to 137 onto the current jctpumplistItems codes, for example 110 to
    ''' jctpumplistCurveParams (118). Any other value comes back unchanged.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer


        ' The old and new codes overlap, so only old-format codes should be passed. A second pass
        ' would remap 118 to jctpumplistFirstTransientData (142).
        Select Case OldI4Param
            Case 110
                ConvertI4MDParam = jctpumplistItems.jctpumplistCurveParams
            Case 111
                ConvertI4MDParam = jctpumplistItems.jctpumplistPumpConstants
            Case 112
                ConvertI4MDParam = jctpumplistItems.jctpumplistNPSHConstants
            Case 113
                ConvertI4MDParam = jctpumplistItems.jctpumplistEffCurveConstants
            Case 114
                ConvertI4MDParam = jctpumplistItems.jctpumplistNPSHAffinityExp
            Case 115
                ConvertI4MDParam = jctpumplistItems.jctpumplistRunoutFlow
            Case 116
                ConvertI4MDParam = jctpumplistItems.jctpumplistNPSHRefElev
            Case 117
                ConvertI4MDParam = jctpumplistItems.jctpumplistSubmergedPump
            Case 118
                ConvertI4MDParam = jctpumplistItems.jctpumplistFirstTransientData
            Case 119
                ConvertI4MDParam = jctpumplistItems.jctpumplistSecondTransientData
            Case 120
                ConvertI4MDParam = jctpumplistItems.jctpumplistPctValues
            Case 121
                ConvertI4MDParam = jctpumplistItems.jctpumplistTransientSpecialCondition
            Case 122
                ConvertI4MDParam = jctpumplistItems.jctpumplistRepeatTransient
            Case 123
                ConvertI4MDParam = jctpumplistItems.jctpumplistAbsoluteTime
            Case 124
                ConvertI4MDParam = jctpumplistItems.jctpumplistPeriodic
            Case 125
                ConvertI4MDParam = jctpumplistItems.jctpumplistChoppedSine
            Case 126
                ConvertI4MDParam = jctpumplistItems.jctpumplistFrequency
            Case 127
                ConvertI4MDParam = jctpumplistItems.jctpumplistAmplitude
            Case 128
                ConvertI4MDParam = jctpumplistItems.jctpumplistFirstEvent
            Case 129
                ConvertI4MDParam = jctpumplistItems.jctpumplistSecondEvent
            Case 130
                ConvertI4MDParam = jctpumplistItems.jctpumplistCheckValve
            Case 131
                ConvertI4MDParam = jctpumplistItems.jctpumplistInertia
            Case 132
                ConvertI4MDParam = jctpumplistItems.jctpumplistSynchronousSpeed
            Case 133
                ConvertI4MDParam = jctpumplistItems.jctpumplistNumParallelPumps
            Case 134
                ConvertI4MDParam = jctpumplistItems.jctpumplistTransientModel
            Case 135
                ConvertI4MDParam = jctpumplistItems.jctpumplistFourQuadData
            Case 136
                ConvertI4MDParam = jctpumplistItems.jctpumplistBackwardsRotation
            Case 137
                ConvertI4MDParam = jctpumplistItems.jctpumpListControlSetting
            Case Else
                ' Codes outside 110 to 137 are returned unchanged, so current codes such as 101 to
                ' 109 and 138 to 180 pass through as they are.
                Return OldI4Param
        End Select

    End Function

    ''' <summary>
    ''' Returns the impeller scale factor for configuration LocalConfig. It is 1 with no variation,
    ''' and the ratio itself for by-ratio variation. For by-size variation it is the impeller size
    ''' divided by that configuration's diameter, so a size of 9 on a diameter of 10 gives 0.9.
    ''' Solver values are preferred when positive, with the plain properties as fallback. Any other
    ''' variation type returns 0.
    ''' </summary>
    Private Function GetImpellerRatio(ByVal LocalConfig As Integer) As Single

        Select Case Me.ImpellerVariationType
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_NONE
                Return 1
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_BYRATIO
                If Me.ImpellerRatioSolver > 0 Then
                    GetImpellerRatio = Me.ImpellerRatioSolver
                Else
                    GetImpellerRatio = Me.ImpellerRatio
                End If
            Case ImpellerVariationTypeEnum.IMPELLER_VARY_BYSIZE
                If Me.ImpellerSizeSolver > 0 Then
                    ' The diameter comes from mvarPumpConfig, not from the adjusted configuration
                    ' arrays used by the power and end-of-curve methods.
                    GetImpellerRatio = Me.ImpellerSizeSolver / Me.mvarPumpConfig(LocalConfig).ImpellerDiaSolver
                Else
                    GetImpellerRatio = Me.ImpellerSize / Me.mvarPumpConfig(LocalConfig).ImpellerDiaSolver
                End If
        End Select

    End Function

    ''' <summary>
    ''' Integer codes 101 to 180 for the pump's list items. ConvertI4MDParam returns these values,
    ''' so renumbering an entry changes what it gives its callers.
    ''' </summary>
    Private Enum jctpumplistItems As Integer
        jctpumplistSpecialCondition = 101
        jctpumplistPumpType = 102
        jctpumplistCurrentConfig = 103
        jctpumplistAllConfigs = 104
        jctpumplistDesignFlow = 105
        jctpumplistSpeed = 106
        jctpumpListControlType = 107
        jctpumplistViscCorrect = 108
        jctpumplistMaxEfficiency = 109
        jctpumplistThermalPercent = 110
        jctpumplistSealDrag = 111
        jctpumplistShaftSize = 112
        jctpumplistMaxMinImpellerDia = 113
        jctpumplistRefDensity = 114
        jctpumplistOptFlag = 115
        jctpumplistOptPumpList = 116
        jctpumplistOptConstraint = 117
        jctpumplistCurveParams = 118
        jctpumplistPumpConstants = 119
        jctpumplistNPSHConstants = 120
        jctpumplistEffCurveConstants = 121
        jctpumplistNPSHAffinityExp = 122
        jctpumplistRunoutFlow = 123
        jctpumplistPolyConst = 124
        jctpumplistRempoteJct = 125
        jctpumplistOptLink = 126

        jctpumplistNPSHRefElev = 127
        jctpumplistNomEfficiency = 128
        jctpumplistNomNPSH = 129
        jctpumplistCostDBDesc_DEAD = 130
        jctpumplistCostFractionOperation_DEAD = 131
        jctpumplistCostFractionMaterial_DEAD = 132
        jctpumplistCostFractionInstallation_DEAD = 133
        jctpumplistCostFractionMaintenance_DEAD = 134
        jctpumplistCostGroupMaterial_DEAD = 135
        jctpumplistCostGroupInstallation_DEAD = 136
        jctpumplistCostGroupMaintenance_DEAD = 137
        jctpumplistCostGroupOperation_DEAD = 138
        jctpumplistMotorVFDEff = 139
        jctpumplistNumParallelPumps = 140
        jctpumplistImpellerRatio = 141
        jctpumplistFirstTransientData = 142
        jctpumplistSecondTransientData = 143
        jctpumplistPctValues = 144
        jctpumplistTransientSpecialCondition = 145
        jctpumplistRepeatTransient = 146
        jctpumplistAbsoluteTime = 147
        jctpumplistFirstEvent = 148
        jctpumplistSecondEvent = 149
        jctpumplistCheckValve = 150
        jctpumplistStagStaticRise = 151
        jctpumpListControlSetting = 152
        jctpumplistRatedPumpSpeedRPM = 153
        jctpumplistSlurryDeRate = 154
        jctpumplistSlurryEffDeRate = 155
        jctpumplistSubmergedPump = 156

        jctpumplistPeriodic = 157
        jctpumplistChoppedSine = 158
        jctpumplistFrequency = 159
        jctpumplistAmplitude = 160

        jctpumplistInertia = 161
        jctpumplistSynchronousSpeed = 162
        jctpumplistTransientModel = 163
        jctpumplistFourQuadData = 164
        jctpumplistBackwardsRotation = 165
        jctpumplistUserPumpCH = 166
        jctpumplistUserPumpCQ = 167
        jctpumplistUserPumpCE = 168
        jctpumplistFourQuadRatedConditions = 169
        jctpumplistSubmergedPumpPressure = 170
        jctpumplistSubmergedPumpTemperature = 171
        jctpumplistPORAORSource = 172
        jctpumplistPORUpper = 173
        jctpumplistPORLower = 174
        jctpumplistAORLowFull = 175
        jctpumplistAORLowMin = 176
        jctpumplistAORHighFull = 177
        jctpumplistAORHighMin = 178
        jctpumplistAORFlowUnits = 179
        jctpumplistMinSpeed = 180
    End Enum


End Class
