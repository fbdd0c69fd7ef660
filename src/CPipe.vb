Option Compare Text
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Drawing2D
Partial Class CPipe


    ' CPIPE.CLS

    'Declare local copies of needed information
    Private _VRObject As AFTDiagramPipe          'this is used in output plots and may refer to a lump pipe
    Public Property VRObject() As AFTDiagramPipe
        Get
            VRObject = _VRObject
        End Get
        Set(ByVal Value As AFTDiagramPipe)
            _VRObject = Value
        End Set
    End Property

    Public ReadOnly Property GoPipe() As AFTDiagramPipe
        Get
            GoPipe = mGoPipe
        End Get
    End Property

    ''' <summary>
    ''' Locked is read only from the pipe's Movable flag, while setting it changes five flags on the
    ''' pipe, its link and its label. Change those flags through this property so the reading stays
    ''' in step. Neither accessor guards against a missing pipe, link or label.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Locked = Not mGoPipe.Movable
        End Get
        Set(ByVal Value As Boolean)
            mGoPipe.Movable = Not Value
            mGoPipe.Resizable = Not Value
            mGoPipe.RealLink.Movable = Not Value
            mGoPipe.RealLink.Resizable = Not Value
            mGoPipe.AFTLabel.Movable = Not Value
        End Set
    End Property

    Public PipeIndex As Int32
    Private mvarNumber As Int32 'local copy
    Private mvarName As String 'local copy
    Private mvarLengthUnits As String 'local copy
    Private mvarElevationUnits As String 'local copy
    Private mvarBeginElevation As Single 'local copy
    Private mvarNumLengthSegments As Int32 'local copy
    Private mvarLengthSegmentLength() As Single 'local copy
    Private mvarLengthSegmentEndElev() As Single 'local copy
    Public VertexType As Int32
    Friend HPTMaxStatPress As Double
    Friend HPTMaxStatPressAtEnd As Double
    Friend HPTMinStatPress As Double
    Friend HPTMinStatPressAtEnd As Double

    Private mvarXactual() As Single
    'Actual diagram points (converted from raw drawing points)
    '   Used to daylight pipes in 3d animation
    Default Public Property mvarX(ByVal index As Int32) As Single
        Get
            Try
                mvarX = mGoPipe.RealLink.GetPoint(index - 1).X
            Catch ex As Exception
                mvarX = 0.0#
            End Try
        End Get

        Set(ByVal Value As Single)
            Try
                If Value < 0 Then
                    Value = 0
                End If
                ' The current Y is read back through mvarY, so only X changes.
                mGoPipe.RealLink.SetPoint(index - 1, New System.Drawing.PointF(Value, mvarY(index)))
            Catch ex As Exception
            End Try
        End Set

    End Property

    Private mvarYactual() As Single


    ''' <summary>
    ''' Same rules as mvarX: 1-based index, 0 on a failed read, negatives clamped to 0, the point's
    ''' X kept, errors dropped.
    ''' </summary>
    Public Property mvarY(ByVal index As Int32) As Single

        Get
            Try
                mvarY = mGoPipe.RealLink.GetPoint(index - 1).Y
            Catch ex As Exception
                mvarY = 0.0#
            End Try
        End Get

        Set(ByVal Value As Single)
            Try
                If Value < 0 Then
                    Value = 0
                End If
                mGoPipe.RealLink.SetPoint(index - 1, New System.Drawing.PointF(mvarX(index), Value))
            Catch ex As Exception
            End Try
        End Set

    End Property

    Private mvarZactual() As Single

    ''' <summary>
    ''' Always reads 0 and ignores writes, since the link points are two-dimensional PointF values.
    ''' </summary>
    Public Property mvarZ(ByVal index As Int32) As Single

        Get
            mvarZ = 0.0#
        End Get
        Set(ByVal Value As Single)


        End Set
    End Property



    Public ActualXYZUnits As String 'local copy

    Public Defined As Boolean 'local copy
    Public UpstreamJctLabel As Int32 'local copy
    Public DownstreamJctLabel As Int32 'local copy
    Private mvarID As Single 'local copy
    Private mvarIDUnits As String 'local copy
    Private mvarNonCylinderDimension1 As Single 'local copy
    Private mvarNonCylinderDimension1Units As String 'local copy
    Private mvarNonCylinderDimension2 As Single 'local copy
    Private mvarNonCylinderDimension2Units As String 'local copy
    Private mvarRoughnessDB As String 'local copy
    Private mvarRoughnessType As Int32 'local copy
    Private mvarRoughness As Single 'local copy
    Private mvarRoughnessUnits As String 'local copy
    Private mvarViscosityData As CViscosityModel 'local copy
    Private mvarGeometry As Int32 'local copy

    Public Material As String 'local copy
    Public Size As String 'local copy
    Public MaterialType As String 'local copy

    Private mvarLosses As Single 'local copy
    Private mvarPipeLossString As String 'local copy
    Public PipeTotalEquivLengthFeet As Single 'local copy
    Public NumberOfEquivLengthTypes As Int32 'local copy


    Private mvarDesignFactor As Single  'local copy
    Public DesignFactorLosses As Single
    Public DesignFactorHeatTransfer As Single 'local copy
    Private mvarNumParallelPipes As Int32 'local copy
    Private mvarPartialFullPct As Single

    Public InitialFlow As Double 'local copy
    Public InitialFlowUnits As String 'local copy
    Public InitialFlowType As Int32 'local copy

    Public FluidType As Int32 '0-db, 1-user specified hp, 2-dialog box (user spec rho, etc), 3-gas control
    Public FluidName As String 'local copy
    Public FluidPressure As Single 'local copy
    Public FluidPressureUnits As String 'local copy
    Public FluidTemperature As Single 'local copy
    Public FluidTemperatureUnits As String 'local copy
    Public FluidDensity As Single 'local copy
    Public FluidDensityUnits As String 'local copy
    Public FluidViscosity As Single 'local copy
    Public FluidViscosityUnits As String 'local copy
    Public FluidVaporPressure As Single 'local copy
    Public FluidVaporPressureUnits As String 'local copy
    Public FluidIndex As Int32 'local copy
    Public FluidBulkModulus As Single 'local copy
    Public FluidBulkModulusUnits As String
    'Transient model stuff
    '   ..(Others above such as BulkModulus, gas type, specific heat ratio, compressibility factor)
    Private mvarWallThickness As Single 'local copy
    Private mvarWallThicknessUnits As String 'local copy
    Private mvarModulusElasticity As Single 'local copy
    Private mvarModulusElasticityUnits As String 'local copy
    Private mvarPoissonRatio As Single 'local copy
    Private mvarWavespeed As Single 'local copy
    Private mvarWavespeedUnits As String 'local copy
    Public B As Single 'local copy
    Private mvarNSections As Int32 'local copy
    Private mvarRestraintType As Int32 'local copy
    Private mvarRestraintValue As Single 'local copy
    Public WavespeedSource As Int32 'local copy

    Private mvarSpecialCondition As Int32 'local copy

    Private mvarModelStatus As Int32

    Public Property ModelStatus() As Int32
        Get
            ModelStatus = mvarModelStatus
        End Get
        Set(ByVal Value As Int32)
            mvarModelStatus = Value
        End Set
    End Property

    Public PipeClosedBy As String 'local copy

    Public WorkspaceID As Int32 'this is local copy

    'NEW WORKSPACE OBJECT
    'VR Diagram:
    Public VRIndex As Int32 'local copy
    Public VRLabelX As Single 'local copy
    Public VRLabelY As Single 'local copy

    ''' <summary>
    ''' A missing pipe or label reads as 0, and a write to it is ignored.
    ''' </summary>
    Public Property LabelX() As Single
        Get
            Try
                LabelX = GoPipe.AFTLabel.Left
            Catch ex As Exception
                LabelX = 0
            End Try
        End Get
        Set(ByVal Value As Single)
            Try
                GoPipe.AFTLabel.Left = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike LabelX, there is no error handling here, so a missing pipe or label raises an error
    ''' on read or write.
    ''' </summary>
    Public Property LabelY() As Single
        Get
            LabelY = GoPipe.AFTLabel.Top
        End Get
        Set(ByVal Value As Single)
            GoPipe.AFTLabel.Top = Value
        End Set
    End Property

    Public ShowNameNum As Int32 'local copy
    Public ShowOnWorkspace As Int32 'local copy
    Public ShowInModelData As Int32 'local copy
    Public ShowInOutput As Int32 'local copy
    Public ShowOnVR As Int32 'local copy
    Public PipeStyle As Int32 'local copy
    Private mvarPipeThickness As Int32 'local copy

    Public Property PipeColor() As System.Drawing.Color
        Get
            PipeColor = mvarPipeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mvarPipeColor = Value
        End Set
    End Property

    Public Property PipeThickness() As Int32
        Get
            PipeThickness = mvarPipeThickness
        End Get
        Set(ByVal Value As Int32)
            mvarPipeThickness = Value
        End Set
    End Property

    'Heat Transfer Data:
    Private mvarHeatTransferModel As Int32 'local copy
    Private mvarU As Single 'local copy
    Private mvarU_Units As String 'local copy

    Public Internal_hc As Int32  'Bool 'local copy
    Private mvarAmbientTemperature As Single 'local copy
    Private mvarAmbientTemperatureUnits As String 'local copy

    Public HTAreaRatio As Single

    Private mvarHeatFluxWithConvection As Single 'local copy
    Private mvarHeatFluxWithConvectionUnits As String 'local copy


    'Pipe Specific Alerts
    Public NumDesignAlerts As Int32 'local copy

    Private mvarDesignAlertSetID() As Int32 'local copy
    Private mvarDesignAlertVersion() As Int32 'local copy

    ''' <summary>
    ''' There is no bounds check here. The index must lie within mvarDesignAlertSetID, or the access
    ''' raises an error; the same holds for DesignAlertVersion.
    ''' </summary>
    Public Property DesignAlertSetID(ByVal Index As Int32) As Int32
        Get
            DesignAlertSetID = mvarDesignAlertSetID(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarDesignAlertSetID(Index) = Value
        End Set
    End Property

    Public Property DesignAlertVersion(ByVal Index As Int32) As Int32
        Get
            DesignAlertVersion = mvarDesignAlertVersion(Index)
        End Get
        Set(ByVal Value As Int32)
            mvarDesignAlertVersion(Index) = Value
        End Set
    End Property

    'Free Form Text Notes
    Public Notes As String


    'Moved from CAFTDiag object
    Private _WSLabelDefaultLocation As Boolean
    Private _WSLabelColor As System.Drawing.Color
    Private _WSLabelFont As System.Drawing.Font
    Private _WSLabelFontItalic As Int32
    Private _WSLabelFontBold As Int32
    Private _WSLabelFontSize As Single
    Private _WSLabelFontname As String

    Public Property WSLabelDefaultLocation() As Boolean
        Get
            WSLabelDefaultLocation = _WSLabelDefaultLocation
        End Get
        Set(ByVal Value As Boolean)
            _WSLabelDefaultLocation = Value
        End Set
    End Property

    Public Property WSLabelColor() As System.Drawing.Color
        Get
            WSLabelColor = _WSLabelColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _WSLabelColor = Value
        End Set
    End Property

    Public Property WSLabelFont() As Font
        Get
            WSLabelFont = _WSLabelFont
        End Get
        Set(ByVal Value As Font)
            _WSLabelFont = Value
        End Set

    End Property

    Public Property WSLabelFontItalic() As Int32
        Get
            WSLabelFontItalic = _WSLabelFontItalic
        End Get
        Set(ByVal Value As Int32)
            _WSLabelFontItalic = Value
        End Set
    End Property

    Public Property WSLabelFontBold() As Int32
        Get
            WSLabelFontBold = _WSLabelFontBold
        End Get
        Set(ByVal Value As Int32)
            _WSLabelFontBold = Value
        End Set
    End Property

    Public Property WSLabelFontSize() As Single
        Get
            WSLabelFontSize = _WSLabelFontSize
        End Get
        Set(ByVal Value As Single)
            _WSLabelFontSize = Value
        End Set
    End Property

    Public Property WSLabelFontname() As String
        Get
            WSLabelFontname = _WSLabelFontname
        End Get
        Set(ByVal Value As String)
            _WSLabelFontname = Value
        End Set
    End Property

    ''' <summary>
    ''' The text lives only on the label shape with no stored copy here, so the pipe and its label
    ''' must exist.
    ''' </summary>
    Public Property LabelText() As String
        Get
            LabelText = mGoPipe.AFTLabel.Text
        End Get
        Set(ByVal Value As String)
            mGoPipe.AFTLabel.Text = Value
        End Set
    End Property

    Private mvarOptimizeFlag As Int32
    Private mvarPipeSizeRangeName As String
    Private mvarLinkData As Int32
    'curve vertex
    'Default , 1-straight curve, 2-cubic bezier curve
    'Constraint items.. Array Index = Constraint Index
    Private mvarNumConstraints As Int32
    Private mvarConstraintName() As String
    Public StaticBoundaryAngle As Single
    Public StaticBoundaryAngleDownstream As Single
    Public MomentumMixingLossUpstream As Int32 '0=Branch, 1=Straight
    'Heat transfer modules
    Public ConductivityUnits As String
    Private mvarThicknessUnits As String
    Public ResistanceGeometry As Int32
    Private mvarHTResistance() As CHTResistance


    Private mvarHTResistanceOrder() As Int32

    ''' <summary>
    ''' Only indexes 1 to 6 are used. Any other index reads 0, and a write to it is ignored.
    ''' </summary>
    Public Property HTResistanceOrder(ByVal Index As Int32) As Int32
        Get
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= 6 Then
                HTResistanceOrder = mvarHTResistanceOrder(Index)
            End If
        End Get
        Set(ByVal Value As Int32)
            If EXE_Mode Then On Error Resume Next

            If Index >= 1 And Index <= 6 Then
                mvarHTResistanceOrder(Index) = Value
            End If
        End Set
    End Property

    Public PipeCostDBDesc As String
    Public AddLossCostDBDesc As String
    Public FlangeCostDBDesc As String

    Private mvarScalingFactor As Single
    Private mvarNumCostDBsUsed As Int32
    Private mvarCostDBDesc() As String
    Private mvarNumCostMults As Int32
    Private mvarCostMultUnits As String
    Private mvarCostMultType() As GlobalMod.optobjCostTypeEnum
    Private mvarCostMultValue() As Single

    'Pipe in-service time. (Start / End)
    Public NumService As Int32
    Public ServiceUnits As String
    Public ServiceStart As Single
    Public ServiceEnd As Single
    Public ZeroCostIfOptIsInitial As Int32

    'Enable / Diable Thermal Model in Energy Egn
    Public NumThermalPipeSections As Int32

    'Transient Output Data
    Public TransientOutputType As Int32
    Public NumTransientOutputSections As Int32
    Public NumTransientOutputSectionsUser As Int32
    Private mvarTransientOutputSectionsUser() As Int32

    Public WavespeedSolver As Single 'Local copy
    Public BSolver As Single
    Public SectioningChange As Boolean

    'Reference Pressure Data
    Public ReferencePressureType As Int32
    Public ReferencePressure As Single
    Public ReferencePressureUnits As String
    Public ReferencePressureLocation As Int32

    Public IncludeInSectioning As Boolean

    Public WSLabelIndex As Int32

    Public Selected As Boolean
    ''' <summary>
    ''' Zero means that end is not tied to a junction. Both orientation routines skip the pipe in
    ''' that case.
    ''' </summary>
    Public UpstreamJctIndex, DownstreamJctIndex As Int32 'This is not data, but what the solver pointers use
    Public SolutionStatus As Int32

    Public OutputFlowPipe As Double
    Public OutputFlowAccPipe As Double
    Public OutputSolidMassFlowAcc As Double
    Public OutputSolidVolFlowAcc As Double

    'For static solver output
    ReadOnly Property OutputPipeTemperature(ByVal Location As Int32) As Double
        Get
            'Store the pipe temperature at the end (1 or 2) of the pipe
            If EXE_Mode Then On Error Resume Next

            'Removing conditions where calculated temperature was less than zero kelvin
            If Location = 1 Then
                ' Location 1 returns the inlet temperature. Every other value, not only 2, returns
                ' the outlet temperature.
                OutputPipeTemperature = mvarPipeTempInlet
            Else
                OutputPipeTemperature = mvarPipeTempOutlet
            End If
        End Get
    End Property

    Public WallTemperature As Single
    Public WallTempUnits As String

    Private Volume As Single 'Removed the "dim in a loop" error.

    Private mvarPipeHeatFlux As Single
    Private mvarPipeHeatRate As Single
    Private mvarPipeHeatFluxWithConvection As Single

    Public OverallHeatTransferCoefficientSolver As Single

    'Solver Component - Leg Values
    Public PipeInWhichLeg As Int32
    Public LegPositionIndex As Int32
    Public OutputRPipe As Double
    Public KLJ_UpJctFlowPositive As Single
    Public KLJ_DownJctFlowPositive As Single
    Public KLJ_UpJctFlowNegative As Single
    Public KLJ_DownJctFlowNegative As Single

    'TP Object Component
    Public ScenarioName As String 'This pipe object corresponds to this scenario
    Public OutputGridRow As Int32

    'Add Loss Object
    Public mvarAddLossObj As CPipeAddLoss

    Public SourcePipeNumber As Int32

    Public WkspLinkPipeColor As System.Drawing.Color

    Public SpecialConditionSolver As Int32
    Public OutputFlowPipeSteady As Double
    Private InternalInsulationExists As Boolean

    Public IsGSCGoal As Boolean  'New variation + goal seek. (Both part of GSC problem type now)
    Public IsGSCVariable As Boolean
    Private mvarVariableResistance As Boolean
    Public HeatRateSolver As Double

    Private IsPipeUsingSlurry As Boolean


    'Recent output values stored for ability to restore after a run error
    Private mvarRecentOutputFlowPipe As Double
    Private mvarRecentPipePressureInlet As Double
    Private mvarRecentPipePressureOutlet As Double
    Private mvarRecentPipeTempInlet As Double
    Private mvarRecentPipeTempOutlet As Double

    'KBase
    Public KbaseComponentType As Int32
    Public IsKBasePipe As Boolean

    'Heat Transfer Wall Data (Multiple Walls in Heat Transfer Analysis)
    Private mvarPipeWallHT As CPipeWallHT


    'Configuration Module Size Component
    Public SolverSize As String
    Public SolverMaterialType As String
    Private mvarSolverIDFeet As Single
    Private mvarSolverIDFeetReduced As Single
    Private mvarSolverAreaSqFt As Single
    Private mvarSolverAreaSqFtReduced As Single

    Private mvarSolverDuctWidthFeet As Single
    Private mvarSolverDuctHeightFeet As Single
    Private mvarSolverDuctWidthFeetReduced As Single
    Private mvarSolverDuctHeightFeetReduced As Single

    Public DesignFactorSolver As Single
    Public epsSolver As Single
    Public ScalingFactorSolver As Single
    Public SolverCost As Double
    Public SolverLbs_Mass As Single

    'GSC Size Component
    Public DesignVariableNum As Int32
    Public DesignVariableNum2 As Int32
    Public RangeSetOffsetGA As Int32
    Public RangeSetOffsetGA2 As Int32
    Public RectWidthOptimized As Boolean
    Public RectHeightOptimized As Boolean

    'Stores the variable as continuous size unit values
    'Value is based upon the connected nodal (diameter) and diagonal (area) design variable
    Public ContinuousDiaFt As Single
    Public ContinuousWidthFt As Single
    Public ContinuousHeightFt As Single
    Public DiaNumDiscreteFromCont As Int32
    Public WidthNumDiscreteFromCont As Int32
    Public HeightNumDiscreteFromCont As Int32

    'Continous Size Constraint information for validation purposes
    Private mvarContinousConstraintStatus(,) As Int32
    Private mvarMaxNumConstParams As Int32 'Value is based upon the size of the coninous design variable table
    Public GSCDesignVariableDirty As Boolean

    'Pipe Size - Discrete Value Rollback in case of error
    Private mvarStoredDesignFactor As Single
    Private mvarStoredRoughness As Single
    Private mvarStoredScalingFactor As Single
    'Storing pipe insulation value
    Private mvarStoredInsulationThickness As Single
    Private OriginalMaterial As String 'This is used by Vis Lib
    Private OriginalSize As String
    Private OriginalType As String

    'Declare universal pipe tagging that can not be overridden by the user
    Public UniquePipeIndex As Int32 'Universal Pipe Tag
    Public UPipeScale1, UPipeScale2 As Single 'Use this to point back to the associated PIPLIN pipe.
    Public UPipeIndex1, UPipeIndex2 As Int32 'FLUE Lining pipe tag, use to ID associated FLUE lining pipe.

    'Discrete costing arrays
    Private mvarNumCostTypeAmounts As Int32
    Private mvarCostType() As Int32
    Private mvarCostTypeAmount() As Double
    Private mvarCostTypeDBDesc() As String


    'Discrete costing arrays - Add Loss Cost
    Private mvarNumAddLossCostTypeAmounts As Int32
    Private mvarAddLossCostType() As Int32
    Private mvarAddLossCostTypeAmount() As Double
    Private mvarAddLossCostTypeDBDesc() As String
    ' Calculated values
    Private mvarIDFeet As Double
    Private mvarDuctWidthFeet As Double
    Private mvarDuctHeightFeet As Double
    Private mvarLengthTotalFeet As Single
    Private mvarArea As Single

    'Pre Solver Object
    Private mvarBeginElevationFeet As Single
    ''' <summary>
    ''' Indexed from 1 to NumLengthSegments by GetPipeAngleValues and SetPipeOrientation, as is the
    ''' end elevation array below.
    ''' </summary>
    Private mvarLengthSegmentLengthFeet() As Single
    Private mvarLengthSegmentEndElevFeet() As Single

    Private mvarLbs_Mass As Single

    Public FluidGroup As Int32   '0 IF LIQ, 1 IF GAS
    Public FluidSpecificHeat As Single
    Public FluidThermalConductivity As Single
    Private mvareps As Single
    Private mvarmu As Single
    Private mvarrho As Single
    Private mvarbulkMod As Single
    Private mvarCoil_D_Ratio As Single

    Private mvarAmbientConvectionCoef As Single

    'Pre Solver Object
    Private mvarInternalConvectionCoefUser As Single
    Private mvarAmbientTemperatureDegR As Single
    Private mvarvpInlet As Single
    Private mvarvpOutlet As Single
    Private mvarPipeTempInlet As Double ' Double data type
    Private mvarPipeTempOutlet As Double ' Double data type
    Private mvarPipePressureInlet As Double ' Double data type
    Private mvarPipePressureOutlet As Double ' Double data type

    Private mvarHTSections As Int32
    Private mvarWallConductivityConstantData() As Single
    Private mvarWallConductivityIndex() As Int32

    'Used to verify original roughness before any adjusting is done
    Private mvarSolverRoughnessDB As String 'local copy
    Private mvarSolverRoughnessType As Int32 'local copy
    Private mvarSolverRoughness As Single 'local copy
    Private mvarSolverRoughnessUnits As String 'local copy


    Private mvarHToP As Single
    Private mvarPipeTempInletStatic As Double ' Double data type
    Private mvarPipeTempOutletStatic As Double ' Double data type

    'For the pipe wall temperature module calculations
    Public PipeOrientation As pipeorientationEnum
    Public PipeSineValue As Single
    Public PipeCosineValue As Single
    Public PipeAngle As Single

    'For models with vessels attached
    Private mvarNumMDParameters As Int32
    Private mvarMDParameters() As Int32
    Private mvarMDStore As CDynArray

    Public NumPopUpLines As Int32

    Private ListItemData() As Int32

    Private LoadFlag As Boolean
    'local copy
    Private mvarErrorString As String
    Private mvarErrorArray() As String
    Private mvarNumErrorArray As Int32
    Public ThisIsATempObj As Boolean

    Public SPID As String  'Full Id string
    Public SPRepIndex As Int32 'Index to repository of parts info
    Public SPRepID As String 'ID used in repository entry
    Public SPDrawingID As String 'Source drawing, if any
    Public SPReplacedByPipeNumber As Int32 'Pipe number for part added to the model
    Public SPFlowDir As Int32
    Public SPZeroLength As Boolean
    Private mvarSP_X() As Single
    Private mvarSP_Y() As Single

    Public LumpSourcePipeTag As Int32 'Original pipe tag that this pipe was summed from
    Public LumpSourceJctTag As Int32 'Original junction tag that this pipe was summed across

    Public SupportsPartiallyFull As Boolean

    Public PreviousFfactor As Single ' Used  in solver debug    
    Public PreviousKCorrection As Single ' Used  in solver debug    
    Public PreviousFlow As Single ' Used  in solver debug    
    Private mvarNumPropDefs As Int32
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Int32
    Private mvarDataOrigin() As String
    Private mvarDataOriginDisplay() As String

    'Method of Characteristics for Transient Models
    Private mvarMOCGridMultiplier As Double


    '****************************

    'Start Section Properties

    '****************************

    Private mvarPSecStagNew() As Double
    Private mvarPSecStagOld() As Double
    Private mvarPSecStagMax() As Double
    Private mvarPSecStagMin() As Double
    Private mvarPSecStagMaxTime() As Single
    Private mvarPSecStagMinTime() As Single


    Private mvarVelSecNew() As Double
    Private mvarVelSecOld() As Double
    Private mvarVelSecMax() As Double
    Private mvarVelSecMin() As Double
    Private mvarVelSecMaxTime() As Double
    Private mvarVelSecMinTime() As Double


    Private mvarSonicVelSecNew() As Double
    Private mvarSonicVelSecOld() As Double
    Private mvarSonicVelSecMax() As Double
    Private mvarSonicVelSecMin() As Double
    Private mvarSonicVelSecMaxTime() As Double
    Private mvarSonicVelSecMinTime() As Double


    Private mvarMSecNew() As Double
    Private mvarMSecOld() As Double
    Private mvarMSecMax() As Double
    Private mvarMSecMin() As Double
    Private mvarMSecMaxTime() As Double
    Private mvarMSecMinTime() As Double


    Private mvarTSecNew() As Double
    Private mvarTSecOld() As Double
    Private mvarTSecMax() As Double
    Private mvarTSecMin() As Double
    Private mvarTSecMaxTime() As Double
    Private mvarTSecMinTime() As Double


    Private mvarTSecStagNew() As Double
    Private mvarTSecStagOld() As Double
    Private mvarTSecStagMax() As Double
    Private mvarTSecStagMin() As Double
    Private mvarTSecStagMaxTime() As Double
    Private mvarTSecStagMinTime() As Double


    Private mvarRhoSecNew() As Double
    Private mvarRhoSecOld() As Double


    Private mvarGammaSecNew() As Double
    Private mvarGammaSecOld() As Double


    Private mvarHSecNew() As Double
    Private mvarHSecOld() As Double
    Private mvarHSecMax() As Double
    Private mvarHSecMin() As Double
    Private mvarHSecMaxTime() As Double
    Private mvarHSecMinTime() As Double


    Private mvarHSecStagNew() As Double
    Private mvarHSecStagOld() As Double
    Private mvarHSecStagMax() As Double
    Private mvarHSecStagMin() As Double
    Private mvarHSecStagMaxTime() As Double
    Private mvarHSecStagMinTime() As Double

    ''' <summary>
    ''' Works out the sine, cosine and angle in degrees of one length segment from its rise over its
    ''' length. The outputs are only written when the segment number is 1 to NumLengthSegments and
    ''' both junction indexes are nonzero. Otherwise the ByRef arguments keep their incoming values.
    ''' </summary>
    Public Sub GetPipeAngleValues(ByRef LengthSegNumber As Int32, ByRef LocalAngle As Single, ByRef LocalSine As Single, ByRef LocalCosine As Single)


        'New routine to rectify pipe angle rounding errors
        Dim DeltaElev As Single
        Dim FromElev As Single
        Dim ToElev As Single
        If EXE_Mode Then On Error Resume Next

        ' A segment number outside 1 to NumLengthSegments would index past the elevation and
        ' length arrays.
        If LengthSegNumber < 1 Or LengthSegNumber > mvarNumLengthSegments Then
            'Error found in call order
            Exit Sub
        End If
        If UpstreamJctIndex = 0 Or DownstreamJctIndex = 0 Then
            Exit Sub
        End If

        'Get the elevation values
        If LengthSegNumber = 1 Then
            FromElev = JctObj(UpstreamJctIndex).PipeElevationFeet(mvarNumber)
            ToElev = mvarLengthSegmentEndElevFeet(LengthSegNumber)
        ElseIf LengthSegNumber = mvarNumLengthSegments Then
            FromElev = mvarLengthSegmentEndElevFeet(LengthSegNumber - 1)
            ToElev = JctObj(DownstreamJctIndex).PipeElevationFeet(mvarNumber)
        Else
            FromElev = mvarLengthSegmentEndElevFeet(LengthSegNumber - 1)
            ToElev = mvarLengthSegmentEndElevFeet(LengthSegNumber)
        End If

        DeltaElev = System.Math.Abs(ToElev - FromElev)
        ' A rise larger than the segment length has no real cosine, so the segment is clamped to
        ' straight up or down. Example: a segment of length 10 that rises 12 gets sine 1, cosine 0
        ' and angle 90.
        If DeltaElev > mvarLengthSegmentLengthFeet(LengthSegNumber) Then
            'Error in length to elevation 
            If ToElev > FromElev Then
                LocalSine = 1
                LocalCosine = 0
                LocalAngle = 90
            Else
                LocalSine = -1
                LocalCosine = 0
                LocalAngle = -90
            End If
        Else
            ' Example: a segment of length 10 that rises 6 gives sine 0.6, cosine sqrt(100 - 36) /
            ' 10 = 0.8 and angle atan(0.75), about 36.87 degrees. A fall of 6 gives the same
            ' cosine, sine -0.6 and angle about -36.87.
            LocalSine = (ToElev - FromElev) / mvarLengthSegmentLengthFeet(LengthSegNumber)
            LocalCosine = CommonNumbers.Sqrt(mvarLengthSegmentLengthFeet(LengthSegNumber) ^ 2 - (ToElev - FromElev) ^ 2) / mvarLengthSegmentLengthFeet(LengthSegNumber)
            ' The cosine is 0 only when the rise equals the length, where the sine / cosine
            ' division would fail. The sign of the rise then gives +90 or -90.
            If LocalCosine <> 0 Then
                ' Multiplying by 180 / 3.1415927 converts the arctangent from radians to degrees.
                LocalAngle = System.Math.Atan(LocalSine / LocalCosine) * 180 / 3.1415927
            Else
                LocalAngle = 90 * System.Math.Sign(ToElev - FromElev)
            End If
        End If

    End Sub

    'Set new orientation values
    '   Method now calls the segment routine and checks every pipe segment
    Public Sub SetPipeOrientation()
        Dim i As Int32
        Dim DeltaElev As Single
        Dim FromElev As Single
        Dim ToElev As Single
        ' When EXE_Mode is set, a run-time error moves on to the next statement instead of
        ' propagating. A bad index can then leave the orientation values partly updated.
        If EXE_Mode Then On Error Resume Next

        ' Both junction indexes must be set. With either at 0 the routine exits and every
        ' orientation value stays as it was.
        If UpstreamJctIndex = 0 Or DownstreamJctIndex = 0 Then
            Exit Sub
        End If
        ' A single segment runs from the upstream to the downstream junction, so both elevations
        ' come from the junctions for this pipe number.
        If mvarNumLengthSegments = 1 Then
            'This is the original routine mod to call the new segment routine
            FromElev = JctObj(UpstreamJctIndex).PipeElevationFeet(mvarNumber)
            ToElev = JctObj(DownstreamJctIndex).PipeElevationFeet(mvarNumber)
            ' End elevations within NearRealNumbers' tolerance make the pipe horizontal, with
            ' angle 0, sine 0 and cosine 1.
            If CommonNumbers.NearRealNumbers(FromElev, ToElev, 0.99999) Then
                PipeOrientation = pipeorientationEnum.pipeorientationHorizontal
                PipeAngle = 0
                PipeSineValue = 0
                PipeCosineValue = 1
            Else
                ' A rise close to the full segment length means the pipe runs straight up or down.
                ' The sign of the rise picks +90 or -90. Example: from 10 down to 0 over a length
                ' of 10 gives angle -90 and sine -1.
                If CommonNumbers.NearRealNumbers(System.Math.Abs(FromElev - ToElev), mvarLengthSegmentLengthFeet(1), 0.99999) Then
                    PipeOrientation = pipeorientationEnum.pipeorientationVertical
                    PipeAngle = 90 * System.Math.Sign(ToElev - FromElev)
                    PipeSineValue = 1 * System.Math.Sign(ToElev - FromElev)
                    PipeCosineValue = 0
                Else
                    PipeOrientation = pipeorientationEnum.pipeorientationAngled
                    GetPipeAngleValues(1, PipeAngle, PipeSineValue, PipeCosineValue)
                    ' GetPipeAngleValues clamps the sine to exactly 1 or -1 when the rise exceeds
                    ' the segment length. Such a pipe is then reported as vertical even though it
                    ' failed the near-equal test above.
                    If System.Math.Abs(PipeSineValue) = 1 Then
                        PipeOrientation = pipeorientationEnum.pipeorientationVertical
                    End If
                End If
            End If
        Else
            ' Only PipeOrientation is set for pipes with more than one segment. PipeAngle,
            ' PipeSineValue and PipeCosineValue keep whatever they held before; per-segment values
            ' come from GetPipeAngleValues.
            For i = 1 To mvarNumLengthSegments
                If i = 1 Then
                    FromElev = JctObj(UpstreamJctIndex).PipeElevationFeet(mvarNumber)
                    ToElev = mvarLengthSegmentEndElevFeet(i)
                ElseIf i = mvarNumLengthSegments Then
                    FromElev = mvarLengthSegmentEndElevFeet(i - 1)
                    ToElev = JctObj(DownstreamJctIndex).PipeElevationFeet(mvarNumber)
                Else
                    FromElev = mvarLengthSegmentEndElevFeet(i - 1)
                    ToElev = mvarLengthSegmentEndElevFeet(i)
                End If

                ' From segment 2 on, a segment keeps the running class only if it matches the
                ' class already set. For segment 1 the class is set outright, because the value
                ' left from an earlier call is ignored when i = 1. The first segment that differs
                ' gives Mixed, and the loop stops there since nothing turns Mixed back.
                If CommonNumbers.NearRealNumbers(FromElev, ToElev, 0.99999) And (PipeOrientation = pipeorientationEnum.pipeorientationHorizontal Or i = 1) Then
                    PipeOrientation = pipeorientationEnum.pipeorientationHorizontal
                ElseIf CommonNumbers.NearRealNumbers(System.Math.Abs(FromElev - ToElev), mvarLengthSegmentLengthFeet(i), 0.99999) And (PipeOrientation = pipeorientationEnum.pipeorientationVertical Or i = 1) Then
                    PipeOrientation = pipeorientationEnum.pipeorientationVertical
                ElseIf PipeOrientation = pipeorientationEnum.pipeorientationAngled Or i = 1 Then
                    PipeOrientation = pipeorientationEnum.pipeorientationAngled
                Else
                    PipeOrientation = pipeorientationEnum.pipeorientationMixed
                End If
                If PipeOrientation = pipeorientationEnum.pipeorientationMixed Then
                    Exit For
                End If
            Next i
        End If

    End Sub

#Region " KBase Properties "

    ''' <summary>
    ''' End 1 gives the upstream junction and end 2 the downstream one. Any other end number falls
    ''' back to upstream.
    ''' </summary>
    ReadOnly Property JctIndexAtPipeEnd(ByVal EndPoint As Int32) As Int32
        Get
            Select Case EndPoint
                Case 1
                    JctIndexAtPipeEnd = UpstreamJctIndex
                Case 2
                    JctIndexAtPipeEnd = DownstreamJctIndex
                Case Else
                    JctIndexAtPipeEnd = UpstreamJctIndex
            End Select
        End Get

    End Property

    ''' <summary>
    ''' Any index that is not the upstream junction returns the upstream one, including an index
    ''' attached to neither end. When both ends share a junction, the result is that same junction.
    ''' </summary>
    ReadOnly Property GetOtherJctIndex(ByVal CurrentJctIndex As Int32) As Int32
        Get
            If UpstreamJctIndex = CurrentJctIndex Then
                GetOtherJctIndex = DownstreamJctIndex
            Else
                GetOtherJctIndex = UpstreamJctIndex
            End If
        End Get

    End Property

#End Region

#Region "Constraints Status"

    'Stores the continuous constraint status by the contraint objects internal counter
    'Does not need to follow the pipes internal object orginazational structure
    '    val = 1:  On initial add, a constraint defined E.g. Hmax 40  This val = 0
    'Once mark optimize is true, TDO / GA allows constraint optimization on this variable (Must be decreasing)
    '    val = 2:  Goal seek is called, constraint is set inviolate so no optimization can take place on the variable
    Property ContinousConstraintStatus(ByVal nConst As Int32, ByVal nParam As Int32) As Int32

        Get
            If EXE_Mode Then On Error Resume Next

            ' Both indexes are 1-based, bounded by the constraint count and mvarMaxNumConstParams.
            ' Outside that range the status reads 0 and writes are dropped.
            If nConst > 0 And nConst <= mvarNumConstraints And nParam > 0 And nParam <= mvarMaxNumConstParams Then
                ContinousConstraintStatus = mvarContinousConstraintStatus(nConst, nParam)
            End If
        End Get
        Set(ByVal Value As Int32)
            If EXE_Mode Then On Error Resume Next
            If nConst > 0 And nConst <= mvarNumConstraints And nParam > 0 And nParam <= mvarMaxNumConstParams Then
                mvarContinousConstraintStatus(nConst, nParam) = Value
            End If
        End Set
    End Property


#End Region

End Class
