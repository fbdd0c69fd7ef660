' Decides how solver legs and their pipes and junctions are classed: closed, set, dependent or
' variable. It also computes a suction-side pressure term for pressure-control pumps.
' CloseLegByUser spreads a closure tag and its status code from a leg's first pipe along the leg,
' marking pipes and junctions until it meets a junction that still joins open flow elsewhere.
' DetermineLegsNew calls SetupSolverLegObjects; DetermineLegStatus then walks each leg from its
' first junction to set LegType and stamp SolutionStatus on its pipes and junctions. All of them
' share the SolverLegObj, PipeObj and JctObj arrays, so the PipeClosedBy tags written by
' CloseLegByUser decide which legs a later DetermineLegStatus treats as closed. Option Compare
' Text makes string comparisons in this file case-insensitive.
Option Compare Text

Partial Module SolveMod

    ''' <summary>
    ''' Walks the pipes of leg LegIndex in stored order, giving each pipe the status from
    ''' GetStatusFromClosedBy and the tag itself, and visits each junction reached. A junction whose
    ''' type rule shows it still ties into other open flow halts the walk; otherwise it takes the
    ''' same status and a tag. StoppedInLeg returns -1 only when the halt is at a far-end junction.
    ''' The pipes must be listed end to end starting at FirstJctIndex, because each pipe's next
    ''' junction is found from the one reached before it.
    ''' </summary>
    Private Sub CloseLegByUser(ByRef LegIndex As Integer, ByRef ClosedByTag As String, ByRef StoppedInLeg As Integer)
        'This subroutine takes care of closing of junctions, as required by CLOSE CONTROL VALVE
        Dim PipeIndex As Integer
        ' 0 before any junction is visited, 1 while the leg's first junction is handled, and 2 for
        ' every junction reached by crossing a pipe. The Do loop ends only at 2, so the first pipe
        ' runs twice (both its ends) and each later pipe once (its far end).
        Dim WalkDirection As Integer
        ' -1 lets the closure pass into NextJct and 0 halts it there; NextJct = 0, meaning no
        ' junction at that end, also counts as a halt.
        Dim ContinueWalk As Integer
        Dim NextJct As Integer
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAE087098"'
        Dim ClosedBy As String
        Dim Status As Integer
        Dim J As Integer
        Dim JLeg As Integer
        Dim JPipe As Integer
        ' Counts the pipes at NextJct that are psComputedFlowPipe and lie outside this leg, i.e.
        ' other open paths still meeting there; it is recomputed for each junction type that needs
        ' it.
        Dim NumOpens As Integer
        Dim ReliefType As Integer
        ' Tag for NextJct built by BuildClosedByTags; it is cleared at every junction so the leg's
        ' own ClosedBy is used unless a tag is built.
        Dim NewClosedByTag As String
        Dim ModelStatus As Integer
        WalkDirection = 0
        ' Cleared so the caller sees 0 unless a far-end halt sets -1.
        StoppedInLeg = 0
        ClosedBy = ClosedByTag

        PipeIndex = SolverLegObj(LegIndex).PipeIndex(1)
        PipeObj(PipeIndex).PipeClosedBy = ClosedBy
        ' Status code applied to every pipe and junction the closure reaches, except fixed-flow
        ' pipes, which keep their ModelStatus.
        Status = GetStatusFromClosedBy(ClosedBy)

        'Loop through pipes until a junction that has a connecting pipe not in this leg is encountered
        For J = 1 To SolverLegObj(LegIndex).NumPipes
            PipeIndex = SolverLegObj(LegIndex).PipeIndex(J)
            ' Fixed-flow pipes keep their own ModelStatus but still receive the closure tag just
            ' below.
            If PipeObj(PipeIndex).ModelStatus <> PipeStatusEnum.psFixedFlowPipe Then
                PipeObj(PipeIndex).ModelStatus = Status
            End If
            PipeObj(PipeIndex).PipeClosedBy = ClosedBy
            Do
                'Determine which jct to go to next
                If WalkDirection = 0 Then
                    WalkDirection = 1
                    ' First pass: start at the leg's first junction before crossing the pipe.
                    NextJct = SolverLegObj(LegIndex).FirstJctIndex
                Else
                    ' Crossing the pipe: the end that is not the junction just visited becomes
                    ' next. Example: upstream 4, downstream 7, coming from 4 gives 7; coming from
                    ' 7, or from any other index, gives 4.
                    If PipeObj(PipeIndex).UpstreamJctIndex = NextJct Then
                        WalkDirection = 2
                        NextJct = PipeObj(PipeIndex).DownstreamJctIndex
                    Else
                        WalkDirection = 2
                        NextJct = PipeObj(PipeIndex).UpstreamJctIndex
                    End If
                End If
                NewClosedByTag = ""
                ' With no junction at this end the spread stops; at a far end this ends the
                ' routine with StoppedInLeg = -1.
                If NextJct = 0 Then
                    ContinueWalk = 0
                Else
                    ContinueWalk = -1
                    ' Plain junction: halt when it has more than two pipes and two or more open
                    ' pipes from other legs, or when it carries boundary flow and any open pipe
                    ' from another leg. Example: four pipes with two others open halts; four pipes
                    ' with one other open and no boundary flow walks on, and BuildClosedByTags may
                    ' supply a tag.
                    If JctObj(NextJct).JctType = JctTypeEnum.jctTypeJunction Then
                        NumOpens = 0
                        For JLeg = 1 To JctObj(NextJct).NumberOfPipes
                            'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(, ). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            JPipe = JUNCTION.GetNthPipeIndex(NextJct, JLeg)
                            ' Pipe indices of 0 or below from GetNthPipeIndex are skipped and not
                            ' counted.
                            If JPipe > 0 Then
                                If PipeObj(JPipe).ModelStatus = PipeStatusEnum.psComputedFlowPipe And PipeObj(JPipe).PipeInWhichLeg <> LegIndex Then
                                    NumOpens = NumOpens + 1
                                End If
                            End If
                        Next
                        If (JctObj(NextJct).NumberOfPipes > 2) And (NumOpens > 1) Then
                            ContinueWalk = 0
                        ElseIf JctObj(NextJct).JBranch.IsThereBoundaryFlow And (NumOpens > 0) Then
                            ContinueWalk = 0
                        ElseIf JctObj(NextJct).NumberOfPipes > 2 Then
                            BuildClosedByTags(NextJct, LegIndex, NewClosedByTag, ReliefType)
                        End If
                    ElseIf IsBranchType(NextJct) Then
                        NumOpens = 0
                        For JLeg = 1 To JctObj(NextJct).NumberOfPipes
                            'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            JPipe = JUNCTION.GetNthPipeIndex(NextJct, JLeg)
                            If JPipe > 0 Then
                                If PipeObj(JPipe).ModelStatus = PipeStatusEnum.psComputedFlowPipe And PipeObj(JPipe).PipeInWhichLeg <> LegIndex Then
                                    NumOpens = NumOpens + 1
                                End If
                            End If
                        Next
                        If (JctObj(NextJct).NumberOfPipes > 2) And (NumOpens > 1) Then
                            ContinueWalk = 0
                        ElseIf JctObj(NextJct).NumberOfPipes > 2 Then
                            BuildClosedByTags(NextJct, LegIndex, NewClosedByTag, ReliefType)
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypeEnum.jctTypeCV Then
                        If JctObj(NextJct).NumberOfPipes > 1 Then
                            ContinueWalk = 0
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypeEnum.jctTypeGV Then
                        If JctObj(NextJct).NumberOfPipes > 1 Then
                            ContinueWalk = 0
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypeEnum.jctTypePIPECrossing Then
                        If JctObj(NextJct).IsReferencePressure() = True Then
                            If JctObj(NextJct).NumberOfPipes > 1 Then
                                ContinueWalk = 0
                            End If
                        End If
                    ElseIf (JctObj(NextJct).JctType = JctTypeEnum.jctTypePressureReducing) Or _
                        (JctObj(NextJct).JctType = JctTypeEnum.jctTypePressureSustaining) Then
                        'Go through normal junction logic
                        NumOpens = 0
                        For JLeg = 1 To JctObj(NextJct).NumberOfPipes
                            'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            JPipe = JUNCTION.GetNthPipeIndex(NextJct, JLeg)
                            If JPipe > 0 Then
                                If PipeObj(JPipe).ModelStatus = PipeStatusEnum.psComputedFlowPipe And PipeObj(JPipe).PipeInWhichLeg <> LegIndex Then
                                    NumOpens = NumOpens + 1
                                End If
                            End If
                        Next
                        ' Pressure-reducing and pressure-sustaining types ignore the pipe count.
                        ' Two or more open pipes from other legs halt the walk; otherwise
                        ' BuildClosedByTags is always tried.
                        If NumOpens > 1 Then
                            ContinueWalk = 0
                        Else
                            BuildClosedByTags(NextJct, LegIndex, NewClosedByTag, ReliefType)
                        End If
                    ElseIf (JctObj(NextJct).JctType = JctTypeEnum.jctTypePump) Or _
                        (JctObj(NextJct).JctType = JctTypeEnum.jctTypeVSD) Then
                        NumOpens = 0
                        For JLeg = 1 To JctObj(NextJct).NumberOfPipes
                            'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            JPipe = JUNCTION.GetNthPipeIndex(NextJct, JLeg)
                            If JPipe > 0 Then
                                If PipeObj(JPipe).ModelStatus = PipeStatusEnum.psComputedFlowPipe And PipeObj(JPipe).PipeInWhichLeg <> LegIndex Then
                                    NumOpens = NumOpens + 1
                                End If
                            End If
                        Next
                        ' Pumps and VSDs halt when they have more than one pipe and two or more
                        ' open pipes from other legs; otherwise BuildClosedByTags is tried.
                        If (JctObj(NextJct).NumberOfPipes > 1) And (NumOpens > 1) Then
                            ContinueWalk = 0
                        Else
                            BuildClosedByTags(NextJct, LegIndex, NewClosedByTag, ReliefType)
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypePRV Then
                        ' A PRV already in PRVCloseJct halts the walk and takes this closure's
                        ' tag. Any other PRV halts unless it is the close-valve simulation type,
                        ' is AlwaysControl, or its state is inadequate; any one of those lets the
                        ' closure pass.
                        If JctObj(NextJct).ModelStatus = ModelStatusEnum.PRVCloseJct Then
                            'This PRV switched closed already
                            'Walking back into a closed PRV must be because PRV left closed in specified status
                            ContinueWalk = 0
                            JctObj(NextJct).JctClosedBy = ClosedBy
                        Else
                            If JctObj(NextJct).JControlValve.ValveType <> PRVSimulationEnum.pfvCloseValvePRV And JctObj(NextJct).JControlValve.AlwaysControl = False Then
                                If JctObj(NextJct).GetJctState <> jctstatusEnum.jctstatusInadequate Then
                                    ContinueWalk = 0
                                End If
                            End If
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypePSV Then
                        ' Only a PSV already in psvCLOSEVALVE halts, and it takes the tag; an open
                        ' PSV takes the closure status and tag like an ordinary node.
                        If JctObj(NextJct).ModelStatus = PSVStatusEnum.psvCLOSEVALVE Then
                            'This PSV already switched closed
                            'Walking back into a closed PSV must be because PSV left closed in specified status
                            ContinueWalk = 0
                            JctObj(NextJct).JctClosedBy = ClosedBy
                        Else
                            'PSV left open in specified status
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypeFCV Then
                        ' Flow control valves follow the pressure-reducing rule: two or more open
                        ' pipes from other legs halt, otherwise BuildClosedByTags is tried.
                        NumOpens = 0
                        For JLeg = 1 To JctObj(NextJct).NumberOfPipes
                            'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            JPipe = JUNCTION.GetNthPipeIndex(NextJct, JLeg)
                            If JPipe > 0 Then
                                If PipeObj(JPipe).ModelStatus = PipeStatusEnum.psComputedFlowPipe And PipeObj(JPipe).PipeInWhichLeg <> LegIndex Then
                                    NumOpens = NumOpens + 1
                                End If
                            End If
                        Next
                        If NumOpens > 1 Then
                            ContinueWalk = 0
                        Else
                            BuildClosedByTags(NextJct, LegIndex, NewClosedByTag, ReliefType)
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypeTank Then
                        ' Only a closed tank halts, and it takes the tag; an open tank receives
                        ' the closure status below.
                        If (JctObj(NextJct).ModelStatus = TypeStatusEnum.tsTankClosed) Then
                            ContinueWalk = 0
                            JctObj(NextJct).JctClosedBy = ClosedBy
                        End If
                    ElseIf JctObj(NextJct).JctType = JctTypeGPV Then
                        ' A GPV halts when it has more than one pipe and two or more open pipes
                        ' elsewhere. It also halts when it is already GPVCloseJct,
                        ' SpecialConditionSolver is 0 and any open pipe from another leg meets it.
                        ' Otherwise a multi-pipe GPV may get a built tag.
                        NumOpens = 0
                        For JLeg = 1 To JctObj(NextJct).NumberOfPipes
                            'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            JPipe = JUNCTION.GetNthPipeIndex(NextJct, JLeg)
                            If JPipe > 0 Then
                                If PipeObj(JPipe).ModelStatus = PipeStatusEnum.psComputedFlowPipe And PipeObj(JPipe).PipeInWhichLeg <> LegIndex Then
                                    NumOpens = NumOpens + 1
                                End If
                            End If
                        Next
                        If (JctObj(NextJct).NumberOfPipes > 1) And (NumOpens > 1) Then
                            ContinueWalk = 0
                        ElseIf (JctObj(NextJct).ModelStatus = ModelStatusEnum.GPVCloseJct) And (NumOpens > 0) And (JctObj(NextJct).SpecialConditionSolver = 0) Then
                            ContinueWalk = 0
                        ElseIf JctObj(NextJct).NumberOfPipes > 1 Then
                            BuildClosedByTags(NextJct, LegIndex, NewClosedByTag, ReliefType)
                        End If
                    End If
                End If
                ' Junction types not matched above keep ContinueWalk = -1 and always take the
                ' closure.
                If ContinueWalk <> 0 Then
                    'Set status at NextJct
                    ModelStatus = JctObj(NextJct).ModelStatus
                    ' A junction already in JctCloseJct, JctGPVCloseJct or PRVCloseJct keeps that
                    ' status; only its tag is updated.
                    If ModelStatus <> ModelStatusEnum.JctCloseJct Then
                        If ModelStatus <> ModelStatusEnum.JctGPVCloseJct Then
                            If ModelStatus <> ModelStatusEnum.PRVCloseJct Then JctObj(NextJct).ModelStatus = Status
                        End If
                    End If

                    ' A tag built for this junction takes precedence over the leg's own tag.
                    If Len(NewClosedByTag) > 0 Then
                        JctObj(NextJct).JctClosedBy = NewClosedByTag
                    Else
                        JctObj(NextJct).JctClosedBy = ClosedBy
                    End If
                Else
                    ' A halt at the leg's first junction is passed over, so the first pipe's far
                    ' end is still visited. A far-end halt ends the routine and leaves later pipes
                    ' untouched. Example: pipes P1, P2, P3 on junctions A-B-C-D from A; a halt at
                    ' C exits while handling P2, so P2 is closed and P3 is not.
                    If WalkDirection = 2 Then
                        StoppedInLeg = -1
                        Exit Sub
                    End If
                End If
            Loop Until WalkDirection = 2
        Next J

    End Sub

    ''' <summary>
    ''' Optionally posts a progress line to the iterate form and then calls SetupSolverLegObjects,
    ''' passing IncludeClosed through.
    ''' </summary>
    Public Sub DetermineLegsNew(ByRef IncludeClosed As Boolean, Optional ByRef ShowFormIterateMessages As Boolean = False)
        Dim Message As String
        Dim NumLegs As Integer
        If ShowFormIterateMessages = True Then
            Message = "Determining connectivity..."
            Solver3.AddMessageToIterateForm(Message)
            ' Moving TopIndex to the last item keeps the newest message in view.
            FORMIterate.LST_Message.TopIndex = FORMIterate.LST_Message.Items.Count - 1
            ' DoEvents lets the form repaint before the setup work that follows runs on the same
            ' thread.
            System.Windows.Forms.Application.DoEvents()
        End If

        Call SetupSolverLegObjects(IncludeClosed)
        NumLegs = NumSolverLegObjs
        If NumLegs < 1 Then
            NumLegs = 1
        End If
    End Sub

    ''' <summary>
    ''' For each leg, chooses a LegType from its end junctions and from every junction along it. It
    ''' then writes SolutionStatus to the leg's pipes and junctions: 0 when the leg's first pipe has
    ''' no closure tag, ClosedJct when it has one. Rules run in sequence and later ones overwrite
    ''' earlier ones, so the walk can turn a Dependent leg into Set or Closed. Needs the leg, pipe
    ''' and junction arrays already populated, including NumLegsAtJct and LegsAtJct.
    ''' </summary>
    Public Sub DetermineLegStatus(Optional ByRef ShowFormIterateMessages As Boolean = False)
        Dim FirstPipe As Integer
        Dim Execute As Boolean
        Dim J As Integer
        Dim LegIndex As Integer
        Dim PipeIndex As Integer
        Dim Leg As Integer
        Dim Message As String
        Dim JctIndex As Integer
        Dim JPipe As Integer
        Dim PipeStatus As Integer

        If ShowFormIterateMessages = True Then
            ' A message is posted only when the form is loaded and visible.
            If IsFormLoaded("FormIterate") = True Then
                If FORMIterate.Visible = True Then
                    Message = "Determining status..."
                    Solver3.AddMessageToIterateForm(Message)
                End If
            End If
        End If

        For Leg = 1 To NumSolverLegObjs
            ' Default before any rule: a leg with no special end or interior junction stays
            ' Variable.
            SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeVariable
            PipeStatus = 0

            ' First-end PSV: Dependent when JctIsPSV holds, or Set when JctIsFCV holds instead.
            If JctObj(SolverLegObj(Leg).FirstJctIndex).JctType = JctTypeEnum.jctTypePSV Then
                JctIndex = SolverLegObj(Leg).FirstJctIndex

                If (JctIsPSV(JctIndex) = True) Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeDependent

                ElseIf JctIsFCV(JctIndex) = True Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeSet

                End If
            End If
            ' The same pattern at the last end for a PRV.
            If JctObj(SolverLegObj(Leg).LastJctIndex).JctType = JctTypePRV Then
                JctIndex = SolverLegObj(Leg).LastJctIndex

                If (JctIsPRV(JctIndex) = True) Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeDependent

                ElseIf JctIsFCV(JctIndex) = True Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeSet

                End If
            End If
            ' A pressure-control pump makes the leg Dependent when it controls suction pressure at
            ' the first end or discharge pressure at the last end.
            If JctObj(SolverLegObj(Leg).FirstJctIndex).JctType = JctTypePCV Then
                JctIndex = SolverLegObj(Leg).FirstJctIndex

                If JctIsControlSuctionPressurePump(JctIndex) = True Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeDependent
                End If
            End If
            If JctObj(SolverLegObj(Leg).LastJctIndex).JctType = JctTypePCV Then
                JctIndex = SolverLegObj(Leg).LastJctIndex

                If JctIsControlDischargePressurePump(JctIndex) = True Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeDependent
                End If
            End If
            'Make sure all the PRVCVs are detected correctly
            If JctObj(SolverLegObj(Leg).FirstJctIndex).JctType = JctTypeEnum.jctTypePRVCV Then
                SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeDependent
            End If

            With SolverLegObj(Leg)
                JctIndex = .FirstJctIndex
                'UPGRADE_WARNING: Couldn't resolve default property of object SolverLegObj(Leg).PipeIndex(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                FirstPipe = .PipeIndex(1)
                ' The walk must start on the pipe touching FirstJctIndex; if PipeIndex(1) does not
                ' touch it, the pipes are stored from the other end and LastPipeIndex(False) is
                ' used.
                If (PipeObj(FirstPipe).UpstreamJctIndex <> JctIndex) And PipeObj(FirstPipe).DownstreamJctIndex <> JctIndex Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object SolverLegObj().get_PipeIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    FirstPipe = .LastPipeIndex(False)
                End If
            End With

            ' Closure is read from this starting pipe only: a non-empty PipeClosedBy closes the
            ' whole leg and makes ClosedJct the status copied to its pipes and junctions.
            If FirstPipe > 0 Then
                PipeStatus = Len(PipeObj(FirstPipe).PipeClosedBy)
                If PipeStatus > 0 Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeClosed
                    PipeStatus = ModelStatusEnum.ClosedJct
                End If
            End If

            ' Walks junction by junction from FirstJctIndex toward LastJctIndex; each pass
            ' classifies the current junction, sets its SolutionStatus, then crosses FirstPipe to
            ' the next junction.
            Do
                ' A relief valve of type rvtCLOSE or below that reports a closed state closes the
                ' leg when its ModelStatus is JctClosedByJctName; rvtOPEN also needs
                ' SpecialConditionSolver = 0.
                If JctObj(JctIndex).JctType = JctTypeEnum.jctTypeReliefValve Then
                    If SolverLegObj(Leg).LegType <> CLegObject.legtypeEnum.legtypeClosed Then
                        If ReliefValveType(JctIndex) <= ReliefValveTypeEnum.rvtCLOSE Then
                            If JctObj(JctIndex).GetJctState = jctstatusEnum.jctstatusClosed Then
                                Select Case ReliefValveType(JctIndex)
                                    Case ReliefValveTypeEnum.rvtCLOSE
                                        If JctObj(JctIndex).ModelStatus = ModelStatusEnum.JctClosedByJctName Then
                                            SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeClosed
                                        End If
                                    Case ReliefValveTypeEnum.rvtOPEN
                                        If (JctObj(JctIndex).ModelStatus = ModelStatusEnum.JctClosedByJctName) And (JctObj(JctIndex).SpecialConditionSolver = 0) Then
                                            SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeClosed
                                        End If
                                End Select
                            End If
                        End If
                    End If

                ElseIf IsDeadEndType(JctIndex) Then
                    If SolverLegObj(Leg).LegType <> CLegObject.legtypeEnum.legtypeClosed Then
                        SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeClosed
                    End If
                ElseIf JctObj(JctIndex).SystemCurveIsFixedFlow = True Then
                    SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeSet
                ElseIf JctObj(JctIndex).JctType = JctTypePipeCrossing Then
                    If JctObj(JctIndex).IsReferencePressure = False Then
                        If SolverLegObj(Leg).LegType <> CLegObject.legtypeEnum.legtypeClosed Then
                            SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeSet
                        End If
                    End If
                ElseIf JctIsFlowPump(JctIndex) Or JctObj(JctIndex).JctType = JctTypeEnum.FlowKnown Then
                    If (SolverLegObj(Leg).LegType <> CLegObject.legtypeEnum.legtypeClosed) Then
                        SolverLegObj(Leg).LegType = CLegObject.legtypeEnum.legtypeSet
                    End If
                End If

                ' If some pipes here are not yet in legs, the status is left alone. If several
                ' legs meet, the junction gets PipeStatus only when every other leg is Closed,
                ' else JctSolved. A single-leg known-pressure junction is JctSolved; any other
                ' takes PipeStatus. Legs with a higher index than Leg are read with the LegType
                ' they held before this pass.
                If JctObj(JctIndex).NumLegsAtJct < JctObj(JctIndex).NumberOfPipes Then
                    'Have some unopened legs
                ElseIf JctObj(JctIndex).NumLegsAtJct > 1 Then
                    ' Execute is reused: here it means every other leg is closed; further down it
                    ' means the walk is finished.
                    Execute = -1
                    For J = 1 To JctObj(JctIndex).NumLegsAtJct
                        'UPGRADE_WARNING: Couldn't resolve default property of object JctObj().LegsAtJct. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        LegIndex = JctObj(JctIndex).LegsAtJct(J)
                        If (Leg <> LegIndex) Then
                            If SolverLegObj(LegIndex).LegType <> CLegObject.legtypeEnum.legtypeClosed Then
                                Execute = False
                                Exit For
                            End If
                        End If
                    Next
                    If Execute = True Then
                        JctObj(JctIndex).SolutionStatus = PipeStatus
                    Else
                        JctObj(JctIndex).SolutionStatus = ModelStatusEnum.JctSolved
                    End If
                ElseIf IsKnownPressure(JctIndex) Then
                    JctObj(JctIndex).SolutionStatus = ModelStatusEnum.JctSolved
                Else
                    JctObj(JctIndex).SolutionStatus = PipeStatus
                End If

                'Set Pipe status
                Execute = -1
                ' Stamp the pipe just crossed and move to its other end; the branches below choose
                ' the next pipe from that junction.
                If (JctIndex <> SolverLegObj(Leg).LastJctIndex) And (FirstPipe > 0) Then
                    Execute = False
                    PipeObj(FirstPipe).SolutionStatus = PipeStatus
                    JctIndex = PipeObj(FirstPipe).GetOtherJctIndex(JctIndex)
                    With JctObj(JctIndex)
                        ' Interior junction with no legs recorded: it takes PipeStatus, and the
                        ' walk goes on along whichever of its first two pipes was not just used.
                        If .NumLegsAtJct = 0 Then
                            .SolutionStatus = PipeStatus
                            If .PipeIndex(1) = FirstPipe Then
                                FirstPipe = .PipeIndex(2)
                            Else
                                FirstPipe = .PipeIndex(1)
                            End If
                        ElseIf (.NumOpenLegsAtJct = 0) And (SolverLegObj(Leg).LegType < CLegObject.legtypeEnum.legtypeClosed) Then

                            ' New code for loop junctions
                            .SolutionStatus = PipeStatus
                            ' A junction with legs but no open ones, on a leg that is not Closed,
                            ' is a loop junction. Continue on the first other pipe here that
                            ' belongs to this leg; if none exists, PipeIndex stays 0 and the walk
                            ' ends after this junction.
                            PipeIndex = 0
                            For J = 1 To .NumberOfPipes
                                'UPGRADE_WARNING: Couldn't resolve default property of object JUNCTION.GetNthPipeIndex(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                JPipe = JUNCTION.GetNthPipeIndex(JctIndex, J, False)
                                If (JPipe > 0) And (JPipe <> FirstPipe) Then
                                    If PipeObj(JPipe).PipeInWhichLeg = Leg Then
                                        PipeIndex = JPipe
                                        Exit For
                                    End If
                                End If
                            Next J
                            FirstPipe = PipeIndex
                        Else
                            ' Any other boundary gets the status only when every pipe here is
                            ' already in a leg. FirstPipe = 0 makes the next pass handle this
                            ' junction and then end the loop.
                            If .NumLegsAtJct = .NumberOfPipes Then
                                .SolutionStatus = PipeStatus
                            End If
                            FirstPipe = 0
                        End If
                    End With
                End If
            Loop Until Execute = True
        Next Leg

    End Sub

    ''' <summary>
    ''' Returns 0 for anything but a PCV junction, since Exit Function leaves the Single default.
    ''' Otherwise it takes the pump control pressure at the dynamic pressure of the junction's first
    ''' pipe flow, subtracts the stagnation pressure at the leg's other end and RLeg times FlowLeg
    ''' squared, and adds dPAddLeg.
    ''' </summary>
    Private Function DP_PumpSuctionControl(ByRef jct As Integer, ByRef Leg As Integer) As Single
        'If the junction is a pressure control pump at the suction
        'end, then the 'pump control pressure' is treated as the
        'dp ADD to the leg.
        'determine which end of leg the junction is on
        With JctObj(jct)
            If .JctType <> JctTypeEnum.jctTypePCV Then Exit Function

            Dim ContDirection As Integer
            ' ContDirection holds a junction index: the end of the leg opposite jct, whose
            ' stagnation pressure is subtracted below.
            ContDirection = SolverLegObj(Leg).GetOtherJctIndex(jct)

            ' Example: control pressure 50, far-end pressure 30, RLeg 2, FlowLeg -3, dPAddLeg 5
            ' gives 50 - 30 - 2*9 + 5 = 7.
            DP_PumpSuctionControl = .JPump.PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(.PipeIndex(1)).OutputFlowPipe, .PipeIndex(1))) - JctObj(ContDirection).OutputPressureStag - SolverLegObj(Leg).RLeg * (Math.Abs(SolverLegObj(Leg).FlowLeg) ^ 2) + SolverLegObj(Leg).dPAddLeg
        End With
    End Function

    ''' <summary>
    ''' Empty body: calling it has no effect.
    ''' </summary>
    Public Sub DispGenEnergy()
    End Sub

    ''' <summary>
    ''' Empty body: calling it has no effect.
    ''' </summary>
    Public Sub DispGenEnergyBal()
    End Sub

#Region " Solver Leg Variables and Methods"

#End Region

End Module
