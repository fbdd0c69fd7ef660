
' Builds one comma-separated text record holding a pipe's full state: identity, geometry,
' vertices, fluid, display, heat transfer, cost, transient and equivalent-length data. BuildData
' appends fields in a fixed order. Each variable-length group is written as a count followed by
' its entries, so anything reading the record must take the fields in the same order and use each
' count to know how many values follow. Nested objects such as the viscosity model and each
' heat-transfer resistance layer add their own sub-records through their own BuildData. The fields
' are declared only when PROJTYPE is PSIM or DS.
Imports System
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic
Imports CodeBase.DATA
Imports CodeBase.COMPDATA.Moc.MOC
Imports CodeBase.GlobalMod

Partial Friend Class CPipe

#If PROJTYPE = "PSIM" Or PROJTYPE = "DS" Then

    ''' <summary>
    ''' Diagram object whose RealLink, cast to a GoStroke, gives the vertex count that BuildData
    ''' writes and loops over.
    ''' </summary>
    Private mGoPipe As AFTDiagramPipe
    Private mvarNumber As Int32
    Private mvarName As String
    Private mvarLengthUnits As String
    Private mvarElevationUnits As String
    Private mvarBeginElevation As Single
    ''' <summary>
    ''' Number of length segments; BuildData reads the two segment arrays below from index 1 up to
    ''' this value.
    ''' </summary>
    Private mvarNumLengthSegments As Int32
    Private mvarLengthSegmentLength() As Single
    Private mvarLengthSegmentEndElev() As Single
    Public VertexType As Int32 ' 0 = straight link, assume imperial;  1 = standard GoStroke section
    ''' <summary>
    ''' Actual-coordinate arrays are read from index 0, and only when VertexType is 1.
    ''' </summary>
    Private mvarXactual() As Single
    Private mvarYactual() As Single
    Private mvarZactual() As Single
    Public ActualXYZUnits As String
    Public Defined As Boolean ' true = is defined; false = undefined (ex: after a cut or graphic delete)
    Public UpstreamJctLabel As Int32
    Public DownstreamJctLabel As Int32
    Private mvarID As Single
    Private mvarIDUnits As String
    Private mvarRoughnessDB As String
    Private mvarRoughnessType As Int32
    Private mvarRoughness As Single
    Private mvarRoughnessUnits As String
    Private mvarViscosityData As CViscosityModel
    Public Material As String
    Public Size As String
    Public MaterialType As String
    Private mvarLosses As Single
    ''' <summary>
    ''' BuildData recounts and overwrites this from PipeEquivLengthTableQuantities, so any value set
    ''' elsewhere is replaced on each build.
    ''' </summary>
    Public NumberOfEquivLengthTypes As Int32
    ''' <summary>
    ''' BuildData reads indexes 0 through 7, so this array needs at least eight entries.
    ''' </summary>
    Public PipeEquivLengthTableQuantities() As Single
    Public DesignFactorLosses As Single
    Public DesignFactorHeatTransfer As Single
    Public InitialFlow As Double
    Public InitialFlowUnits As String
    Public InitialFlowType As Int32
    Public FluidType As Int32
    Public FluidName As String
    Public FluidPressure As Single
    Public FluidPressureUnits As String
    Public FluidTemperature As Single
    Public FluidTemperatureUnits As String
    Public FluidDensity As Single
    Public FluidDensityUnits As String
    Public FluidViscosity As Single
    Public FluidViscosityUnits As String
    Public FluidVaporPressure As Single
    Public FluidVaporPressureUnits As String
    Public FluidIndex As Int32
    Public FluidBulkModulus As Single
    Public FluidBulkModulusUnits As String
    Public B As Single
    Public WavespeedSource As Int32
    Public PipeClosedBy As String
    Public WorkspaceID As Int32
    Public VRLabelX As Single
    Public VRLabelY As Single
    Public ShowNameNum As Int32
    Public ShowOnWorkspace As Int32
    Public ShowInModelData As Int32
    Public ShowInOutput As Int32
    Public ShowOnVR As Int32
    Public PipeStyle As Int32
    Private mvarU_Units As String
    Public Internal_hc As Int32
    Private mvarAmbientTemperature As Single
    Private mvarAmbientTemperatureUnits As String
    Public HTAreaRatio As Single
    Private mvarHeatFluxWithConvection As Single
    Private mvarHeatFluxWithConvectionUnits As String
    Public NumDesignAlerts As Int32
    ''' <summary>
    ''' Parallel 1-based arrays, read from index 1 up to NumDesignAlerts.
    ''' </summary>
    Private mvarDesignAlertSetID() As Int32
    Private mvarDesignAlertVersion() As Int32
    Public Notes As String
    Private mvarOptimizeFlag As Int32
    Private mvarLinkData As Int32
    Private mvarNumConstraints As Int32
    ''' <summary>
    ''' Read from index 1 up to mvarNumConstraints.
    ''' </summary>
    Private mvarConstraintName() As String
    Public StaticBoundaryAngle As Single
    Public StaticBoundaryAngleDownstream As Single
    Public MomentumMixingLossUpstream As Int32
    Public ConductivityUnits As String
    Public ResistanceGeometry As Int32
    ''' <summary>
    ''' BuildData reads slots 1 through 6 and dereferences every one, so each of those slots must
    ''' hold an object.
    ''' </summary>
    Private mvarHTResistance() As CHTResistance
    Private mvarNumCostDBsUsed As Int32
    ''' <summary>
    ''' Cost-database descriptions and cost-multiplier types and values are 1-based arrays sized by
    ''' their matching counts.
    ''' </summary>
    Private mvarCostDBDesc() As String
    Private mvarNumCostMults As Int32
    Private mvarCostMultUnits As String
    Private mvarCostMultType() As optobjCostTypeEnum
    Private mvarCostMultValue() As Single
    Public NumService As Int32
    Public ServiceUnits As String
    Public ServiceStart As Single
    Public ServiceEnd As Single
    Public ZeroCostIfOptIsInitial As Int32
    Public NumThermalPipeSections As Int32
    Public TransientOutputType As Int32
    Public NumTransientOutputSections As Int32
    Public NumTransientOutputSectionsUser As Int32
    Public ReferencePressureType As Int32
    Public ReferencePressure As Single
    Public ReferencePressureUnits As String
    Public ReferencePressureLocation As Int32
    Public IncludeInSectioning As Boolean
    Public KbaseComponentType As Int32
    ''' <summary>
    ''' When True and FluidIndex is positive, the fluid index is written even if variable properties
    ''' are off.
    ''' </summary>
    Public ThisIsATempObj As Boolean

