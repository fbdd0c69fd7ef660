' Fills TempArray with one column of the valve summary, one value per row, for the quantity chosen
' by OutType. For each row, GetValveSumJctIndexOrValueFromOutFile returns either a live junction
' index or a stored RawValue. With a live index, the value is computed from the in-memory junction
' and pipe objects. A stored value is only scaled. Values at or below the GetSpecialOutputFlags(0,
' True) threshold are treated as flags and passed through unconverted. For three-way valves, the
' sign of RowValveIndex picks which leg a row describes.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math


Partial Module SolveMod

    ''' <summary>
    ''' Index selects the rows. A positive value fills only that row. -1 fills rows 1 to
    ''' MSValveSumOutput.NumItems. Any other value fills rows 1 to NumDataObjs. TempArray and
    ''' RowValveIndex must therefore reach at least the last row used. UseOutputFile is ByRef and
    ''' may be rewritten by the time-step logic below, so the caller sees the source that was
    ''' chosen. TimeStep is ByVal, so its adjustments stay local.
    ''' </summary>
    Public Sub GetValveSumOutputVars(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False)
        ' Single-precision scale factor. Most output types set it once before their loop. Head
        ' loss overwrites it row by row in its live branch.
        Dim ConversionFactor As Single
        Dim JIndex As Integer
        ' RawValue receives the stored value when the helper finds no live junction. DP holds a
        ' pressure difference or a junction pressure computed from live objects.
        Dim RawValue, DP, JLoss As Double
        Dim Cv, Kv, Kfact As Single
        Dim PAmbient As Single
        Dim JctElev As Single
        Dim OrificeArea As Single

        ' Steady and water-hammer runs are normalised here. For the all-rows call (Index = -1), a
        ' file request reads step 0. Otherwise -1 keeps whatever solution is current.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then
                If UseOutputFile = True Then
                    TimeStep = 0
                Else
                    TimeStep = -1 'use whatever the current output file solution is
                End If
            Else
                ' In these analysis types, a single-row or counted request always uses the current
                ' solution, whatever the caller passed in UseOutputFile.
                UseOutputFile = False 'for transient, steady is always current solution
                TimeStep = -1 'use whatever the current output file solution is
            End If
        Else
            ' For other analysis types, a file request with no step takes the step currently shown
            ' in FORMOutput.
            If TimeStep = -1 And UseOutputFile = True Then
                TimeStep = FORMOutput.CurrentStep
            End If
            ' Any explicit step of 0 or more forces a file read. For example, TimeStep = 5 with
            ' UseOutputFile False becomes a file read of step 5.
            If TimeStep >= 0 Then
                UseOutputFile = True
            End If
        End If

        'Set start and end counters
        Dim StartCounter As Integer
        Dim EndCounter As Integer
        ' Example: Index = 3 runs the loop once with count = 3, while Index = -1 with 12 summary
        ' items runs count from 1 to 12.
        If Index > 0 Then
            StartCounter = Index
            EndCounter = Index
        ElseIf Index = -1 Then
            ' Rows of the all-rows call map to MSValveSumOutput entries, which the stored-value
            ' HGL branch uses again below.
            StartCounter = 1
            EndCounter = MSValveSumOutput.NumItems
        Else
            ' Zero or a negative value other than -1 lands here and uses the caller's NumDataObjs.
            StartCounter = 1
            EndCounter = NumDataObjs
        End If

        ' Most types set their own factor only when ConvertUnits is True, so this 1 is what their
        ' stored-value branches multiply by otherwise.
        If Not ConvertUnits Then
            ConversionFactor = 1
        End If

        ' Usually holds a pipe index taken from the junction's PipeIndex list. In the HGL
        ' stored-value branch it holds a row identifier instead.
        Dim RawJctIndex As Integer
        ' The junction end, 1 or 2, whose pressure and elevation are used for the HGL outputs.
        Dim count1 As Integer
        Dim count As Integer
        Select Case OutType
            ' Volumetric flow: the pipe flow divided by density, scaled from the
            ' cubic-feet-per-second base to the requested unit.
            Case OutputTypeEnum.TotalFlow
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_CFS(Units)
                For count = StartCounter To EndCounter
                    ' Sets JIndex and RawValue for this row. JIndex > 0 means the value is
                    ' computed from live objects; otherwise RawValue is used.
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        ' A closed row reports zero flow rather than a flag. A junction is closed
                        ' when its solver condition is void or JctClosedBy names something. A
                        ' three-way leg is also closed for the positive row under
                        ' ThreeWayValveOpen and for the negative row under ThreeWayValveClosed.
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = 0
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = 0
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = 0
                        Else
                            ' Two-port valves read the pipe at PipeIndex(1). On a three-way valve,
                            ' a positive RowValveIndex selects the leg on PipeIndex(2), and zero
                            ' or negative selects PipeIndex(3).
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                RawJctIndex = JctObj(JIndex).PipeIndex(1)
                            Else
                                If RowValveIndex(count) > 0 Then
                                    RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                Else
                                    RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                End If
                            End If
                            ' The mass-flow case uses OutputFlowPipe without rho, so dividing by
                            ' rho here gives volume flow. Example: 12.48 divided by a rho of 62.4
                            ' gives 0.2 before the factor.
                            TempArray(count) = ConversionFactor * PipeObj(RawJctIndex).OutputFlowPipe / PipeObj(RawJctIndex).rho
                        End If
                    Else
                        ' Only stored values above the flag threshold are scaled. A flag is copied
                        ' as is, so it still reads as a flag after the call.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count
            ' Mass flow uses the same closed tests and leg choice as volumetric flow but stores
            ' the pipe flow directly.
            Case OutputTypeEnum.MassFlow
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_from_lbm_s(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    ' A live junction is available, so the stored RawValue is ignored for this
                    ' row.
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = 0
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = 0
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = 0
                        Else
                            ' The same leg mapping as volumetric flow: PipeIndex(2) for positive
                            ' rows, PipeIndex(3) otherwise.
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                RawJctIndex = JctObj(JIndex).PipeIndex(1)
                            Else
                                If RowValveIndex(count) > 0 Then
                                    RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                Else
                                    RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                End If
                            End If
                            TempArray(count) = ConversionFactor * PipeObj(RawJctIndex).OutputFlowPipe
                        End If
                    Else
                        ' The lbm/s factor is applied only to real stored values, never to flags.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count
            ' Pressure drop across the valve. Unlike the flow cases, closed rows get the flag
            ' rather than zero.
            Case OutputTypeEnum.DeltaP
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_psid(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        With JctObj(JIndex)
                            ' The same closed rules as the flow cases, read through the With
                            ' block.
                            If .SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(.JctClosedBy) > 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            ElseIf .SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            ElseIf .SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            Else
                                ' Two-port and three-way valves get their drop from different
                                ' sources, chosen here by junction type.
                                If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                    ' For two-port valves, the drop is the solved junction
                                    ' difference less its hydrostatic part, so a change in
                                    ' elevation is not counted as valve loss.
                                    DP = DP_Jct(JIndex) - DP_JctHydro(JIndex)
                                Else
                                    If RowValveIndex(count) > 0 Then
                                        RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                    Else
                                        RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                    End If
                                    ' A three-way leg's drop is rebuilt as leg resistance times
                                    ' flow squared. Squaring loses the sign, so the next line
                                    ' restores it. Example: resistance 0.5 and flow -2 give 0.5 ×
                                    ' 4 = 2, which then becomes -2.
                                    JLoss = RJct(JIndex, RawJctIndex, PipeObj(RawJctIndex).OutputFlowPipe, 0, -1, 0, False, False) * (PipeObj(RawJctIndex).OutputFlowPipe ^ 2)
                                    If PipeObj(RawJctIndex).OutputFlowPipe < 0 Then JLoss = -JLoss
                                    DP = JLoss
                                End If
                                ' A drop that does not exceed the flag threshold is reported as
                                ' the flag rather than converted.
                                If DP > COMMON.GetSpecialOutputFlags(0, True) Then
                                    If ConvertUnits Then
                                        ' The live drop goes through ConvertPressure. The psid
                                        ' ConversionFactor set above is used only for stored
                                        ' values.
                                        TempArray(count) = CodeBase.UNITS.ConvertPressure(CSng(DP), "", Units, -1)
                                    Else
                                        TempArray(count) = DP
                                    End If
                                Else
                                    TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With
                    Else
                        ' Stored pressure drops are scaled by the psid factor, or by 1 when not
                        ' converting.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count
            ' Head loss: the pressure drop for the row's pipe is turned into a head with PToH. The
            ' factor is therefore rebuilt for every live row.
            Case OutputTypeEnum.HeadLoss
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        With JctObj(JIndex)
                            If .SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(.JctClosedBy) > 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            Else
                                ' The leg choice matters here beyond DP, because the chosen pipe
                                ' also feeds PToH below.
                                If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                    ' For two-port valves, RawJctIndex is set so that PToH has the
                                    ' inlet pipe to work from.
                                    RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                    DP = (DP_Jct(JIndex) - DP_JctHydro(JIndex))
                                Else
                                    If RowValveIndex(count) > 0 Then
                                        RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                    Else
                                        RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                    End If
                                    JLoss = RJct(JIndex, RawJctIndex, PipeObj(RawJctIndex).OutputFlowPipe, 0, -1, 0, False, False) * (PipeObj(RawJctIndex).OutputFlowPipe ^ 2)
                                    If PipeObj(RawJctIndex).OutputFlowPipe < 0 Then JLoss = -JLoss
                                    DP = JLoss
                                End If
                                ' A drop at or below the threshold becomes the flag, and no head
                                ' is computed.
                                If DP > COMMON.GetSpecialOutputFlags(0, True) Then
                                    If ConvertUnits = True Then
                                        ' PToH gives the pressure-to-head factor for this pipe
                                        ' with G. Convert_From_Feet then takes the head from feet
                                        ' to the requested length unit.
                                        ConversionFactor = CodeBase.UNITS.Convert_From_Feet(Units) * PToH(RawJctIndex, G)
                                    Else
                                        ConversionFactor = PToH(RawJctIndex, G)
                                    End If
                                    ' The head is the pressure drop times the pipe-specific
                                    ' factor. Example: a factor of 2.31 and a drop of 10 give 23.1
                                    ' before any unit scaling.
                                    TempArray(count) = ConversionFactor * DP
                                Else
                                    TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                                End If
                            End If
                        End With
                    Else
                        ' Stored head loss is already a head, so only the length factor applies.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_Feet(Units)
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count

            ' Pressure at end one or end two of the junction. It is converted with an ambient
            ' pressure when the target unit is gauge.
            Case OutputTypeEnum.JctHGL1, OutputTypeEnum.JctHGL2
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    ' The live branch reads pressures from InOutJctPress; the stored branch
                    ' converts RawValue.
                    If JIndex > 0 Then
                        If OutType = OutputTypeEnum.JctHGL1 Then
                            ' The conversion below treats this pressure as psia.
                            DP = InOutJctPress(JIndex, GlobalMod.pipeLocationEnum.EndOne)
                            count1 = 1 'location
                        Else
                            DP = InOutJctPress(JIndex, GlobalMod.pipeLocationEnum.EndTwo)
                            count1 = 2 'location
                        End If
                        ' Only a pressure above the flag threshold is converted.
                        If DP > COMMON.GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits = True Then
                                ' With Option Strict Off, Not on the Boolean gives True for a
                                ' non-absolute unit, and True compares unequal to 0. Ambient
                                ' pressure is therefore computed only for gauge units.
                                If (Not CodeBase.UNITS.IsPressAbsolute(Units)) <> 0 Then
                                    ' Ambient pressure comes from the elevation of the same end as
                                    ' the pressure, so the gauge value uses the local atmosphere.
                                    PAmbient = GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JIndex).JctElevation(count1), 0)
                                Else
                                    PAmbient = 0
                                End If
                                ' The absolute pressure is converted to the requested unit, with
                                ' PAmbient subtracted as the unit requires.
                                TempArray(count) = CodeBase.UNITS.ConvertPressure(DP, "psia", Units, PAmbient)
                            Else
                                TempArray(count) = DP
                            End If
                        ElseIf JctObj(JIndex).ModelStatus >= 8 Then
                            TempArray(count) = COMMON.GetSpecialOutputFlags(4, False)
                        Else
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' Stored pressures need the same gauge handling, but no live junction is
                        ' available for the elevation.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits = True Then
                                If (Not CodeBase.UNITS.IsPressAbsolute(Units)) <> 0 Then
                                    Dim treeval As Integer
                                    treeval = OutType
                                    ' The end is worked out from OutType again, because count1 is
                                    ' set only in the live branch.
                                    If treeval = OutputTypeEnum.JctHGL1 Then
                                        count1 = 1 'location
                                    ElseIf treeval = OutputTypeEnum.JctHGL2 Then
                                        count1 = 2 'location
                                    End If
                                    If Index = -1 Then
                                        ' Rows of the all-rows call are identified by
                                        ' MSValveSumOutput.Item(count), and other calls by
                                        ' RowValveIndex(count).
                                        RawJctIndex = MSValveSumOutput.Item(count)
                                    Else
                                        RawJctIndex = RowValveIndex(count)
                                    End If
                                    If count1 = 1 Then
                                        ' The end elevation is also read from the output file for
                                        ' the same step, so the ambient pressure matches the
                                        ' stored solution. HGL1 reads end A's elevation and HGL2
                                        ' reads end B's.
                                        GetJctIndexOrValueFromOutFile(Index, RawJctIndex, OutputTypeEnum.JctA_Elevation, TimeStep, UseOutputFile, JIndex, JctElev)
                                    Else
                                        GetJctIndexOrValueFromOutFile(0, RawJctIndex, OutputTypeEnum.JctB_Elevation, TimeStep, UseOutputFile, JIndex, JctElev)
                                    End If
                                    ' The elevation-based ambient pressure is computed as in the
                                    ' live branch.
                                    PAmbient = GetPAmbientAt(GlobalMod.PressureAmbientLocationEnum.UseElevation, 0, 0, JctElev, 0)
                                Else
                                    PAmbient = 0
                                End If
                                TempArray(count) = CodeBase.UNITS.ConvertPressure(CSng(RawValue), "psia", Units, PAmbient)
                            Else
                                TempArray(count) = RawValue
                            End If
                        Else
                            ' Flags and sub-threshold stored values are copied unchanged.
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count

            ' This case reports the valve flow coefficient Cv for each row, not a physical area.
            Case OutputTypeEnum.ThreeWayValveFlowArea
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                ' Two-port valves convert their final K factor to Cv on the pipe's
                                ' reduced solver diameter. Three-way valves already keep a solver
                                ' Cv for each leg.
                                Kfact = FinalKFactor(JIndex, False)
                                Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                            Else
                                'get value from kcv given or entered Cv for the respective leg...
                                If RowValveIndex(count) > 0 Then
                                    ' A positive row reads leg 1's Cv, and any other row reads leg
                                    ' 2's.
                                    Cv = JctObj(JIndex).JThreeWayValve.Cv1Solver
                                Else
                                    Cv = JctObj(JIndex).JThreeWayValve.Cv2Solver
                                End If
                            End If
                            ' A junction whose state is closed reports a coefficient of 0. A
                            ' negative Cv gets the flag.
                            If JctObj(JIndex).GetJctState = GlobalMod.jctstatusEnum.jctstatusClosed Then
                                TempArray(count) = 0
                            ElseIf Cv < 0 Then
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(count) = Cv
                            End If
                        End If
                    Else
                        ' Stored coefficients have no unit to convert, so they are copied whether
                        ' or not they are flags.
                        TempArray(count) = RawValue
                    End If
                Next count

            ' Kv per row. This follows the Cv case step for step, then converts with Cv_To_Kv.
            Case OutputTypeEnum.ThreeWayValveKv
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                Kfact = FinalKFactor(JIndex, False)
                                Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                ' The conversion is applied after the reduced-diameter Cv is
                                ' found, so Kv and Cv describe the same resistance.
                                Kv = CodeBase.UNITS.Cv_To_Kv(Cv)
                            Else
                                'get value from kcv given or entered Cv for the respective leg...
                                If RowValveIndex(count) > 0 Then
                                    Cv = JctObj(JIndex).JThreeWayValve.Cv1Solver
                                Else
                                    Cv = JctObj(JIndex).JThreeWayValve.Cv2Solver
                                End If
                                Kv = CodeBase.UNITS.Cv_To_Kv(Cv)
                            End If
                            ' The closed and negative tests use the converted Kv.
                            If JctObj(JIndex).GetJctState = GlobalMod.jctstatusEnum.jctstatusClosed Then
                                TempArray(count) = 0
                            ElseIf Kv < 0 Then
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            Else
                                TempArray(count) = Kv
                            End If
                        End If
                    Else
                        TempArray(count) = RawValue
                    End If
                Next count

            ' Resistance coefficient K per row. Unlike the other cases, ModelStatus 11 and a
            ' closed junction state are also reported with the flag.
            Case OutputTypeEnum.ThreeWayValveK
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        ' This pipe index is used only for two-port valves. Three-way legs replace
                        ' it below.
                        RawJctIndex = JctObj(JIndex).PipeIndex(1)
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Or JctObj(JIndex).ModelStatus = 11 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).GetJctState = GlobalMod.jctstatusEnum.jctstatusClosed Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                ' The final K factor is formatted to a string and parsed back
                                ' before storing, so the stored number is the one recovered from
                                ' its text form.
                                TempArray(count) = CommonNumbers.CDouble(CommonStrings.ToSTR(FinalKFactor(JIndex, False)), False, False)
                            Else
                                'get value from kcv given or entered Cv for the respective leg...
                                If RowValveIndex(count) > 0 Then
                                    RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                    ' Each leg's K is derived from that leg's solver Cv on that
                                    ' leg's pipe.
                                    TempArray(count) = Solver3.K_From_Cv_Fathom(RawJctIndex, JctObj(JIndex).JThreeWayValve.Cv1Solver)
                                Else
                                    RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                    TempArray(count) = Solver3.K_From_Cv_Fathom(RawJctIndex, JctObj(JIndex).JThreeWayValve.Cv2Solver)
                                End If
                            End If
                            ' A negative K from either path is reported as closed.
                            If TempArray(count) < 0 Then
                                'closed
                                TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            End If
                        End If
                    Else
                        ' Stored K values are copied without conversion.
                        TempArray(count) = RawValue
                    End If
                Next count

            ' Percent open. The curve lookups are treated as percentages, divided by 100 to a
            ' fraction, then multiplied by this factor. With no units the factor is 100, which
            ' returns the percentage unchanged. With ConvertUnits False it is 1, so 45 is stored
            ' as 0.45.
            Case OutputTypeEnum.ThreeWayValvePctOpen
                If ConvertUnits = True Then
                    If CommonStrings.UnitsExist(Units) = True Then
                        ConversionFactor = CodeBase.UNITS.Convert_From_decimal(Units)
                    Else
                        ConversionFactor = 100
                    End If
                Else
                    ConversionFactor = 1
                End If
                For count = StartCounter To EndCounter
                    ' The factor above is fixed for the whole loop, so every row shares one unit.
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            ' The coefficient handed to each valve's curve lookup depends on
                            ' junction type and loss type.
                            Select Case JctObj(JIndex).JctType
                                Case GlobalMod.objJunction.JctTypeControlValve
                                    RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                    ' FinalKFactor is called with True here, while the other cases
                                    ' in this file pass False.
                                    Kfact = FinalKFactor(JIndex, True)
                                    ' Control valves look up with Kv when their loss type is Kv,
                                    ' and with Cv otherwise.
                                    If JctObj(JIndex).JControlValve.LossType = ControlValveLossEnum.ControlValveKv Then
                                        Kv = Solver3.Kv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        TempArray(count) = JctObj(JIndex).JControlValve.GetOpenPctFromCV(Kv)
                                    Else
                                        Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        TempArray(count) = JctObj(JIndex).JControlValve.GetOpenPctFromCV(Cv)
                                    End If
                                    ' Lookups that return a flag are left unscaled.
                                    If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                        TempArray(count) = ConversionFactor * TempArray(count) / 100
                                    End If
                                Case GlobalMod.objJunction.JctTypeValve
                                    RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                    Kfact = FinalKFactor(JIndex, True)
                                    ' Plain valves look up with Cv for K loss and with Kv for
                                    ' other loss types.
                                    If JctObj(JIndex).JValve.LossType = GlobalMod.valveLossEnum.valveK Then
                                        Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        TempArray(count) = JctObj(JIndex).JValve.GetOpenPctFromCV(Cv)
                                    Else
                                        Kv = Solver3.Kv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        TempArray(count) = JctObj(JIndex).JValve.GetOpenPctFromCV(Kv)
                                    End If
                                    If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                        TempArray(count) = ConversionFactor * TempArray(count) / 100
                                    End If

                                Case GlobalMod.objJunction.jcttypethreewayvalve
                                    ' The three-way lookup gets the leg's stored solver Cv or Kv
                                    ' together with leg number 1 or 3.
                                    If RowValveIndex(count) > 0 Then
                                        RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                        If JctObj(JIndex).JThreeWayValve.LossType = GlobalMod.valveLossEnum.valveK Then
                                            Cv = JctObj(JIndex).JThreeWayValve.Cv1Solver
                                            TempArray(count) = JctObj(JIndex).JThreeWayValve.GetOpenPctFromCV(Cv, 1)
                                        Else
                                            Kv = JctObj(JIndex).JThreeWayValve.Kv1Solver
                                            TempArray(count) = JctObj(JIndex).JThreeWayValve.GetOpenPctFromCV(Kv, 1)
                                        End If
                                    Else
                                        RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                        If JctObj(JIndex).JThreeWayValve.LossType = GlobalMod.valveLossEnum.valveK Then
                                            Cv = JctObj(JIndex).JThreeWayValve.Cv2Solver
                                            TempArray(count) = JctObj(JIndex).JThreeWayValve.GetOpenPctFromCV(Cv, 3)
                                        Else
                                            Kv = JctObj(JIndex).JThreeWayValve.Kv2Solver
                                            TempArray(count) = JctObj(JIndex).JThreeWayValve.GetOpenPctFromCV(Kv, 3)
                                        End If
                                    End If
                                    If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                        TempArray(count) = ConversionFactor * TempArray(count) / 100
                                    End If

                                ' Other junction types have no opening curve and are flagged.
                                Case Else
                                    TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            End Select
                        End If
                    Else
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count

            ' Flow area from the valve's opening table. The coefficient is looked up to an area in
            ' the table's YUnits(2) unit, converted to square feet, then to the requested unit.
            Case OutputTypeEnum.ThreeWayValveArea
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_Feet_Squared(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            ' Each valve family finds its coefficient and table differently, so
                            ' the area is worked out per junction type.
                            Select Case JctObj(JIndex).JctType
                                Case GlobalMod.objJunction.JctTypeControlValve
                                    RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                    'first get Cv then get a from output table
                                    Kfact = FinalKFactor(JIndex, False)
                                    Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                    ' A negative Cv, a table with fewer than two points, or a
                                    ' YUnits(2) unit that is not recognised each give the flag.
                                    If Cv < 0 Then
                                        'closed
                                        TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                                    ElseIf JctObj(JIndex).JControlValve.OpenPctInfo.NumDataPoints >= 2 And CommonStrings.UnitsExist(JctObj(JIndex).JControlValve.OpenPctInfo.YUnits(2)) Then
                                        TempArray(count) = JctObj(JIndex).JControlValve.GetAreaFromCV(Cv)
                                        If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                            ' Two factors chain here: the table unit to square
                                            ' feet, then square feet to the output unit.
                                            TempArray(count) = ConversionFactor * TempArray(count) * CodeBase.UNITS.Convert_To_Feet_Squared(JctObj(JIndex).JControlValve.OpenPctInfo.YUnits(2))
                                        End If
                                    Else
                                        'closed
                                        TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                                    End If

                                Case GlobalMod.objJunction.JctTypeValve
                                    RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                    Kfact = FinalKFactor(JIndex, False)
                                    If JctObj(JIndex).JValve.LossType = GlobalMod.valveLossEnum.valveK Then
                                        Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        TempArray(count) = JctObj(JIndex).JValve.GetOpenPctFromCV(Cv)
                                    Else
                                        Kv = Solver3.Kv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        ' Cv is computed even for Kv valves, because the closed
                                        ' test below checks Cv for both loss types.
                                        Cv = Solver3.Cv_From_K_Fathom(RawJctIndex, Kfact, GlobalMod.diaChangeEnum.diaSolverReduced)
                                        TempArray(count) = JctObj(JIndex).JValve.GetOpenPctFromCV(Kv)
                                    End If
                                    If Cv < 0 Then
                                        'closed
                                        TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                                    ElseIf JctObj(JIndex).JValve.OpenPctInfo.NumDataPoints >= 2 And CommonStrings.UnitsExist(JctObj(JIndex).JValve.OpenPctInfo.YUnits(2)) Then
                                        ' The area lookup receives the same coefficient type that
                                        ' was used for the opening lookup above.
                                        If JctObj(JIndex).JValve.LossType = GlobalMod.valveLossEnum.valveK Then
                                            TempArray(count) = JctObj(JIndex).JValve.GetAreaFromCV(Cv)
                                        Else
                                            TempArray(count) = JctObj(JIndex).JValve.GetAreaFromCV(Kv)
                                        End If
                                        If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                            ' The same two-step unit chain as for control valves,
                                            ' using this valve's table unit.
                                            TempArray(count) = ConversionFactor * TempArray(count) * CodeBase.UNITS.Convert_To_Feet_Squared(JctObj(JIndex).JValve.OpenPctInfo.YUnits(2))
                                        End If
                                    Else
                                        'closed
                                        TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                                    End If

                                Case GlobalMod.objJunction.jcttypethreewayvalve
                                    If RowValveIndex(count) > 0 Then
                                        RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                        Cv = JctObj(JIndex).JThreeWayValve.Cv1Solver
                                        ' Leg 1 passes the pair 1, 2 and leg 2 the pair 3, 4 to
                                        ' the area lookup. The result is scaled through the
                                        ' table's YUnits(2) and then the output factor.
                                        TempArray(count) = JctObj(JIndex).JThreeWayValve.GetAreaFromCV(Cv, 1, 2)
                                    Else
                                        RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                        Cv = JctObj(JIndex).JThreeWayValve.Cv2Solver
                                        TempArray(count) = JctObj(JIndex).JThreeWayValve.GetAreaFromCV(Cv, 3, 4)
                                    End If
                                    If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                        TempArray(count) = TempArray(count) * CodeBase.UNITS.Convert_To_Feet_Squared(JctObj(JIndex).JThreeWayValve.OpenPctInfo.YUnits(2))
                                        TempArray(count) = ConversionFactor * TempArray(count)
                                    End If

                                ' Junction types with no area table get the flag.
                                Case Else
                                    TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                            End Select
                        End If
                    Else
                        ' Stored areas only need the square-feet-to-output factor.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count

            ' Equivalent orifice area from the loss K factor, using the pipe's reduced solver area
            ' and the value 0.6 passed to Orifice_Area_From_K.
            Case OutputTypeEnum.ThreeWayValveAreaKLoss
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_Feet_Squared(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                ' Two-port valves pass their final K directly, with the reduced
                                ' area.
                                Kfact = FinalKFactor(JIndex, False)
                            Else
                                If RowValveIndex(count) > 0 Then
                                    RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                    Kfact = Solver3.K_From_Cv_Fathom(RawJctIndex, JctObj(JIndex).JThreeWayValve.Cv1Solver)
                                Else
                                    RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                    Kfact = Solver3.K_From_Cv_Fathom(RawJctIndex, JctObj(JIndex).JThreeWayValve.Cv2Solver)
                                End If
                                ' A leg K obtained from Cv is multiplied by the square of the
                                ' solver-to-reduced area ratio, so a ratio of 2 multiplies K by 4.
                                ' Zero or negative K skips the rescale.
                                If Kfact > 0 Then
                                    Kfact = Kfact * (PipeObj(RawJctIndex).Area(GlobalMod.diaChangeEnum.diaSolver) / PipeObj(RawJctIndex).Area(GlobalMod.diaChangeEnum.diaSolverReduced)) ^ 2
                                End If
                            End If
                            TempArray(count) = JUNCTION.Orifice_Area_From_K(Kfact, PipeObj(RawJctIndex).Area(GlobalMod.diaChangeEnum.diaSolverReduced), 0.6)
                            ' Only real areas are scaled by the square-feet factor; flags pass
                            ' through.
                            If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                TempArray(count) = ConversionFactor * TempArray(count)
                            End If
                        End If
                    Else
                        ' Stored orifice areas are scaled like live ones.
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count
            ' The same orifice area as the previous case, turned into the diameter of a circle of
            ' that area and scaled by a length factor.
            Case OutputTypeEnum.ThreeWayValveAreaKLossInWallJunctionDiameter
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_Feet(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If JIndex > 0 Then
                        If JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverVoid Or Len(JctObj(JIndex).JctClosedBy) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveOpen And RowValveIndex(count) > 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JIndex).SpecialConditionSolver = GlobalMod.pipeSpecialConditionSolverEnum.SolverThreeWayValveClosed And RowValveIndex(count) < 0 Then
                            'closed
                            TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                        Else
                            If JctObj(JIndex).JctType <> GlobalMod.objJunction.jcttypethreewayvalve Then
                                RawJctIndex = JctObj(JIndex).PipeIndex(1)
                                Kfact = FinalKFactor(JIndex, False)
                            Else
                                If RowValveIndex(count) > 0 Then
                                    RawJctIndex = JctObj(JIndex).PipeIndex(2)
                                    Kfact = Solver3.K_From_Cv_Fathom(RawJctIndex, JctObj(JIndex).JThreeWayValve.Cv1Solver)
                                Else
                                    RawJctIndex = JctObj(JIndex).PipeIndex(3)
                                    Kfact = Solver3.K_From_Cv_Fathom(RawJctIndex, JctObj(JIndex).JThreeWayValve.Cv2Solver)
                                End If
                                If Kfact > 0 Then
                                    ' The leg K is rescaled by the area ratio, as in the area
                                    ' case, so both outputs agree for the same leg.
                                    Kfact = Kfact * (PipeObj(RawJctIndex).Area(GlobalMod.diaChangeEnum.diaSolver) / PipeObj(RawJctIndex).Area(GlobalMod.diaChangeEnum.diaSolverReduced)) ^ 2
                                End If
                            End If
                            TempArray(count) = JUNCTION.Orifice_Area_From_K(Kfact, PipeObj(RawJctIndex).Area(GlobalMod.diaChangeEnum.diaSolverReduced), 0.6)
                        End If
                        ' This test sits after the closed branches, so it applies to whatever
                        ' value the row holds at this point.
                        If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                            OrificeArea = TempArray(count)
                            ' The diameter is the square root of 4A/π. Example: an area of 0.7854
                            ' gives a diameter of 1 before scaling.
                            TempArray(count) = ConversionFactor * (4 / PI * OrificeArea) ^ 0.5
                        End If
                    Else
                        If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                            TempArray(count) = ConversionFactor * RawValue
                        Else
                            TempArray(count) = RawValue
                        End If
                    End If
                Next count

            ' Accumulated volume through the valve. Steady runs have no history and get the flag.
            Case OutputTypeEnum.ThreeWayValveVolFlowL
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_Feet_Cubed(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                        'closed
                        TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                    Else
                        ' TimeStep is the value after the normalisation at the top, so a
                        ' water-hammer all-rows file read arrives as step 0 and reports 0 here.
                        If TimeStep = 0 Then
                            TempArray(count) = 0
                        ElseIf JIndex > 0 Then
                            ' Three-way legs keep separate totals, chosen by the sign of
                            ' RowValveIndex. Other junction types leave the element as it was
                            ' before the scale check.
                            Select Case JctObj(JIndex).JctType
                                Case GlobalMod.objJunction.JctTypeControlValve
                                    TempArray(count) = JctObj(JIndex).JControlValve.OutputVolFlowAcc
                                Case GlobalMod.objJunction.JctTypeValve
                                    TempArray(count) = JctObj(JIndex).JValve.OutputVolFlowAcc
                                Case GlobalMod.objJunction.jcttypethreewayvalve
                                    If RowValveIndex(count) > 0 Then
                                        TempArray(count) = JctObj(JIndex).JThreeWayValve.OutputVolFlowAcc1
                                    Else
                                        TempArray(count) = JctObj(JIndex).JThreeWayValve.OutputVolFlowAcc2
                                    End If
                                Case Else
                            End Select
                            ' Only totals above the flag threshold get the cubic-feet factor.
                            If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                TempArray(count) = ConversionFactor * TempArray(count)
                            End If
                        Else
                            ' With no live junction, the stored total is scaled the same way.
                            If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                                TempArray(count) = ConversionFactor * RawValue
                            Else
                                TempArray(count) = RawValue
                            End If
                        End If
                    End If
                Next count

            ' Accumulated mass, built like accumulated volume but from the mass totals with a
            ' mass-unit factor.
            Case OutputTypeEnum.ThreeWayValveMassFlowL
                If ConvertUnits = True Then ConversionFactor = CodeBase.UNITS.Convert_From_lbm(Units)
                For count = StartCounter To EndCounter
                    GetValveSumJctIndexOrValueFromOutFile(Index, count, RowValveIndex, OutType, TimeStep, UseOutputFile, JIndex, RawValue)
                    If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                        'closed
                        TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                    Else
                        ' As for volume, step 0 reports no accumulated mass yet.
                        If TimeStep = 0 Then
                            TempArray(count) = 0
                        ElseIf JIndex > 0 Then
                            ' Totals come from the object matching the junction type: control
                            ' valve, valve, or three-way leg.
                            Select Case JctObj(JIndex).JctType
                                Case GlobalMod.objJunction.JctTypeControlValve
                                    TempArray(count) = JctObj(JIndex).JControlValve.OutputMassFlowAcc
                                Case GlobalMod.objJunction.JctTypeValve
                                    TempArray(count) = JctObj(JIndex).JValve.OutputMassFlowAcc
                                Case GlobalMod.objJunction.jcttypethreewayvalve
                                    If RowValveIndex(count) > 0 Then
                                        TempArray(count) = JctObj(JIndex).JThreeWayValve.OutputMassFlowAcc1
                                    Else
                                        TempArray(count) = JctObj(JIndex).JThreeWayValve.OutputMassFlowAcc2
                                    End If
                                Case Else
                            End Select
                            ' Only totals above the flag threshold are scaled to the requested
                            ' mass unit.
                            If TempArray(count) > COMMON.GetSpecialOutputFlags(0, True) Then
                                TempArray(count) = ConversionFactor * TempArray(count)
                            End If
                        Else
                            If RawValue > COMMON.GetSpecialOutputFlags(0, True) Then
                                TempArray(count) = ConversionFactor * RawValue
                            Else
                                TempArray(count) = RawValue
                            End If
                        End If
                    End If
                Next count

            ' Any other output type fills every requested row with flag 3, so the caller still
            ' gets a complete column.
            Case Else
                For count = StartCounter To EndCounter
                    TempArray(count) = COMMON.GetSpecialOutputFlags(3, False)
                Next count
        End Select
    End Sub

End Module
