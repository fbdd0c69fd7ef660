' Copies one pipe's model data into this pipe, keeps and restores recent solver output, sets cost
' multipliers by type, and aligns the pipe's end elevations with its junctions. CopyMeFrom holds
' LoadFlag True while it assigns the source's values, then recalculates area, roughness,
' heat-transfer wall thickness and convection coefficients before restoring the caller's LoadFlag.
' CopyLevel decides whether the identity, junction links and workspace-display data come across.
' SetEndElevationsToJcts finds the end junctions by label in GlobalMod.JctObj, converts their
' elevations into this pipe's elevation units, and finishes with SetPipeElevs.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Northwoods.Go
Imports System.Drawing

Imports AFT.Exceptions

Partial Friend Class CPipe

    ' Z>0 means increase in Y-values when plotted on screen.
    '   So levation will be based on Z, not Y.
    ' Z measured normal to screen;   +Z is toward viewer (i.e. out of the screen

    ' Fluid Data below

    Public Sub CopyMeFrom(ByRef OtherPipe As CPipe, ByRef CopyLevel As Integer)
        ' Copy everything from another object of the same type.
        ' NOTE:  this routine does not copy all information, depending upon the value of CopyLevel

        If EXE_Mode = True Then On Error Resume Next

        Dim LoadFlagWasTrue As Boolean
        Dim SaveB As Single
        Dim SaveLength As Single
        Dim I As Integer
        Dim NumDBs As Integer
        Dim dblLengthSegmentLength As Single
        Dim sngLengthSegmentEndElevation As Single
        Dim ConstraintName As String
        Dim NumberOfConstraints As Integer


        ' The caller's LoadFlag is kept here and put back on the last line. The flag stays True
        ' for every assignment in the With block and is False only for the recalculation calls
        ' that follow it.
        LoadFlagWasTrue = LoadFlag
        LoadFlag = True

        SaveB = Me.B
        SaveLength = Me.LengthTotalFeet

        ' CopyLevel gates groups of fields. Below 2 the junction labels and indices are copied.
        ' Below 3 the Number is copied. Below 5 the vertices, status, workspace and label-font
        ' fields are copied. At 5 or above only model data comes across. For example, CopyLevel 3
        ' copies vertices and label settings but keeps this pipe's Number and junction links.
        With OtherPipe

            '-----------------------------
            If CopyLevel < 3 Then Me.Number = .Number

            Me.Name = .Name

            '--------------------
            'Always copy data in this section:

            'delete length variables and re-add with components of otherpipe
            Me.ClearAllLengthSegments()

            ' Units and begin elevation go straight into the backing fields. This happens after
            ' the segments are cleared and before they are re-added from the source.
            mvarLengthUnits = .LengthUnits
            mvarElevationUnits = .ElevationUnits

            mvarBeginElevation = .BeginElevation

            ' Segments are 1-based. A source with zero segments leaves this pipe with none.
            For I = 1 To .NumLengthSegments
                dblLengthSegmentLength = .LengthSegmentLength(I)
                sngLengthSegmentEndElevation = .LengthSegmentEndElev(I)
                Me.AddLengthSegment(dblLengthSegmentLength, sngLengthSegmentEndElevation)
            Next I

            If (CopyLevel < 5) Then
                ' The diagram stroke's points are cleared and then rebuilt, one point per vertex,
                ' from the source's 1-based Xwksp and Ywksp. The actual-coordinate arrays are
                ' 0-based.
                Call DirectCast(Me.mGoPipe.RealLink, GoStroke).ClearPoints()
                Me.VertexType = .VertexType
                ' ReDim without Preserve clears these arrays. Vertex I is held at index I - 1, as
                ' ParseData reads and BuildData writes them.
                ReDim mvarXactual(0 To .NumVerticies)
                ' With three vertices each array spans indices 0 to 3, and the loop fills 0 to 2
                ' from the source.
                ReDim mvarYactual(0 To .NumVerticies)
                ReDim mvarZactual(0 To .NumVerticies)
                For I = 1 To .NumVerticies
                    mvarXactual(I - 1) = OtherPipe.mvarXactual(I - 1)
                    mvarYactual(I - 1) = OtherPipe.mvarYactual(I - 1)
                    mvarZactual(I - 1) = OtherPipe.mvarZactual(I - 1)
                    DirectCast(Me.mGoPipe.RealLink, GoStroke).AddPoint(New PointF(OtherPipe.Xwksp(I), OtherPipe.Ywksp(I)))
                Next
            End If

            Me.ActualXYZUnits = .ActualXYZUnits  'not necessary to copy this if same Workspace; *** should always make this the same number as Workspace Units
            '(and not necessary to copy above three variables if same Workspace because the node locations on one are the same as on the other machine)

            Me.Defined = .Defined
            Me.Locked = .Locked

            'copy the geometry-sizing data after the workspace data so the connections are present when copying geometry-sizing data; this data applies to the real workspace pipes and not the PipeMapInfo object

            '--------------------

            If CopyLevel < 2 Then
                Me.UpstreamJctLabel = .UpstreamJctLabel
                Me.DownstreamJctLabel = .DownstreamJctLabel

                'Pointer from CPipes to CJcts
                Me.UpstreamJctIndex = .UpstreamJctIndex
                Me.DownstreamJctIndex = .DownstreamJctIndex
            End If

            ' The discrete-or-dependent test reads the source pipe. When it holds, ResetIDData
            ' runs on this pipe after ID and IDUnits have already been copied.
            Me.Geometry = .Geometry
            Me.ID = .ID 'diameter
            Me.IDUnits = .IDUnits '
            ' check to see if required (for discrete or dependent wall thickness).
            If .IsPipeDiscreteOrDependent Then
                Me.ResetIDData()
            End If

            'geometry data
            Me.NonCylinderDimension1 = .NonCylinderDimension1
            Me.NonCylinderDimension1Units = .NonCylinderDimension1Units
            Me.NonCylinderDimension2 = .NonCylinderDimension2
            Me.NonCylinderDimension2Units = .NonCylinderDimension2Units

            'when updating the diameter, the riser diameter should always be reset. This should not move to changecallback
            Call Me.IDChange()

            Me.RoughnessDB = .RoughnessDB
            Me.RoughnessType = .RoughnessType
            Me.Roughness = .Roughness
            Me.RoughnessUnits = .RoughnessUnits

            ' The viscosity object is filled through its own CopyMeFrom, so this pipe's reference
            ' to it is not replaced.
            Me.mvarViscosityData.CopyMeFrom(.ViscosityData)

            Me.Material = .Material
            Me.Size = .Size
            Me.MaterialType = .MaterialType

            Me.Losses = .Losses
            Me.PipeLossString = .PipeLossString
            Me.NumberOfEquivLengthTypes = .NumberOfEquivLengthTypes
            Me.PipeTotalEquivLengthFeet = .PipeTotalEquivLengthFeet
            ' Exactly eight table entries, 0 to 7, are copied whatever NumberOfEquivLengthTypes
            ' holds.
            For I = 0 To 7
                Me.PipeEquivLengthTableQuantities(I) = .PipeEquivLengthTableQuantities(I)
            Next I

            ' Only the diaInput slot of DesignFactor is copied. ScalingFactor below is handled the
            ' same way.
            Me.DesignFactor(GlobalMod.diaChangeEnum.diaInput) = .DesignFactor(GlobalMod.diaChangeEnum.diaInput)
            Me.DesignFactorLosses = .DesignFactorLosses
            Me.DesignFactorHeatTransfer = .DesignFactorHeatTransfer
            Me.NumParallelPipes = .NumParallelPipes

            Me.InitialFlowType = .InitialFlowType
            Me.InitialFlow = .InitialFlow
            Me.InitialFlowUnits = .InitialFlowUnits
            Me.FluidType = .FluidType
            Me.FluidName = .FluidName
            Me.FluidPressure = .FluidPressure
            Me.FluidPressureUnits = .FluidPressureUnits
            Me.FluidTemperature = .FluidTemperature
            Me.FluidTemperatureUnits = .FluidTemperatureUnits
            Me.FluidDensity = .FluidDensity
            Me.FluidDensityUnits = .FluidDensityUnits
            Me.FluidViscosity = .FluidViscosity
            Me.FluidViscosityUnits = .FluidViscosityUnits
            Me.FluidBulkModulus = .FluidBulkModulus
            Me.FluidBulkModulusUnits = .FluidBulkModulusUnits '9-13-02

            Me.FluidVaporPressure = .FluidVaporPressure
            Me.FluidVaporPressureUnits = .FluidVaporPressureUnits
            Me.FluidIndex = .FluidIndex
            Me.PartialFullPct = .PartialFullPct


            Me.WallThickness = .WallThickness
            Me.WallThicknessUnits = .WallThicknessUnits
            Me.ModulusElasticity = .ModulusElasticity
            Me.ModulusElasticityUnits = .ModulusElasticityUnits
            Me.PoissonRatio = .PoissonRatio

            Me.B = .B
            Me.NSections = .NSections
            Me.WavespeedSource = .WavespeedSource
            Me.Wavespeed = .Wavespeed
            Me.WavespeedUnits = .WavespeedUnits
            Me.RestraintType = .RestraintType
            Me.RestraintValue = .RestraintValue
            Me.SpecialCondition = .SpecialCondition

            Me.ShowNameNum = .ShowNameNum

            If CopyLevel < 5 Then
                Me.ModelStatus = .ModelStatus
                Me.SolutionStatus = .SolutionStatus
                Me.PipeClosedBy = .PipeClosedBy
                Me.WorkspaceID = .WorkspaceID
                Me.LabelX = .LabelX
                Me.LabelY = .LabelY
                Me.VRLabelX = .VRLabelX
                Me.VRLabelY = .VRLabelY
                Me.ShowOnWorkspace = .ShowOnWorkspace
                Me.ShowInModelData = .ShowInModelData
                Me.ShowInOutput = .ShowInOutput
                Me.ShowOnVR = .ShowOnVR
            End If

            Me.PipeColor = .PipeColor
            Me.PipeStyle = .PipeStyle
            Me.PipeThickness = .PipeThickness
            ' Both heat-transfer unit fields are set to "None" before their values are assigned.
            ' The source's units are written back only after U and HeatFluxWithConvection have
            ' been set.
            Me.U_Units = "None"
            Me.HeatFluxWithConvectionUnits = "None"
            Me.HeatTransferModel = .HeatTransferModel
            Me.U = .U
            Me.U_Units = .U_Units ' 2/20/2008
            Me.Internal_hc = .Internal_hc
            Me.AmbientTemperature = .AmbientTemperature
            Me.AmbientTemperatureUnits = .AmbientTemperatureUnits
            Me.HTAreaRatio = .HTAreaRatio
            Me.HeatFluxWithConvection = .HeatFluxWithConvection
            Me.HeatFluxWithConvectionUnits = .HeatFluxWithConvectionUnits
            Me.Notes = .Notes
            If (CopyLevel < 5) Then
                Me.WSLabelDefaultLocation = .WSLabelDefaultLocation
                Me.WSLabelFontname = .WSLabelFontname
                Me.WSLabelFontSize = .WSLabelFontSize
                Me.WSLabelFontBold = .WSLabelFontBold
                Me.WSLabelFontItalic = .WSLabelFontItalic
                Me.WSLabelColor = .WSLabelColor
            End If

            ' OptimizeFlag goes to the field directly, bypassing this class's property.
            mvarOptimizeFlag = .OptimizeFlag

            Me.PipeSizeRangeName = .PipeSizeRangeName

            Me.LinkData = .LinkData

            'Delete all constraints
            Me.ClearConstraints()
            'copy in all constraints
            NumberOfConstraints = .NumConstraints
            ' Constraints are rebuilt by name in the source's 1-based order, so any constraint
            ' this pipe had before is dropped.
            For I = 1 To NumberOfConstraints
                ConstraintName = .ConstraintName(I)
                Me.AddConstraint(ConstraintName)
            Next I
            Me.StaticBoundaryAngle = .StaticBoundaryAngle
            Me.StaticBoundaryAngleDownstream = .StaticBoundaryAngleDownstream
            Me.MomentumMixingLossUpstream = .MomentumMixingLossUpstream
            Me.ConductivityUnits = .ConductivityUnits
            Me.ThicknessUnits = .ThicknessUnits
            Me.ResistanceGeometry = .ResistanceGeometry
            ' All six resistance slots get their ResistanceType set to the slot number before
            ' copying. This writes to the source pipe's resistances as well as this pipe's, so
            ' slot 3 ends with type 3 on both.
            For I = 1 To 6
                .HTResistance(I).ResistanceType = I
                Me.mvarHTResistance(I).ResistanceType = I
                Me.mvarHTResistance(I).CopyMeFrom(.HTResistance(I))
                Me.mvarHTResistanceOrder(I) = .HTResistanceOrder(I)
            Next I
            ' Convection coefficients are recomputed here after the resistances change, and again
            ' at the end after the wall thickness update.
            Me.UpdateConvCoefficients(0)

            ' This changes all the Alerts over in one run
            ' Must remove the old alerts and add the ones to
            '  match the other object.
            Me.ScalingFactor(GlobalMod.diaChangeEnum.diaInput) = .ScalingFactor(GlobalMod.diaChangeEnum.diaInput)

            ' Alerts are replaced wholesale, each re-added by set ID and version.
            Me.ClearAllDesignAlerts()

            For I = 1 To .NumDesignAlerts
                Me.AddDesignAlert(.DesignAlertSetID(I), .DesignAlertVersion(I))
            Next I

            ' Cost databases are rebuilt from the source's descriptions, 1 to NumCostDBsUsed.
            Me.ClearAllCostDBs()
            NumDBs = .NumCostDBsUsed
            For I = 1 To NumDBs
                Me.AddCostDB(.CostDBDesc(I))
            Next

            Me.mvarCostMultUnits = .CostMultUnits
            ' The loop walks this pipe's own list of cost multiplier types and pulls the source's
            ' value for each one. A type found only in the source is not added.
            For I = 1 To mvarNumCostMults
                Me.SetCostMult(mvarCostMultType(I), .GetCostMult(mvarCostMultType(I)))
            Next I

            Me.ServiceUnits = .ServiceUnits
            Me.ServiceStart = .ServiceStart
            Me.ServiceEnd = .ServiceEnd
            Me.ZeroCostIfOptIsInitial = .ZeroCostIfOptIsInitial
            Me.TransientOutputType = .TransientOutputType
            Me.NumTransientOutputSections = .NumTransientOutputSections
            ' The loop bound is this pipe's NumTransientOutputSectionsUser, read after the line
            ' above has assigned NumTransientOutputSections.
            For I = 1 To Me.NumTransientOutputSectionsUser
                Me.TransientOutputSectionsUser(I) = .TransientOutputSectionsUser(I)
            Next
            Me.NumThermalPipeSections = .NumThermalPipeSections
            Me.OutputFlowPipe = .OutputFlowPipe
            Me.PipeHeatFlux = .PipeHeatFlux
            Me.OutputRPipe = .OutputRPipe
            Me.KLJ_UpJctFlowPositive = .KLJ_UpJctFlowPositive
            Me.KLJ_DownJctFlowPositive = .KLJ_DownJctFlowPositive
            Me.KLJ_UpJctFlowNegative = .KLJ_UpJctFlowNegative
            Me.KLJ_DownJctFlowNegative = .KLJ_DownJctFlowNegative

            Me.ReferencePressureType = .ReferencePressureType
            Me.ReferencePressure = .ReferencePressure
            Me.ReferencePressureUnits = .ReferencePressureUnits
            Me.ReferencePressureLocation = .ReferencePressureLocation
            Me.IncludeInSectioning = .IncludeInSectioning

            Me.PipeInWhichLeg = .PipeInWhichLeg
            Me.Selected = .Selected
        End With

        ' The scenario name comes from the scenario manager's current path, not from the source
        ' pipe.
        Me.ScenarioName = COMPDATA.ScenarioMgr.CurrentPathName
        ' LoadFlag is lowered only while the derived values are recomputed. The next line after
        ' these calls restores the value saved on entry.
        LoadFlag = False

        Me.CalcPipeArea(GlobalMod.diaChangeEnum.diaInput, False) 'we need to calculate area when it's requested because the user can select 2 items and change IDs.
        Me.RoughnessChange()

        ' Wall thickness for heat transfer is updated before the convection coefficients, so the
        ' coefficients see the copied wall data.
        Me.UpdateHTWallThickness(GlobalMod.diaChangeEnum.diaInput)
        Me.UpdateConvCoefficients(0)
        LoadFlag = LoadFlagWasTrue

    End Sub

    ''' <summary>
    ''' Stores the flow and the inlet and outlet pressure and temperature in the mvarRecent fields.
    ''' LoadRecentOutputFromTempVars moves the same five values back.
    ''' </summary>
    Sub SaveRecentOutputToTempVars()

        mvarRecentOutputFlowPipe = Me.OutputFlowPipe
        mvarRecentPipePressureInlet = mvarPipePressureInlet
        mvarRecentPipePressureOutlet = mvarPipePressureOutlet
        mvarRecentPipeTempInlet = mvarPipeTempInlet
        mvarRecentPipeTempOutlet = mvarPipeTempOutlet

    End Sub


    ''' <summary>
    ''' Reverses SaveRecentOutputToTempVars. Called without a prior save, it writes whatever the
    ''' mvarRecent fields already hold.
    ''' </summary>
    Sub LoadRecentOutputFromTempVars()
        Me.OutputFlowPipe = mvarRecentOutputFlowPipe
        mvarPipePressureInlet = mvarRecentPipePressureInlet
        mvarPipePressureOutlet = mvarRecentPipePressureOutlet
        mvarPipeTempInlet = mvarRecentPipeTempInlet
        mvarPipeTempOutlet = mvarRecentPipeTempOutlet

    End Sub

    ''' <summary>
    ''' Searches entries 1 to mvarNumCostMults in order and updates only the first entry whose type
    ''' matches. If no entry matches, nothing changes. For example, with types {A, B} and a value of
    ''' 1.2 for B, entry 2 becomes 1.2.
    ''' </summary>
    Public Sub SetCostMult(ByRef CostMultType As GlobalMod.optobjCostTypeEnum, ByRef CostMultValue As Single)
        Dim I As Integer
        For I = 1 To mvarNumCostMults
            If mvarCostMultType(I) = CostMultType Then
                mvarCostMultValue(I) = CostMultValue
                Return
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Sets the begin elevation from the upstream junction and the last segment's end elevation
    ''' from the downstream junction. Both are converted into this pipe's elevation units, and
    ''' SetPipeElevs runs at the end in every case.
    ''' </summary>
    Public Sub SetEndElevationsToJcts()

        Dim Jidx As Integer
        Dim newEndpointElevation As Single

        If EXE_Mode = True Then On Error Resume Next

        'change the beginning and end elevations of the pipe to those of the jcts if defined and jcts are stored in PC memory

        Jidx = JctIndexFromTag(Me.UpstreamJctLabel)
        ' JctIndexFromTag gives a positive index when the label matches a junction. Otherwise the
        ' default elevation from ParameterData is used.
        If Jidx > 0 Then
            With GlobalMod.JctObj(Jidx)
                Select Case .JctType
                    Case 2 ' tank
                        With .JTank

                            If Not EmptyString(.DepthUnits) Then
                                ' For a tank, the feet value from PipeElevFt is first expressed in
                                ' the tank's depth units. If the pipe already has elevation units,
                                ' it is then converted from depth units into those. If not, the
                                ' pipe adopts the tank's depth units.
                                Me.mvarBeginElevation = .PipeElevFt(0, Me.PipeIndex, True) * Convert_From_Feet(.DepthUnits)
                                If UnitsExist(Me.mvarElevationUnits) Then
                                    Me.mvarBeginElevation = Me.mvarBeginElevation * UNITS.GetConversionFactor(UnitTypeEnum.UnitType_Length, .DepthUnits, Me.mvarElevationUnits)
                                Else
                                    Me.mvarElevationUnits = .DepthUnits
                                End If
                            End If

                        End With
                    Case Else
                        If Not EmptyString(.ElevationUnits) Then
                            ' Non-tank junctions look up the elevation by this pipe's Number,
                            ' while the tank case uses PipeIndex. The unit handling follows the
                            ' same pattern as the tank branch.
                            Me.mvarBeginElevation = .PipeElevationFeet(Me.mvarNumber) * Convert_From_Feet(.ElevationUnits)
                            If UnitsExist(Me.mvarElevationUnits) Then
                                Me.mvarBeginElevation = Me.mvarBeginElevation * UNITS.GetConversionFactor(UnitTypeEnum.UnitType_Length, .ElevationUnits, Me.mvarElevationUnits)
                            Else
                                Me.mvarElevationUnits = .ElevationUnits
                            End If
                        End If
                End Select
            End With
        Else 'jct not defined;  use default elevation
            ' Without a junction, the default elevation and its units are used only when those
            ' units exist. Otherwise the elevation becomes 0 with units "None".
            If UnitsExist(COMPDATA.ParameterData.DefaultElevationUnits) Then
                Me.mvarBeginElevation = COMPDATA.ParameterData.DefaultElevation
                Me.mvarElevationUnits = COMPDATA.ParameterData.DefaultElevationUnits
            Else
                Me.mvarBeginElevation = 0
                Me.mvarElevationUnits = "None"
            End If
        End If

        ' now the endpoint of the last segment
        Jidx = JctIndexFromTag(Me.DownstreamJctLabel) 'mvarDownstreamJctLabel = downstream jct for defined pipe or last defined jct for HL pipe

        ' The end elevation is written only when the downstream junction is found and the pipe has
        ' at least one length segment to receive it.
        If Jidx > 0 And Me.mvarNumLengthSegments > 0 Then
            With GlobalMod.JctObj(Jidx)
                Select Case .JctType
                    Case 2 ' tank
                        With .JTank

                            ' If the pipe has no units, or its units match the tank's depth units,
                            ' it adopts the depth units. Otherwise the feet value is converted
                            ' straight into the pipe's units. An empty unit string leaves
                            ' newEndpointElevation at 0.
                            If (Not UnitsExist(Me.mvarElevationUnits)) Or mvarElevationUnits = .DepthUnits Then
                                If Not EmptyString(.DepthUnits) Then
                                    newEndpointElevation = .PipeElevFt(0, Me.PipeIndex, True) * Convert_From_Feet(.DepthUnits)
                                End If
                                Me.mvarElevationUnits = .DepthUnits
                            Else
                                If Not EmptyString(Me.mvarElevationUnits) Then
                                    newEndpointElevation = .PipeElevFt(0, Me.PipeIndex, True) * Convert_From_Feet(Me.mvarElevationUnits)
                                End If
                            End If

                        End With
                    Case Else
                        ' When the pipe has no units or the units already match, the junction's
                        ' units are adopted first. The elevation is then computed in those units.
                        If (Not UnitsExist(Me.mvarElevationUnits)) Or mvarElevationUnits = .ElevationUnits Then
                            Me.mvarElevationUnits = .ElevationUnits
                            If Not EmptyString(.ElevationUnits) Then
                                newEndpointElevation = .PipeElevationFeet(Me.mvarNumber) * Convert_From_Feet(.ElevationUnits)
                            End If
                        Else
                            ' With differing units, the value is built in junction units, taken
                            ' back to feet, and then converted into the pipe's units. The net
                            ' result is feet converted into the pipe's units.
                            If UnitsExist(.ElevationUnits) Then
                                If Not EmptyString(.ElevationUnits) Then
                                    newEndpointElevation = .PipeElevationFeet(Me.mvarNumber) * Convert_From_Feet(.ElevationUnits)
                                End If
                                If (Not EmptyString(.ElevationUnits)) And Not EmptyString(Me.mvarElevationUnits) Then
                                    newEndpointElevation = newEndpointElevation * Convert_To_Feet(.ElevationUnits) * Convert_From_Feet(Me.mvarElevationUnits)
                                End If
                            End If
                        End If
                End Select
            End With
            'Change the begin and end elevation of the pipe to those of the jcts if defined and jcts are stored in PC memory
            mvarLengthSegmentEndElev(mvarNumLengthSegments) = newEndpointElevation
        End If
        ' Runs even when neither junction was found, so the stored segment elevations are always
        ' reprocessed.
        SetPipeElevs()
    End Sub

End Class
