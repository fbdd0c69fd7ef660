Option Compare Text
Partial Class CPipe
#Region "Class Data"

    'mvarName set when created, default name is tag number. User can edit.
    'mvarName is ignored in comparison for snapit and replication.
    'name stored as "" when number and default name are the same. If user edits, mvarName
    'is total name with prefix, if any, and no prefix or number appended in internal operations.
    'upon output, name has prefix and number appended if name <> number
    'replication treats these as separate fields.
    'mvarNumber is the value initially as loaded from file or created in dialog.
    'name derived from it as needed, and is constant in core sense (read only),
    'but user can change name.
    'elevations and lengths at edges of length segments
    'first.  UI enforces always at least one length segment
    'length of pipes are defined by a string of 'line segments'.
    'twice as many points stored to allow specification of vertices in elevation view
    'the odd subscripted points are the user-specified ones
    'the evens numbered points are to account for the vertices of the plan.
    'joint tags that this pipe connects
    'adds 1 to upstream joint fitting supply.
    'adds 1 to downstream joint Fittings Demand
    'also for purposes of sign of output flow
    'fluidtable pointer, dimension specifiers, provide only
    'unique material/size combinations.
    'initial flow is guess of flow condition, preferably from previous run.
    'units of above.
    'the ID string/integer of a valve, ultralight or incidence graph.
    'which closes this pipe (and thus which will change its status)
    'during the simulation. Valves are the
    'only element with ability to "close a pipe".
    'flag for whether to optimize on this pipe's diameter and size
    'flag for whether to have LINK Diameters tied to Junction or network diameter sizing 
    'During Optimization. 0 = Not Linked, and -1 = Linked to Joint
    'if optimize flag = JctConstrained then this pipe collection defines the constraints
    '5/94. N=upstream jctbase
    '1<=N<= GlobalMod.MaxJctBaseIndex
    'M=downstream jctbase index,
    '1<=M<=GlobalMod.MaxJctBaseIndex
    'use jctnumfromtag to change the numbers to tags.
    'these two variables were added to the class in build 3.10 along with the
    'global variables for multijoint param lists.  'UpDateJctTag' function
    'is also new.
    'tagged variables from file
    'output variables are double precision

    'Maximum number of constraint parameters
    'Maximum 5 as of now

    'specific heat and thermal conductivity are nominal variables as of 11/8/94
    'the form should set them to zero when hidden.
    'the orom should ignore them if they are <= zero, and the temp converge.
    'for hydrostatic and converging velocities, there are four aux temps,
    ' tw1, tw2, td1, td2.
    'and the inlet and outlet node pressures for vertical velocity correction.
    'used for storing the diameter and airMassFlux distribution of the pipe
#End Region

