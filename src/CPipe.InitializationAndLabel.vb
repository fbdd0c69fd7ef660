Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports System.Math
Imports Northwoods.Go
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports System.Windows.Forms
Imports System.Drawing

Partial Friend Class CPipe
    Private mGoPipe As New AFTDiagramPipe("")
    '========INDEX VARIABLES=========

    '========LINK RELATIONS=============

    'continuous index approach-----

    '========NODE INFORMATION=========

    'node types-----
    'node coordinates-----

    'GENERAL-----
    'node diameter-----

    'other specif fluid flow for this node

    '========BRANCH SEGMENT INFORMATION=========
    'starts in which section-----
    '------------------------------

    '===========PIPE SPECIFIC==========
    'loss coefficients outside database-----
    ''' <summary>
    ''' Eight slots, indices 0 to 7. Initialization dimensions the array again, which clears its
    ''' values.
    ''' </summary>
    Public PipeEquivLengthTableQuantities(7) As Single
    'design factor for sizing-----

    'pipe-specific data stored in Import/Export worksheets
    '=======================================

    '===========FLOWING FLUID PROPERTIES==========
    'input in process data-----
    'input in solver data-----

    '------------------------------------------------------
    'For compatibility-----
    '-----------------------------------------------------

    '=============TOPO NOTICEBOARD=============
    'link info-----
    '------------------------------------------

    '================VERNER RANGE WINDOW=================
    '====================================================

    '==============PIPE WINDOW=============
    'options to display component's name/number

    '======================================

    '==============Pipe Window Format Controls================
    Public mvarPipeColor As System.Drawing.Color = Color.Empty
    '=========================================================

    '=========================================

    '======== Heat Transfer ===========================

    'thermal resistance-----
    Public Sub UpdateHTResistanceOrder()
        'Change the order of how to use the heat transfer resistance for this pipe

    End Sub

    'thermal resistance calculations-----
    'ambient and internal HTC-----

    '=========PIPE SPECIFIC=======================================
    'Diameter of pipe for solver program

    'design factor for sizing

    'pipe-specific data stored in Import/Export worksheets
    '===================
    'cost information-----
    'Number of Pipe Cost Types
    '=======================================

    '========================
    '=== Pipe Constraints ===
    '========================

    '=====================================================
    'pipe Length-----
    '=======================================

    'pipe Area

    '=======================================

    'added for new member in 'Boundary Conditions' form

    'For Heat Transfer control

    '===================================================================================
    'Continuum Solver
    '===================================================================================


    ' Thermal Pipe Section Arrays - Max 6 -------------------------
    '----------------------------------------------------
    ' Transient Pipe Sections
    ' THE MAX NUMBER OF TRANSIENT SECTIONS IS 5
    ' Transient Output Sections are the portion of the numerical discretization to save
    '   0=Output at the end of the pipe only
    '   1=Output at the beginning and end sections only
    '   2=Output at the beginning, end and All Middle Sections
    '   3=User Defined
    ' The user defined output sets are stored in the array TransientOutputSectionsUser()

    ' Transient Pipe Sections

    'For Sectioning child pipes


    ''' <summary>
    ''' Adds a cost database description once. The list is 1-based with index 0 unused. Under Option
    ''' Compare Text, a description differing only in case counts as already present.
    ''' </summary>
    Public Overloads Sub AddCostDB(ByRef DBDesc As String) 'AddCostDB

        Dim Found As Integer
        Dim i As Integer

        Found = 0
        For i = 1 To mvarNumCostDBsUsed
            If mvarCostDBDesc(i) = DBDesc Then
                Found = i
                Exit For
            End If
        Next i
        ' The array grows by exactly one slot per new entry, so after an add its upper bound
        ' equals mvarNumCostDBsUsed.
        If Found = 0 Then
            mvarNumCostDBsUsed = mvarNumCostDBsUsed + 1
            ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
            mvarCostDBDesc(mvarNumCostDBsUsed) = DBDesc
        End If

    End Sub

    ''' <summary>
    ''' Removes an entry by moving the last one into its slot and shrinking by one, so the order of
    ''' the rest is not kept. Removing A from A, B, C leaves C, B. An unknown description is
    ''' ignored, and matching is case-insensitive as in AddCostDB.
    ''' </summary>
    Public Overloads Sub RemoveCostDB(ByRef DBDesc As String)

        Dim i As Integer
        Dim NonEmpty As Integer
        NonEmpty = 0
        For i = 1 To mvarNumCostDBsUsed
            If mvarCostDBDesc(i) = DBDesc Then
                NonEmpty = i
                Exit For
            End If
        Next i

        If NonEmpty > 0 Then
            mvarCostDBDesc(NonEmpty) = mvarCostDBDesc(mvarNumCostDBsUsed)
            mvarNumCostDBsUsed = mvarNumCostDBsUsed - 1
            ReDim Preserve mvarCostDBDesc(mvarNumCostDBsUsed)
        End If

    End Sub

    ''' <summary>
    ''' Erase leaves the array as Nothing. AddCostDB still works afterwards, because its search loop
    ''' runs zero times at count 0 and ReDim Preserve creates a new array.
    ''' </summary>
    Public Sub ClearAllCostDBs()

        mvarNumCostDBsUsed = 0
        Erase mvarCostDBDesc

    End Sub

    Private Sub Class_Initialize_Renamed()

        Dim i As Integer

        ' In EXE_Mode failing steps are skipped and the remaining defaults still run. Otherwise
        ' the first error leaves this routine and is discarded by New.
        If EXE_Mode Then On Error Resume Next
        LoadFlag = False

        PipeIndex = 0 'not defined
        Name = "Pipe"
        InternalInsulationExists = False

        mvarLengthUnits = "None"
        mvarElevationUnits = "None"
        mvarNumLengthSegments = 0

        mvarGeometry = 0
        VertexType = 0
        'continuous index approach
        ReDim mvarXactual(2)
        ReDim mvarYactual(2)
        ReDim mvarZactual(2)
        ActualXYZUnits = "None"
        mvarIDUnits = "None"
        NonCylinderDimension1Units = "None"
        NonCylinderDimension2Units = "None"

        RoughnessDB = "None"
        ' Either equivalent-length alternate loss method forces RoughnessType 3, whatever the
        ' project loss type is.
        Select Case COMPDATA.SystemData.AltLossFactorMethod
            Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                RoughnessType = 3
            Case Else
                RoughnessType = COMPDATA.ParameterData.LossType
        End Select
        RoughnessUnits = "None"
        Material = "None"
        Size = "None"
        MaterialType = "None"
        SolverSize = "None"
        SolverMaterialType = "None"
        mvarAddLossObj = New AdditionalLossClass.CPipeAddLoss
        PipeLossString = ""
        NumberOfEquivLengthTypes = 0
        PipeTotalEquivLengthFeet = 0
        ' ReDim without Preserve clears all eight quantities, indices 0 to 7.
        ReDim PipeEquivLengthTableQuantities(7)

        DesignFactor(diaChangeEnum.diaInput) = COMPDATA.ParameterData.DesignFactorPipe
        DesignFactorLosses = COMPDATA.ParameterData.DesignFactorPipeLosses
        DesignFactorHeatTransfer = COMPDATA.ParameterData.DesignFactorHeatTransfer
        mvarNumParallelPipes = 1
        mvarPartialFullPct = -1

        'initialize a flowing fluid properties for this branch
        InitialFlowUnits = "None"
        FluidPressureUnits = "None"
        FluidTemperatureUnits = "None"
        FluidDensityUnits = "None"
        FluidViscosityUnits = "None"
        FluidBulkModulusUnits = "None"
        FluidVaporPressureUnits = "None"

        WallThicknessUnits = "None"
        ModulusElasticityUnits = "None"
        PoissonRatio = 0
        WavespeedUnits = "None"
        WavespeedSource = 1
        B = 0
        NSections = 0
        RestraintType = 4 'new
        ' When VariableProperties is 1, the pipe copies the system fluid values. Otherwise the
        ' viscosity model is left new and FluidIndex is set to 0.
        If COMPDATA.SystemData.VariableProperties = 1 Then 'do not default values
            FluidName = COMPDATA.SystemData.ProjectFluid(1).FluidName
            FluidType = COMPDATA.SystemData.ProjectFluid(1).FluidType
            FluidDensity = COMPDATA.SystemData.Density
            FluidDensityUnits = COMPDATA.SystemData.DensityUnits
            FluidViscosity = COMPDATA.SystemData.Viscosity
            FluidViscosityUnits = COMPDATA.SystemData.ViscosityUnits
            FluidBulkModulus = COMPDATA.SystemData.BulkModulus
            FluidBulkModulusUnits = COMPDATA.SystemData.BulkModulusUnits
            FluidVaporPressure = COMPDATA.SystemData.VaporPressure
            FluidVaporPressureUnits = COMPDATA.SystemData.VaporPressureUnits
            FluidTemperature = COMPDATA.SystemData.Temperature
            FluidTemperatureUnits = COMPDATA.SystemData.TemperatureUnits
            FluidPressure = COMPDATA.SystemData.Pressure
            FluidPressureUnits = COMPDATA.SystemData.PressureUnits

            mvarViscosityData = New CViscosityModel
            ' The field gets its own new model, filled through CopyMeFrom, instead of referring to
            ' the system object.
            mvarViscosityData.CopyMeFrom(COMPDATA.SystemData.ViscosityData)
            FluidIndex = 1
        Else
            mvarViscosityData = New CViscosityModel
            FluidIndex = 0
        End If

        'initialize Topo notice board
        PipeClosedBy = ""
        SpecialCondition = 0

        ModelStatus = 0

        'initialize Verner Range window
        WorkspaceID = 1
        LabelX = -999999
        LabelY = -999999
        VRLabelX = -999999
        VRLabelY = -999999

        'initialize PR window
        ShowNameNum = COMPDATA.WorkspacePref.ShowNameNum
        ShowOnWorkspace = 5 'only internal W-sketch For a Kbase component, E to I use other flag
        ShowInModelData = -1
        ShowInOutput = -1
        Call SetShowOnVRDefault()


        'initialize pipe window
        PipeColor = Color.Empty
        PipeStyle = -1
        PipeThickness = -1
        HeatTransferModel = 0
        U = 0
        U_Units = "None"
        Internal_hc = 0
        AmbientTemperature = 0
        AmbientTemperatureUnits = "None"
        HTAreaRatio = 1  'new
        WallTempUnits = "None"
        HeatFluxWithConvectionUnits = "None"
        NumDesignAlerts = 0 'new
        Notes = ""
        ScalingFactor(diaChangeEnum.diaInput) = 0
        WSLabelDefaultLocation = True
        mvarOptimizeFlag = 0 'optimize
        PipeSizeRangeName = "None"
        mvarLinkData = 0
        Call ClearConstraints()
        mvarMaxNumConstParams = 0 'new
        ZeroCostIfOptIsInitial = 0 'new
        StaticBoundaryAngle = -1 'new
        StaticBoundaryAngleDownstream = -1
        MomentumMixingLossUpstream = 0
        ResistanceGeometry = 0  'initialize the data

        'Thermal Pipes
        'allocate the pipe wall HT resistances
        For i = 1 To 6
            ' Each of the six resistances gets its position as ResistanceType and a conductivity
            ' of -1.
            mvarHTResistance(i) = New CHTResistance
            mvarHTResistance(i).ResistanceType = i
            mvarHTResistance(i).Conductivity = -1
        Next i
        mvarPipeWallHT = New CPipeWallHT

        'Pipe properties for solver
        mvarAmbientConvectionCoef = -1
        mvarInternalConvectionCoefUser = -1

        ConductivityUnits = "None"
        ThicknessUnits = "None"

        PipeCostDBDesc = "NA"
        AddLossCostDBDesc = "NA"
        FlangeCostDBDesc = "NA"
        ' Every new pipe starts with the single entry %ALL%, added through AddCostDB so the count
        ' becomes 1.
        Call AddCostDB("%ALL%")

        mvarNumCostMults = 4

        mvarCostMultUnits = COMPDATA.ParameterData.PreferredUnits(22)

        ' An upper bound of 4 gives five slots. Index 0 is unused, and indices 1 to 4 pair each
        ' type with its value.
        ReDim mvarCostMultType(mvarNumCostMults)
        ReDim mvarCostMultValue(mvarNumCostMults)

        mvarCostMultType(1) = optobjCostTypeEnum.optobjCostTypeMaterial
        mvarCostMultType(2) = optobjCostTypeEnum.optobjCostTypeInstallation
        mvarCostMultType(3) = optobjCostTypeEnum.optobjCostTypeMaintenance
        mvarCostMultType(4) = 0

        ' Both choices leave a cost unchanged: 100 percent and a factor of 1 mean the same.
        If mvarCostMultUnits = "Percent" Then
            mvarCostMultValue(1) = 100
            mvarCostMultValue(2) = 100
            mvarCostMultValue(3) = 100
            mvarCostMultValue(4) = 100
        Else
            mvarCostMultValue(1) = 1
            mvarCostMultValue(2) = 1
            mvarCostMultValue(3) = 1
            mvarCostMultValue(4) = 1
        End If


        NumService = 2
        ServiceUnits = COMPDATA.ParameterData.PreferredUnits(35)
        ServiceStart = -9999
        ServiceEnd = -9999
        mvarNumCostTypeAmounts = 0
        mvarNumAddLossCostTypeAmounts = 0

        'initialize pipe's length
        mvarLengthTotalFeet = 0

        'initialize solver data
        mvarIDFeet = 0
        mvarSolverIDFeet = 0
        mvarArea = 0
        mvarSolverAreaSqFt = 0
        mvarDuctWidthFeet = 0
        mvarSolverDuctWidthFeet = 0
        mvarDuctHeightFeet = 0
        mvarSolverDuctHeightFeet = 0
        ContinuousDiaFt = 0
        ContinuousWidthFt = 0
        ContinuousHeightFt = 0
        DiaNumDiscreteFromCont = 0
        WidthNumDiscreteFromCont = 0
        HeightNumDiscreteFromCont = 0
        DesignFactorSolver = -1
        epsSolver = -1
        ScalingFactorSolver = -1

        'Initialize solver data
        KbaseComponentType = -1
        IsKBasePipe = False
        NumThermalPipeSections = 10


        ' This overrides the FluidIndex set in the VariableProperties branch above, so a new pipe
        ' ends with FluidIndex 1 either way.
        FluidIndex = 1
        FluidGroup = 0

        TransientOutputType = 1
        NumTransientOutputSections = 5
        ' This count must not exceed the bound of 5 given to mvarTransientOutputSectionsUser in
        ' New. Raising it needs that array enlarged too.
        NumTransientOutputSectionsUser = 5
        For i = 1 To NumTransientOutputSectionsUser
            mvarTransientOutputSectionsUser(i) = -1
        Next i

        ReferencePressureType = COMPDATA.ParameterData.PressureType
        ReferencePressureUnits = "None"
        ReferencePressureLocation = 1

        IncludeInSectioning = True


    End Sub

    Public Sub New()

        MyBase.New()

        WSLabelDefaultLocation = True 'label is by default inside the link
        WSLabelColor = Color.Empty
        WSLabelFontItalic = -1
        WSLabelFontBold = -1
        WSLabelFontSize = -1
        WSLabelFontname = "None"

        ' These arrays must be dimensioned before Class_Initialize_Renamed runs, because its loops
        ' write mvarHTResistance(1 to 6) and mvarTransientOutputSectionsUser(1 to 5). Moving the
        ' call above this point would make those writes fail.
        ReDim mvarHTResistance(6)
        ReDim mvarHTResistanceOrder(6)

        ReDim mvarTransientOutputSectionsUser(5)

        ReDim mvarWallConductivityConstantData(5)
        ReDim mvarWallConductivityIndex(5)

        ReDim mvarDataOrigin(140)
        ReDim mvarDataOriginDisplay(140)


        ' Any exception from initialization is discarded, so construction always completes.
        ' Outside EXE_Mode the first failing step ends initialization, and every later field keeps
        ' its .NET default value.
        Try
            Class_Initialize_Renamed()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub UpdateLabel(Optional ByRef UpdateLocation As Boolean = True)
        'Update the pipe label

        Dim ExactPathDist As Single
        Dim PathHeight As Single
        Dim PathWidth As Single
        Dim HalfDiagLength As Single
        Dim AngleOffset As Single
        Dim PathSlope As Single
        Dim PathAngle As Single
        Dim PrintAngle As Single
        Dim CenterLabelDist As Single
        Dim PathUnitCosine, PathUnitSine As Single
        Dim DistOffset As Single
        Dim DistFromMidPoint As Single
        Dim StartLabelY As Single
        Dim EndLabelX As Single
        Dim EndLabelY As Single
        Dim LegendScalerLabelDist As Integer
        Dim NameOnly, SizeOnly As Boolean
        Dim LabelTextTemp As String
        Dim MidIndex As Integer
        Dim PipeLabel As AFTDiagramLabel

        LegendScalerLabelDist = 4
        ' With no points there is no path to place a label on, so the call returns before the
        ' label is touched.
        If mGoPipe.RealLink.PointsCount = 0 Then
            Exit Sub
        End If

        '****** Start the label, set values.
        PipeLabel = GoPipe.AFTLabel 'sets values accordingly.

        If FORMMenus.tb_View_ShowObjectStatus.Pressed = True And Not Defined Then
            PipeLabel.TextColor = COMPDATA.WorkspacePref.UndefinedColor
        Else
            If WSLabelColor.IsEmpty = True Then
                PipeLabel.TextColor = COMPDATA.WorkspacePref.PipeLabelColor ' COpposite of links color
            Else
                PipeLabel.TextColor = WSLabelColor
            End If
        End If
        If WSLabelFont Is Nothing Then
            PipeLabel.Font = COMPDATA.WorkspacePref.Font
        Else
            PipeLabel.Font = WSLabelFont
        End If

        'find the approximate mid-point of the path
        MidIndex = mGoPipe.RealLink.PointsCount \ 2 + 1

        'Error Handling
        If EXE_Mode Then On Error Resume Next


        If ShowNameNum = 0 Then 'show pipe's name
            LabelTextTemp = LabelText
        Else 'show name otherwise always show name instead of no label
            LabelTextTemp = ""
        End If

        ' Direction comes from the first and last points only; intermediate points are ignored.
        ' For Me values 0 and 3 and mvarY values 0 and -4, the distance is 5, the cosine (end
        ' minus start) is 0.6 and the sine (start minus end) is 0.8.
        ExactPathDist = CSng(Sqrt((Me(1) - Me(mGoPipe.RealLink.PointsCount)) ^ 2 + (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) ^ 2))
        ' When the first and last points coincide, ExactPathDist is zero and both unit values
        ' become NaN. No branch below then matches, and the label text and position are left as
        ' they were.
        PathUnitCosine = (Me(mGoPipe.RealLink.PointsCount) - Me(1)) / ExactPathDist 'exact for 3 nodes UNLESS an intermediate node (not IP) is moved
        PathUnitSine = (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) / ExactPathDist
        DistOffset = 6

        ' LabelText is rebuilt on every call from Number, so developer extras from an earlier call
        ' are not carried over. Those extras are added only when EXE_Mode is False.
        LabelText = "P" & ToSTR(Number) & " "
        If EXE_Mode = False Then
            If FORMMenus.TB_DEVELOPER_PRINTINDEXES.Checked Then
                LabelText = LabelText & "(" & PipeIndex.ToString & ") "
            End If
            If FORMMenus.TB_DEVELOPER_PRINTLEGS.Checked Then
                LabelText = LabelText & "L" & PipeInWhichLeg.ToString & " "
            End If
            If FORMMenus.TB_DEVELOPER_PRINTLEGTYPES.Checked Then
                LabelText = LabelText & "- " & GetLegTypeShort(PipeInWhichLeg) & " "
            End If
        End If

        '+++++++Top Left+++++++
        If (PathUnitCosine > 0 And PathUnitSine <= 0) Or (PathUnitCosine < 0 And PathUnitSine >= 0) Then

            ' Every branch builds the text the same way. Flag 1 adds LabelText, flag 2 adds Name,
            ' and flags 4 and 8 add GetSizeSchedText, with vbCrLf only between non-empty parts.
            ' The four copies must be kept alike.
            If IsTextShownOnWksp(1) Then
                LabelTextTemp = LabelText
            Else
                LabelTextTemp = ""
            End If

            If IsTextShownOnWksp(2) Then
                If Len(LabelTextTemp) > 0 Then
                    LabelTextTemp = LabelTextTemp & vbCrLf
                End If
                LabelTextTemp = LabelTextTemp & Name
            End If

            SizeOnly = IsTextShownOnWksp(4)
            NameOnly = IsTextShownOnWksp(8)
            If SizeOnly = True Or NameOnly = True Then
                If Len(LabelTextTemp) > 0 Then
                    LabelTextTemp = LabelTextTemp & vbCrLf
                End If
                LabelTextTemp = LabelTextTemp & GetSizeSchedText(True, SizeOnly, NameOnly)
            End If

            PipeLabel.Text = LabelTextTemp

            'update the text of the label
            GoPipe.AFTLabel = PipeLabel
            ' A label at a user-chosen position keeps its LabelX and LabelY; only its text is
            ' refreshed.
            If WSLabelDefaultLocation = True Then
                ' The signs have already picked this branch. From here only magnitudes are used,
                ' so the offsets below do not depend on which end is point 1.
                PathUnitCosine = Abs(PathUnitCosine)
                PathUnitSine = Abs(PathUnitSine)
                'if it is less than the next number, then place it in the smallest one or use pythagaras theorem
                PathWidth = PipeLabel.Width + LegendScalerLabelDist
                PathHeight = PipeLabel.Height + LegendScalerLabelDist
                HalfDiagLength = 0.5 * Sqrt(PathHeight ^ 2 + PathWidth ^ 2) + DistOffset

                'move label
                DistFromMidPoint = HalfDiagLength 'DistToCenterofTextBox
                ' PathUnitCosine is non-zero in this branch, so the Me difference in the
                ' denominator is never zero here.
                PathSlope = (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) / (Me(1) - Me(mGoPipe.RealLink.PointsCount))

                ' Here the slope is never negative, because it equals minus PathUnitSine over
                ' PathUnitCosine and the two have opposite signs or the sine is zero. Atan
                ' therefore already gives an angle from 0 up to pi/2.
                PathAngle = Atan(PathSlope) 'angle of inclination for the path relative to horizontal
                If PathWidth = 0 Then
                    CenterLabelDist = 1.57 'Math.PI/2 = 1.57
                Else
                    CenterLabelDist = CSng(Atan(PathHeight / PathWidth))
                End If
                ' The offset is that distance times the sine of the path angle plus the box's own
                ' diagonal angle. A horizontal path with the 44 by 24 box gives 31.1 times
                ' sin(0.50), about 14.9.
                PrintAngle = PathAngle + CenterLabelDist
                AngleOffset = DistFromMidPoint * Sin(PrintAngle) ' linear movement

                If mGoPipe.RealLink.PointsCount = 2 Then
                    EndLabelX = 0.5 * (Me(1) + Me(mGoPipe.RealLink.PointsCount)) + AngleOffset * PathUnitSine
                    EndLabelY = 0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) - AngleOffset * PathUnitCosine
                Else

                    ' StartLabelY is the height of the straight first-to-last line at the mid
                    ' point's Me value, so the test below puts the label on the side of the bend.
                    ' For mvarY(1)=10, Me(1)=0, slope 0.5 and Me(MidIndex)=20 it is 20.
                    StartLabelY = mvarY(1) - Me(1) * PathSlope + Me(MidIndex) * PathSlope
                    If mvarY(MidIndex) < StartLabelY Then 'is the mid point higher than the path slope midpoint
                        EndLabelX = Me(MidIndex) + AngleOffset * PathUnitSine
                        EndLabelY = mvarY(MidIndex) - AngleOffset * PathUnitCosine
                    Else
                        EndLabelX = Me(MidIndex) - AngleOffset * PathUnitSine
                        EndLabelY = mvarY(MidIndex) + AngleOffset * PathUnitCosine
                    End If
                End If
                ' EndLabelX and EndLabelY are the centre of the label box; subtracting half the
                ' box gives the corner stored in LabelX and LabelY.
                LabelX = EndLabelX - PathWidth / 2 'may need top left or left corner of image.
                LabelY = EndLabelY - PathHeight / 2 'may need top left or left corner of image.

            End If
        Else

            '+++++Bot Left++++++
            If (PathUnitCosine > 0 And PathUnitSine > 0) Or (PathUnitCosine < 0 And PathUnitSine < 0) Then
                If IsTextShownOnWksp(1) Then
                    LabelTextTemp = LabelText
                Else
                    LabelTextTemp = ""
                End If

                If IsTextShownOnWksp(2) Then
                    If Len(LabelTextTemp) > 0 Then
                        LabelTextTemp = LabelTextTemp & vbCrLf
                    End If
                    LabelTextTemp = LabelTextTemp & Name
                End If
                SizeOnly = IsTextShownOnWksp(4)
                NameOnly = IsTextShownOnWksp(8)
                If SizeOnly = True Or NameOnly = True Then
                    If Len(LabelTextTemp) > 0 Then
                        LabelTextTemp = LabelTextTemp & vbCrLf
                    End If
                    LabelTextTemp = LabelTextTemp & GetSizeSchedText(True, SizeOnly, NameOnly)
                End If

                PipeLabel.Text = LabelTextTemp
                GoPipe.AFTLabel = PipeLabel

                If WSLabelDefaultLocation = True Then
                    PathUnitCosine = Abs(PathUnitCosine)
                    PathUnitSine = Abs(PathUnitSine)
                    'if it is less than the next number, then place it in the smallest one or use pythagaras theorem
                    PathWidth = PipeLabel.Width + LegendScalerLabelDist
                    PathHeight = PipeLabel.Height + LegendScalerLabelDist
                    HalfDiagLength = 0.5 * Sqrt(PathHeight ^ 2 + PathWidth ^ 2) + DistOffset

                    'move label
                    DistFromMidPoint = HalfDiagLength 'DistToCenterofTextBox
                    PathSlope = (mvarY(1) - mvarY(mGoPipe.RealLink.PointsCount)) / (Me(1) - Me(mGoPipe.RealLink.PointsCount))

                    ' In this branch the slope is always negative, since it equals minus
                    ' PathUnitSine over PathUnitCosine and the two share a sign. Abs brings
                    ' PathAngle into the same 0 to pi/2 range that the branch above gets without
                    ' it.
                    PathAngle = Atan(Abs(PathSlope)) 'angle of inclination for the path relative to horizontal
                    If PathWidth = 0 Then
                        CenterLabelDist = 1.57 'Math.PI/2 = 1.57
                    Else
                        CenterLabelDist = CSng(Atan(PathHeight / PathWidth))
                    End If
                    PrintAngle = PathAngle + CenterLabelDist
                    AngleOffset = DistFromMidPoint * Sin(PrintAngle) ' linear movement


                    If mGoPipe.RealLink.PointsCount = 2 Then
                        EndLabelX = 0.5 * (Me(1) + Me(mGoPipe.RealLink.PointsCount)) - AngleOffset * PathUnitSine
                        EndLabelY = 0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) - AngleOffset * PathUnitCosine
                    Else

                        StartLabelY = mvarY(1) - Me(1) * PathSlope + Me(MidIndex) * PathSlope
                        If mvarY(MidIndex) < StartLabelY Then 'is the mid point higher than the path slope midpoint
                            EndLabelX = Me(MidIndex) - AngleOffset * PathUnitSine
                            EndLabelY = mvarY(MidIndex) - AngleOffset * PathUnitCosine
                        Else 'bottom left along path
                            EndLabelX = Me(MidIndex) + AngleOffset * PathUnitSine
                            EndLabelY = mvarY(MidIndex) + AngleOffset * PathUnitCosine
                        End If

                    End If
                    LabelX = EndLabelX - PathWidth / 2 'may need top left or left corner of image.
                    LabelY = EndLabelY - PathHeight / 2 'may need top left or left corner of image.
                End If
            Else
                'perfectly Vertical and down
                If mvarY(1) < mvarY(mGoPipe.RealLink.PointsCount) Then 'Up Center
                    '++++++++++Straight Up+++++++++++++++++
                    'Node 1 should be at Bot

                    If IsTextShownOnWksp(1) Then
                        LabelTextTemp = LabelText
                    Else
                        LabelTextTemp = ""
                    End If

                    If IsTextShownOnWksp(2) Then
                        If Len(LabelTextTemp) > 0 Then
                            LabelTextTemp = LabelTextTemp & vbCrLf
                        End If
                        LabelTextTemp = LabelTextTemp & Name
                    End If
                    SizeOnly = IsTextShownOnWksp(4)
                    NameOnly = IsTextShownOnWksp(8)
                    If SizeOnly = True Or NameOnly = True Then
                        If Len(LabelTextTemp) > 0 Then
                            LabelTextTemp = LabelTextTemp & vbCrLf
                        End If
                        LabelTextTemp = LabelTextTemp & GetSizeSchedText(True, SizeOnly, NameOnly)
                    End If

                    PipeLabel.Text = LabelTextTemp
                    GoPipe.AFTLabel = PipeLabel
                    If WSLabelDefaultLocation = True Then
                        PathWidth = PipeLabel.Width + LegendScalerLabelDist
                        PathHeight = PipeLabel.Height + LegendScalerLabelDist

                        'center over last point
                        If mGoPipe.RealLink.PointsCount = 2 Then
                            LabelX = 0.5 * (Me(1) + Me(mGoPipe.RealLink.PointsCount)) + DistOffset 'must be moved to the left
                            LabelY = 0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) - PathHeight
                        Else

                            If Me(MidIndex) < Me(1) Then
                                'move mid segment above
                                LabelX = Me(MidIndex)
                                LabelY = mvarY(MidIndex) - PathHeight
                            Else 'move mid segment to the right
                                LabelX = Me(MidIndex) + DistOffset 'the coordnate frame is flipped
                                LabelY = mvarY(MidIndex) - PathHeight
                            End If
                        End If
                    End If
                ElseIf mvarY(1) > mvarY(mGoPipe.RealLink.PointsCount) Then
                    '==========Straight down==========
                    'Node 1 is at top
                    If IsTextShownOnWksp(1) Then
                        LabelTextTemp = LabelText
                    Else
                        LabelTextTemp = ""
                    End If

                    If IsTextShownOnWksp(2) Then
                        If Len(LabelTextTemp) > 0 Then
                            LabelTextTemp = LabelTextTemp & vbCrLf
                        End If
                        LabelTextTemp = LabelTextTemp & Name
                    End If
                    SizeOnly = IsTextShownOnWksp(4)
                    NameOnly = IsTextShownOnWksp(8)
                    If SizeOnly = True Or NameOnly = True Then
                        If Len(LabelTextTemp) > 0 Then
                            LabelTextTemp = LabelTextTemp & vbCrLf
                        End If
                        LabelTextTemp = LabelTextTemp & GetSizeSchedText(True, SizeOnly, NameOnly)
                    End If
                    PipeLabel.Text = LabelTextTemp
                    GoPipe.AFTLabel = PipeLabel
                    If WSLabelDefaultLocation = True Then
                        PathHeight = PipeLabel.Height + LegendScalerLabelDist

                        'place label on to top of last point
                        If mGoPipe.RealLink.PointsCount = 2 Then
                            LabelX = 0.5 * (Me(1) + Me(mGoPipe.RealLink.PointsCount)) 'may need top left or left corner of image.
                            LabelY = 0.5 * (mvarY(1) + mvarY(mGoPipe.RealLink.PointsCount)) - PathHeight 'may need top left or left corner of image.
                        Else
                            If Me(MidIndex) < Me(1) Then
                                LabelX = Me(MidIndex)
                                LabelY = mvarY(MidIndex) - PathHeight
                            Else
                                LabelX = Me(MidIndex) + DistOffset 'may need top left or left corner of image.
                                LabelY = mvarY(MidIndex) - PathHeight 'may need top left or left corner of image.
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The closure colour is set on every call, but the symbol text changes only when
        ' UseClosedSymbols is -1. Otherwise SCLabelText keeps whatever it held.
        GoPipe.Label.SCLabelColor = COMPDATA.WorkspacePref.ClosedJctColor

        'Use Predetermined pipe closure symbol 
        If COMPDATA.WorkspacePref.UseClosedSymbols = -1 Then
            If Me.SpecialCondition = 1 Then
                GoPipe.Label.SCLabelText = Trim(COMPDATA.WorkspacePref.ClosedPipeSymbol)
            Else 'If it is no longer closed remove the symbols for a closed pipe.
                GoPipe.Label.SCLabelText = ""
            End If
        End If

        'include the prefix in the label
        If COMPDATA.WorkspacePref.GSCVariable <> " " And IsGSCVariable And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            GoPipe.AFTLabel.SCLabelText = Trim(COMPDATA.WorkspacePref.GSCVariable) + GoPipe.AFTLabel.SCLabelText
        End If
        'include the prefix in the label
        If COMPDATA.WorkspacePref.GSCGoal <> " " And IsGSCGoal And FORMMDI.gscAccess = gscAccessEnum.gscAccessUse Then
            GoPipe.Label.SCLabelText = Trim(COMPDATA.WorkspacePref.GSCGoal) + GoPipe.Label.SCLabelText
        End If

        ' This runs last, so an empty main label also removes the closure symbol and any prefixes.
        If Me.GoPipe.AFTLabel.Text.Trim = "" Then
            GoPipe.AFTLabel.SCLabelText = ""

        End If

        GoPipe.InvalidateViews()

    End Sub

End Class