#End If

    ''' <summary>
    ''' Returns the record as one string with no trailing comma. Text fields are trimmed. Fluid
    ''' names, size-range names, constraint names and cost-database descriptions first go through
    ''' RemoveFluidComma.
    ''' </summary>
    Public Function BuildData() As String
        Dim TempString As String
        Dim Index As Int32
        Dim HTIndex As Int32
        Dim HTCt As Int32

        ' In EXE mode, a statement that raises an error is skipped and building continues, so the
        ' field it would have appended is left out; in other modes errors propagate to the caller.
        If EXE_Mode = True Then
            On Error Resume Next
        End If

        ' The pipe number is the first field and has no leading comma; every later field is
        ' prefixed with one.
        TempString = CDecimalWrite(ToSTR(mvarNumber))
        TempString = TempString & "," & Trim(mvarName)
        TempString = TempString & "," & Trim(mvarLengthUnits)
        TempString = TempString & "," & Trim(mvarElevationUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarBeginElevation))
        ' The segment count comes before its entries: two segments give "2,L1,E1,L2,E2", pairing
        ' each segment's length with its end elevation.
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarNumLengthSegments))
        'LOOP THRU EACH LINE SECTION AND PULL OUT LINE DATA AND NODE DATA
        For Index = 1 To mvarNumLengthSegments
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarLengthSegmentLength(Index)))
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarLengthSegmentEndElev(Index)))
        Next Index

        ' VertexType decides how many values each vertex contributes in the loop below: three, or
        ' six when it is 1.
        TempString = TempString & "," & CDecimalWrite(ToSTR(VertexType))
        ' The vertex count comes from the diagram link, not from the stored arrays, so
        ' mvarXactual, mvarYactual and mvarZactual must hold at least this many entries from index
        ' 0 (as ParseData fills them) when VertexType is 1. RealLink must be a GoStroke, or the cast fails.
        TempString = TempString & "," & CDecimalWrite(ToSTR(CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount))
        'LOOP THRU EACH VERTEX AND PULL OUT LINE DATA AND NODE DATA
        For Index = 1 To CType(mGoPipe.RealLink, Northwoods.Go.GoStroke).PointsCount
            ' Each vertex writes the default indexed value of Me plus mvarY and mvarZ at the same
            ' 1-based index. With VertexType 1, three actual coordinates follow, so two points
            ' give twelve values after the count.
            TempString = TempString & "," & CDecimalWrite(Me(Index).ToString)
            TempString = TempString & "," & CDecimalWrite(Me.mvarY(Index).ToString)
            TempString = TempString & "," & CDecimalWrite(Me.mvarZ(Index).ToString)
            If VertexType = 1 Then
                ' The actual-coordinate arrays are zero-based while the loop is one-based, hence
                ' Index - 1.
                TempString = TempString & "," & CDecimalWrite(mvarXactual(Index - 1).ToString)
                TempString = TempString & "," & CDecimalWrite(mvarYactual(Index - 1).ToString)
                TempString = TempString & "," & CDecimalWrite(mvarZactual(Index - 1).ToString)
            End If
        Next Index 'Index

        TempString = TempString & "," & Trim(ActualXYZUnits)
        TempString = TempString & "," & CBooleanWrite(Defined)
        TempString = TempString & "," & CBooleanWrite(Locked)
        TempString = TempString & "," & CDecimalWrite(ToSTR(UpstreamJctLabel))
        TempString = TempString & "," & CDecimalWrite(ToSTR(DownstreamJctLabel))
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarID))
        TempString = TempString & "," & Trim(mvarIDUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(NonCylinderDimension1))
        TempString = TempString & "," & Trim(NonCylinderDimension1Units)
        TempString = TempString & "," & CDecimalWrite(ToSTR(NonCylinderDimension2))
        TempString = TempString & "," & Trim(NonCylinderDimension2Units)
        TempString = TempString & "," & Trim(mvarRoughnessDB)
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarRoughnessType))
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarRoughness))
        TempString = TempString & "," & Trim(mvarRoughnessUnits)
        ' The viscosity model adds its own sub-record here, and CViscosityModel decides how many
        ' comma-separated fields that takes.
        TempString = TempString & "," & mvarViscosityData.BuildData
        TempString = TempString & "," & CDecimalWrite(ToSTR(Geometry))
        TempString = TempString & "," & Trim(Material)
        TempString = TempString & "," & Trim(Size)
        TempString = TempString & "," & Trim(MaterialType)
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarLosses))
        ' The loss field always begins with the AddLossMgr version marker, followed by the loss
        ' string or "None" when there is none.
        If EmptyString(PipeLossString) Then
            TempString = TempString & "," & COMPDATA.AddLossMgr.addLossVer & "None"
        Else
            TempString = TempString & "," & COMPDATA.AddLossMgr.addLossVer & PipeLossString
        End If
        ' The design factor and scaling factor are both read through the diaInput variant of their
        ' properties.
        TempString = TempString & "," & CDecimalWrite(ToSTR(Me.DesignFactor(diaChangeEnum.diaInput)))
        TempString = TempString & "," & CDecimalWrite(ToSTR(DesignFactorLosses))
        TempString = TempString & "," & CDecimalWrite(ToSTR(InitialFlowType))
        TempString = TempString & "," & CDecimalWrite(ToSTR(InitialFlow))
        TempString = TempString & "," & Trim(InitialFlowUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(FluidType))
        ' A blank fluid name is written as "None", so this field is never empty.
        TempString = TempString & "," + IIf(Len(Trim(FluidName)) > 0, RemoveFluidComma(Trim(FluidName)), "None")

        ' Pressure and its units are written only for fluid types 2, 3 and 4, so the position of
        ' every later field depends on FluidType.
        Select Case FluidType
            Case 2, 3, 4 ' gives us the pressure and units
                TempString = TempString & "," & CDecimalWrite(ToSTR(FluidPressure))
                TempString = TempString & "," & IIf(Len(Trim(FluidPressureUnits)) > 0, Trim(FluidPressureUnits), "None")
        End Select

        TempString = TempString & "," & CDecimalWrite(ToSTR(FluidTemperature))
        TempString = TempString & "," + IIf(Len(Trim(FluidTemperatureUnits)) > 0, Trim(FluidTemperatureUnits), "None")
        TempString = TempString & "," & CDecimalWrite(ToSTR(FluidDensity))
        TempString = TempString & "," & Trim(FluidDensityUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(FluidViscosity))
        TempString = TempString & "," & Trim(FluidViscosityUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(FluidVaporPressure))
        TempString = TempString & "," & Trim(FluidVaporPressureUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(SpecialCondition))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ModelStatus))
        ' PipeClosedBy is written untrimmed and becomes "None" when empty.
        TempString = TempString & "," + IIf(Len(PipeClosedBy) > 0, PipeClosedBy, "None")
        TempString = TempString & "," & CDecimalWrite(ToSTR(WorkspaceID))
        TempString = TempString & "," & CDecimalWrite(Me.LabelX.ToString)
        TempString = TempString & "," & CDecimalWrite(Me.LabelY.ToString)
        TempString = TempString & "," & CDecimalWrite(VRLabelX.ToString)
        TempString = TempString & "," & CDecimalWrite(VRLabelY.ToString)
        TempString = TempString & "," & CDecimalWrite(ToSTR(ShowNameNum))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ShowOnWorkspace))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ShowInModelData))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ShowInOutput))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ShowOnVR))

        ' An unset colour is written as -1. Otherwise the colour is stored as an OLE colour
        ' integer, which puts red in the low byte, so pure red is written as 255.
        If Me.PipeColor = Color.Empty Then
            TempString = TempString & "," & CDecimalWrite(ToSTR(-1)) 'If there is no color set
        Else
            TempString = TempString & "," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(Me.PipeColor)))
        End If
        TempString = TempString & "," & CDecimalWrite(ToSTR(PipeStyle))
        TempString = TempString & "," & CDecimalWrite(ToSTR(Me.PipeThickness))

        TempString = TempString & "," & CDecimalWrite(ToSTR(HeatTransferModel))
        TempString = TempString & "," & CDecimalWrite(ToSTR(U))
        TempString = TempString & "," & Trim(mvarU_Units)
        TempString = TempString & "," & CDecimalWrite(ToSTR(Internal_hc))
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarAmbientTemperature))
        TempString = TempString & "," & Trim(mvarAmbientTemperatureUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(HTAreaRatio))

        ' Each design alert writes four fields: set ID, version, a 0 custom-field count and a
        ' "None" custom-field name.
        TempString = TempString & "," & CDecimalWrite(ToSTR(NumDesignAlerts))
        For Index = 1 To NumDesignAlerts
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarDesignAlertSetID(Index)))
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarDesignAlertVersion(Index)))
            TempString = TempString & ",0" 'NumCustomFields = 0 for now
            TempString = TempString & ",None" 'CustomFieldName = None for now
        Next Index
        ' The character count of Notes comes before the untrimmed Notes text, which does not go
        ' through RemoveFluidComma. The count tells a reader how many characters the text takes
        ' even if it contains commas.
        TempString = TempString & "," & CDecimalWrite(ToSTR(Len(Notes)))
        TempString = TempString & "," & Notes
        TempString = TempString & "," & CDecimalWrite(ToSTR(DesignFactorHeatTransfer))

        TempString = TempString & "," & CBooleanWrite(WSLabelDefaultLocation)
        TempString = TempString & "," & CDecimalWrite(WSLabelFontname)
        TempString = TempString & "," & CDecimalWrite(ToSTR(WSLabelFontSize))
        TempString = TempString & "," & CDecimalWrite(WSLabelFontBold)
        TempString = TempString & "," & CDecimalWrite(ToSTR(WSLabelFontItalic))
        ' The label colour is converted with ToOle without the Color.Empty check used for the pipe
        ' colour.
        TempString = TempString & "," & CDecimalWrite(ToSTR(ColorTranslator.ToOle(WSLabelColor)))
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
        TempString = TempString & "," & RemoveFluidComma(PipeSizeRangeName)
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarLinkData))
        TempString = TempString & "," & CDecimalWrite(ToSTR(mvarNumConstraints))
        For Index = 1 To mvarNumConstraints
            TempString = TempString & "," & RemoveFluidComma(mvarConstraintName(Index))
        Next Index
        TempString = TempString & "," & CDecimalWrite(ToSTR(StaticBoundaryAngle))
        TempString = TempString & "," & Trim(ConductivityUnits)
        TempString = TempString & "," & Trim(ThicknessUnits)
        TempString = TempString & "," & Trim(ToSTR(ResistanceGeometry))

        'PARSE THRU ARRAY AND FIND THE MAX INDEX WITH A VALUE (WE SET A 6 SEGMENT MAXIMUM). In general my plan is to not save any layer unless it at least has a thickness. The other values explored are convection coefficient
        'and conductivity source type. Convection coefficient of zero does NOT mean conductivity source type should be standard. Conductivity Source type will only be stored if it is custom.
        HTCt = 0
        ' A counting pass runs before the writing pass so the layer count can come before the
        ' layers. For example, thickness in layers 1 and 3 plus a custom conductivity source in
        ' layer 5 writes 3 followed by three layer sub-records in slot order.
        For HTIndex = 1 To 6
            If mvarHTResistance(HTIndex).Thickness <> 0 Or mvarHTResistance(HTIndex).ConvectionCoeff <> 0 Or mvarHTResistance(HTIndex).ConductivitySourceType = 1 Then
                HTCt = HTCt + 1
            End If
        Next HTIndex
        TempString = TempString & "," & CDecimalWrite(ToSTR(HTCt))
        For HTIndex = 1 To 6
            ' This is the same test as the counting loop written with Not, so the count and the
            ' number of sub-records written always agree. Slot numbers themselves are not written.
            If Not mvarHTResistance(HTIndex).Thickness = 0 Or Not mvarHTResistance(HTIndex).ConvectionCoeff = 0 Or mvarHTResistance(HTIndex).ConductivitySourceType = 1 Then
                TempString = TempString & "," & Me.HTResistance(HTIndex).BuildData
            End If
        Next HTIndex

        ' Fixed placeholder block: a custom-field count of 0 and three "NA" names.
        TempString = TempString & "," & CDecimalWrite(ToSTR(0)) ' number of cust fields
        TempString = TempString & "," & "NA" ' cust fieldname 1
        TempString = TempString & "," & "NA" ' cust fieldname 2
        TempString = TempString & "," & "NA" ' cust fieldname 3
        TempString = TempString & "," & CDecimalWrite(ToSTR(StaticBoundaryAngleDownstream))
        TempString = TempString & "," & CDecimalWrite(ToSTR(MomentumMixingLossUpstream))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ScalingFactor(diaChangeEnum.diaInput)))
        TempString = TempString & "," & CDecimalWrite(ToSTR(KbaseComponentType))
        TempString = TempString & "," & CDecimalWrite(ToSTR(NumParallelPipes))
        ' The cost-database count and the later cost-multiplier, service and zero-cost values are
        ' written with ToSTR only, without CDecimalWrite.
        TempString = TempString & "," & ToSTR(mvarNumCostDBsUsed)
        For Index = 1 To mvarNumCostDBsUsed
            TempString = TempString & "," & RemoveFluidComma(mvarCostDBDesc(Index))
        Next Index
        TempString = TempString & "," & ToSTR(mvarNumCostMults)
        ' Cost-multiplier units are written only when at least one multiplier exists, so a zero
        ' count is followed directly by the multiplier entries, of which there are none. Each
        ' multiplier then writes its enum as an integer followed by its value.
        If mvarNumCostMults > 0 Then TempString = TempString & "," & mvarCostMultUnits
        For Index = 1 To mvarNumCostMults
            TempString = TempString & "," & ToSTR(CInt(mvarCostMultType(Index)))
            TempString = TempString & "," & CDecimalWrite(ToSTR(mvarCostMultValue(Index)))
        Next Index
        TempString = TempString & "," & ToSTR(NumService)
        TempString = TempString & "," & ServiceUnits
        TempString = TempString & "," & CDecimalWrite(ToSTR(ServiceStart))
        TempString = TempString & "," & CDecimalWrite(ToSTR(ServiceEnd))
        TempString = TempString & "," & ToSTR(ZeroCostIfOptIsInitial)
        ' The fluid index is written when variable properties are on, or for a temporary object
        ' with a positive index. In every other case 0 is written.
        If COMPDATA.SystemData.VariableProperties = 1 Then
            TempString = TempString & "," & ToSTR(Me.FluidIndex)
        Else
            If (ThisIsATempObj = True) And (FluidIndex > 0) Then 'do this only for cut link
                TempString = TempString & "," & ToSTR(Me.FluidIndex)
            Else
                TempString = TempString & "," & ToSTR(0)
            End If
        End If
        TempString = TempString & "," & CDecimalWrite(ToSTR(FluidBulkModulus))
        TempString = TempString & "," & Trim(FluidBulkModulusUnits)

        TempString = TempString & "," & CDecimalWrite(ToSTR(PartialFullPct))
        TempString = TempString & "," & CDecimalWrite(ToSTR(WallThickness))
        TempString = TempString & "," & Trim(WallThicknessUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(ModulusElasticity))
        TempString = TempString & "," & Trim(ModulusElasticityUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(PoissonRatio))
        TempString = TempString & "," & CDecimalWrite(ToSTR(WavespeedSource))
        TempString = TempString & "," & CDecimalWrite(ToSTR(Wavespeed))
        TempString = TempString & "," & Trim(WavespeedUnits)
        TempString = TempString & "," & CDecimalWrite(ToSTR(B))
        TempString = TempString & "," & CDecimalWrite(ToSTR(NSections))
        TempString = TempString & "," & CDecimalWrite(ToSTR(RestraintType))
        TempString = TempString & "," & CDecimalWrite(ToSTR(RestraintValue))
        TempString = TempString & "," & CDecimalWrite(ToSTR(TransientOutputType))
        ' The field written here is NumTransientOutputSections, while the loop below writes
        ' NumTransientOutputSectionsUser values from TransientOutputSectionsUser.
        TempString = TempString & "," & ToSTR(NumTransientOutputSections)
        For Index = 1 To NumTransientOutputSectionsUser
            TempString = TempString & "," & CDecimalWrite(ToSTR(TransientOutputSectionsUser(Index)))
        Next Index
        TempString = TempString & "," & CDecimalWrite(ToSTR(NumThermalPipeSections))
        ' Heat flux and the reference-pressure numbers go straight to CDecimalWrite without ToSTR.
        TempString = TempString & "," & CDecimalWrite(mvarHeatFluxWithConvection)
        TempString = TempString & "," & Trim(mvarHeatFluxWithConvectionUnits)
        TempString = TempString & "," & CDecimalWrite(ReferencePressureType)
        TempString = TempString & "," & CDecimalWrite(ReferencePressure)
        TempString = TempString & "," & Trim(ReferencePressureUnits)
        TempString = TempString & "," & CDecimalWrite(ReferencePressureLocation)
        ' Only positive table entries count. If entries 2 and 5 hold 3 and 1, this writes
        ' "2,2,3,5,1": the count, then index/quantity pairs.
        NumberOfEquivLengthTypes = 0
        For Index = 0 To 7
            If PipeEquivLengthTableQuantities(Index) > 0 Then NumberOfEquivLengthTypes = NumberOfEquivLengthTypes + 1
        Next Index
        TempString = TempString & "," & CDecimalWrite(ToSTR(NumberOfEquivLengthTypes))
        For Index = 0 To 7
            If PipeEquivLengthTableQuantities(Index) > 0 Then
                TempString = TempString & "," & CDecimalWrite(Index)
                TempString = TempString & "," & CDecimalWrite(PipeEquivLengthTableQuantities(Index))
            End If
        Next Index
        ' The flag is turned into a string with CStr before CBooleanWrite formats it as the final
        ' field.
        TempString = TempString & "," & CBooleanWrite(CStr(IncludeInSectioning))
        Return TempString

    End Function

End Class
