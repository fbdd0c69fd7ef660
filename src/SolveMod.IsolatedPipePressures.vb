' Fills in pressures for runs of unsolved pipes (SolutionStatus 8) on isolated legs. Each run
' takes its level from a solved neighbouring junction or from one pipe's entered reference
' pressure, and pipes that give a second reference for the same run are reported.
' UpdateIsolatedRefPressures walks each listed leg junction by junction, groups consecutive
' status-8 pipes into runs, and passes each run that has a reference to
' SetIsolatedPipeRunPressure. That routine spreads the pressure both ways with hydrostatic and
' junction adjustments and marks pipes and junctions solved. Newly solved junctions can give other
' runs a reference, so the walk repeats until a pass sets nothing; the rest are public enums, a
' structure and small helpers for output rows, cancel reset and outer wall temperature.
Option Compare Text

Imports C1.Win.C1Chart
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module SolveMod
    Public Enum PumpCtrlStateEnum
        PumpCtrlStateNotPump = 0
        PumpCtrlStateNotControlled = 1
        PumpCtrlStateOff = 2                                    'Pump is controlled and off
        PumpCtrlStatePressureNotExceeded = 3
        PumpCtrlStateFlow = 4
        PumpCtrlStatePressureExceeded = 5
        PumpCtrlStatePressureAlways = 6
    End Enum

    Public Structure HistoryInfo
        Dim HType As String
        Dim Flow_Total As Integer
        Dim TH_Total As Integer
        Dim TH_Local As Integer
        Dim P_Total As Integer
        Dim P_Local As Integer
        Dim C_Total As Integer
        Dim C_Local As Integer
        Dim MaxResRel As Single
        Dim MaxPipeRel As Integer
        Dim MaxJctRel As Integer
        Dim MaxResAbs As Single
        Dim MaxPipeAbs As Integer
        Dim MaxJctAbs As Integer
    End Structure

    ''' <summary>
    ''' Members after CP_PRESSURE take consecutive values, so CP_TEMPERATURE is 1 and
    ''' CP_SONIC_VELOCITY is 13; inserting a member shifts every later value.
    ''' </summary>
    Public Enum ChempakConstants
        CP_PRESSURE = 0
        CP_TEMPERATURE
        CP_DENSITY
        CP_ENTHALPY
        CP_ENTROPY
        CP_SPECHEAT_P
        CP_VISCOSITY
        CP_CONDUCTIVITY
        CP_COMP_FACTOR
        CP_MOLWEIGHT
        CP_SPECHEAT_V
        CP_GAMMA
        CP_BULKMODULUS
        CP_SONIC_VELOCITY
    End Enum

    ''' <summary>
    ''' Numbering starts at 1 and climbs by one, so CP_HIGHPRESSURE_ERROR is 4; zero is not a
    ''' member.
    ''' </summary>
    Public Enum ChempakErrorConstants
        CP_LOWTEMPERATURE_ERROR = 1
        CP_HIGHTEMPERATURE_ERROR
        CP_LOWPRESSURE_ERROR
        CP_HIGHPRESSURE_ERROR
    End Enum

    ''' <summary>
    ''' SATURATED is the only negative member, and NO_SPECIAL is zero, which is the value an
    ''' unassigned variable of this type holds.
    ''' </summary>
    Public Enum ChempakSpecialEnum
        SATURATED = -1
        NO_SPECIAL = 0
        HI_TEMP_RANGE = 1
        LO_TEMP_RANGE = 2
        HI_PRES_RANGE = 3
        LO_PRES_RANGE = 4
    End Enum

    ''' <summary>
    ''' For legs IsolatedLegList(1) to IsolatedLegList(NumIsolatedLegs), finds runs of consecutive
    ''' status-8 pipes and picks one reference pressure per run for SetIsolatedPipeRunPressure.
    ''' Extra pipe references in a run are collected and shown in one dialog at the end, which also
    ''' sets SolverError.
    ''' </summary>
    Private Sub UpdateIsolatedRefPressures(NumIsolatedLegs As Integer, ByRef IsolatedLegList() As Integer)
        Dim LookPipeNum As Integer
        Dim LookJctNum As Integer
        Dim DupRefPipe() As Integer
        Dim msg() As String
        Dim PressureUpDown As Integer
        Dim ElementFlagArray() As Integer
        Dim PumpNum As Integer
        Dim ResistNum As Integer
        Dim CurrentPipeIndex As Integer
        Dim CurrentJctIndex As Integer
        Dim NewRefPressure As Double
        Dim NumLines As Integer
        Dim NumColumns As Integer
        Dim NumDupPressures As Integer
        Dim Index As Integer
        Dim SearchAgain As Integer
        Dim PipeIndex As Integer
        Dim FoundElementArray As Integer
        Dim FirstElementArray As Integer
        Dim JunctionPressure As Single
        Dim LastJctIndex As Integer
        Dim FirstRefJctIndex As Integer
        Dim LegIndex As Integer
        Dim Index1 As Integer
        Dim ThisInfoForm As InfoForm

        ReDim ElementFlagArray(NumSolverLegObjs)
        For Index = 1 To NumSolverLegObjs
            ElementFlagArray(Index) = 0
        Next Index

        ' DupRefPipe is only ReDim'd when the first duplicate is found, so it stays unallocated
        ' while NumDupPressures is 0; every loop over it is bounded by that count.
        NumDupPressures = 0
        ' SearchAgain starts nonzero to force the first pass, and any run that gets pressures sets
        ' it to -1. Passes therefore repeat until one sets no run; junctions solved in one pass
        ' can serve as references for other runs in the next.
        SearchAgain = -1
        While SearchAgain <> 0
            SearchAgain = 0
            For PumpNum = 1 To NumIsolatedLegs
                ' PumpNum is only the position in IsolatedLegList; the leg is walked from its
                ' FirstJctIndex along PipeIndex(1), and PipeIndex counts the current pipe's
                ' position in the leg.
                LegIndex = IsolatedLegList(PumpNum)
                CurrentJctIndex = SolverLegObj(LegIndex).FirstJctIndex
                CurrentPipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
                PipeIndex = 1
                LastJctIndex = SolverLegObj(LegIndex).LastJctIndex
                ' A leg that begins at a solved junction (status 0) feeding an unsolved pipe
                ' (status 8) opens a run at position 1 with a reference already held.
                ' FindPipeEndpoint's result for this pipe and junction is passed on as the end
                ' selector.
                If JctObj(CurrentJctIndex).SolutionStatus = 0 And PipeObj(CurrentPipeIndex).SolutionStatus = 8 Then
                    FirstElementArray = 1
                    FoundElementArray = 1
                    PressureUpDown = PipeIndex
                    FirstRefJctIndex = FindPipeEndpoint(CurrentPipeIndex, CurrentJctIndex)
                    If JctObj(CurrentJctIndex).SpecificJunctionType.JctHasPipeValues Then
                        ' With per-pipe values, the HToP term shifts the junction pressure to the
                        ' height where this pipe connects; e.g. 50 plus a factor 0.4 times (10 −
                        ' 4) gives 52.4.
                        NewRefPressure = JctObj(CurrentJctIndex).OutputPressureStag + HToP(CurrentPipeIndex, G, True, False) * (JctObj(CurrentJctIndex).JctElevation(1) - JctObj(CurrentJctIndex).PipeElevationFeet(PipeObj(CurrentPipeIndex).Number))
                    Else
                        NewRefPressure = JctObj(CurrentJctIndex).OutputPressureStag
                    End If
                Else
                    ' Zero in all three means no run is open and no reference is held.
                    FirstElementArray = 0
                    FoundElementArray = 0
                    PressureUpDown = 0
                End If
                Do
                    ' FirstElementArray keeps the leg position of the run's first pipe and
                    ' FoundElementArray its latest, so the run spans those positions.
                    If PipeObj(CurrentPipeIndex).SolutionStatus = 8 Then
                        If FirstElementArray = 0 Then FirstElementArray = PipeIndex
                        FoundElementArray = PipeIndex
                        ' A pipe whose reference pressure has units supplies a reference. Only the
                        ' first such pipe in a run is used: PressureUpDown takes its leg position
                        ' and FirstRefJctIndex its ReferencePressureLocation.
                        If UnitsExist(PipeObj(CurrentPipeIndex).ReferencePressureUnits) Then
                            If PressureUpDown = 0 Then
                                PressureUpDown = PipeIndex
                                If PipeObj(CurrentPipeIndex).ReferencePressureType = 0 Then
                                    ' Type 0 is a head value, converted to feet and then to
                                    ' pressure with the pipe's HToP. Otherwise the value goes
                                    ' through ConvertPressure to psia, with the ambient pressure
                                    ' from GetPAmbientAt for the referenced location passed in.
                                    NewRefPressure = PipeObj(CurrentPipeIndex).ReferencePressure * Convert_To_Feet(PipeObj(CurrentPipeIndex).ReferencePressureUnits) * PipeObj(CurrentPipeIndex).HToP
                                Else
                                    JunctionPressure = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, CurrentPipeIndex, PipeObj(CurrentPipeIndex).ReferencePressureLocation, 0, 0)
                                    NewRefPressure = ConvertPressure(PipeObj(CurrentPipeIndex).ReferencePressure, PipeObj(CurrentPipeIndex).ReferencePressureUnits, "psia", JunctionPressure)
                                End If
                                FirstRefJctIndex = PipeObj(CurrentPipeIndex).ReferencePressureLocation
                            Else
                                ' A later reference in the same run is recorded once in DupRefPipe
                                ' and otherwise ignored.
                                Index1 = 0
                                For Index = 1 To NumDupPressures
                                    If DupRefPipe(Index) = CurrentPipeIndex Then
                                        Index1 = Index
                                        Exit For
                                    End If
                                Next Index
                                If Index1 = 0 Then
                                    NumDupPressures = NumDupPressures + 1
                                    ReDim Preserve DupRefPipe(NumDupPressures)
                                    DupRefPipe(NumDupPressures) = CurrentPipeIndex
                                End If
                            End If
                        End If
                    Else
                        ' A pipe not at status 8 closes any open run. The run is set only if it
                        ' found a reference; otherwise its pipes stay at status 8 for a later
                        ' pass.
                        If FirstElementArray > 0 Then
                            If PressureUpDown > 0 Then
                                SetIsolatedPipeRunPressure(NewRefPressure, LegIndex, PressureUpDown, FirstRefJctIndex, FirstElementArray, FoundElementArray)
                                SearchAgain = -1
                            End If
                            FirstElementArray = 0
                            FoundElementArray = 0
                            PressureUpDown = 0
                        End If
                    End If
                    ' The junction past the current pipe decides whether the run continues; if
                    ' flow cannot pass it, the run ends there whether or not the next pipe is
                    ' unsolved.
                    LookJctNum = PipeObj(CurrentPipeIndex).GetOtherJctIndex(CurrentJctIndex)
                    If CanFlowGoThroughJct(LookJctNum) = False Then
                        If PressureUpDown > 0 Then
                            SetIsolatedPipeRunPressure(NewRefPressure, LegIndex, PressureUpDown, FirstRefJctIndex, FirstElementArray, FoundElementArray)
                            SearchAgain = -1
                        End If
                        FirstElementArray = 0
                        FoundElementArray = 0
                        PressureUpDown = 0
                    Else
                        If FirstElementArray > 0 Then
                            LookPipeNum = 0
                            ' The far junction counts as a known reference when fully solved, when
                            ' at status 10 and reached through its first pipe, or when at status 9
                            ' and reached through its second.
                            If JctObj(LookJctNum).SolutionStatus = 0 Then
                                LookPipeNum = -1
                            ElseIf JctObj(LookJctNum).SolutionStatus = 10 And JctObj(LookJctNum).PipeIndex(1) = CurrentPipeIndex Then
                                LookPipeNum = -1
                            ElseIf JctObj(LookJctNum).SolutionStatus = 9 And JctObj(LookJctNum).PipeIndex(2) = CurrentPipeIndex Then
                                LookPipeNum = -1
                            End If
                            If LookPipeNum <> 0 Then
                                ' If the run already holds a pipe reference when it meets a known
                                ' junction, that pipe's value is recorded as a duplicate. The
                                ' junction pressure is used, and the run is set from the current
                                ' pipe's end at that junction.
                                If PressureUpDown > 0 Then
                                    Index1 = 0
                                    ResistNum = SolverLegObj(LegIndex).PipeIndex(PressureUpDown)
                                    For Index = 1 To NumDupPressures
                                        If DupRefPipe(Index) = ResistNum Then
                                            Index1 = Index
                                            Exit For
                                        End If
                                    Next Index
                                    If Index1 = 0 Then
                                        NumDupPressures = NumDupPressures + 1
                                        ReDim Preserve DupRefPipe(NumDupPressures)
                                        DupRefPipe(NumDupPressures) = ResistNum
                                    End If
                                End If
                                PressureUpDown = PipeIndex
                                FirstRefJctIndex = FindPipeEndpoint(CurrentPipeIndex, LookJctNum)
                                If JctObj(LookJctNum).SpecificJunctionType.JctHasPipeValues Then
                                    NewRefPressure = JctObj(LookJctNum).OutputPressureStag + HToP(CurrentPipeIndex, G, True, False) * (JctObj(LookJctNum).JctElevation(1) - JctObj(LookJctNum).PipeElevationFeet(PipeObj(CurrentPipeIndex).Number))
                                Else
                                    NewRefPressure = JctObj(LookJctNum).OutputPressureStag
                                End If
                                ' The run is set and cleared here, so pipes past this junction
                                ' start a fresh run.
                                SetIsolatedPipeRunPressure(NewRefPressure, LegIndex, PressureUpDown, FirstRefJctIndex, FirstElementArray, FoundElementArray)
                                SearchAgain = -1
                                FirstElementArray = 0
                                FoundElementArray = 0
                                PressureUpDown = 0
                            End If
                        End If
                    End If
                    CurrentJctIndex = LookJctNum
                    ' A two-pipe junction leads to its other pipe. At a junction with more pipes,
                    ' the walk takes the first other pipe whose PipeInWhichLeg is this leg; if
                    ' none matches, CurrentPipeIndex is zero and the walk ends.
                    If LookJctNum <> LastJctIndex Then
                        If JctObj(LookJctNum).NumberOfPipes = 2 Then
                            If JctObj(LookJctNum).PipeIndex(1) = CurrentPipeIndex Then
                                CurrentPipeIndex = JctObj(LookJctNum).PipeIndex(2)
                            Else
                                CurrentPipeIndex = JctObj(LookJctNum).PipeIndex(1)
                            End If
                        Else
                            ResistNum = CurrentPipeIndex
                            CurrentPipeIndex = 0
                            With JctObj(LookJctNum)
                                For Index = 1 To .NumberOfPipes
                                    If .PipeIndex(Index) <> ResistNum Then
                                        If PipeObj(.PipeIndex(Index)).PipeInWhichLeg = LegIndex Then
                                            CurrentPipeIndex = .PipeIndex(Index)
                                            Exit For
                                        End If
                                    End If
                                Next Index
                            End With
                        End If
                    Else
                        ' Reaching the leg's last junction closes and sets any run that holds a
                        ' reference.
                        If PressureUpDown > 0 Then
                            SetIsolatedPipeRunPressure(NewRefPressure, LegIndex, PressureUpDown, FirstRefJctIndex, FirstElementArray, FoundElementArray)
                            SearchAgain = -1
                            FirstElementArray = 0
                            FoundElementArray = 0
                            PressureUpDown = 0
                        End If
                    End If
                    PipeIndex = PipeIndex + 1
                Loop Until LookJctNum = LastJctIndex Or CurrentPipeIndex = 0
            Next PumpNum
        End While

        If NumDupPressures > 0 Then
            NumColumns = 3
            NumLines = 2
            ReDim msg(NumDupPressures + NumColumns + NumLines)
            msg(1) = "Only one pressure may be specified in a stagnant region."
            msg(2) = "The following pipe(s) specify duplicate stagnant region pressures and will be ignored:"
            msg(3) = ""
            For Index = 1 To NumDupPressures
                ' ReferencePressureLocation 1 is labelled upstream and any other value downstream.
                If PipeObj(DupRefPipe(Index)).ReferencePressureLocation = 1 Then
                    msg(Index + NumColumns) = PipeObj(DupRefPipe(Index)).NumberAndName(True, 3, True) + " - Pressure specified = " + CStr(PipeObj(DupRefPipe(Index)).ReferencePressure) + " " + PipeObj(DupRefPipe(Index)).ReferencePressureUnits + " (upstream)"
                Else
                    msg(Index + NumColumns) = PipeObj(DupRefPipe(Index)).NumberAndName(True, 3, True) + " - Pressure specified = " + CStr(PipeObj(DupRefPipe(Index)).ReferencePressure) + " " + PipeObj(DupRefPipe(Index)).ReferencePressureUnits + " (downstream)"
                End If
            Next Index
            msg(NumDupPressures + NumColumns + 1) = ""
            msg(NumDupPressures + NumColumns + 2) = "Please remove the duplicate stagnant region pressure(s) from the respective pipe(s)."
            ThisInfoForm = New InfoForm
            With ThisInfoForm
                .Text = "Duplicate Stagnant Region Pressures"
                .LBL_Header.Text = ""
                .ShowDataWithArray(0, 0, msg, NumDupPressures + NumColumns + NumLines, True, True)
            End With
            ' The dialog is modal, so SolverError is set only after the user closes it.
            ThisInfoForm.ShowDialog()
            SolverError = SolverErrorEnum.DUPLICATE_REF_PRESSURES
        End If
    End Sub

    ''' <summary>
    ''' Sets pressures on leg positions StartPipeRun to EndPipeRun from one known value. The third
    ''' argument is the leg position of the pipe holding it; the fourth picks its end, where 1 means
    ''' the end first in leg order. Pass 1 walks back to StartPipeRun and pass 2 forward to
    ''' EndPipeRun, each from the known pipe, and every pipe in the range ends at SolutionStatus 0.
    ''' </summary>
    Private Sub SetIsolatedPipeRunPressure(SetPressure As Double, LegIndex As Integer, PressureInPipeSeqNum As Integer, PressureUpDown As Integer, StartPipeRun As Integer, EndPipeRun As Integer)
        Dim JctIndex As Integer
        Dim Index As Integer
        Dim PressureInPipeSeqNumLoc As Integer
        Dim LegPipeNum As Integer
        Dim SetPressureLoc As Double
        Dim PressureUpDownLoc As Integer,
            FirstI As Integer,
            SecondI As Integer

        For Index = 1 To 2
            PressureInPipeSeqNumLoc = PressureInPipeSeqNum
            SetPressureLoc = SetPressure
            PressureUpDownLoc = PressureUpDown
            Do
                LegPipeNum = SolverLegObj(LegIndex).PipeIndex(PressureInPipeSeqNumLoc)
                ' The sign of PipeIndexSigned tells whether the pipe's own end 1 faces the leg
                ' start; FirstI always names the end toward the leg start and SecondI the end
                ' toward its finish.
                If SolverLegObj(LegIndex).PipeIndexSigned(PressureInPipeSeqNumLoc) > 0 Then
                    FirstI = 1
                    SecondI = 2
                Else
                    FirstI = 2
                    SecondI = 1
                End If
                ' Going back, the junction handled is at the pipe's start-facing end; going
                ' forward, at its finish-facing end.
                If Index = 1 Then
                    JctIndex = PipeObj(LegPipeNum).JctIndexAtPipeEnd(FirstI)
                Else
                    JctIndex = PipeObj(LegPipeNum).JctIndexAtPipeEnd(SecondI)
                End If
                ' The known pipe was already set on the first pass, so the second pass only
                ' handles its junction.
                If Index = 2 And PressureInPipeSeqNumLoc = PressureInPipeSeqNum Then
                    '-- Skip duplicate pipe setting
                ElseIf PressureUpDownLoc = 1 Then
                    PipeObj(LegPipeNum).OutputPressureStag(FirstI) = SetPressureLoc
                    PipeObj(LegPipeNum).OutputPressureStag(SecondI) = SetPressureLoc + HToP(LegPipeNum, G, True, True) * (PipeObj(LegPipeNum).PipeElevationFeet(FirstI) - PipeObj(LegPipeNum).PipeElevationFeet(SecondI))
                    PipeObj(LegPipeNum).SolutionStatus = 0
                Else
                    ' Reverse case: the known value sits at the finish-facing end, and the
                    ' start-facing end subtracts the same term.
                    PipeObj(LegPipeNum).OutputPressureStag(FirstI) = SetPressureLoc - HToP(LegPipeNum, G, True, True) * (PipeObj(LegPipeNum).PipeElevationFeet(FirstI) - PipeObj(LegPipeNum).PipeElevationFeet(SecondI))
                    PipeObj(LegPipeNum).OutputPressureStag(SecondI) = SetPressureLoc
                    PipeObj(LegPipeNum).SolutionStatus = 0
                End If
                If Index = 1 Then
                    ' The junction at the run's first pipe borders the run, so only its status and
                    ' pressure are set and nothing is carried further.
                    If PressureInPipeSeqNumLoc = StartPipeRun Then
                        ' Status 9 becomes fully solved. An unsolved two-pipe junction that flow
                        ' cannot pass becomes 9 when this pipe is its first pipe and 10 otherwise;
                        ' any other status becomes 0.
                        If JctObj(JctIndex).SolutionStatus = 9 Then
                            JctObj(JctIndex).SolutionStatus = 0
                        ElseIf JctObj(JctIndex).SolutionStatus = 8 And JctObj(JctIndex).NumberOfPipes = 2 Then
                            If CanFlowGoThroughJct(JctIndex) Then
                                JctObj(JctIndex).SolutionStatus = 0
                            Else
                                If JctObj(JctIndex).PipeIndex(1) = LegPipeNum Then
                                    JctObj(JctIndex).SolutionStatus = 9
                                Else
                                    JctObj(JctIndex).SolutionStatus = 10
                                End If
                            End If
                        Else
                            JctObj(JctIndex).SolutionStatus = 0
                        End If

                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(FirstI) + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(LegPipeNum).Number) - JctObj(JctIndex).JctElevation(1))
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(FirstI)
                        End If
                    Else
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(FirstI) + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(LegPipeNum).Number) - JctObj(JctIndex).JctElevation(1))
                            ' Interior junction: its pressure is carried into the previous pipe
                            ' and shifted to that pipe's connection height when the junction holds
                            ' per-pipe values. PressureUpDownLoc 2 then places it at that pipe's
                            ' finish-facing end.
                            SetPressureLoc = JctObj(JctIndex).OutputPressureStag
                            If PressureInPipeSeqNumLoc - 1 >= StartPipeRun Then
                                SetPressureLoc = SetPressureLoc + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).PipeElevationFeet(PipeObj(SolverLegObj(LegIndex).PipeIndex(PressureInPipeSeqNumLoc - 1)).Number))
                            End If
                        ElseIf JctObj(JctIndex).PipeIndex(2) = LegPipeNum And JctObj(JctIndex).NumberOfPipes = 2 Then
                            ' Entered from its second pipe while going back, a two-pipe junction
                            ' takes DP_JctHydro off. Across such a junction the second pipe's side
                            ' therefore stays DP_JctHydro above the first's, as in the forward
                            ' case.
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(FirstI) - DP_JctHydro(JctIndex)
                            SetPressureLoc = JctObj(JctIndex).OutputPressureStag
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(FirstI) + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(LegPipeNum).Number) - JctObj(JctIndex).JctElevation(1))
                            SetPressureLoc = JctObj(JctIndex).OutputPressureStag
                        End If
                        JctObj(JctIndex).SolutionStatus = 0
                        PressureUpDownLoc = 2
                    End If
                Else
                    ' Same boundary handling at the run's last pipe, where status 10 is the one
                    ' that becomes fully solved.
                    If PressureInPipeSeqNumLoc = EndPipeRun Then
                        If JctObj(JctIndex).SolutionStatus = 10 Then
                            JctObj(JctIndex).SolutionStatus = 0
                        ElseIf JctObj(JctIndex).SolutionStatus = 8 And JctObj(JctIndex).NumberOfPipes = 2 Then
                            If CanFlowGoThroughJct(JctIndex) Then
                                JctObj(JctIndex).SolutionStatus = 0
                            Else
                                If JctObj(JctIndex).PipeIndex(1) = LegPipeNum Then
                                    JctObj(JctIndex).SolutionStatus = 9
                                Else
                                    JctObj(JctIndex).SolutionStatus = 10
                                End If
                            End If
                        Else
                            JctObj(JctIndex).SolutionStatus = 0
                        End If
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(SecondI) + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(LegPipeNum).Number) - JctObj(JctIndex).JctElevation(1))
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(SecondI)
                        End If
                    Else
                        If JctObj(JctIndex).SpecificJunctionType.JctHasPipeValues Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(SecondI) + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(LegPipeNum).Number) - JctObj(JctIndex).JctElevation(1))
                            SetPressureLoc = JctObj(JctIndex).OutputPressureStag
                            ' The forward carry is shifted to the next pipe's connection height
                            ' when per-pipe values exist.
                            If PressureInPipeSeqNumLoc + 1 <= EndPipeRun Then
                                SetPressureLoc = SetPressureLoc + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).PipeElevationFeet(PipeObj(SolverLegObj(LegIndex).PipeIndex(PressureInPipeSeqNumLoc + 1)).Number))
                            End If
                        ElseIf JctObj(JctIndex).PipeIndex(1) = LegPipeNum And JctObj(JctIndex).NumberOfPipes = 2 Then
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(SecondI)
                            SetPressureLoc = JctObj(JctIndex).OutputPressureStag + DP_JctHydro(JctIndex)
                        Else
                            JctObj(JctIndex).OutputPressureStag = PipeObj(LegPipeNum).OutputPressureStag(SecondI) + HToP(LegPipeNum, G, True, False) * (JctObj(JctIndex).PipeElevationFeet(PipeObj(LegPipeNum).Number) - JctObj(JctIndex).JctElevation(1))
                            SetPressureLoc = JctObj(JctIndex).OutputPressureStag + DP_JctHydro(JctIndex)
                        End If
                        JctObj(JctIndex).SolutionStatus = 0
                        PressureUpDownLoc = 1
                    End If
                End If
                ' One leg position per step, stopping once past either end of the range, so a
                ' single-pipe run handles just its two boundary junctions.
                If Index = 1 Then
                    PressureInPipeSeqNumLoc = PressureInPipeSeqNumLoc - 1
                Else
                    PressureInPipeSeqNumLoc = PressureInPipeSeqNumLoc + 1
                End If
            Loop Until PressureInPipeSeqNumLoc < StartPipeRun Or PressureInPipeSeqNumLoc > EndPipeRun
        Next Index
    End Sub

    ''' <summary>
    ''' Scans MSSlurryOutput rows 1 to NumItems for the first whose object index and scenario both
    ''' match; 0 means no match or an object type other than slurry output.
    ''' </summary>
    Private Function GetOutputRowForObjIndex(ObjType As objtypesEnum, ObjIndex As Integer, SceanrioIndex As Integer) As Integer
        Dim MSIndex As Integer

        GetOutputRowForObjIndex = 0
        Select Case ObjType
            Case objtypesEnum.objtypeSlurryOutput
                With MSSlurryOutput
                    For MSIndex = 1 To .NumItems
                        If .CurrentScenarioObjIndex(MSIndex) = ObjIndex Then
                            If .ScenIndex(MSIndex) = SceanrioIndex Then
                                GetOutputRowForObjIndex = MSIndex
                                Exit For
                            End If
                        End If
                    Next MSIndex
                End With
        End Select
    End Function

    Private Sub AutoVaryValveUpdate(LocalAutoVaryCurrentCycleTime_ms As Single)
    End Sub

    Private Sub AutoVaryValveSetup(JctIndex As Integer)
    End Sub

    Private Sub AutoVaryValveFinish()
    End Sub

    Private Sub AutoVaryWriteOutput(JctIndex As Integer, ThisIsThePrimaryValve As Boolean)

    End Sub

    ''' <summary>
    ''' The result defaults to False, so it is True only when OutputData reports output.
    ''' </summary>
    Public Function IsCurrentScenarioOutputDisplayed() As Boolean
        If OutputData.IsThereOutput Then IsCurrentScenarioOutputDisplayed = True
    End Function

    ''' <summary>
    ''' ClearModelStatus(True) runs before SetModelStatus; in the cancel debug mode, Err.Description
    ''' is logged after each call.
    ''' </summary>
    Public Sub ResetModelToOnCancel()
        ClearModelStatus(True)
        GraphicsChange = True
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("ClearModelStatus Error = " & Err.Description, 0, "", 1, 0, False)
        SetModelStatus(False, False, True)
        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then WriteDebugLineToFile("SetModelStatus Error = " & Err.Description, 0, "", 1, 0, False)
    End Sub

    Public Sub GetPipeHTResultStrings(ByRef PipeIndex As Integer, ByRef NumInsulations As Integer, ByRef InletText() As String, ByRef OutletText() As String, ByRef TAmb As String, ByRef LocalTemperatureUnits As String, NumPipeParams As Integer, PipeParams() As Integer, PipeParamUnits() As String, ByRef PipeParamValue() As Double)
    End Sub

    ''' <summary>
    ''' Location 2 reads the last wall section; any other value reads section 0.
    ''' </summary>
    Private Function GetOuterSurfaceTemp(PipeIndex As Integer, Location As Integer) As Single
        Dim ThisTemp As Single, Section As Integer
        If Location = 2 Then Section = PipeObj(PipeIndex).PipeWallHT.NumSections Else Section = 0
        ThisTemp = -1
        ' Layers are checked from the outside in, and a layer's temperature is used when its
        ' HTResistanceOrder entry exceeds the one before it. With entries 2, 3, 3, 3 at positions
        ' 2-5, positions 5 and 4 fail and Temp(3, Section) is returned. A result below zero counts
        ' as not found, so a stored negative temperature also falls through.
        If PipeObj(PipeIndex).HTResistanceOrder(5) > PipeObj(PipeIndex).HTResistanceOrder(4) Then ThisTemp = PipeObj(PipeIndex).PipeWallHT.Temp(PipeObj(PipeIndex).HTResistanceOrder(5), Section)
        If ThisTemp < 0 And PipeObj(PipeIndex).HTResistanceOrder(4) > PipeObj(PipeIndex).HTResistanceOrder(3) Then ThisTemp = PipeObj(PipeIndex).PipeWallHT.Temp(PipeObj(PipeIndex).HTResistanceOrder(4), Section)
        If ThisTemp < 0 And PipeObj(PipeIndex).HTResistanceOrder(3) > PipeObj(PipeIndex).HTResistanceOrder(2) Then ThisTemp = PipeObj(PipeIndex).PipeWallHT.Temp(PipeObj(PipeIndex).HTResistanceOrder(3), Section)
        ' When no higher layer qualified, the temperature at order entry 2 is returned.
        If ThisTemp < 0 Then ThisTemp = PipeObj(PipeIndex).PipeWallHT.Temp(PipeObj(PipeIndex).HTResistanceOrder(2), Section)
        GetOuterSurfaceTemp = ThisTemp
    End Function

    Private Function JctIsInertialCheckValve(JctIndex As Integer) As Boolean
        JctIsInertialCheckValve = False
    End Function

End Module
