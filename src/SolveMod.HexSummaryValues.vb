Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ''' <summary>
    ''' Fills TempArray(i) with one heat exchanger result type (OutType) for each row in range.
    ''' TempArray must be dimensioned to at least the last row processed. Index &gt; 0 selects one
    ''' row, -1 selects every row of the summary sheet, and any other value selects rows 1 to
    ''' NumDataObjs. Rows with no junction get the no-value flag from GetSpecialOutputFlags(3,
    ''' False).
    ''' </summary>
    Sub GetHexSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, _
        ByRef TempArray() As Double, ByRef OutType As Integer, ByRef UnitsStr As String, _
        ByRef Index As Integer, _
        Optional ByRef ConvertUnits As Boolean = True, _
        Optional ByVal TimeStep As Integer = -1, _
        Optional ByRef UseOutputFile As Boolean = False)

        Dim JctIndex As Integer
        Dim i As Integer
        Dim Conv As Single
        Dim StartRowIndex As Integer
        Dim StopRowIndex As Integer
        Dim GetDataFromTransientFile As Boolean
        Dim T1 As Single
        Dim T2 As Single
        Dim OutValue As Double
        Dim MflowPerTube As Single
        Dim TransValue As Double
        Dim PipeIndex As Integer
        Dim DP_Pa As Double
        ' Sized to the largest junction index because GetJctOutputVars writes its result at
        ' Arr(JctIndex).
        Dim Arr(GlobalMod.MaxJctIndex) As Double

        ' *** default values ***
        GetDataFromTransientFile = UseOutputFile

        ' TransientWH is grouped with steady state here. In this group, TimeStep passed in by the
        ' caller is always replaced, so only the file flag decides which data is used.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or _
                FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            ' steady-state cases
            If Index = -1 Then
                ' always get from output file during summary variable calcs
                If UseOutputFile Then
                    ' go after the current step
                    TimeStep = 0
                Else
                    ' go after the current "data"
                    TimeStep = -1
                End If
            Else
                ' don't allow output version of heat exchanger results to be
                ' calc'td from transient file since only steady-state version saved
                ' (unless we want every row in TempArray updated - which has been disabled
                '  "GetNonHexSumOutputVars(... pInfo.Row, ...)" in "UpdateHexData_StatusScreen"
                '  since it's too time consuming)
                ' NOTE: still available for transient output vars as long as user selects exact time
                GetDataFromTransientFile = False
                ' Single-row requests in this group always read the live solver state.
                TimeStep = -1
            End If
        Else
            ' A transient file request with no explicit step reads the step currently shown on the
            ' output form.
            If TimeStep = -1 And GetDataFromTransientFile Then
                ' set to current time
                TimeStep = FORMOutput.CurrentStep
            End If

            ' An explicit step of 0 or more always switches to file data, even when UseOutputFile
            ' is False.
            If TimeStep >= 0 Then
                GetDataFromTransientFile = True
            End If
        End If

        ' This determines the number of rows to process.
        If Index > 0 Then
            ' Get that one row only.
            StartRowIndex = Index
            StopRowIndex = Index
        ElseIf Index = -1 Then
            ' Get all rows since this is the summary "sheet".
            StartRowIndex = 1
            ' For the summary sheet the row count and each row's object come from MSHexSumOutput,
            ' and RowHexIndex is not read.
            StopRowIndex = MSHexSumOutput.NumItems
        Else
            ' Get all rows.
            StartRowIndex = 1
            StopRowIndex = NumDataObjs
        End If
        ' Dim leaves Conv at 0, and each case sets it only when ConvertUnits is True. Without this
        ' line every unconverted result scaled by Conv would come out as 0.
        If Not ConvertUnits Then
            Conv = 1
        End If

        Select Case OutType
            ' Volume Flow (ft^3/s)
            Case SHexOut.Mflow
                ' Conv is set once for the whole loop and applies the same factor to live and file
                ' values alike.
                If ConvertUnits Then Conv = UNITS.Convert_From_CFS(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    ' if modifying, check also GetVolOutputVars (for VolFlowAcc)
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                            TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' VB's Or evaluates both operands, and Len returns 0 for a Nothing
                            ' string. An unset JctClosedBy therefore counts as open. Closed
                            ' junctions report 0, not the no-value flag.
                            If .SpecialConditionSolver = 1 Or Len(.JctClosedBy) > 0 Then
                                TempArray(i) = 0
                            Else
                                PipeIndex = .PipeIndex(hIn)
                                ' Volume flow is mass flow divided by inlet-pipe density. For
                                ' example, 10 / 62.4 ≈ 0.16 before Conv.
                                TempArray(i) = Conv * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
                            End If
                        End With
                    Else
                        TempArray(i) = Conv * TransValue
                    End If
                Next i

            Case SHexOut.Mflow_Lbm_s
                If ConvertUnits Then Conv = UNITS.Convert_from_lbm_s(UnitsStr)

                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                            TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = 1 Or Len(.JctClosedBy) > 0 Then
                                TempArray(i) = 0
                            Else
                                PipeIndex = .PipeIndex(hIn)
                                TempArray(i) = Conv * PipeObj(PipeIndex).OutputFlowPipe
                            End If
                        End With
                    Else
                        TempArray(i) = Conv * TransValue
                    End If
                Next i

            ' No rows are written for this type, so TempArray keeps whatever values it already
            ' held for StartRowIndex to StopRowIndex.
            Case SHexOut.MassAccum_Lbm
                ' cases moved to be calc'd for a row in "GetNonHexSumOutputVars"

                ' Pressure Drop
            Case SHexOut.DPdta
                If ConvertUnits Then Conv = UNITS.Convert_From_psid(UnitsStr)
                For i = StartRowIndex To StopRowIndex
                    ' if modifying, check also GetPresOutputVars
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                            TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = 1 Or Len(.JctClosedBy) > 0 Then
                                TempArray(i) = 0
                            Else
                                ' DP_Pa is a Double, but it is narrowed to Single for
                                ' ConvertPressure.
                                DP_Pa = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                                ' The hydrostatic part DP_JctHydro is taken off DP_Jct before
                                ' reporting. Results at or below the flag threshold give the
                                ' no-value flag.
                                If DP_Pa > GetSpecialOutputFlags(0, True) Then
                                    If ConvertUnits Then
                                        TempArray(i) = UNITS.ConvertPressure(CSng(DP_Pa), "", UnitsStr, -1)
                                    Else
                                        TempArray(i) = DP_Pa
                                    End If
                                Else
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With
                    Else
                        ' Values at or below GetSpecialOutputFlags(0, True) are flags. They are
                        ' copied unscaled so multiplying by Conv cannot corrupt them.
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Conv * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i

                ' Pressure Drop (ft H2O)
            Case SHexOut.Dpftdta
                If ConvertUnits Then Conv = UNITS.Convert_From_Feet(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If .SpecialConditionSolver = 1 Or Len(.JctClosedBy) > 0 Then
                                TempArray(i) = 0
                            Else
                                DP_Pa = DP_Jct(JctIndex) - DP_JctHydro(JctIndex)
                                If DP_Pa > GetSpecialOutputFlags(0, True) Then
                                    PipeIndex = .PipeIndex(hIn)
                                    If ConvertUnits Then
                                        ' Conv is recomputed for every row because the head factor
                                        ' depends on that row's inlet pipe via PToH. The
                                        ' Convert_From_Feet value set before the loop does not
                                        ' survive past the first row that reaches this point.
                                        Conv = UNITS.Convert_From_Feet(UnitsStr) * PToH(PipeIndex, G)
                                    Else
                                        Conv = PToH(PipeIndex, G)
                                    End If
                                    TempArray(i) = Conv * DP_Pa
                                Else
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Conv * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i

                ' Temperature Difference (R)
            Case SHexOut.DTemp
                ' Even though all elements probably of the same material note that
                ' conductors set their Delta Temps to zero and their temperatures
                ' represent the temperature gradients across the conductor
                ' dimension changes.
                If ConvertUnits Then Conv = UNITS.Convert_From_DeltaRankine(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' Unlike the flow and pressure cases, closed junctions are not zeroed
                            ' here. Only heat-transfer modelling decides between a value and the
                            ' flag.
                            If IsHeatTransferModeled() Then
                                If ConvertUnits Then
                                    ' Each absolute temperature is converted before subtracting so
                                    ' that unit offsets cancel. For example, 600 R and 560 R
                                    ' become 140.33 F and 100.33 F, a difference of 40.
                                    TempArray(i) = UNITS.ConvertTemperature( _
                                            InOutJctTemp(JctIndex, "Inlet", False), "deg. R", UnitsStr) - _
                                        UNITS.ConvertTemperature( _
                                            InOutJctTemp(JctIndex, "Outlet", False), "deg. R", UnitsStr)
                                Else
                                    TempArray(i) = InOutJctTemp(JctIndex, "Inlet", False) - _
                                        InOutJctTemp(JctIndex, "Outlet", False)
                                End If
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If

                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Conv * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i
                ' Pressure Difference
            Case SHexOut.DPress
                If ConvertUnits Then Conv = UNITS.Convert_From_DeltaRankine(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            If IsHeatTransferModeled() Then
                                ' Arr is shared between the two GetJctOutputVars calls and both
                                ' write Arr(JctIndex). The inlet value must be copied into
                                ' OutValue before the outlet call overwrites it. Unit conversion
                                ' happens inside GetJctOutputVars, so Conv is not applied on this
                                ' path.
                                GetJctOutputVars(Arr, eJctOutputType.InP, UnitsStr, JctIndex, ConvertUnits, -1, False, eOutputVariableType.GasStagnation)
                                OutValue = Arr(JctIndex)
                                If OutValue > GetSpecialOutputFlags(0, True) Then
                                    GetJctOutputVars(Arr, eJctOutputType.OutP, UnitsStr, JctIndex, ConvertUnits, -1, False, eOutputVariableType.GasStagnation)
                                    If Arr(JctIndex) > GetSpecialOutputFlags(0, True) Then
                                        ' We want the inlet pressure minus the outlet pressure.
                                        OutValue = Arr(JctIndex) - OutValue
                                        ' Give all positive values.
                                        ' Most often this will come about because the inlet choice
                                        ' is greater than "hIn" and that end can often be the outlet,
                                        ' being that flow can switch direction.
                                        OutValue = Math.Abs(OutValue)
                                    Else
                                        ' Transient results don't match.
                                        OutValue = GetSpecialOutputFlags(3, False)
                                    End If
                                Else
                                    OutValue = GetSpecialOutputFlags(3, False)
                                End If
                                TempArray(i) = OutValue
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If

                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Conv * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i

                ' Temperature (R) - Inlet Stagnation
            Case SHexOut.Tempi
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                            TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then

                        With JctObj(JctIndex)
                            ' A zero flow counts as forward. Forward flow reads the hIn end of the
                            ' hOut pipe, and reverse flow reads the hOut end of the hIn pipe.
                            PipeIndex = .PipeIndex(hIn)

                            ' user experience:
                            '   - inlet is always "hIn" in junction dialog
                            ' solver experience:
                            '   - inlet is the junction reference direction
                            '   - outlet temps are determined by this reference and also
                            '       the reference on the the downstream junction where a gradient
                            '       flow-based temperature may determine the inlet condition
                            '       for the upstream junction.
                            '   - gradient junctions always set their temps by this rule
                            '
                            '   therefore, if flow is negative and has NOT switched then
                            '   there is no need to worry about the junction-to-junction
                            '   propagation - grad or non-grad - since the flow direction hasn't
                            '   changed and they all lag by one iteration.
                            '   SO - we can just report the outputed stagnation temp on that element
                            '   otherwise, for a positive flow, just return the junction gradient
                            '   brought into the current iteration at the top of "CalcJctFlowTemp"

                            If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                                ' Report the outlet value.
                                OutValue = PipeObj(.PipeIndex(hOut)).OutputTemperatureStag(hIn)
                            Else
                                ' Report the inlet stagnation temp as it comes from the next element
                                ' upstream that is coming through THIS junction.
                                OutValue = PipeObj(PipeIndex).OutputTemperatureStag(hOut)
                            End If

                        End With
                    Else
                        ' already have TransValue
                        OutValue = TransValue
                    End If

                    ' File values pass through the same conversion, so TransValue is taken to be
                    ' in deg. R.
                    If ConvertUnits Then
                        TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                    Else
                        TempArray(i) = OutValue
                    End If

                Next i

                ' Temerature (R) - Inlet Static
            Case SHexOut.Tempsi
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then

                        With JctObj(JctIndex)
                            ' This uses the same pipe and end selection as the stagnation inlet
                            ' case, but reads static temperatures.
                            PipeIndex = .PipeIndex(hIn)

                            ' This is an inlet specific value (hIn) and even though the inlet
                            ' can switch to "hOut", the GUI will be reporting the solver
                            ' index reference per the gas pipe index "hIn".
                            ' When there is no flow switch then for a positive flow, just
                            ' return the gradient into the current iteration.
                            ' When there is a flow switch, just report the outputed value
                            ' coming from the downstream element.

                            If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                                ' Report the outlet value.
                                OutValue = PipeObj(.PipeIndex(hOut)).OutputTemperatureStatic(hIn)
                            Else
                                ' Report the inlet static temp as it comes from the next element
                                ' that is coming through THIS junction.
                                OutValue = PipeObj(PipeIndex).OutputTemperatureStatic(hOut)
                            End If
                        End With

                    Else
                        ' already have TransValue
                        OutValue = TransValue
                    End If

                    If ConvertUnits Then
                        TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                    Else
                        TempArray(i) = OutValue
                    End If

                Next i

                ' Temerature (R) - Outlet Stagnation
            Case SHexOut.Tempo
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' The selection is mirrored from the inlet case. Forward flow reads
                            ' the hOut end of the hIn pipe, and reverse flow reads the hIn end of
                            ' the hOut pipe.
                            PipeIndex = .PipeIndex(hIn)

                            ' This is an inlet specific value and since the inlet
                            ' can switch to "hOut", it is just provided for all
                            ' solver referenced junctions subject to flow direction.
                            ' When there is no flow switch, for a positive flow just
                            ' return the outputed value from the hOut element.
                            ' Otherwise, when there is a flow switch, just report
                            ' the outputed values coming from the downstream element.

                            If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                                ' Report the outlet value.
                                OutValue = PipeObj(PipeIndex).OutputTemperatureStag(hOut)
                            Else
                                ' Report the inlet stagnation temp as it comes from the next element
                                ' upstream that is coming through THIS junction.
                                ' (not updated to the next iteration unless flowreversal is first detected
                                '  by the "hIn"-based pipe flow)
                                OutValue = PipeObj(.PipeIndex(hOut)).OutputTemperatureStag(hIn)
                            End If
                        End With
                    Else
                        ' already have TransValue
                        OutValue = TransValue
                    End If

                    If ConvertUnits Then
                        TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                    Else
                        TempArray(i) = OutValue
                    End If

                Next i

                ' Temerature (R) - Outlet Static
            Case SHexOut.Tempso
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            ' This uses the same mirrored selection as the stagnation outlet case,
                            ' but reads static temperatures.
                            PipeIndex = .PipeIndex(hIn)

                            ' This is an inlet specific value and since the inlet
                            ' can switch to "hOut", it is just provided for all
                            ' solver referenced junctions subject to flow direction.
                            ' When there is no flow switch, for a positive flow just
                            ' return the outputed value from the hOut element.
                            ' Otherwise, when there is a flow switch, just report
                            ' the outputed value from the downstream element.

                            If PipeObj(PipeIndex).OutputFlowPipe >= 0 Then
                                ' Report the outlet value.
                                OutValue = PipeObj(PipeIndex).OutputTemperatureStatic(hOut)
                            Else
                                ' Report the inlet static temp as it comes from the next element
                                ' upstream that is coming through THIS junction.
                                ' (not updated to the next iteration unless flowreversal is first detected
                                '  by the "hIn"-based pipe flow)
                                OutValue = PipeObj(.PipeIndex(hOut)).OutputTemperatureStatic(hIn)
                            End If
                        End With
                    Else
                        ' already have TransValue
                        OutValue = TransValue
                    End If

                    If ConvertUnits Then
                        TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                    Else
                        TempArray(i) = OutValue
                    End If

                Next i

                ' Heat Trans Rate (Btu/s)
            Case SHexOut.HeatRate
                If ConvertUnits Then Conv = UNITS.Convert_From_Btu_p_s(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            PipeIndex = .PipeIndex(hIn)
                            ' VB's And does not short-circuit, so PipeObj(PipeIndex) is indexed
                            ' even when heat transfer is not modelled. A heat rate is reported
                            ' only with nonzero flow, no special condition, and both junction
                            ' temperatures above the flag threshold.
                            If IsHeatTransferModeled() And PipeObj(PipeIndex).OutputFlowPipe <> 0 _
                                    And .SpecialCondition = CCond.NoSC Then
                                T1 = InOutJctTemp(JctIndex, "Inlet", False)
                                T2 = InOutJctTemp(JctIndex, "Outlet", False)
                                If T1 > GetSpecialOutputFlags(0, True) And T2 > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Conv * JctObj(JctIndex).JHeatExch.HeatRateSolver
                                Else
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            Else
                                ' Not possible so give a null value.
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Conv * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If

                Next i

                ' Gas Fluid Velocity (ft/s)
            Case SHexOut.FlVel
                If ConvertUnits Then Conv = UNITS.Convert_From_FPS(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            PipeIndex = .PipeIndex(hIn)
                            ' Only lumped-K heat exchangers have tube geometry to derive a
                            ' velocity from. All other loss types get the no-value flag.
                            If .JHeatExch.LossType = HxPipeLoss.LumpedK Then
                                With .JHeatExch
                                    If .PctBlockedTubes > 0! Then
                                        ' Have to consider the effects of blockage.
                                        MflowPerTube = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe) _
                                            / (CDbl(.TotalNumTubes) _
                                                / CDbl(.NumPasses) _
                                                * (100 - .PctBlockedTubes) / 100)
                                    Else
                                        MflowPerTube = Math.Abs(PipeObj(PipeIndex).OutputFlowPipe) _
                                            / (CDbl(.TotalNumTubes) / CDbl(.NumPasses))
                                    End If
                                    ' Consider only that part of the tube and Mflow per tube that is open.
                                    TempArray(i) = Conv * MflowPerTube _
                                        / (.HexTubeObj.Area(diaChangeEnum.diaSolverReduced) * PipeObj(PipeIndex).rho)
                                End With
                            Else
                                ' Have no real value for this.
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = Conv * TransValue
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i

                ' Outlet Temperature (R)
            Case SHexOut.T1
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            Select Case .JHeatExch.HexType
                                Case HeatExchType.POHE_NoCalcs, HeatExchType.UserDefined, HeatExchType.UA_Only, HeatExchType.PipeSteam, _
                                        HeatExchType.PipeUserHeatTrans, HeatExchType.DynPipeSteam
                                    ' Have no real value(s) for these.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Case HeatExchType.POHE_Exact, HeatExchType.POHE_ConstUA, HeatExchType.POHE_BallouNTU, _
                                        HeatExchType.POHE_UserFValue, HeatExchType.CondensingTubes, HeatExchType.CondenserTubeSide, _
                                        HeatExchType.StaticCondenser
                                    PipeIndex = .PipeIndex(hIn)
                                    With .JHeatExch
                                        ' A zero flow or zero HexCSecond reports the second-side
                                        ' inlet temperature unchanged, which also avoids dividing
                                        ' by zero.
                                        If PipeObj(PipeIndex).OutputFlowPipe = 0.0 Or .HexCSecond = 0 Then
                                            OutValue = .SecondInletTempSolver
                                        Else
                                            ' This gives the second-side outlet as its inlet minus
                                            ' heat rate over HexCSecond. For example, 520 - 100 /
                                            ' 5 = 500.
                                            OutValue = -.HeatRateSolver / .HexCSecond + .SecondInletTempSolver
                                        End If
                                    End With
                                    If ConvertUnits Then
                                        TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                                    Else
                                        TempArray(i) = OutValue
                                    End If
                                Case Else
                                    ' Heat exchanger types not listed above are logged and given
                                    ' the no-value flag instead of raising an error.
                                    WriteLog()
                                    ' Have no real value for this.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                            End Select

                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            OutValue = TransValue
                            TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If

                Next i

                ' Volume Flow Rate Accum (ft^3)
            Case SHexOut.VolAcc
                If ConvertUnits Then Conv = UNITS.Convert_From_Feet_Cubed(UnitsStr)

                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    ' Accumulated totals exist only for transient runs. Steady-state rows get the
                    ' no-value flag.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        ' Step 0 is the starting steady-state point, where nothing has accumulated
                        ' yet. It reports 0 rather than the no-value flag.
                        If TimeStep = 0 Then
                            'this is the initial steady-state point (summary file or current time step) - need blanks
                            TempArray(i) = 0
                        Else
                            ' use the current step's heat exch output data (always positive) for the VolFlowAcc
                            ' but need the direction based ZeroDeltaVolFlow taken from the mflow output or the pipe volflow 
                            If JctIndex > 0 Then
                                ' The accumulator is scaled in place only when it is above the
                                ' flag threshold, so a flag value stored there is passed through
                                ' unchanged.
                                TempArray(i) = JctObj(JctIndex).JHeatExch.OutputVolFlowAcc
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = Conv * TempArray(i)
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Conv * TransValue
                                Else
                                    TempArray(i) = TransValue
                                End If
                            End If
                        End If    ' cases where results exist
                    End If    ' analysis mode
                Next i

                ' Mass Flow Accum (lbm)
            Case SHexOut.MassAcc
                ' get summation from output files - (as input if available)
                If ConvertUnits Then Conv = UNITS.Convert_From_lbm(UnitsStr)
                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            'this is the initial steady-state point (summary file or current time step) - need blanks
                            TempArray(i) = 0
                        Else
                            ' use the current step's heat exch output data (always positive) for the VolFlowAcc
                            ' but need the direction based ZeroDeltaVolFlow taken from the mflow output or the pipe volflow 
                            If JctIndex > 0 Then
                                TempArray(i) = JctObj(JctIndex).JHeatExch.OutputMassFlowAcc
                                ' The same rule as the volume accumulator applies: only values
                                ' above the threshold are scaled.
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = Conv * TempArray(i)
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Conv * TransValue
                                Else
                                    TempArray(i) = TransValue
                                End If
                            End If
                        End If    ' cases where results exist
                    End If    ' analysis mode
                Next i

                ' Heat Accum (Btu)
            Case SHexOut.HeatAcc
                If ConvertUnits Then Conv = UNITS.GetConversionFactor(UNITS.UnitTypeEnum.UnitType_Energy, "Btu", UnitsStr)
                For i = StartRowIndex To StopRowIndex
                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            'this is the initial steady-state point (summary file or current time step) - need blanks
                            TempArray(i) = 0
                        Else
                            ' use the current step's heat exch output data (always positive) for the VolFlowAcc
                            ' but need the direction based ZeroDeltaVolFlow taken from the mflow output or the pipe volflow 
                            If JctIndex > 0 Then
                                TempArray(i) = JctObj(JctIndex).JHeatExch.OutputEnergyAcc
                                ' The same rule as the volume accumulator applies: only values
                                ' above the threshold are scaled.
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then TempArray(i) = Conv * TempArray(i)
                            Else
                                If TransValue > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = Conv * TransValue
                                Else
                                    TempArray(i) = TransValue
                                End If
                            End If
                        End If    ' cases where results exist
                    End If    ' analysis mode
                Next i

                ' Inlet Temperature (R)
            Case SHexOut.T2
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    ' hot side only - never from output file

                    If JctIndex > 0 Then

                        With JctObj(JctIndex)
                            Select Case .JHeatExch.HexType
                                Case HeatExchType.POHE_NoCalcs, HeatExchType.UserDefined, HeatExchType.UA_Only, HeatExchType.PipeSteam, _
                                        HeatExchType.PipeUserHeatTrans, HeatExchType.DynPipeSteam
                                    ' Have no real value(s) for these.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Case HeatExchType.POHE_Exact, HeatExchType.POHE_ConstUA, HeatExchType.POHE_BallouNTU, _
                                        HeatExchType.POHE_UserFValue, HeatExchType.CondensingTubes, HeatExchType.CondenserTubeSide, _
                                        HeatExchType.StaticCondenser
                                    OutValue = .JHeatExch.SecondInletTempSolver
                                    If ConvertUnits Then
                                        TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                                    Else
                                        TempArray(i) = OutValue
                                    End If
                                Case Else
                                    WriteLog()
                                    ' Have no real value for these.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                            End Select
                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            OutValue = TransValue
                            TempArray(i) = UNITS.ConvertTemperature(OutValue, "deg. R", UnitsStr)
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If

                Next i

                ' LMTD
            Case SHexOut.dTLmtd
                For i = StartRowIndex To StopRowIndex

                    GetHexSumJctIndexOrValueFromOutFile(Index, i, RowHexIndex, OutType, _
                                TimeStep, GetDataFromTransientFile, JctIndex, TransValue)
                    ' NOTE: only steady-state values are saved so transient files are never checked.

                    If JctIndex > 0 Then
                        With JctObj(JctIndex)
                            Select Case .JHeatExch.HexType
                                Case HeatExchType.POHE_NoCalcs, HeatExchType.UserDefined, HeatExchType.UA_Only, HeatExchType.PipeSteam, _
                                        HeatExchType.PipeUserHeatTrans, HeatExchType.DynPipeSteam
                                    ' Have no real value(s) for these.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                Case HeatExchType.POHE_Exact, HeatExchType.POHE_ConstUA, HeatExchType.POHE_BallouNTU, _
                                        HeatExchType.POHE_UserFValue, HeatExchType.CondensingTubes, HeatExchType.CondenserTubeSide, _
                                        HeatExchType.StaticCondenser
                                    OutValue = GetLMTDHex(JctIndex)
                                    If ConvertUnits Then
                                        ' An LMTD is a temperature difference, so it is scaled by
                                        ' the delta factor and not passed through
                                        ' ConvertTemperature. ConvertTemperature is for absolute
                                        ' temperatures.
                                        TempArray(i) = OutValue * UNITS.Convert_From_DeltaRankine(UnitsStr)
                                    Else
                                        TempArray(i) = OutValue
                                    End If
                                Case Else
                                    WriteLog()
                                    ' Have no real value for these.
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                            End Select
                        End With
                    Else
                        If TransValue > GetSpecialOutputFlags(0, True) Then
                            OutValue = TransValue
                            TempArray(i) = OutValue * UNITS.Convert_From_DeltaRankine(UnitsStr)
                        Else
                            TempArray(i) = TransValue
                        End If
                    End If
                Next i

            ' Every row in range gets the no-value flag for any output type not handled above.
            Case Else
                For i = StartRowIndex To StopRowIndex
                    TempArray(i) = GetSpecialOutputFlags(3, False)
                Next i
        End Select
    End Sub

    ''' <summary>
    ''' Resolves the junction for one output row. A positive JctIndex sends the caller to live
    ''' junction data. Zero or -1 sends it to TransValue instead. All arguments are ByRef, but only
    ''' JctIndex and TransValue are changed.
    ''' </summary>
    Private Sub GetHexSumJctIndexOrValueFromOutFile(ByRef Index As Integer, ByRef OutputRow As Integer, _
        ByRef RowHexIndex() As Integer, ByRef OutType As Integer, _
        ByRef TimeStep As Integer, ByRef GetDataFromTransientFile As Boolean, _
        ByRef JctIndex As Integer, ByRef TransValue As Double)

        ' NOTE: routine is called for both steady state and transient modes
        ' the "GetDataFromTransientFile" flag is set for transient results (TRUE) even if
        ' the summary is being developed (since results readfrom the output file)
        If Index = -1 Then
            ' using steady state file
            JctIndex = MSHexSumOutput(OutputRow)
            Dim TemplateIndex As Integer = MSHexSumOutput.ObjTypeIndex(OutputRow)
        Else
            ' steady state summary or immediate steady-state time step results
            JctIndex = RowHexIndex(OutputRow)
        End If

        If JctIndex > 0 Then
            ' In this branch JctIndex stays positive and TransValue is left as it was. The caller
            ' therefore takes its live junction-object branch, even when transient file data was
            ' requested.
            If GetDataFromTransientFile Then
                ' NOTE: express heat exchangers always save steady-state values in the
                ' top level of the JctObj - the output level values are the current values
            Else
                ' TransValue is cleared here so a value left over from the previous row cannot
                ' carry into this one.
                TransValue = 0
                If Index = -1 Then
                    ' On the summary sheet the stored object index is swapped for the object's
                    ' index in the current scenario before the junction arrays are read.
                    JctIndex = MSHexSumOutput.CurrentScenarioObjIndex(OutputRow)
                    If HexSumOutputParams(OutType).TextOnlyOutput Then
                        ' Setting -1 sends the caller to its TransValue branch, which then sees
                        ' the 0 set above. As a result, text-only outputs for rows saved under
                        ' another scenario report 0 and not the live value of a different object.
                        If MSHexSumOutput.ScenIndex(OutputRow) <> ScenarioMgr.CurrentNumber Then JctIndex = -1
                    End If
                End If
            End If
        Else
            ' A row with no junction gives the caller the no-value flag, and JctIndex is set to 0
            ' so the caller does not index JctObj.
            TransValue = GetSpecialOutputFlags(3, False)
            JctIndex = 0
        End If
    End Sub

End Module
