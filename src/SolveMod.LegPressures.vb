' Carries pressures and temperatures along a solver leg, and marks a leg's members as selected.
' SetLegPressures starts at a junction whose stagnation pressure is set and walks pipe by pipe
' toward the leg's opposite end. Pressure changes only by junction terms, pump terms and elevation
' head, and each pipe's end values and the next junction's value are written into the shared
' PipeObj and JctObj arrays. SolutionStatus on pipes and junctions is a handshake between walks
' from the two ends: the first to arrive stamps 9 or 10, and the opposite walk clears it to 0 and
' sets AtEnd. SetLegSelected uses the same SolverLegObj pipe list only to set Selected flags.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Partial Module SolveMod

    ''' <summary>
    ''' Fills in OutputPressureStag and OutputTemperatureStag along SolverLegObj(Leg), starting at
    ''' InitialJctIndex. LegEnd = 1 starts from the leg's first pipe and stops at LastJctIndex; any
    ''' other value starts from LastPipeIndex and stops at FirstJctIndex. AtEnd becomes nonzero when
    ''' this walk meets a pipe or junction already stamped by the walk from the other end, or when
    ''' no further pipe in the leg is found. Because Option Strict is Off, AtEnd = True stores -1,
    ''' so callers should test for nonzero rather than 1.
    ''' </summary>
    Public Sub SetLegPressures(ByRef Leg As Integer, ByRef InitialJctIndex As Integer, ByRef LegEnd As Integer, ByRef AtEnd As Integer)
        Dim BackwardsFromJctIndex As Integer
        Dim DeadTeePipeIndex As Integer
        Dim NextJctIndex As Integer
        Dim OtherLeg As Integer
        Dim pipeindex As Integer
        Dim PressureDiff As Double
        Dim PressureValve As Double
        Dim SourceEndOfPipe As Integer
        Dim TargetEndOfPipe As Integer
        Dim x As Integer
        Dim y As Integer
        Dim EndJctIndex As Integer
        Dim PumpEnergy As Double
        Dim tempPipeIndex As Integer
        Dim pipeindex1 As Integer
        Dim PipeOutputIndex As Integer
        Dim PipeFlow As Double
        Dim StartPressure As Double

        ' AtEnd starts at zero, so a walk that stops early (closed valve, flagged pipe, special
        ' junction) reports not finished. BackwardsFromJctIndex is, on every pass, the junction
        ' whose pressure is already known.
        AtEnd = 0 : BackwardsFromJctIndex = InitialJctIndex 'initialize AtEnd to False

        With SolverLegObj(Leg)
            'set endjctindex to the leg's end jct index
            If LegEnd = 1 Then
                ' The starting pipe must touch InitialJctIndex, since GetOtherJctIndex is asked
                ' for its opposite end on the first pass.
                pipeindex = SolverLegObj(Leg).PipeIndex(1)
                EndJctIndex = .LastJctIndex
            Else
                pipeindex = SolverLegObj(Leg).LastPipeIndex(False)
                EndJctIndex = .FirstJctIndex
            End If
        End With

        ' Each pass handles one pipe: it takes the known junction, computes the pipe's two end
        ' pressures and the far junction's pressure, then steps to the next pipe in the leg. The
        ' loop ends at the leg's end junction, when no next pipe is found, or at one of the Exit
        ' Do conditions, which leave the remaining pipes for the other walk.
        Do
            'for each pipe in the leg, the pressure at one node = pressure at other
            'node because q=0 in each pipe (i.e. steady state)
            NextJctIndex = PipeObj(pipeindex).GetOtherJctIndex(BackwardsFromJctIndex)

            'If its a closed bypass, we have solved all we can, so leave
            If JctObj(BackwardsFromJctIndex).JctType = 9 And JctObj(BackwardsFromJctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then Exit Do

            'If its a closed SSOV, we have solved all we can, so leave
            If JctObj(BackwardsFromJctIndex).JctType = 10 And JctObj(BackwardsFromJctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then Exit Do

            'If its a bi-directional FCV or PUMP and it is set for bi-directional smoothing, we have solved all we can, so leave
            If JctObj(BackwardsFromJctIndex).JctType = 17 And JctObj(BackwardsFromJctIndex).SpecialConditionSolver = 1 Then Exit Do

            ' PressureDiff is the pressure step across the junction just left. Only type 17 (not
            ' in bi-directional smoothing) makes it nonzero. It is added in most Case Else
            ' source-pressure branches below and, for unknown-pressure targets, in the type 1/4/24
            ' branch.
            Select Case JctObj(BackwardsFromJctIndex).JctType
                Case 17 'If the junction is a pump, handle it now
                    ' With PumpCtrlState at 3 or below, the pump's DP is evaluated from the flow
                    ' in the current pipe; otherwise the drop from DP_FCV_or_PumpFlow is used,
                    ' negated.
                    If PUMPMod.PumpCtrlState(BackwardsFromJctIndex) <= 3 Then
                        'if this Pump has a control valve, get the current DP of the control valve using this pump
                        PipeFlow = PipeObj(pipeindex).OutputFlowPipe
                        PumpEnergy = PumpDP(BackwardsFromJctIndex, PipeFlow, False, False, -1, False, False, -1)
                        ' The sign factor of the pipe's flow sets the direction of the step, and
                        ' it is reversed again when the pump is this pipe's downstream junction.
                        ' Example: PumpEnergy 10, sign factor 1, and the pump at the pipe's
                        ' downstream end give PressureDiff = -10. The pipe's source end then lands
                        ' 10 below the pump junction's pressure in a Case Else branch.
                        PressureDiff = PumpEnergy * CommonNumbers.Sign(PipeObj(pipeindex).OutputFlowPipe, True)
                        'if the pipe appears with same sign as outflow, then it feeds the jct and the outputpress is lower
                        'deduct: outputpress - pressdiff
                        'if the pipe has opposite sign as outflow, then it out-takes from jct and the outputpress is higher
                        'add: outputpress - (- pressdiff)
                        If PipeObj(pipeindex).DownstreamJctIndex = BackwardsFromJctIndex Then PressureDiff = -PressureDiff
                    Else
                        'if this Pump is open Loop (no control valve) then use the pressure drop values
                        PressureDiff = -DP_FCV_or_PumpFlow(BackwardsFromJctIndex, True) 'True as argument turns on ViewOnlyCalc in FCVMod
                    End If
                ' Other junction types add no step here; their effect comes from the type-specific
                ' branches and DP_JctHydro below.
                Case Else
                    PressureDiff = 0
            End Select

            ' FindPipeEndpoint maps a junction to end 1 or end 2 of the pipe. SourceEndOfPipe is
            ' the end at the known junction and TargetEndOfPipe is the end being solved. Every
            ' end-indexed pressure and temperature write below uses these two.
            SourceEndOfPipe = FindPipeEndpoint(pipeindex, BackwardsFromJctIndex)
            TargetEndOfPipe = FindPipeEndpoint(pipeindex, NextJctIndex)

            With PipeObj(pipeindex)
                ' A pipe with ModelStatus 1 is solved only at its source end. That end's pressure
                ' is copied from the junction, and the walk stops here.
                If .ModelStatus = 1 Then
                    ' First arrival stamps the pipe with its entry direction: 9 when the target is
                    ' end 2, 10 when it is end 1. A later walk finding status 10 with LegEnd 1, or
                    ' status 9 with LegEnd 2, clears it to 0 and sets AtEnd to report that the
                    ' walks have met.
                    If .SolutionStatus = 8 Then 'this means we havent reached the end of this leg for the pipe yet
                        If TargetEndOfPipe = 2 Then 'the traverse starts at end 1
                            .SolutionStatus = 9
                        Else
                            .SolutionStatus = 10
                        End If
                    ElseIf .SolutionStatus = 10 And LegEnd = 1 Then
                        .SolutionStatus = 0
                        AtEnd = True
                    ElseIf .SolutionStatus = 9 And LegEnd = 2 Then
                        .SolutionStatus = 0
                        AtEnd = True
                    End If

                    ' Only a source at end 2 subtracts the junction's DP_JctHydro; end 1 takes the
                    ' junction pressure unchanged.
                    If SourceEndOfPipe = 2 Then
                        .OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - DP_JctHydro(BackwardsFromJctIndex)
                        'this is a pump potential nonlinearity
                    Else
                        .OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag
                    End If

                    Exit Do
                Else
                    ' Any other ModelStatus clears the pipe's status; its pressures are then
                    ' written in one of the branches below, or skipped when the far junction's
                    ' pressure is already known.
                    .SolutionStatus = 0
                End If
            End With

            ' The far junction falls into one of three cases: flow cannot pass through it, its
            ' pressure is unknown, or its pressure is known. In the last case nothing is written
            ' and the walk moves straight on across it.
            If CanFlowGoThroughJct(NextJctIndex) = False Then
                'Dbl Ended Dead End or Fire Hydrant, calculate output pressure and then leave this pipe
                If JctObj(NextJctIndex).NumLegsAtJct = 1 Then
                    ' A junction with a single leg is the end of the line, so it is marked solved
                    ' at once, without the 9/10 handshake.
                    JctObj(NextJctIndex).SolutionStatus = 0
                    ' The source-end pressure depends on the junction being left. Type 2 adds the
                    ' JTank hydrostatic term for the pipe's port. Types 1, 4, 24 and 16 correct
                    ' from the junction's reference elevation to the pipe's connection elevation.
                    ' All others use the junction pressure plus PressureDiff, less DP_JctHydro at
                    ' end 1. The same choice recurs, with small differences, in each branch below.
                    Select Case JctObj(BackwardsFromJctIndex).JctType 'calculate the pipe's output pressure at the missing end
                        Case 2
                            tempPipeIndex = PipeObj(pipeindex).Number
                            pipeindex1 = JctObj(BackwardsFromJctIndex).PipeConnectedAt(tempPipeIndex)
                            ' PipeConnectedAt turns the pipe's Number into the position that
                            ' HydroPressAtPipe expects; the tank term is added to the junction
                            ' pressure.
                            PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + JctObj(BackwardsFromJctIndex).JTank.HydroPressAtPipe(pipeindex1)

                        Case 1, 4, 24
                            tempPipeIndex = PipeObj(pipeindex).Number
                            ' HToP(pipeindex, G, 1, 0) acts as a pressure-per-height factor for
                            ' this pipe, so a connection above JctElevation(1) lowers the
                            ' pressure. Example: junction at 40, factor 0.5, and a connection 6
                            ' above the reference give 40 - 3 = 37.
                            PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                                HToP(pipeindex, G, 1, 0) * _
                                                                                (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))

                        Case 16 'the Vac Relief Valve.... The Output Pressure should be same as input
                            ' With a single open leg, the junction's own pressure is not used.
                            ' Instead, the pressure is read from the end facing this junction of
                            ' the first connected pipe with an empty PipeClosedBy.
                            If JctObj(BackwardsFromJctIndex).NumOpenLegsAtJct = 1 Then
                                PipeOutputIndex = 0
                                For y = 1 To JctObj(BackwardsFromJctIndex).NumberOfPipes
                                    PipeOutputIndex = JctObj(BackwardsFromJctIndex).PipeIndex(y)
                                    ' The scan stops at the first nonzero index whose PipeClosedBy
                                    ' is empty. If none qualifies, PipeOutputIndex holds the last
                                    ' index examined.
                                    If PipeOutputIndex > 0 AndAlso Len(PipeObj(PipeOutputIndex).PipeClosedBy) = 0 Then Exit For
                                Next y

                                ' If PipeOutputIndex is 0, PressureValve keeps whatever it held
                                ' from an earlier pass, or 0 on the first.
                                If PipeOutputIndex > 0 Then
                                    ' End 2 is the end facing this junction when the junction is
                                    ' that pipe's downstream junction; otherwise end 1 is used.
                                    If PipeObj(PipeOutputIndex).DownstreamJctIndex = BackwardsFromJctIndex Then
                                        PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(2)
                                    Else
                                        PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(1)
                                    End If
                                End If
                                tempPipeIndex = PipeObj(pipeindex).Number
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = PressureValve - _
                                                                               HToP(pipeindex, G, 1, 0) * _
                                                                               (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                            Else
                                tempPipeIndex = PipeObj(pipeindex).Number
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                               HToP(pipeindex, G, 1, 0) * _
                                                                               (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                            End If

                        Case Else
                            If SourceEndOfPipe = 1 Then
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + PressureDiff - _
                                                                                     DP_JctHydro(BackwardsFromJctIndex)
                            Else
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + PressureDiff
                            End If
                    End Select

                    ' The target end equals the source end plus the head of the pipe's elevation
                    ' drop. Example: source 50, HToP factor 0.4, source end at 100 and target end
                    ' at 80 give 50 + 0.4 × 20 = 58.
                    PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) = (PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe)) + _
                        HToP(pipeindex, G, True, 1) * (PipeObj(pipeindex).PipeElevationFeet(SourceEndOfPipe) - PipeObj(pipeindex).PipeElevationFeet(TargetEndOfPipe))
                    ' Arriving at end 2 copies the pipe pressure into the junction; arriving at
                    ' end 1 subtracts the next junction's DP_JctHydro.
                    If TargetEndOfPipe = 2 Then
                        JctObj(NextJctIndex).OutputPressureStag = PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe)
                    Else
                        JctObj(NextJctIndex).OutputPressureStag = PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) - _
                                                                  DP_JctHydro(NextJctIndex)
                    End If

                    ' Temperature passes through unchanged: both pipe ends and the next junction
                    ' take the leaving junction's OutputTemperatureStag.
                    PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputTemperatureStag
                    PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe) = PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe)
                    JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe)
                Else
                    'Double Ended Connector, calculate output pressure and Temperature then continue to next pipe
                    If LegEnd = 1 Then
                        ' Flow cannot pass this junction, but it joins more than one leg. From end
                        ' 1, the pipe is solved first and the junction's status is stamped
                        ' afterwards; from end 2, the status is checked before pressures are
                        ' written.
                        Select Case JctObj(BackwardsFromJctIndex).JctType
                            Case 2
                                tempPipeIndex = PipeObj(pipeindex).Number
                                pipeindex1 = JctObj(BackwardsFromJctIndex).PipeConnectedAt(tempPipeIndex)
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + JctObj(BackwardsFromJctIndex).JTank.HydroPressAtPipe(pipeindex1)

                            Case 1, 4, 24
                                tempPipeIndex = PipeObj(pipeindex).Number
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                                    HToP(pipeindex, G, 1, 0) * _
                                                                                    (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))

                            Case 16 'the Vac Relief Valve.... The Output Pressure should be same as input
                                If JctObj(BackwardsFromJctIndex).NumOpenLegsAtJct = 1 Then
                                    PipeOutputIndex = 0
                                    For y = 1 To JctObj(BackwardsFromJctIndex).NumberOfPipes
                                        PipeOutputIndex = JctObj(BackwardsFromJctIndex).PipeIndex(y)
                                        If PipeOutputIndex > 0 AndAlso Len(PipeObj(PipeOutputIndex).PipeClosedBy) = 0 Then Exit For
                                    Next y

                                    If PipeOutputIndex > 0 Then
                                        If PipeObj(PipeOutputIndex).DownstreamJctIndex = BackwardsFromJctIndex Then
                                            PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(2)
                                        Else
                                            PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(1)
                                        End If
                                    End If
                                    tempPipeIndex = PipeObj(pipeindex).Number
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = PressureValve - _
                                                                                   HToP(pipeindex, G, 1, 0) * _
                                                                                   (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                                Else
                                    tempPipeIndex = PipeObj(pipeindex).Number
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                                   HToP(pipeindex, G, 1, 0) * _
                                                                                   (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                                End If

                            Case Else
                                If SourceEndOfPipe = 1 Then
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + PressureDiff - _
                                                                                         DP_JctHydro(BackwardsFromJctIndex)
                                Else
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + PressureDiff
                                End If
                        End Select

                        PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) = (PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe)) + _
                            HToP(pipeindex, G, True, 1) * (PipeObj(pipeindex).PipeElevationFeet(SourceEndOfPipe) - PipeObj(pipeindex).PipeElevationFeet(TargetEndOfPipe))

                        If TargetEndOfPipe = 2 Then
                            JctObj(NextJctIndex).OutputPressureStag = PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe)
                        Else
                            JctObj(NextJctIndex).OutputPressureStag = PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) - DP_JctHydro(NextJctIndex)
                        End If
                        PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputTemperatureStag
                        PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe) = PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe)
                        JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe)
                        With JctObj(NextJctIndex)
                            ' A two-pipe junction still at 8 is stamped 9 if the arriving pipe is
                            ' its first pipe, otherwise 10. A junction already at 10 was reached
                            ' by the other walk, so it is cleared and AtEnd is set. Status 9 is
                            ' left alone on this side.
                            If .SolutionStatus = 8 And .NumberOfPipes = 2 Then
                                If .PipeIndex(1) = pipeindex Then
                                    .SolutionStatus = 9
                                Else
                                    .SolutionStatus = 10
                                End If
                            ElseIf .SolutionStatus = 10 Then

                                If .PipeIndexSigned(1) < 0 Then
                                    y = .PipeIndex(1)
                                ElseIf .PipeIndexSigned(2) < 0 Then
                                    y = .PipeIndex(2)
                                End If

                                .SolutionStatus = 0
                                AtEnd = True
                            End If
                        End With
                    Else
                        ' From end 2 the roles swap. Status 9 marks the meeting, and a fresh
                        ' two-pipe junction is stamped 10 when the arriving pipe is its second
                        ' pipe, otherwise 9.
                        If JctObj(NextJctIndex).SolutionStatus = 9 Then
                            JctObj(NextJctIndex).SolutionStatus = 0
                            AtEnd = True
                        ElseIf JctObj(NextJctIndex).SolutionStatus = 8 And JctObj(NextJctIndex).NumberOfPipes = 2 Then
                            If JctObj(NextJctIndex).PipeIndex(2) = pipeindex Then
                                JctObj(NextJctIndex).SolutionStatus = 10
                            Else
                                JctObj(NextJctIndex).SolutionStatus = 9
                            End If
                        End If

                        Select Case JctObj(BackwardsFromJctIndex).JctType
                            Case 2
                                tempPipeIndex = PipeObj(pipeindex).Number
                                pipeindex1 = JctObj(BackwardsFromJctIndex).PipeConnectedAt(tempPipeIndex)
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + JctObj(BackwardsFromJctIndex).JTank.HydroPressAtPipe(pipeindex1)

                            Case 1, 4, 24
                                tempPipeIndex = PipeObj(pipeindex).Number
                                PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                                    HToP(pipeindex, G, 1, 0) * _
                                                                                    (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))

                            Case 16 'the Vac Relief Valve.... The Output Pressure should be same as input
                                If JctObj(BackwardsFromJctIndex).NumOpenLegsAtJct = 1 Then
                                    PipeOutputIndex = 0
                                    For y = 1 To JctObj(BackwardsFromJctIndex).NumberOfPipes
                                        PipeOutputIndex = JctObj(BackwardsFromJctIndex).PipeIndex(y)
                                        If PipeOutputIndex > 0 AndAlso Len(PipeObj(PipeOutputIndex).PipeClosedBy) = 0 Then Exit For
                                    Next y

                                    If PipeOutputIndex > 0 Then
                                        If PipeObj(PipeOutputIndex).DownstreamJctIndex = BackwardsFromJctIndex Then
                                            PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(2)
                                        Else
                                            PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(1)
                                        End If
                                    End If
                                    tempPipeIndex = PipeObj(pipeindex).Number
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = PressureValve - _
                                                                                   HToP(pipeindex, G, 1, 0) * _
                                                                                   (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                                Else
                                    tempPipeIndex = PipeObj(pipeindex).Number
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                                   HToP(pipeindex, G, 1, 0) * _
                                                                                   (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                                End If

                            ' In this direction the Case Else source pressure takes the junction
                            ' pressure without PressureDiff, only adjusting by DP_JctHydro at end
                            ' 1.
                            Case Else
                                If SourceEndOfPipe = 1 Then
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                                         DP_JctHydro(BackwardsFromJctIndex)
                                Else
                                    PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag
                                End If
                        End Select

                        PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) = (PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe)) + _
                            HToP(pipeindex, G, True, 1) * (PipeObj(pipeindex).PipeElevationFeet(SourceEndOfPipe) - PipeObj(pipeindex).PipeElevationFeet(TargetEndOfPipe))
                        PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputTemperatureStag
                        PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe) = PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe)
                        JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe)
                    End If
                End If

                ' The walk ends past this junction if it is in special solver condition 1, has
                ' ModelStatus 5, or is closed. Pressures up to and including this junction have
                ' already been written.
                If JctObj(NextJctIndex).SpecialConditionSolver = 1 Or _
                    JctObj(NextJctIndex).ModelStatus = 5 Or _
                    JctObj(NextJctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then Exit Do

            ElseIf IsKnownPressure(NextJctIndex) = False Then
                'Calculate the output pressure for the pipe in question.. Then increment to the next pipe.
                'Do this only if the next jct is an unknown pressure

                Select Case JctObj(BackwardsFromJctIndex).JctType
                    ' For an unknown-pressure target the same source-end rules apply. Types 1, 4
                    ' and 24 here also add PressureDiff, and Case Else may start from a reduced
                    ' pressure at a dead tee.
                    Case 2
                        tempPipeIndex = PipeObj(pipeindex).Number
                        pipeindex1 = JctObj(BackwardsFromJctIndex).PipeConnectedAt(tempPipeIndex)
                        PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag + JctObj(BackwardsFromJctIndex).JTank.HydroPressAtPipe(pipeindex1)

                    Case 1, 4, 24
                        tempPipeIndex = PipeObj(pipeindex).Number
                        PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = (JctObj(BackwardsFromJctIndex).OutputPressureStag + PressureDiff) - _
                                                                            HToP(pipeindex, G, 1, 0) * _
                                                                            (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))

                    Case 16 'the Vac Relief Valve....The Output Pressure should be same as input
                        If JctObj(BackwardsFromJctIndex).NumOpenLegsAtJct = 1 Then
                            PipeOutputIndex = 0
                            For y = 1 To JctObj(BackwardsFromJctIndex).NumberOfPipes
                                PipeOutputIndex = JctObj(BackwardsFromJctIndex).PipeIndex(y)
                                If PipeOutputIndex > 0 AndAlso Len(PipeObj(PipeOutputIndex).PipeClosedBy) = 0 Then Exit For
                            Next y

                            If PipeOutputIndex > 0 Then
                                If PipeObj(PipeOutputIndex).DownstreamJctIndex = BackwardsFromJctIndex Then
                                    PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(2)
                                Else
                                    PressureValve = PipeObj(PipeOutputIndex).OutputPressureStag(1)
                                End If
                            End If
                            tempPipeIndex = PipeObj(pipeindex).Number
                            PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = PressureValve - _
                                                                              HToP(pipeindex, G, 1, 0) * _
                                                                              (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                        Else
                            tempPipeIndex = PipeObj(pipeindex).Number
                            PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputPressureStag - _
                                                                              HToP(pipeindex, G, 1, 0) * _
                                                                              (JctObj(BackwardsFromJctIndex).PipeElevationFeet(tempPipeIndex) - JctObj(BackwardsFromJctIndex).JctElevation(1))
                        End If

                    Case Else
                        ' StartPressure defaults to the leaving junction's stagnation pressure and
                        ' is replaced only in the dead-tee case below.
                        StartPressure = JctObj(BackwardsFromJctIndex).OutputPressureStag
                        'this next part is for pipes attached to a dead tee junction in which the solver must carry
                        'pressure across the junction at static head rather than stag
                        If UseStaticPressureAtDeadTee <> 0 AndAlso (JctObj(BackwardsFromJctIndex).JctType = 7 And _
                           JctObj(BackwardsFromJctIndex).PipeIndex(3) = pipeindex) AndAlso JctObj(BackwardsFromJctIndex).JTeeWye.TYType <= 2 Then
                            ' This is taken only when UseStaticPressureAtDeadTee is nonzero, the
                            ' junction is type 7 with TYType 2 or below, and the current pipe is
                            ' its third pipe. The pressure then comes from pipe 1's end at the
                            ' tee, reduced by the dynamic pressure for pipe 1's flow. Example:
                            ' pipe 1's end at 60 with a dynamic pressure of 2 gives StartPressure
                            ' 58.
                            DeadTeePipeIndex = JctObj(BackwardsFromJctIndex).PipeIndex(1)
                            With PipeObj(DeadTeePipeIndex)
                                StartPressure = .OutputPressureStag(FindPipeEndpoint(DeadTeePipeIndex, BackwardsFromJctIndex))
                                ' Abs makes the dynamic-pressure term independent of the flow's
                                ' direction in pipe 1.
                                PipeFlow = Abs(.OutputFlowPipe)
                                StartPressure = StartPressure - DynPressureInPipe_Fathom(PipeFlow, DeadTeePipeIndex)
                            End With
                        End If
                        If SourceEndOfPipe = 1 Then
                            PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = StartPressure + PressureDiff - DP_JctHydro(BackwardsFromJctIndex)
                        Else
                            PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe) = StartPressure + PressureDiff
                        End If

                End Select

                ' The elevation step is the same as in the flow-blocked branches: target = source
                ' + HToP factor × (source elevation − target elevation). The temperatures that
                ' follow copy straight through.
                PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) = (PipeObj(pipeindex).OutputPressureStag(SourceEndOfPipe)) + _
                    HToP(pipeindex, G, True, 1) * (PipeObj(pipeindex).PipeElevationFeet(SourceEndOfPipe) - PipeObj(pipeindex).PipeElevationFeet(TargetEndOfPipe))
                PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe) = JctObj(BackwardsFromJctIndex).OutputTemperatureStag
                PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe) = PipeObj(pipeindex).OutputTemperatureStag(SourceEndOfPipe)

                'in the case of a Dead Leg, the Temperature from the pipe should be the same as the jct
                If Len(PipeObj(pipeindex).PipeClosedBy) > 0 And Len(JctObj(NextJctIndex).JctClosedBy) > 0 Then
                    JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe)
                End If

                'if the current pipe feeds into a PGS then don't change the pressure of the PGS
                If JctObj(NextJctIndex).JctType = 27 And _
                    ((JctObj(NextJctIndex).PipeIndex(2) = pipeindex And JctObj(NextJctIndex).SpecialConditionSolver = 3) _
                    Or (JctObj(NextJctIndex).PipeIndex(3) = pipeindex And JctObj(NextJctIndex).SpecialConditionSolver = 4)) Then
                    ' For a type 27 junction entered through pipe 2 in condition 3, or through
                    ' pipe 3 in condition 4, the jump skips the junction's pressure write and
                    ' status update. The walk still advances across the junction.
                    GoTo 501
                End If

                'Use the pipe's output pressure and elevation to set the pressures at the junctions.
                JctObj(NextJctIndex).OutputPressureStag = PipeObj(pipeindex).OutputPressureStag(TargetEndOfPipe) + _
                    HToP(pipeindex, G, 1, 0) * (JctObj(NextJctIndex).PipeElevationFeet(PipeObj(pipeindex).Number) - JctObj(NextJctIndex).JctElevation(1))

                'in the case of a Dead Leg, the Temperature from the pipe should be the same as the jct
                If Len(PipeObj(pipeindex).PipeClosedBy) > 0 And Len(JctObj(NextJctIndex).JctClosedBy) > 0 Then
                    JctObj(NextJctIndex).OutputTemperatureStag = PipeObj(pipeindex).OutputTemperatureStag(TargetEndOfPipe)
                End If
                ' Only the end-2 walk reaching the leg's end junction can detect a meeting here.
                ' Status 9 is cleared with AtEnd set, a fresh two-pipe junction at 8 becomes 10,
                ' and anything else is cleared. Every other junction solved in this branch is
                ' marked 0 right after its pressure is written.
                If LegEnd = 2 And NextJctIndex = EndJctIndex Then
                    If JctObj(NextJctIndex).SolutionStatus = 9 Then
                        JctObj(NextJctIndex).SolutionStatus = 0
                        AtEnd = True
                    ElseIf JctObj(NextJctIndex).SolutionStatus = 8 And JctObj(NextJctIndex).NumberOfPipes = 2 Then
                        JctObj(NextJctIndex).SolutionStatus = 10
                    Else
                        JctObj(NextJctIndex).SolutionStatus = 0
                    End If
                Else
                    JctObj(NextJctIndex).SolutionStatus = 0
                End If
            End If