#Region "Event/Methods Section"

    Public Sub CopyMeFromMST(ByRef OtherPipe As CPipe, Optional ByRef UpdateArea As Boolean = False)
        Dim oldLoadFlag As Boolean
        oldLoadFlag = LoadFlag
        ' LoadFlag stays True while the properties are copied and is put back to the caller's
        ' value at the end, so a caller that is already loading keeps its flag.
        LoadFlag = True
        ' Only sizing, material and wall data are copied. Tag, name, junctions and length segments
        ' stay this pipe's own.
        With OtherPipe
            ID = .ID
            IDUnits = .IDUnits
            NonCylinderDimension1 = .NonCylinderDimension1
            NonCylinderDimension1Units = .NonCylinderDimension1Units
            NonCylinderDimension2 = .NonCylinderDimension2
            NonCylinderDimension2Units = .NonCylinderDimension2Units
            Material = .Material
            Geometry = .Geometry
            Size = .Size
            MaterialType = .MaterialType
            PipeSizeRangeName = .PipeSizeRangeName
            WallThickness = .WallThickness
            WallThicknessUnits = .WallThicknessUnits
            ModulusElasticity = .ModulusElasticity
            ModulusElasticityUnits = .ModulusElasticityUnits
            PoissonRatio = .PoissonRatio
        End With
        If UpdateArea Then
            ' With UpdateArea, the area and all the following updates run with LoadFlag False;
            ' without it they run with LoadFlag True.
            LoadFlag = False
            CalcPipeArea(GlobalMod.diaChangeEnum.diaInput, False)
        End If
        RoughnessChange()
        UpdateHTWallThickness(GlobalMod.diaChangeEnum.diaInput)
        UpdateConvCoefficients(0)
        LoadFlag = oldLoadFlag
    End Sub

    Public Sub UpdateTagOnly(ByVal vdata As Integer)
        'rename tag for all its occurances
        'this is needed so that diagram label, which shows as the
        'tag sort numerically, will agree with the printed evs data.

        If EXE_Mode Then On Error Resume Next
        ' mvarNumber is set after these calls, so during them it still holds the old tag. In EXE_Mode
        ' a failing call is passed over and the new tag is still stored.
        COMPDATA.PipeTagRegister.ChangeTag(0, vdata, COMPDATA.ScenarioMgr.CurrentPathName, PipeIndex, 0)
        COMPDATA.ScenarioMgr.Scenario(COMPDATA.ScenarioMgr.CurrentNumber).ChangeScenarioJctPipe(2, 0, vdata, mvarName, 0)
        COMPDATA.ScenarioMgr.ChangeChildrenTags(2, COMPDATA.ScenarioMgr.CurrentPathName, 0, vdata, mvarName, 0)
        GraphicsChange = True
        mvarNumber = vdata
        UpdateLabel(True)
    End Sub

    Public Sub RemoveVertex(ByRef VertexNum As Integer)
        Dim i As Integer
        Dim npoints As Integer
        If EXE_Mode Then On Error Resume Next
        npoints = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount
        ' The vertex number must lie in 1 to npoints, and a two-point link is left as it is.
        If VertexNum <= 0 Or VertexNum > npoints Or npoints = 2 Then Exit Sub
        ' Entries above VertexNum move down one place. For example, with 4 points and vertex 2,
        ' entry 3 goes to 2, entry 4 goes to 3 and point 4 is dropped.
        For i = VertexNum To npoints - 1
            Me(i) = Me(i + 1)
            mvarY(i) = mvarY(i + 1)
            mvarZ(i) = mvarZ(i + 1)
        Next i
        CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).RemovePoint(npoints - 1)
        ReDim Preserve mvarXactual(npoints - 1)
        ReDim Preserve mvarYactual(npoints - 1)
        ReDim Preserve mvarZactual(npoints - 1)
    End Sub

    Public Sub ReverseFlow()
        Dim UpstreamJct As Northwoods.Go.GoPort
        Dim DownStreamJct As Northwoods.Go.GoPort
        Dim ReversedPipes() As PointF
        Dim fromport As PointF
        Dim toport As PointF
        Dim Successful As Boolean
        Dim i, k, NumberPoints As Integer
        Dim IsSelected As Boolean
        If EXE_Mode Then On Error Resume Next
        ' Both ports are read before the link is removed and replaced, so they can be reattached
        ' to the new link. An unconnected end gives Nothing and is skipped below.
        UpstreamJct = CType(mGoPipe.FromPort, Northwoods.Go.GoPort)
        DownStreamJct = CType(mGoPipe.ToPort, Northwoods.Go.GoPort)
        ' Locked is read here and restored only after the new link has been added to the
        ' selection.
        IsSelected = Locked
        FORMWorkspace.DiagramWS.Document.LinksLayer.Remove(mGoPipe)
        NumberPoints = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount
        ReDim ReversedPipes(NumberPoints - 1)
        k = 0
        ' Points are copied in reverse. For example, with three points, old point 0 becomes new
        ' point 2 and old point 2 becomes new point 0.
        For i = NumberPoints - 1 To 0 Step -1
            ReversedPipes(i) = CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).GetPoint(k)
            k = k + 1
        Next i
        ' A new link object replaces the removed one. It is pointed back at this pipe before its
        ' points are added.
        mGoPipe = New AFTDiagramPipe("")
        mGoPipe.AFTPipe = Me
        For i = 0 To ReversedPipes.Length - 1
            CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).AddPoint(ReversedPipes(i))
        Next
        FORMWorkspace.DiagramWS.Document.Add(mGoPipe)
        FORMWorkspace.DiagramWS.Document.LinksLayer.MoveBefore(Nothing, mGoPipe)
        FORMWorkspace.DiagramWS.Selection.Add(mGoPipe)
        Locked = IsSelected
        If UpstreamJct Is Nothing Then
        Else
            UpstreamJct.AddSourceLink(mGoPipe)
        End If
        If DownStreamJct Is Nothing Then
        Else
            DownStreamJct.AddDestinationLink(mGoPipe)
        End If
        ' A single-segment pipe skips this block, so its elevation arrays are left as they are
        ' here.
        If mvarNumLengthSegments > 1 Then
            ' The shift runs from the top down so no value is overwritten before it is copied. The
            ' last end elevation drops out of the array here.
            For i = mvarNumLengthSegments To 2 Step -1
                mvarLengthSegmentEndElev(i) = mvarLengthSegmentEndElev(i - 1)
            Next i
            mvarLengthSegmentEndElev(1) = mvarBeginElevation
            ' After the shift above, the array holds each segment's start elevation. Reversing it
            ' along with the lengths gives the reversed pipe's segment ends. Example with begin 10
            ' and ends 20, 30, 40: the shift gives 10, 20, 30, and the swap gives 30, 20, 10. For
            ' an odd count the middle segment stays in place.
            For i = 1 To Int(mvarNumLengthSegments / 2)
                Call CommonNumbers.SwapSingle(mvarLengthSegmentEndElev(i), mvarLengthSegmentEndElev(mvarNumLengthSegments - i + 1))
                Call CommonNumbers.SwapSingle(mvarLengthSegmentLength(i), mvarLengthSegmentLength(mvarNumLengthSegments - i + 1))
                Call CommonNumbers.SwapSingle(mvarLengthSegmentLengthFeet(i), mvarLengthSegmentLengthFeet(mvarNumLengthSegments - i + 1))
            Next i
            Call SetPipeElevs()
        End If
        ' Each end junction is told of the reversal while the labels still name the old ends. The
        ' labels and indices are swapped only afterwards. A label of 0 has no junction and is
        ' skipped.
        If (UpstreamJctLabel > 0) Then
            Successful = JctObj(JctIndexFromTag(UpstreamJctLabel)).ReversePipeTag(Me.mvarNumber)
        End If
        If (DownstreamJctLabel > 0) Then
            Successful = JctObj(JctIndexFromTag(DownstreamJctLabel)).ReversePipeTag(Me.mvarNumber)
        End If
        Call CommonNumbers.SwapIntegers(UpstreamJctLabel, DownstreamJctLabel)
        Call CommonNumbers.SwapIntegers(UpstreamJctIndex, DownstreamJctIndex)
        ' InitialFlow keeps its magnitude but changes sign, and only when its units are set.
        If UnitsExist(InitialFlowUnits) Then
            InitialFlow = -InitialFlow
        End If
        UpdateLabel(True)
        SetEndElevationsToJcts()
    End Sub

    Public Function UpdateJctTag(ByRef SgnPipeTag As Integer, ByRef JctTag As Integer, ByRef JctIndex As Integer, ByRef OnlyUpdateTag As Boolean) As Integer
        Dim JctErr As Integer
        Dim NewJctIndex As Integer
        Dim OldJctTag As Integer
        Dim OldJctIndex As Integer
        Dim j As Boolean
        Dim kk As Integer
        'defined below from the output variable
        'nothing returned if successful.
        '1 means other jcts own
        ' -1 means this jct closes the pipe.
        '   return value given to node in control,
        '   which gives it to node on other end of pipe.
        ' -4  means this node does not connect to the pipe
        If JctIndex = 0 And JctTag > 0 Then
            ' A caller may pass index 0 with a positive tag and have the index looked up.
            ' Otherwise the given index is used as is.
            NewJctIndex = JctIndexFromTag(JctTag)
        Else
            NewJctIndex = JctIndex
        End If

        ' A positive SgnPipeTag addresses the downstream end; zero or negative addresses the
        ' upstream end.
        If SgnPipeTag > 0 Then
            OldJctTag = DownstreamJctLabel
        Else
            OldJctTag = UpstreamJctLabel
        End If

        ' The old junction drops this pipe only on a real change between two positive tags, and
        ' only when OnlyUpdateTag is False. Connecting a free end or disconnecting one removes
        ' nothing.
        If JctTag <> OldJctTag And OldJctTag > 0 And JctTag > 0 And (Not OnlyUpdateTag) Then
            OldJctIndex = JctIndexFromTag(OldJctTag)
            If OldJctIndex > 0 Then
                kk = JctObj(OldJctIndex).RemovePipe(Me.mvarNumber)
            End If
        End If
        ' A JctTag of 0 leaves this end unconnected.
        If JctTag <> OldJctTag Then
            If SgnPipeTag > 0 Then
                DownstreamJctLabel = JctTag
                DownstreamJctIndex = NewJctIndex
            Else
                UpstreamJctLabel = JctTag
                UpstreamJctIndex = NewJctIndex
            End If
        End If
        j = IsPipeDefined(True)
        'reckon For an output error here.

        If (Len(PipeClosedBy) > 0) Then
            ' A closing element overrides any RemovePipe result with -1. Otherwise the result is
            ' that value, or 0 when nothing was removed.
            kk = -1
        End If
        UpdateJctTag = kk
    End Function

    Public Sub ChangeJctsOnNumChange(ByRef OldTag As Integer, ByRef NewTag As Integer)
        'new, version 3.6.  old version in VENTMOD.ChangeNumberTagReferences.
        'this only gets called when a pipe changes numbers or is deleted.
        'this routine has a tag as the second value to avoid
        'problems when renumbering causes a tag to be reassigned to this
        'pipe that previously has a jct connected, even though a number
        'change does not change the jct connectivity.
        Dim PipeOrderNum As Integer
        Dim JctNum As Integer
        Dim i As Integer
        Dim k As Integer
        ' Only the two end junctions get their pipe tag changed. A label that yields no index is
        ' skipped.
        If UpstreamJctLabel > 0 Then
            JctNum = JctIndexFromTag(UpstreamJctLabel)
            If JctNum > 0 Then
                JctObj(JctNum).ChangePipeTag(OldTag, NewTag)
            End If
        End If
        If DownstreamJctLabel > 0 Then
            JctNum = JctIndexFromTag(DownstreamJctLabel)
            If JctNum > 0 Then
                JctObj(JctNum).ChangePipeTag(OldTag, NewTag)
            End If
        End If
        ' Every junction is scanned because event junctions may name this pipe by tag in their
        ' events, whether connected to it or not.
        For JctNum = 1 To GlobalMod.MaxJctIndex
            With JctObj(JctNum).SpecificJunctionType
                'check for events type junctions.
                If .JctHasEvents Then
                    If .AbsoluteTime >= TransientTypeEnum.TransientTypeSingleEvent Then
                        For k = 0 To 1
                            PipeOrderNum = .EventParameter(k)
                            i = PIPEMod.EventParameterType(PipeOrderNum)
                            'change zero to -1 for no pipe selected.
                            .EventParameter(k) = PipeOrderNum
                            ' The OldTag > 0 check keeps an old tag of 0 from matching event
                            ' objects that hold 0.
                            If i <= -1 And OldTag > 0 Then
                                'this is a pipe vs order number
                                If .EventFirstObject(k) = OldTag Then
                                    .EventFirstObject(k) = NewTag
                                End If
                                If .EventSecondObject(k) = OldTag Then
                                    .EventSecondObject(k) = NewTag
                                End If
                            End If
                        Next k
                    End If
                End If
            End With
        Next
    End Sub
    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
        ClearAllDesignAlerts()
        mvarViscosityData = Nothing
        ClearHTResistance(0)
        mvarPipeWallHT = Nothing
        mvarAddLossObj = Nothing
    End Sub

    Public Function ArchiveOutput() As String
        Dim s As String
        If EXE_Mode Then On Error Resume Next
        'when archiving, append all the other local variables we might want
        'to see...but they will be ignored when reading archives.
        s = ToSTR(mvarNumber)
        s = s & "," & CDecimalWrite(ToSTR(OutputFlowPipe))
        s = s & "," & CDecimalWrite(ToSTR(OutputRPipe))
        s = s & "," & CDecimalWrite(ToSTR(mvarPipePressureInlet))
        s = s & "," & CDecimalWrite(ToSTR(mvarPipePressureOutlet))
        s = s & "," & CDecimalWrite(ToSTR(mvarPipeTempInlet))
        s = s & "," & CDecimalWrite(ToSTR(mvarPipeTempOutlet))
        s = s & "," & CDecimalWrite(ToSTR(mvarrho))
        s = s & "," & CDecimalWrite(ToSTR(mvarmu))
        s = s & "," & CDecimalWrite(ToSTR(mvarvpInlet))
        s = s & "," & CDecimalWrite(ToSTR(mvarvpOutlet))
        s = s & "," & CDecimalWrite(ToSTR(FluidSpecificHeat))
        s = s & "," & CDecimalWrite(ToSTR(FluidThermalConductivity))
        s = s & "," & CDecimalWrite(ToSTR(ModelStatus))
        'output old heat transfer stuff if heat transfer done
        If IsHeatTransferModeled() And HeatTransferModel <> 0 And mvarPipeWallHT IsNot Nothing Then
            s = s & "," & mvarPipeWallHT.ArchiveOutput
        Else
            s = s & "," & ToSTR(0)
        End If
        Return s
    End Function

    Function ArchiveOptimizationOutput() As String
        Dim s As String
        Dim j, i As Integer

        If EXE_Mode Then On Error Resume Next
        'writes output for optimization runs to file
        'return this so that group output can be written as strings
        s = ToSTR(mvarNumber)
        ' The line always begins with tag, 2, optimize flag. Without automated sizing it ends
        ' there.
        s = s & "," & ToSTR(2)
        'this indicates that this is an output line
        'for optimization from file, assumes that
        'MDAC was not open.

        s = s & "," & ToSTR(mvarOptimizeFlag)
        If IsAutomatedSizingUsedAny() Then
            ' Flags 0 and 2 write only the constraint block. Flags 1 and 5 write the solver sizing
            ' fields first. Any other flag writes nothing more.
            Select Case mvarOptimizeFlag
                Case 0 'no optimization
                    ' The constraint block is the count, the parameters per constraint, then count
                    ' times parameters statuses, row by row. For example, 2 constraints with 3
                    ' parameters give 2 + 6 fields. With no parameters, two zeros are written
                    ' whatever the count.
                    If mvarMaxNumConstParams > 0 Then
                        s = s & "," & CDecimalWrite(mvarNumConstraints)
                        s = s & "," & CDecimalWrite(mvarMaxNumConstParams)
                        For i = 1 To mvarNumConstraints
                            For j = 1 To mvarMaxNumConstParams
                                s = s & "," & CDecimalWrite(mvarContinousConstraintStatus(i, j))
                            Next j
                        Next i
                    Else
                        s = s & "," & CDecimalWrite(0)
                        s = s & "," & CDecimalWrite(0)
                    End If

                Case 2
                    If mvarMaxNumConstParams > 0 Then
                        s = s & "," & CDecimalWrite(mvarNumConstraints)
                        s = s & "," & CDecimalWrite(mvarMaxNumConstParams)
                        For i = 1 To mvarNumConstraints
                            For j = 1 To mvarMaxNumConstParams
                                s = s & "," & CDecimalWrite(mvarContinousConstraintStatus(i, j))
                            Next j
                        Next i
                    Else
                        s = s & "," & CDecimalWrite(0)
                        s = s & "," & CDecimalWrite(0)
                    End If

                Case 1, 5
                    s = s & "," & CDecimalWrite(mvarSolverIDFeet)
                    s = s & "," & CDecimalWrite(mvarSolverAreaSqFt)
                    s = s & "," & CDecimalWrite(Geometry)
                    s = s & "," & Trim(Material)
                    s = s & "," & Trim(SolverSize)
                    s = s & "," & Trim(SolverMaterialType)
                    s = s & "," & CDecimalWrite(mvarLinkData)
                    s = s & "," & CDecimalWrite(ContinuousDiaFt)
                    s = s & "," & CDecimalWrite(ContinuousWidthFt)
                    s = s & "," & CDecimalWrite(ContinuousHeightFt)
                    s = s & "," & CDecimalWrite(DiaNumDiscreteFromCont)
                    s = s & "," & CDecimalWrite(WidthNumDiscreteFromCont)
                    s = s & "," & CDecimalWrite(HeightNumDiscreteFromCont)
                    If mvarMaxNumConstParams > 0 Then
                        s = s & "," & CDecimalWrite(mvarNumConstraints)
                        s = s & "," & CDecimalWrite(mvarMaxNumConstParams)
                        For i = 1 To mvarNumConstraints
                            For j = 1 To mvarMaxNumConstParams
                                s = s & "," & CDecimalWrite(mvarContinousConstraintStatus(i, j))
                            Next j
                        Next i
                    Else
                        s = s & "," & CDecimalWrite(0)
                        s = s & "," & CDecimalWrite(0)
                    End If
            End Select
        End If
        Return s
    End Function

#End Region

End Class
