Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    '--- Model status of pipes and junctions (ModelStatus), and the special conditions they are
    '--- set from. 0 is open everywhere the solver tests "ModelStatus = 0"; 1 is the closed special
    '--- condition of pipes and junctions; 5 the state a control valve closed by the solver keeps.
    Private Const UNDEFINED As Integer = -1
    Private Const NOT_CLOSED As Integer = 0
    Private Const PIPE_CLOSED As Integer = 1
    Private Const JCT_CLOSED As Integer = 1
    Private Const JCT_OPEN As Integer = 2
    Private Const JCT_DISABLED As Integer = 3
    Private Const JCT_FILLED As Integer = 5
    Private Const JCT_CHARGING As Integer = 6
    Private Const JCT_ARRAY As Integer = 7

    '--- Junction types (JctType) the network set-up tests, numbered as the solver and
    '--- CJctCommon.InitializeJctType number them: 1 branch, 2 tank, 3 assigned flow, 4 assigned
    '--- pressure, 8 valve, 9 control valve, 10 check valve, 11 dead end, 12 orifice, 16 spray,
    '--- 17 pump, 21 relief valve, 22 gas accumulator, 24 surge tank, 27 three-way valve.
    Private Const BOUNDARY_FLOW As Integer = 1
    Private Const TANKJUNCTION As Integer = 2
    Private Const FLOWKNOWN As Integer = 3
    Private Const PRESSUREFLOWKNOWN As Integer = 4
    Private Const DEADEND As Integer = 11
    Private Const CHARGINGJUNCTION As Integer = 22
    Private Const DISCHARGE_CONTROL As Integer = 27
    Private Const JCT_COMPRESSOR As Integer = 3
    Private Const JCT_SOURCE As Integer = 4
    Private Const JCT_BOUNDARY As Integer = 24
    Private Const JCT_TANK As Integer = 2
    Private Const JCT_VALVE As Integer = 8
    Private Const JCT_ORIFICEMETER As Integer = 12
    Private Const JctTypePRV As Integer = 9
    Private Const JctTypeFCV As Integer = 9
    Private Const JctTypePSV As Integer = 21
    Private Const JctTypeTank As Integer = 2
    Private Const JctTypeGPV As Integer = 8
    ' The pressure-controlled junction whose suction or discharge control the leg status reads.
    Private Const JctTypePCV As Integer = 17
    Private Const JctTypePipeCrossing As Integer = JctTypeEnum.jctTypePIPECrossing
    Private Const JctType_FlowBoundary As Integer = 3
    Private Const JctType_valveJct As Integer = 8
    Private Const JctType_reverseValveJct As Integer = 10
    Private Const JctType_Vessel_Flow_Datafit As Integer = 24
    Private Const JctType_SprayNozzle As Integer = 16

    ' Junction types as the solver numbers them, under the names some of its routines use
    Private Enum JCTType
        VALVE = JCT_VALVE
        ORIFICE = JCT_ORIFICEMETER
    End Enum

    Private Class CJunctionDll
        Public Enum JunctionTypeEnum
            jctASSIGNED_FLOW = FLOWKNOWN
            jctCONTROL_VALVE = 9
            jctPUMP = 17
            jctCURVEFIT = 20
        End Enum
    End Class

    '--- Three-way valve (discharge control) special conditions: which branch is shut
    Private Const DCFromPipe1 As Integer = 2
    Private Const DCtoPipe3 As Integer = 3
    Private Const DCtoPipe4 As Integer = 4

    '--- Junction data the set-up compares
    Private Const EXTERNAL_ENERGY_BALANCE As Integer = ConstOn
    Private Const BOTTOMSIDE As Integer = 0
    Private Const LiquidType As Integer = CFluid.FluidTypeENum.Liquid
    Private Const CompressibleType As Integer = CFluid.FluidTypeENum.LiquidGas

    '--- Loss models handed to SetupJctVarLoss (the component's LossType)
    Private Const FIXED_FLOW As Integer = 2
    Private Const LEVER_CONTROL As Integer = 3
    Private Const DUMP_CONTROL As Integer = 4
    Private Const VARIABLE_PRESSURE_REGULATOR As Integer = 5

    '--- Flow and pressure types of curve fits and tolerances (0 volumetric, 1 mass; 0 head)
    Private Const FLOWTYPESVCFS As Integer = 0
    Private Const FLOWTYPESVLBM As Integer = 1
    Private Const FLOWTYPESVFPS As Integer = 2
    Private Const FLOWTYPESVMETRIC As Integer = 3
    Private Const PRESTYPEHEAD As Integer = 0
    Private Const PRESTYPEP As Integer = 1

    ' Solution flow tolerance types, as SolutionData.FlowType holds them
    Private Const FlowTypeStandardVolume As Integer = COMPDATA.FlowEnum.flowAbs
    Private Const FlowTypeLiquid As Integer = COMPDATA.FlowEnum.flowRel
    Private Const FlowTypeStandardMass As Integer = COMPDATA.FlowEnum.flowAbsRel
    Private Const FlowTypeActualMass As Integer = COMPDATA.FlowEnum.flowAbsANDRel
    ' NetFlowIntoJunction's flow type for the net mass flow (0 would be volume flow)
    Private Const SubtotalNet As Integer = 1

    '--- Leg walking: done flags of legs and junctions
    Private Const legdoneFALSE As Integer = 0
    Private Const legdoneTRUE As Integer = 1

    '--- Heat exchanger pipe ends: PipeIndex(hIn) is the inlet pipe, PipeIndex(hOut) the outlet
    Private Const hIn As Integer = 1
    Private Const hOut As Integer = 2

    ' Heat exchanger summary outputs, numbered as HexSumOutputParams
    Private Enum SHexOut
        Mflow = 1
        Mflow_Lbm_s = 2
        DPdta = 3
        Dpftdta = 4
        DTemp = 5
        DPress = 6
        HeatRate = 7
        Tempi = 9
        Tempsi = 10
        Tempo = 11
        MassAcc = 12
        HeatAcc = 13
        Tempso = 14
        FlVel = 15
        dTLmtd = 17
        T1 = 19
        T2 = 20
        VolAcc = 21
        MassAccum_Lbm = 22
    End Enum

    ' Valve summary outputs, numbered as ValveSumOutputParams
    Private Enum OutputTypeEnum
        TotalFlow = 2
        MassFlow = 3
        DeltaP = 4
        HeadLoss = 5
        JctHGL1 = 6
        ThreeWayValveFlowArea = 7
        ThreeWayValveK = 8
        ThreeWayValvePctOpen = 9
        ThreeWayValveArea = 10
        ThreeWayValveAreaKLoss = 13
        ThreeWayValveAreaKLossInWallJunctionDiameter = 14
        ThreeWayValveVolFlowL = 15
        ThreeWayValveMassFlowL = 16
        JctHGL2 = 17
        JctA_Elevation = 18
        JctB_Elevation = 19
        ThreeWayValveKv = 23
    End Enum

    ' Heat exchanger thermal models (CJctHeatExch.HexType) as the summary output reads them
    Private Enum HeatExchType
        POHE_NoCalcs = 0
        UserDefined = 1
        UA_Only = 2
        PipeSteam = 3
        PipeUserHeatTrans = 4
        DynPipeSteam = 5
        POHE_Exact = 6
        POHE_ConstUA = 7
        POHE_BallouNTU = 8
        POHE_UserFValue = 9
        CondensingTubes = 10
        CondenserTubeSide = 11
        StaticCondenser = 12
    End Enum

    ' Heat exchanger thermal models (CJctHeatExch.HexType) as the solver set-up reads them
    Private Enum JctHeatExchTypeEnum
        EqualNTU = 0
        Rating = 1
        [Constant] = 2
        Curvefit = 3
        Electric = 4
        Solar = 5
        HXHotFluid = 6
        HXColdFluid = 7
        HXSlurry = 8
    End Enum

    ' CJctHeatExch.HeatRateCurveFitType: 0 polynomial constants, 1 raw data file
    Private Enum HeatRateCurveFitTypeEnum
        CFF_p_s_Coefficients = 0
        RawData_DataFile = 1
    End Enum

    ' Special output flags of junction pressure drops (COMMON.GetSpecialOutputFlags numbers)
    Private Enum _OutputSpecialFlowVariable_
        TagSPJct = 2
        TagDeltaPressureClosed = 3
        TagDPClosedKReverseFlow = 3
    End Enum

    ' The pipe positions of a tee or wye junction
    Private Enum TypeCode
        run = 1
        branch = 2
        trunk = 3
    End Enum

    '--- Closed states of a junction the initial guess gives zero flow: closed by the network,
    '--- by its own (pump) special condition, or by the solver closing a control valve
    Private Const modelstatusCLOSED As Integer = ModelStatusEnum.modelstatusCLOSED
    Private Const modelstatusCLOSEDBYPUMP As Integer = JCT_CLOSED
    Private Const modelstatusCLOSEDBYValve As Integer = JCT_FILLED

    Private Const jcttypeBRANCH_NODE As Integer = BOUNDARY_FLOW

    ' Psi per lbf/ft2 (1/144), which turns AvgJctDynPress's rho v^2 / 2 gc into psi, and the
    ' gravitational constant (lbm-ft/lbf-s2)
    Private Const PSIperINCHH2O As Double = 1 / 144
    Private Const gc As Double = 32.17404

    ' CPipe.InitialFlowType
    Private Enum PipeFlowTypeEnum
        VolumetricFlow = 0
        MassFlow = 1
        Velocity = 2
    End Enum

    ' Leg types past the solver's own (CLegObject.legtypeEnum)
    Private Enum LegTypeEnum
        LegTypeOrificePlate = CLegObject.legtypeEnum.legtypeTopping + 1
    End Enum

    ' Fluid property asked of the property routines
    Private Enum PropertyNameEnum
        propname_Temperature = FLUID.stmcalcPropEnum.stmcalcTemperature
    End Enum

    ' CJctControlValve.ValveType
    Private Class Valves
        Public Enum ValveTypeEnum
            PRV = 0
            PSV = 1
            FCV = 2
        End Enum
    End Class

    ' Pipe heat transfer output columns
    Private Class CPipeHT
        Public Enum OutputTypeEnum
            outtypePipeHLORing = 1
        End Enum
    End Class

    ''' <summary>
    ''' The value of a junction's boundary flow at time TimeSec of a transient run, in lbm/s: its
    ''' transient data (ValueType 0 volumetric, 1 mass, or a percent of SteadyValue) interpolated at
    ''' that time, or SteadyValue when the junction has none.
    ''' </summary>
    Public Function GetControlParameterValue(ByVal JctIndex As Integer, ByVal TimeSec As Single, ByVal SteadyValue As Single, ByVal ValueType As Integer, _
        Optional ByVal DataIndex As Integer = -1, Optional ByVal Unused1 As Boolean = False, Optional ByVal Unused2 As Boolean = False, _
        Optional ByVal Unused3 As Boolean = False, Optional ByVal YGroup As Integer = 1, Optional ByVal Unused4 As Integer = 0) As Single
        Dim Data As CRawDataSet
        Dim Value As Single

        If DataIndex < 0 Then DataIndex = 0
        Data = JctObj(JctIndex).JBranch.TransientData(DataIndex)
        If Data Is Nothing OrElse Data.NumDataPoints = 0 Then Return SteadyValue

        Value = Data.GetInterpolatedValue(TimeSec, YGroup)
        If Data.YUnits(YGroup) = "Percent" Then Return SteadyValue * Value / 100
        Select Case ValueType
            Case 0
                Return Value * Convert_To_CFS(Data.YUnits(YGroup)) * JctObj(JctIndex).rho
            Case Else
                Return Value * Convert_To_lbm_s(Data.YUnits(YGroup))
        End Select
    End Function

    ' Run time of the solver: DateAndTime.Timer at its start
    Private StartTime As Double
    ' Set when a batch run meets an error the user would otherwise be shown
    Public BatchFileError As Boolean

    ' VB's Timer (seconds since midnight); the project imports make the bare name the
    ' Windows Forms class.
    Private ReadOnly Property Timer() As Double
        Get
            Return DateAndTime.Timer
        End Get
    End Property

    ' Fluid velocity of a pipe from its flow and solver flow area, used by the tee loss models.
    Private ReadOnly Property U1(ByVal PipeIndex As Integer) As Double
        Get
            Dim Area As Double = PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
            If Area = 0 Then Return 0
            Return PipeObj(PipeIndex).OutputFlowPipe / Area
        End Get
    End Property

    Public Function TimeElapsedDisplay(ByVal Seconds As Double) As String
        Return TimeDisplay(Seconds, False, False, 2, -1)
    End Function

    Public Function HeatExchTypeText(ByVal HexType As Integer) As String
        Select Case HexType
            Case JctHeatExchTypeEnum.EqualNTU : Return "Equal NTU"
            Case JctHeatExchTypeEnum.Rating : Return "Rating"
            Case JctHeatExchTypeEnum.Constant : Return "Constant Heat Rate"
            Case JctHeatExchTypeEnum.Curvefit : Return "Heat Rate Curve Fit"
            Case JctHeatExchTypeEnum.Electric : Return "Electric"
            Case JctHeatExchTypeEnum.Solar : Return "Solar"
            Case JctHeatExchTypeEnum.HXHotFluid : Return "Hot Fluid"
            Case JctHeatExchTypeEnum.HXColdFluid : Return "Cold Fluid"
            Case JctHeatExchTypeEnum.HXSlurry : Return "Slurry"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Prepares the model for the solver: the tolerances of the solution control, the solver-only
    ''' arrays of the pipes and junctions (with the fluid sources) and the indexes of their
    ''' connections, then the legs built from the junctions and pipes with the closed status of
    ''' every pipe, junction and leg (SetModelStatus), the fluid of each and the pipes' fluid
    ''' properties, the type of every leg (DetermineLegStatus), and each junction's boundary
    ''' condition (SetJctSpecificData). An error is left in SolverError.
    ''' </summary>
    Public Sub SetupModelToRun(ByVal RunningSolver As Boolean, ByVal ShowFormIterateMessages As Boolean, ByVal ResetLegs As Boolean)
        Call SetupSolutionControl()
        If SolverError <> SolverErrorEnum.NO_ERRORS Then Exit Sub
        ' The progress window shows the tolerances and the iteration limit just set up.
        If ShowFormIterateMessages AndAlso FORMIterate IsNot Nothing Then Call SetFormIterate()

        Call SetupSolverOnlyArrays_Fathom(ShowFormIterateMessages)
        If SolverError <> SolverErrorEnum.NO_ERRORS Then Exit Sub
        ' The pipe and junction indexes of the connections, which the legs and the solver read.
        Call SetSolverObjConnectionIndexes(COMPDATA.objtypesEnum.objtypeBoth, 0)

        Call SetModelStatus(RunningSolver, ShowFormIterateMessages, ResetLegs)
        ' A model with pipes must give at least one leg.
        If MaxPipeIndex > 0 And NumSolverLegObjs = 0 Then
            SolverError = SolverErrorEnum.DETERMINE_LEG_ERROR
            Exit Sub
        End If
        ' The fluid of every pipe, junction and leg, then the pipes' fluid properties.
        Call AssignMultiFluidIndices(ShowFormIterateMessages)
        If SolverError <> SolverErrorEnum.NO_ERRORS Then Exit Sub
        Call ChangeProperties()

        Call DetermineLegStatus(ShowFormIterateMessages)
        ' Each junction's boundary condition (a fixed-flow pump's or assigned flow's FlowJct, a
        ' pump's JctConstant, set pressures), which the known flows and the solver read.
        Call SetJctSpecificData()
    End Sub

    ''' <summary>
    ''' Finds the isolated parts of the network: each set of open legs joined through their
    ''' junctions is walked (CheckForBoundaries), and a set that reaches no boundary junction is an
    ''' isolated loop. It is kept in SolverLoopObj and its legs are closed, since no flow or
    ''' pressure can be set in it.
    ''' </summary>
    Public Sub DetermineIsolatedLoops()
        Dim LegIndex, L, JctIndex As Integer
        Dim NumBound, NumPress As Integer
        Dim WasDone() As Integer
        Dim Loop1 As CLoopObj

        Call ClearSolverLoopObjs()
        If NumSolverLegObjs = 0 Then Exit Sub

        ' A leg with an open end (an unconnected pipe) is left to ChkConfig to report.
        For LegIndex = 1 To NumSolverLegObjs
            If SolverLegObj(LegIndex).FirstJctIndex <= 0 Or SolverLegObj(LegIndex).LastJctIndex <= 0 Then Exit Sub
        Next LegIndex

        ' Closed legs join nothing: they count as walked already.
        ReDim WasDone(NumSolverLegObjs)
        For LegIndex = 1 To NumSolverLegObjs
            If SolverLegObj(LegIndex).LegType = CLegObject.legtypeEnum.legtypeClosed Then
                SolverLegObj(LegIndex).LegDoneStatus = legdoneTRUE
                WasDone(LegIndex) = 1
            Else
                SolverLegObj(LegIndex).LegDoneStatus = legdoneFALSE
            End If
        Next LegIndex
        For JctIndex = 1 To MaxJctIndex
            JctObj(JctIndex).JctDoneStatus = legdoneFALSE
        Next JctIndex

        For LegIndex = 1 To NumSolverLegObjs
            With SolverLegObj(LegIndex)
                If .LegDoneStatus = legdoneFALSE Then
                    ' The walk goes through the leg to its first junction and on from there;
                    ' then the legs at its last junction are walked the same way.
                    NumBound = 0
                    NumPress = 0
                    Call CheckForBoundaries(.LastJctIndex, LegIndex, NumBound, NumPress)
                    JctIndex = .LastJctIndex
                    If JctObj(JctIndex).JctDoneStatus = legdoneFALSE Then
                        JctObj(JctIndex).JctDoneStatus = legdoneTRUE
                        If IsJctABoundary(JctIndex) Then NumBound = NumBound + 1
                        If IsJctAPressTypeBoundary(JctIndex) Then NumPress = NumPress + 1
                        For L = 1 To JctObj(JctIndex).NumLegsAtJct
                            If SolverLegObj(JctObj(JctIndex).LegsAtJct(L)).LegDoneStatus = legdoneFALSE Then
                                Call CheckForBoundaries(JctIndex, JctObj(JctIndex).LegsAtJct(L), NumBound, NumPress)
                            End If
                        Next L
                    End If

                    If NumBound = 0 Then
                        Loop1 = New CLoopObj
                        For L = 1 To NumSolverLegObjs
                            If SolverLegObj(L).LegDoneStatus = legdoneTRUE And WasDone(L) = 0 Then
                                Loop1.AddLeg(L)
                                With SolverLegObj(L)
                                    If .LegType <> CLegObject.legtypeEnum.legtypeClosed Then
                                        .LegType = CLegObject.legtypeEnum.legtypeClosed
                                        JctObj(.FirstJctIndex).NumClosedLegsAtJct = JctObj(.FirstJctIndex).NumClosedLegsAtJct + 1
                                        JctObj(.LastJctIndex).NumClosedLegsAtJct = JctObj(.LastJctIndex).NumClosedLegsAtJct + 1
                                    End If
                                End With
                            End If
                        Next L
                        NumSolverLoopObjs = NumSolverLoopObjs + 1
                        ReDim Preserve SolverLoopObj(NumSolverLoopObjs)
                        SolverLoopObj(NumSolverLoopObjs) = Loop1
                    End If
                    For L = 1 To NumSolverLegObjs
                        If SolverLegObj(L).LegDoneStatus = legdoneTRUE Then WasDone(L) = 1
                    Next L
                End If
            End With
        Next LegIndex
    End Sub

    ''' <summary>
    ''' True when the junction fixes a flow or a pressure of the network from outside: a known
    ''' pressure, an assigned flow, a branch with boundary flow or a fixed-flow system curve.
    ''' </summary>
    Public Function IsJctABoundary(ByVal JctIndex As Integer) As Boolean
        If JctIndex <= 0 Then Return False
        If IsJctAPressTypeBoundary(JctIndex) Then Return True
        With JctObj(JctIndex)
            If .SystemCurveIsFixedFlow Then Return True
            Select Case .JctType
                Case FLOWKNOWN
                    Return True
                Case BOUNDARY_FLOW
                    Return .JBranch.IsThereBoundaryFlow
            End Select
        End With
        Return False
    End Function

    ''' <summary>
    ''' True when the solver takes the junction's pressure as known (IsKnownPressure).
    ''' </summary>
    Public Function IsJctAPressTypeBoundary(ByVal JctIndex As Integer) As Boolean
        If JctIndex <= 0 Then Return False
        Return IsKnownPressure(JctIndex)
    End Function

End Module