501:        BackwardsFromJctIndex = NextJctIndex 'the next time through the loop BackwardsFromJctIndex will be NextJctIndex

            ' The end junction is never crossed. The loop leaves before choosing another pipe, so
            ' pipeindex still names the last pipe solved when the test after the loop reads its
            ' SolutionStatus.
            If NextJctIndex = EndJctIndex Then Exit Do
            ' A two-pipe junction continues through whichever pipe is not the one just used.
            If JctObj(NextJctIndex).NumberOfPipes = 2 Then
                If JctObj(NextJctIndex).PipeIndex(1) = pipeindex Then
                    pipeindex = JctObj(NextJctIndex).PipeIndex(2)
                Else
                    pipeindex = JctObj(NextJctIndex).PipeIndex(1)
                End If
            Else
                ' At a junction with more pipes, the next pipe is the first listed one, other than
                ' the current pipe, whose PipeInWhichLeg is this leg. If none matches, pipeindex
                ' stays 0 and the loop ends with AtEnd set below.
                OtherLeg = pipeindex
                pipeindex = 0
                With JctObj(NextJctIndex)
                    For x = 1 To .NumberOfPipes
                        If .PipeIndex(x) <> OtherLeg AndAlso PipeObj(.PipeIndex(x)).PipeInWhichLeg = Leg Then
                            pipeindex = .PipeIndex(x)
                            Exit For
                        End If
                    Next
                End With
            End If
        Loop Until (NextJctIndex = EndJctIndex Or pipeindex = 0)

        ' A walk that ran out of pipes, or that reached the end junction over a pipe with status
        ' 0, is reported finished. Pipes without ModelStatus 1 were cleared to 0 above, so
        ' reaching the end over such a pipe sets AtEnd. Otherwise AtEnd keeps the value set inside
        ' the loop.
        If pipeindex = 0 Then
            AtEnd = True
        ElseIf NextJctIndex = EndJctIndex AndAlso PipeObj(pipeindex).SolutionStatus = 0 Then
            'if the leg has flow into it then there will be only one junction with solution status = 2 (end of path) the other end will be zero
            AtEnd = True
        End If
    End Sub

    ''' <summary>
    ''' Sets Selected on a solver leg's pipes and on the junctions along it, taking the leg's pipes
    ''' in list order and stepping across each from the junction visited before. ObjectType 2 leaves
    ''' pipes unselected, ObjectType 1 leaves junctions unselected, ObjectType 3 selects every
    ''' junction reached, and other values select junctions through the filter below.
    ''' </summary>
    Private Sub SetLegSelected(ByRef LegIndex As Integer, ByRef ObjectType As Integer)
        Dim EndIndex As Integer
        Dim p As Integer
        Dim PreviousEndMarker As Integer
        Dim PipeIndex As Integer

        'Mark the legs Pipes with their selection/hilight attribute depending on type of element (junction/pipe)
        For PipeIndex = 1 To SolverLegObj(LegIndex).NumPipes
            ' p indexes PipeObj directly, so the leg's pipe list must hold valid indexes in path
            ' order for the junction chain to follow connected pipes.
            p = SolverLegObj(LegIndex).PipeIndex(PipeIndex)
            'DebugNote: p=0 happens here under abnormal conditions
            If ObjectType <> 2 Then
                PipeObj(p).Selected = True
            End If

            ' PreviousEndMarker is not reset between pipes. On the first pipe the loop runs twice,
            ' visiting FirstJctIndex and then that pipe's far end; on each later pipe it runs
            ' once, visiting the end of p opposite the junction visited last. Example: pipes J1–J2
            ' and J2–J3 visit J1, J2, then J3.
            Do
                If PreviousEndMarker = 0 Then
                    PreviousEndMarker = 1
                    EndIndex = SolverLegObj(LegIndex).FirstJctIndex
                ElseIf PipeObj(p).UpstreamJctIndex = EndIndex Then
                    PreviousEndMarker = 2
                    EndIndex = PipeObj(p).DownstreamJctIndex
                Else
                    PreviousEndMarker = 2
                    EndIndex = PipeObj(p).UpstreamJctIndex
                End If

                ' A zero far end stops the whole pipe loop, not just this pipe, so later pipes in
                ' the leg are neither selected nor walked.
                If EndIndex = 0 And PreviousEndMarker = 2 Then Exit For

                'if Selected for Results then dont include Junctions
                If EndIndex > 0 And ObjectType <> 1 Then    'hilights all Pipes and adjuntion junctions, exclude FCV
                    If ObjectType = 3 Then    ' Hilight ALL Junctions in the solver leg
                        JctObj(EndIndex).Selected = True
                    Else    'hiLight Interior Junctions, exclude FCV
                        ' The filter leaves unmarked any junction with more than two legs, type 2
                        ' or 4 junctions unless SystemCurveIsFixedFlow is set, and type 1
                        ' junctions whose boundary flow has units and a nonzero value; every other
                        ' junction is selected.
                        If JctObj(EndIndex).NumLegsAtJct > 2 Then       'dont dim a junction with more than 2 legs (interior junctions)
                        ElseIf (JctObj(EndIndex).JctType = 2 Or JctObj(EndIndex).JctType = _
                            4) And Not JctObj(EndIndex).SystemCurveIsFixedFlow Then        'dont dim pressure or Pump nodes
                        ElseIf JctObj(EndIndex).JctType = 1 Then     'dim boundaries differently depending if flow is being specified
                            'follow the Model display code used in GraphicJct.cls >Draw_Boundary_Icon
                            If UnitsExist(JctObj(EndIndex).JBranch.BoundaryFlowUnits) And JctObj(EndIndex).JBranch.BoundaryFlow <> 0 Then
                                'if the boundary has a specified flow then
                                'dont change the color of the pre-selected boundary
                            Else
                                JctObj(EndIndex).Selected = True
                            End If
                        Else
                            JctObj(EndIndex).Selected = True
                        End If
                    End If
                End If

            Loop Until (PreviousEndMarker = 2)
        Next PipeIndex

    End Sub

End Module
