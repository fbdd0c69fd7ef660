' Holds a junction's branch data and moves it between the editing grids, the saved comma-separated
' record, scenario comparison and the solver. That data covers imposed flow and temperature,
' per-pipe loss factors and elevation deltas, two transient data sets with their trigger events,
' and sizing settings. BuildJctTypeData and ParseJctTypeData write and read the same field order,
' and BuildJctTypeScenarioData walks that order by field number, so the three must change
' together. SetupInitialSolverData and TransferXTSAndGSCValuesToSolver turn the user flow into
' BoundaryFlowSolver, and GetSolverValueInUserUnits turns it back, applying the parent junction's
' rho for volumetric flow. Validation methods append named entries to a property-definition list
' that GetPropertyDefinedString resets and then pages through. InitializeJctType must run first,
' because it sizes the per-pipe arrays and creates both transient data sets.
Option Compare Text
Imports C1.Win.C1FlexGrid.Classic

#Region "Windows API/Constant Declarations"
#End Region

''' <summary>
''' Reached from a CJctCommon as its JBranch member. Per-pipe arrays are indexed from 1, and the
''' two-slot transient and event arrays from 0.
''' </summary>
Friend Class CJctBranch
#Region "Private Property Variables"
    ''' <summary>
    ''' Per-pipe inlet loss factors, outlet loss factors and elevation deltas. InitializeJctType
    ''' sizes each to 0..mvarMaxNumPipes. The public accessors only reach 1..NumJctTypePipes, so
    ''' slot 0 is never read through them.
    ''' </summary>
    Private mvarK_In() As Single
    Private mvarK_Out() As Single
    Private mvarElevationDelta() As Single
    ''' <summary>
    ''' 0 means volumetric flow, which is scaled by the parent's rho for the solver; 1 means mass
    ''' flow. Any other value leaves the solver flow at 0 in SetupInitialSolverData.
    ''' </summary>
    Public BoundaryFlowType As Integer
    Public BoundaryFlow As Single
    ''' <summary>
    ''' Units that fail UnitsExist mark the imposed flow as absent. IsThereBoundaryFlow,
    ''' SetupInitialSolverData, the grids and the popup then treat the flow as unset, whatever
    ''' number BoundaryFlow holds.
    ''' </summary>
    Public BoundaryFlowUnits As String
    Public BoundaryTempEnthFlag As Integer
    Public BoundaryTemperatureUnits As String
    Public BoundaryTemperature As Single
    Public FluidName As String
    Public ElevationDeltaUnits As String
    ''' <summary>
    ''' Two transient sets: index 0 is the first transient and index 1 the second. The text report
    ''' lists the second set only for dual-event starts (AbsoluteTime 2 or 3).
    ''' </summary>
    Private mvarTransientData(1) As CRawDataSet
    ''' <summary>
    ''' 0 means transient Y values are absolute flows in BoundaryFlowUnits. 1 means they are a
    ''' percent of the steady value, so SteadyTransientConsistent compares the first point against
    ''' 100.
    ''' </summary>
    Public PctDependentValues As Integer
    ''' <summary>
    ''' 1 marks the transient data as ignored, and SteadyTransientConsistent then skips its checks.
    ''' The property setter mirrors every change into the parent junction.
    ''' </summary>
    Private mvarTransientSpecialCondition As Integer
    ''' <summary>
    ''' Stored as Integer but exposed as Boolean through RepeatTransient, so a True flag is kept as
    ''' -1. GetTransientTextData tests for -1, and the saved record carries the integer as it is.
    ''' </summary>
    Private mvarRepeatTransient(1) As Integer
    ''' <summary>
    ''' Start mode of the transient: 0 is the start time, 1 a single event, 2 cyclic dual events, 3
    ''' sequential dual events. These are the labels GetTransientTextData and FillJctTypePopUp
    ''' print.
    ''' </summary>
    Public AbsoluteTime As Integer
    ''' <summary>
    ''' Two-slot event definitions, slot 0 for the first event and slot 1 for the second. A negative
    ''' EventParameter means the event is undefined: InitializeJctType sets -1, and the popup and MD
    ''' grid test for values below 0.
    ''' </summary>
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    ''' <summary>
    ''' FillJctTypeMDGrid reads 5 as Sized, 3 as Cost in Sizing, 2 as Cost Report Only and anything
    ''' else as None. ChangeJctSpecificParams lets only 0, 2 or 3 be set, and refuses any change
    ''' while the flag is -1.
    ''' </summary>
    Private mvarOptimizeFlag As Integer
    Public JctCostDBDesc As String
    ''' <summary>
    ''' A 1-based list of selected jctbranchlistItems codes for the multi-display grid, with
    ''' mvarNumMDParameters as its length. mvarMDStore holds the snapshot of that list taken by
    ''' MakeTempJctTypeMDSettings.
    ''' </summary>
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As CDynArray
#End Region

#Region "Public Properties and Methods"
#Region "General Public Property/Method Declarations"
    ''' <summary>
    ''' Capability flags for this junction type. InitializeJctType assigns all of them.
    ''' </summary>
    Public JctHasPipeValues As Boolean
    Public JctHasRestrictedArea As Boolean
    Public JctHasConstraints As Boolean
    Public JctHasEvents As Boolean
    Public JctHasCostData As Boolean
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean
    Public JctSupportsTransientDataInOutfile As Boolean
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean
    Public NumTransientDataTypes As Integer
    Public NumTransientOutput As Integer
    Public JctTypeName As String
    Public JctTypeVerNum As Integer
    ''' <summary>
    ''' Index into JctObj of the owning junction. The solver conversions and error messages read
    ''' rho, SpecialCondition and Number through it. The TransientSpecialCondition setter and
    ''' ReorderPipeValues use it only when it is above 0.
    ''' </summary>
    Public ParentJctIndex As Integer
    ''' <summary>
    ''' Number of pipes actually attached. It bounds the K_In, K_Out and ElevationDelta accessors
    ''' and the per-pipe loops in BuildJctTypeData, ParseJctTypeData and CopyJctTypeDataFromGrid.
    ''' JctConnectionsOK resets it to the parent's pipe count.
    ''' </summary>
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' Capacity of the per-pipe arrays, 25 from Class_Initialize_Renamed, and the upper pipe count
    ''' JctConnectionsOK allows. The MD grid always writes this many pipe columns.
    ''' </summary>
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer
    ''' <summary>
    ''' Holds the user BoundaryFlow while TransferSolverValuesToUser has replaced it with a solver
    ''' result, so a later reset call can put it back.
    ''' </summary>
    Private mvarStoredBoundaryFlow As Single
    Public TransientExists As Boolean
    ''' <summary>
    ''' Flow handed to the solver at setup, in solver form: volumetric flow scaled by rho, or mass
    ''' flow as entered.
    ''' </summary>
    Public SteadyFlow As Single
    Private mvarResistanceIn() As Single
    Private mvarResistanceOut() As Single
    Public ResistanceDataExists As Boolean
    Private mvarPipeElevDeltaFt() As Single
    ''' <summary>
    ''' Current solver-side flow. SetupInitialSolverData and TransferXTSAndGSCValuesToSolver write
    ''' it, and GetSolverValueInUserUnits reads it back.
    ''' </summary>
    Public BoundaryFlowSolver As Double
    Public StartIndex As Integer
    Private mvarDataOrigin(16) As String
    Private mvarDataOriginDisplay(16) As String
    ''' <summary>
    ''' Property-definition list filled by JctConnectionsOK and JctPropertiesOK and paged by
    ''' GetPropertyDefinedString. Strings and statuses share 1-based indexes up to mvarNumPropDefs,
    ''' with status 1 for defined and 0 for undefined.
    ''' </summary>
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
#End Region

    ''' <summary>
    ''' Sets the starting solver flow from the user input. Type 0 multiplies BoundaryFlow by the
    ''' Convert_To_CFS factor for its units and by the parent's rho; type 1 multiplies it by the
    ''' Convert_To_lbm_s factor. For example, BoundaryFlow 4 with a unit factor of 0.5 and rho 60
    ''' gives 4 × 0.5 × 60 = 120. Without valid units the result stays 0.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        ' Both outputs are cleared first, so a junction without imposed flow never keeps a value
        ' from an earlier run.
        BoundaryFlowSolver = 0.0#
        SteadyFlow = 0.0!
        If UnitsExist(BoundaryFlowUnits) Then
            Select Case BoundaryFlowType
                Case 0
                    SteadyFlow = BoundaryFlow * Convert_To_CFS(BoundaryFlowUnits) * JctObj(ParentJctIndex).rho
                Case 1
                    SteadyFlow = BoundaryFlow * Convert_To_lbm_s(BoundaryFlowUnits)
            End Select
            ' A closed junction (SpecialCondition 1) passes no imposed flow to the solver,
            ' whatever the input holds.
            If JctObj(ParentJctIndex).SpecialCondition = 1 Then
                SteadyFlow = 0.0!
            End If
        End If
        BoundaryFlowSolver = SteadyFlow
    End Sub

    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)
    End Sub

    ''' <summary>
    ''' Swaps the user BoundaryFlow with the solver's result and back. With ResetFlag False the user
    ''' value is saved in mvarStoredBoundaryFlow and replaced by the solver value in user units;
    ''' with ResetFlag True the saved value is restored. Calls must pair in that order, because a
    ''' reset with no prior save restores whatever mvarStoredBoundaryFlow last held (0 on a fresh
    ''' object). Only GSC parameter 0 of the All or GSC value types is handled.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0
                    If ResetFlag = False Then
                        mvarStoredBoundaryFlow = BoundaryFlow
                        ' The conversion uses the current BoundaryFlowUnits and BoundaryFlowType,
                        ' so the stored result is in the units the user entered.
                        Me.BoundaryFlow = GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        BoundaryFlow = mvarStoredBoundaryFlow
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes a value into the solver-side flow. For volumetric flow (type 0), ValueToSet is
    ''' multiplied only by the parent's rho, with no unit factor, so it must already be in the unit
    ''' that Convert_From_CFS converts from. For mass flow (type 1) it is stored unchanged. Other
    ''' flow types and GSC parameters leave BoundaryFlowSolver as it was.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0.0!)
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case 0
                    If BoundaryFlowType = 0 Then
                        BoundaryFlowSolver = ValueToSet * JctObj(ParentJctIndex).rho
                    ElseIf BoundaryFlowType = 1 Then
                        BoundaryFlowSolver = ValueToSet
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Converts BoundaryFlowSolver back to user units, the reverse of SetupInitialSolverData. Type
    ''' 0 divides by the parent's rho and multiplies by the Convert_From_CFS factor; type 1
    ''' multiplies by the Convert_from_lbm_s factor. For example, a solver value of 120 with rho 60
    ''' and a factor of 2 gives 120 / 60 × 2 = 4. SolverValue receives the intermediate solver-unit
    ''' value.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0.0!) As Single
        Dim UserReturnValue As Single
        ' Cleared up front, so an empty ReturnUnits tells the caller that no value was produced.
        ' In that case the function returns 0.
        ReturnUnits = ""
        Select Case solverValueType
            Case solverValueTypeEnum.solverValueTypeXTS
                ' The transient (XTS) path reports a value only when TransientExists is set;
                ' otherwise the function returns 0.
                If TransientExists = True Then
                    If Me.BoundaryFlowType = 0 Then
                        SolverValue = BoundaryFlowSolver / JctObj(ParentJctIndex).rho
                        UserReturnValue = SolverValue * Convert_From_CFS(BoundaryFlowUnits)
                    ElseIf Me.BoundaryFlowType = 1 Then
                        SolverValue = BoundaryFlowSolver
                        UserReturnValue = SolverValue * Convert_from_lbm_s(BoundaryFlowUnits)
                    End If
                    ReturnUnits = BoundaryFlowUnits
                End If
            ' For the GSC type the value is returned regardless of TransientExists, but only for
            ' parameter 0.
            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter
                    Case 0
                        If Me.BoundaryFlowType = 0 Then
                            SolverValue = BoundaryFlowSolver / JctObj(ParentJctIndex).rho
                            UserReturnValue = SolverValue * Convert_From_CFS(BoundaryFlowUnits)
                        ElseIf Me.BoundaryFlowType = 1 Then
                            SolverValue = BoundaryFlowSolver
                            UserReturnValue = SolverValue * Convert_from_lbm_s(BoundaryFlowUnits)
                        End If
                        ReturnUnits = BoundaryFlowUnits
                End Select
        End Select
        Return UserReturnValue
    End Function

    ''' <summary>
    ''' Default indexed property over the two transient data sets. Valid indexes are 0 and 1; any
    ''' other index raises an array index error.
    ''' </summary>
    Default Public Property TransientData(ByVal Index As Integer) As CRawDataSet
        Get
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property

    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)
            ' Every assignment is copied to the parent junction when ParentJctIndex is above 0.
            ' This keeps the parent in step for InitializeJctType, CopyJctTypeFrom and
            ' ParseJctTypeData; the last passes the property ByRef, so its parsed value arrives
            ' through this setter when the call returns.
            mvarTransientSpecialCondition = Value
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If
        End Set
    End Property

    Public ReadOnly Property PipeElevDeltaFt(ByVal Index As Integer) As Single
        Get
            PipeElevDeltaFt = mvarPipeElevDeltaFt(Index)
        End Get
    End Property

    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode = True Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' True only when the flow has valid units and a nonzero value. A flow of 0 with units, or any
    ''' value without units, counts as no boundary flow.
    ''' </summary>
    Public ReadOnly Property IsThereBoundaryFlow() As Boolean
        Get
            If UnitsExist(BoundaryFlowUnits) And BoundaryFlow <> 0.0! Then
                IsThereBoundaryFlow = True
            Else
                IsThereBoundaryFlow = False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the code at 1-based position Index of the MD list, or 0 outside 1..NumMDParams.
    ''' TransferMDSettings copies another branch's list through this.
    ''' </summary>
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode = True Then On Error Resume Next
            MDParam = 0
            If Index > 0 And Index <= mvarNumMDParameters Then
                MDParam = mvarMDParameters(Index)
            End If
        End Get
    End Property

    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property

    ''' <summary>
    ''' Per-pipe inlet loss factor guarded to 1..NumJctTypePipes: reads outside that range return 0
    ''' and writes are dropped. Code in this class that must reach every capacity slot uses mvarK_In
    ''' directly instead.
    ''' </summary>
    Public Property K_In(ByVal Index As Integer) As Single
        Get
            If EXE_Mode = True Then On Error Resume Next
            K_In = 0.0#
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_In = mvarK_In(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarK_In(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same guard as K_In. CopyJctTypeFrom and ShiftPipeValues read another branch through this
    ''' accessor, so pipes beyond that branch's NumJctTypePipes come across as 0.
    ''' </summary>
    Public Property ElevationDelta(ByVal Index As Integer) As Single
        Get
            If EXE_Mode = True Then On Error Resume Next
            ElevationDelta = 0.0#
            If Index >= 1 And Index <= NumJctTypePipes Then
                ElevationDelta = mvarElevationDelta(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarElevationDelta(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same guard and behaviour as K_In, for the outlet loss factor.
    ''' </summary>
    Public Property K_Out(ByVal Index As Integer) As Single
        Get
            If EXE_Mode = True Then On Error Resume Next
            K_Out = 0.0#
            If Index >= 1 And Index <= NumJctTypePipes Then
                K_Out = mvarK_Out(Index)
            End If
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode = True Then On Error Resume Next
            If Index >= 1 And Index <= NumJctTypePipes Then
                mvarK_Out(Index) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These event accessors index the two-slot arrays directly, 0 for the first event and 1 for
    ''' the second. Any other index raises an array error.
    ''' </summary>
    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            EventFirstLocation = mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            EventFirstObject = mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property
    Private mvarEventFirstObjectIndex(1) As Integer
    Public Property EventFirstObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventFirstObjectIndex = mvarEventFirstObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            EventOperator = mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            EventSecondLocation = mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            EventSecondObject = mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property
    Private mvarEventSecondObjectIndex(1) As Integer
    Public Property EventSecondObjectIndex(ByVal Index As Integer) As Integer
        Get
            EventSecondObjectIndex = mvarEventSecondObjectIndex(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObjectIndex(Index) = Value
        End Set
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            EventValue = mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            EventValueUnits = mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the Integer store as Boolean: assigning True stores -1 and False stores 0, and any
    ''' nonzero stored value reads as True.
    ''' </summary>
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends one (time, value) point to transient set Index, which is 0 or 1. The other AddXYData
    ''' arguments are fixed here.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)
        If EXE_Mode = True Then On Error Resume Next
        Dim ReturnIndex As Integer
        With mvarTransientData(Index)
            ReturnIndex = .AddXYData(Time, Trans, 1, -2, False)
        End With
    End Sub

    Public Sub TransientUpdate()
    End Sub

    ''' <summary>
    ''' Copies from SourceJct's branch only the groups whose grid rows are ticked in column 1,
    ''' matched by each row's RowData code. Returns True if any transient set was refused. A refused
    ''' set keeps this branch's own data and adds three lines to the parent's error array. The other
    ''' ticked rows are still copied.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        If EXE_Mode = True Then On Error Resume Next
        Dim FoundError As Boolean = False

        Dim MaxNumPipes, TargetPipeIndex, TempInt, NewBoundaryFlowType As Integer
        Dim TempSingle As Single
        Dim NewBoundaryFlow, NewBoundaryTemperature As Single
        Dim NewBoundaryFlowUnits, ReturnString, NewBoundaryTemperatureUnits, NewFluidName As String

        ' ReturnString is the flow unit that copied transient data must match. It starts as this
        ' branch's own flow units, or as the source's first transient Y units when this branch has
        ' none.
        With SourceJct.JBranch
            ReturnString = Me.BoundaryFlowUnits
            If UnitsExist(ReturnString) = False Then
                ReturnString = .TransientData(0).YUnits(1)
            End If

            ' The first pass finds whether the boundary flow itself is ticked. If it is, the
            ' source's flow units become the units after the copy and so become the reference.
            ' This pass must finish before the copy pass, so the unit check holds whatever the row
            ' order.
            For Row As Integer = 0 To GEGrid.Rows - 1
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, Row, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(Row)
                        Case jctbranchlistItems.jctbranchlistBoundaryFlow
                            If UnitsExist(.BoundaryFlowUnits) Then
                                ReturnString = .BoundaryFlowUnits
                            End If
                    End Select
                End If
            Next Row

            For Row As Integer = 0 To GEGrid.Rows - 1
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, Row, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(Row)
                        Case jctbranchlistItems.jctbranchlistBounaryFluid
                            FluidName = .FluidName

                        Case jctbranchlistItems.jctbranchlistBoundaryFlow
                            BoundaryFlowType = .BoundaryFlowType
                            BoundaryFlow = .BoundaryFlow
                            BoundaryFlowUnits = .BoundaryFlowUnits

                        Case jctbranchlistItems.jctbranchlistBounaryTemperature
                            Me.BoundaryTempEnthFlag = .BoundaryTempEnthFlag
                            Me.BoundaryTemperature = .BoundaryTemperature
                            Me.BoundaryTemperatureUnits = .BoundaryTemperatureUnits

                        Case jctbranchlistItems.jctbranchlistKFactors
                            ' When the pipe counts match, pipe i takes the source's pipe i;
                            ' otherwise every pipe takes the source's pipe 1 values. For example,
                            ' a 3-pipe target copying from a 2-pipe source gets source pipe 1's
                            ' K_In and K_Out on all three pipes.
                            For i As Integer = 1 To NumJctTypePipes
                                If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                    TargetPipeIndex = i
                                Else
                                    TargetPipeIndex = 1
                                End If
                                mvarK_In(i) = .K_In(TargetPipeIndex)
                                mvarK_Out(i) = .K_Out(TargetPipeIndex)
                            Next i

                        Case jctbranchlistItems.jctbranchlistElevDelta
                            For i As Integer = 1 To NumJctTypePipes
                                If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                    TargetPipeIndex = i
                                Else
                                    TargetPipeIndex = 1
                                End If
                                mvarElevationDelta(i) = .ElevationDelta(TargetPipeIndex)
                            Next i
                            ' The units travel with the values so the copied deltas keep their
                            ' meaning.
                            Me.ElevationDeltaUnits = .ElevationDeltaUnits

                        Case jctbranchlistItems.jctbranchlistOptFlag
                            Me.OptimizeFlag = .OptimizeFlag

                        Case jctbranchlistItems.jctbranchlistFirstTransientData
                            ' Option Compare Text makes these comparisons ignore case. Data in
                            ' Percent is accepted whatever the flow units. A set in ReturnString
                            ' or "percent" passes, and any other unit is refused.
                            If .TransientData(0).YUnits(1) <> ReturnString And .TransientData(0).YUnits(1) <> "Percent" Then
                                JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(0).YUnits(1) & ") do not match original Source/Sink Flow units (" & ReturnString & ").")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Source/Sink Flow units")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Optional tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Source/Sink Flow")
                                FoundError = True
                            Else
                                ' The set is cleared before CopyMeFrom, so none of this branch's
                                ' old points or units survive. PctDependentValues is copied with
                                ' it because it decides how the copied Y values are read.
                                Me.ClearAllTransientData(0)
                                mvarTransientData(0).CopyMeFrom(.TransientData(0))
                                Me.PctDependentValues = .PctDependentValues

                            End If

                        Case jctbranchlistItems.jctbranchlistSecondTransientData
                            If .TransientData(1).YUnits(1) <> ReturnString And .TransientData(1).YUnits(1) <> "Percent" Then
                                JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & .TransientData(1).YUnits(1) & ") do not match original Source/Sink Flow units (" & ReturnString & ").")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Source/Sink Flow units")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Optional tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Source/Sink Flow")
                                FoundError = True
                            Else
                                Me.ClearAllTransientData(1)
                                mvarTransientData(1).CopyMeFrom(.TransientData(1))
                                Me.PctDependentValues = .PctDependentValues
                            End If

                        Case jctbranchlistItems.jctbranchlistTransientSpecialCondition
                            ' Goes through the property setter, so the parent junction is updated
                            ' too.
                            Me.TransientSpecialCondition = .TransientSpecialCondition

                        Case jctbranchlistItems.jctbranchlistRepeatTransient
                            Me.RepeatTransient(0) = .RepeatTransient(0)
                            Me.RepeatTransient(1) = .RepeatTransient(1)

                        Case jctbranchlistItems.jctbranchlistAbsoluteTime
                            Me.AbsoluteTime = .AbsoluteTime

                        ' All eight fields of an event are copied together, so an event never
                        ' mixes settings from two junctions.
                        Case jctbranchlistItems.jctbranchlistFirstEvent
                            Me.EventParameter(0) = .EventParameter(0)
                            Me.EventOperator(0) = .EventOperator(0)
                            Me.EventValue(0) = .EventValue(0)
                            Me.EventValueUnits(0) = .EventValueUnits(0)
                            Me.EventFirstLocation(0) = .EventFirstLocation(0)
                            Me.EventFirstObject(0) = .EventFirstObject(0)
                            Me.EventSecondLocation(0) = .EventSecondLocation(0)
                            Me.EventSecondObject(0) = .EventSecondObject(0)

                        Case jctbranchlistItems.jctbranchlistSecondEvent
                            Me.EventParameter(1) = .EventParameter(1)
                            Me.EventOperator(1) = .EventOperator(1)
                            Me.EventValue(1) = .EventValue(1)
                            Me.EventValueUnits(1) = .EventValueUnits(1)
                            Me.EventFirstLocation(1) = .EventFirstLocation(1)
                            Me.EventFirstObject(1) = .EventFirstObject(1)
                            Me.EventSecondLocation(1) = .EventSecondLocation(1)
                            Me.EventSecondObject(1) = .EventSecondObject(1)

                    End Select
                End If
            Next Row
        End With

        Return FoundError
    End Function

    ''' <summary>
    ''' Adds the branch rows to the global-edit grid: the loss-coefficient and elevation-delta rows,
    ''' the parent's common optional rows, special condition, fluid and, when heat transfer is
    ''' modelled, imposed temperature. The RowData codes given here are the ones
    ''' CopyJctTypeDataFromGrid dispatches on. The function always returns Nothing.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon)
        If EXE_Mode = True Then On Error Resume Next
        Dim NewRowNum As Integer
        Dim SectionAdded, RowAdded As Boolean
        Dim DefaultFluidName As String = "Unspecified"

        ' First change elevation to elevation and delete excess elevation values
        With GEGrid
            ' Walks from the last row upward because RemoveItem shifts the later rows up, and a
            ' downward walk would skip the row after each removal. Under Option Compare Text the
            ' label match ignores case.
            For NewRowNum = .Rows - 1 To 0 Step -1
                If .Cell(CellPropertySettings.flexcpText, NewRowNum, 3) = "Inlet Elevation" Then
                    .TextMatrix(NewRowNum, 3) = "Elevation"
                ElseIf .Cell(CellPropertySettings.flexcpText, NewRowNum, 3) = "Outlet Elevation" Then
                    .RemoveItem(NewRowNum)
                End If
            Next NewRowNum
        End With

        SectionAdded = AddGEGridSection(GEGrid, "Loss Coefficients", 0, 0)

        RowAdded = AddGEGridRow(GEGrid, "K Factor Data", "Apply New K Factor Data", 0, jctbranchlistItems.jctbranchlistKFactors, "")

        RowAdded = AddGEGridRow(GEGrid, "Pipe Elevation Deltas", "Apply New Pipe Elevation Deltas", 0, jctbranchlistItems.jctbranchlistElevDelta, "")

        SectionAdded = AddGEGridSection(GEGrid, "Optional", 0, 0)

        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        ' Only special conditions 0 and 1 get a row; any other value adds none.
        Select Case Parent.SpecialCondition
            Case 0
                RowAdded = AddGEGridRow(GEGrid, "Special Condition", "None", 0, jctbranchlistItems.jctbranchlistSpecialCondition, "")
            Case 1
                RowAdded = AddGEGridRow(GEGrid, "Special Condition", "Closed", 0, jctbranchlistItems.jctbranchlistSpecialCondition, "")
        End Select
        ' An empty FluidName is shown as Unspecified rather than left blank.
        If EmptyString(FluidName) = False Then
            RowAdded = AddGEGridRow(GEGrid, "Fluid", FluidName, 0, jctbranchlistItems.jctbranchlistBounaryFluid, "")
        Else
            RowAdded = AddGEGridRow(GEGrid, "Fluid", DefaultFluidName, 0, jctbranchlistItems.jctbranchlistBounaryFluid, "")
        End If

        If IsHeatTransferModeled() = True Then
            If UnitsExist(BoundaryTemperatureUnits) Then
                RowAdded = AddGEGridRow(GEGrid, "Imposed Flow Temperature", ToSTR(BoundaryTemperature) & " " & BoundaryTemperatureUnits, 0, jctbranchlistItems.jctbranchlistBounaryTemperature, "")
            Else
                RowAdded = AddGEGridRow(GEGrid, "Imposed Flow Temperature", "None", 0, jctbranchlistItems.jctbranchlistBounaryTemperature, "")
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Checks that the transient input agrees with the steady input. It returns True without
    ''' touching ErrorMessage when there are no flow units, no points in the first set, transient
    ''' features are hidden, or the analysis is steady. Past those checks ErrorMessage is cleared,
    ''' and a nonzero TransientSpecialCondition also passes. InitialMatch becomes True when a
    ''' mismatch is found, and the result is its negation.
    ''' </summary>
    Public Function SteadyTransientConsistent(ByRef ParentObj As CJctCommon, ByRef ErrorMessage As String) As Boolean
        Dim InitialMatch As Boolean
        Dim val1, val2 As Single
        Dim CurrentOK As Boolean = True
        Dim SteadyValue, TransientValue As Single

        InitialMatch = False
        If UnitsExist(BoundaryFlowUnits) = False Or mvarTransientData(0).NumDataPoints = 0 Then Return CurrentOK
        If ShowTransientFeatures() = False Then Return CurrentOK
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Return CurrentOK

        ErrorMessage = ""

        ' SteadyValue is what the first transient point should equal: 0 for a closed junction, the
        ' steady BoundaryFlow for absolute data, or 100 for percent data.
        If TransientSpecialCondition = 0 Then
            If ParentObj.SpecialCondition = 1 Then
                SteadyValue = 0.0!
            ElseIf PctDependentValues = 0 Then
                SteadyValue = BoundaryFlow
                ' Absolute data must use exactly the steady flow units, ignoring case under Option
                ' Compare Text. The method returns at once on a mismatch, so the numbers are never
                ' compared.
                If BoundaryFlowUnits <> Me.TransientData(0).YUnits(1) Then
                    CurrentOK = False
                    ErrorMessage = "The units for source/sink flow rate differ for the steady-state " & AddParen(BoundaryFlowUnits, False)
                    ErrorMessage = ErrorMessage & " and transient data " & AddParen(Me.TransientData(0).YUnits(1), False)
                    ErrorMessage = ErrorMessage & " for this branch. Review the input in branch junction window."
                    Return CurrentOK
                End If
            Else
                SteadyValue = 100.0!
            End If

            val1 = 0.0!

            ' The comparison point depends on how the transient starts. With AbsoluteTime 0, the
            ' run's start time in seconds is converted to the preferred units at index 24, the
            ' same units as the transient X axis, and the set is interpolated there. With an event
            ' start the set is read at time 0. For example, steady 50 against an interpolated 48
            ' is flagged if NearRealNumbers, given 0.999, reports them apart.
            Select Case AbsoluteTime
                Case 0
                    val1 = COMPDATA.TransientControl.StartTimeSeconds * GetConversionFactor(24, "seconds", ParameterData.PreferredUnits(24))
                    TransientValue = Me.TransientData(0).GetInterpolatedValue(val1, 1, True, False, 0)

                    If NearRealNumbers(SteadyValue, TransientValue, 0.999) = False Then
                        InitialMatch = True
                    End If
                Case Is >= 1
                    val1 = 0.0!
                    TransientValue = Me.TransientData(0).GetInterpolatedValue(val1, 1, True, False, 0)

                    If NearRealNumbers(SteadyValue, TransientValue, 0.999) = False Then
                        InitialMatch = True
                    End If
            End Select

            ' The wording differs for absolute and percent data. For percent data a closed
            ' junction should start at 0% and an open one at 100%.
            If InitialMatch = True Then

                If PctDependentValues = 0 Then
                    If ParentObj.SpecialCondition = 1 Then
                        ErrorMessage = "Steady-state branch is closed."
                    Else
                        ErrorMessage = "Steady-state branch flow is " & FormatStandard(SteadyValue, True) & "."
                    End If
                    ErrorMessage = ErrorMessage & " Initial transient branch flow is " & FormatStandard(TransientValue, True) & "."
                Else
                    If ParentObj.SpecialCondition = 1 Then
                        ErrorMessage = "Steady-state branch is closed."
                        ErrorMessage = ErrorMessage & " Initial transient branch flow percentage should be 0%."
                    Else
                        ErrorMessage = "Initial transient branch flow percentage should be 100%, but is specified as " & FormatStandard(TransientValue, True) & "%."
                    End If
                End If
            ElseIf RepeatTransient(0) = True Then
                ' Reached only when the first point matched and the first set repeats: its first
                ' and last Y values must then agree by NearRealNumbers with 0.99999. For example,
                ' points 10, 20, 12 fail because 10 and 12 differ.
                val1 = Me.TransientData(0).YValue(1, 1)
                val2 = Me.TransientData(0).YValue(Me.TransientData(0).NumDataPoints, 1)
                If NearRealNumbers(val1, val2, 0.99999) = False Then
                    InitialMatch = True
                    ErrorMessage = "The first transient is specified to repeat, but the first and last data points are different."
                    ErrorMessage = ErrorMessage + vbCrLf
                    ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(val1, True) & "."
                    ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(val2, True) & "."
                End If
            End If
            If Not InitialMatch And Me.RepeatTransient(1) = True And AbsoluteTime >= 2 Then
                ' The second set is checked only in dual-event modes (AbsoluteTime 2 or 3), and
                ' only when the checks above passed.
                val1 = Me.TransientData(1).YValue(1, 1)
                val2 = Me.TransientData(1).YValue(Me.TransientData(1).NumDataPoints, 1)
                If NearRealNumbers(val1, val2, 0.99999) = False Then
                    InitialMatch = True
                    ErrorMessage = "The second transient is specified to repeat, but the first and last data points are different."
                    ErrorMessage = ErrorMessage + vbCrLf
                    ErrorMessage = ErrorMessage & vbCrLf & "The first data point is " & FormatStandard(val1, True) & "."
                    ErrorMessage = ErrorMessage & vbCrLf & "The last data point is " & FormatStandard(val2, True) & "."
                End If
            End If
            ' CurrentOK changes only here, inside the TransientSpecialCondition 0 branch; every
            ' other path returns its initial True.
            CurrentOK = (InitialMatch = False)
        End If

        Return CurrentOK

    End Function

    ''' <summary>
    ''' Builds a tab-indented text report of the transient data, or "" when neither set varies. A
    ''' header names the junction and notes ignored data or percent values. AbsoluteTime then picks
    ''' the heading and whether set 0 alone or both sets are listed. Each listed set that varies
    ''' gets event details when AbsoluteTime is 1 or more, a column header, one Time-tab-value line
    ''' per point and a repeat note.
    ''' </summary>
    Public Function GetTransientTextData() As String
        Dim FirstIndex, EndIndex, DataIndex As Integer
        Dim JctText As String

        Dim ReturnString As String
        ReturnString = ""

        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Then

            ReturnString = JctObj(ParentJctIndex).NumberAndName(True, 1, False) & " Transient Data:"

            If TransientSpecialCondition = 1 Then
                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Transient Special Condition set - transient data will be ignored"
            End If

            If PctDependentValues = 1 Then
                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Dependent values are a percent of steady-state values"
            End If

            FirstIndex = 0
            EndIndex = 0

            Select Case AbsoluteTime
                Case 0
                    ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Time Data"
                Case 1
                    ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Single Event Transient Data"
                Case 2
                    ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "First Event of Cyclic Dual Event Transient Data"
                    EndIndex = 1
                Case 3
                    ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "First Event of Sequential Dual Event Transient Data"
                    EndIndex = 1
            End Select

            ' With both sets listed but only the second varying, the first is skipped and the
            ' second still gets its blank line and heading.
            For i As Integer = FirstIndex To EndIndex
                If mvarTransientData(i).YDataVaries(1) Then


                    If i = 1 Then
                        ReturnString = ReturnString & ControlChars.CrLf
                        Select Case AbsoluteTime
                            Case 2
                                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Second Event of Cyclic Dual Event Transient Data"
                            Case 3
                                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Second Event of Sequential Dual Event Transient Data"
                        End Select
                    End If

                    If AbsoluteTime >= 1 Then
                        ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Event Parameter: " & GetEventText(mvarEventParameter(i), False)
                        ' EventParameterType decides how the location reads: -1 prints one pipe
                        ' end, -2 two pipe ends, and 1 to 3 a junction. Other types print no
                        ' location line.
                        Select Case EventParameterType(mvarEventParameter(i))
                            Case -1
                                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Event Location: Pipe " & ToSTR(mvarEventFirstObject(i))
                                If mvarEventFirstLocation(i) = 1 Then
                                    ReturnString = ReturnString & " inlet"
                                Else
                                    ReturnString = ReturnString & " outlet"
                                End If
                            Case -2
                                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Event First Location: Pipe " & ToSTR(mvarEventFirstObject(i))
                                If mvarEventFirstLocation(i) = 1 Then
                                    ReturnString = ReturnString & " inlet"
                                Else
                                    ReturnString = ReturnString & " outlet"
                                End If
                                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Event Second Location: Pipe " & ToSTR(mvarEventSecondObject(i))
                                If mvarEventSecondLocation(i) = 0 Then
                                    ReturnString = ReturnString & " inlet"
                                Else
                                    ReturnString = ReturnString & " outlet"
                                End If
                            Case 1, 2, 3
                                ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Event Location: Junction " & ToSTR(mvarEventFirstObject(i))
                        End Select

                        ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Event Criteria: "
                        ' Parameters 0–7 and 11–30 print operator, value and units. Parameters 8
                        ' and 9 print a valve state with False, and 10 with True. Any other
                        ' parameter leaves the line empty after its label.
                        Select Case mvarEventParameter(i)
                            ' Normal parameters
                            Case 0 To 7, 11 To 30
                                ReturnString = ReturnString & GetOperatorText(mvarEventOperator(i)) & " " & ToSTR(mvarEventValue(i)) & " " & mvarEventValueUnits(i)
                            Case 8, 9
                                ReturnString = ReturnString & GetValveStateText(mvarEventOperator(i), False)
                            Case 10
                                ReturnString = ReturnString & GetValveStateText(mvarEventOperator(i), True)
                        End Select
                    End If
                    ' The flow type picks the column title: type 0 reads as volumetric flow, type
                    ' 1 as mass flow.
                    If BoundaryFlowType = 0 Then
                        ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Time" & Chr(9) & "Vol. Flow Rate "
                    ElseIf BoundaryFlowType = 1 Then
                        ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Time" & Chr(9) & "Mass Flow Rate "
                    End If
                    ' The unit label follows PctDependentValues, so the numbers below read as
                    ' flows or as percents.
                    If PctDependentValues = 0 Then
                        ReturnString = ReturnString & AddParen(BoundaryFlowUnits, False)
                    Else
                        ReturnString = ReturnString & AddParen("Percent of Steady Value", False)
                    End If
                    For DataIndex = 1 To mvarTransientData(i).NumDataPoints
                        ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & ToSTR(mvarTransientData(i).XValue(DataIndex)) & Chr(9) & ToSTR(mvarTransientData(i).YValue(DataIndex, 1))
                    Next DataIndex
                    ' -1 is how a True RepeatTransient is stored.
                    If mvarRepeatTransient(i) = -1 Then
                        ReturnString = ReturnString & ControlChars.CrLf & Chr(9) & "Repeat data at end"
                    End If
                End If
            Next i
        End If

        Return ReturnString
    End Function
    ''' <summary>
    ''' Applies one scripted change to a branch parameter and reports the outcome as a
    ''' ChangeObjErrorEnum. CommonNumbers.ChangeIntegerValue and ChangeSingleValue get ChangeCode,
    ''' the new value, the current value in the Cur variable and ReturnCode. The result is read back
    ''' from the Cur variable. It is stored only when ReturnCode is still chngerrNone and the value
    ''' passes the checks below. Unlisted parameters return chngerrInvalidParamID.
    ''' </summary>
    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, ByRef ChangeCode As ChangeCodeEnum,
                     ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As ChangeObjErrorEnum
        Dim CurSingleParam As Single
        Dim CurIntParam As Integer
        Dim TempValue As Single

        Dim ReturnCode As ChangeObjErrorEnum = ChangeObjErrorEnum.chngerrNone

        If EXE_Mode = True Then On Error Resume Next

        Select Case PrameterID
            Case ChangeParamsEnum.prmPipeSpecialCond
                ' The special condition is only validated here: 0 and 1 pass, and anything else is
                ' invalid.
                Select Case NewIntParam
                    Case 0, 1
                        ReturnCode = ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ReturnCode = ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select
            Case ChangeParamsEnum.prmPipeOptLevel
                ' A flag of -1 blocks any change; otherwise only 0, 2 or 3 may result. For
                ' example, a change giving 1 or 5 returns chngerrParamValueInvalid and leaves the
                ' flag as it was.
                If Me.OptimizeFlag <> -1 Then
                    CurIntParam = Me.OptimizeFlag
                    CommonNumbers.ChangeIntegerValue(ChangeCode, NewIntParam, CurIntParam, ReturnCode)
                    If ReturnCode = ChangeObjErrorEnum.chngerrNone Then
                        Select Case CurIntParam
                            Case 0, 2, 3
                                Me.OptimizeFlag = CurIntParam
                            Case Else
                                ReturnCode = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ReturnCode = ChangeObjErrorEnum.chngerrParamValueInvalid
                End If
            Case ChangeParamsEnum.prmJctBranchImposedFlow
                CurSingleParam = Me.BoundaryFlow
                CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, CurSingleParam, ReturnCode)
                If ReturnCode = ChangeObjErrorEnum.chngerrNone Then
                    ' A nonzero result sets the flow. If the branch had no flow units, it also
                    ' gets the preferred units for its flow type (entry 5 for type 1, entry 4
                    ' otherwise), so IsThereBoundaryFlow and the solver setup see it. A zero
                    ' result clears the flow and sets the units to None, the state
                    ' InitializeJctType starts from.
                    If CurSingleParam <> 0.0! Then
                        Me.BoundaryFlow = CurSingleParam
                        If UnitsExist(Me.BoundaryFlowUnits) = False Then
                            If Me.BoundaryFlowType = 1 Then
                                Me.BoundaryFlowUnits = ParameterData.PreferredUnits(5)
                            Else
                                Me.BoundaryFlowUnits = ParameterData.PreferredUnits(4)
                            End If
                        End If
                    Else
                        Me.BoundaryFlow = 0.0!
                        Me.BoundaryFlowUnits = "None"
                    End If
                End If
            Case ChangeParamsEnum.prmJctBranchImposedTemp
                ' Only allowed when heat transfer is modelled; otherwise the result is
                ' chngerrParamConflict. Positive values are taken directly. Zero or negative
                ' values are kept only if they convert to a positive deg. R value. For example,
                ' -40 deg. F is about 419.67 deg. R and is accepted, while a value converting to 0
                ' deg. R or below returns chngerrParamValueInvalid.
                If IsHeatTransferModeled() = True Then
                    CurSingleParam = Me.BoundaryTemperature
                    CommonNumbers.ChangeSingleValue(ChangeCode, NewSingleParam, CurSingleParam, ReturnCode)
                    If ReturnCode = ChangeObjErrorEnum.chngerrNone Then
                        If CurSingleParam > 0.0! Then
                            Me.BoundaryTemperature = CurSingleParam
                        Else
                            TempValue = ConvertTemperature(CurSingleParam, BoundaryTemperatureUnits, "deg. R")
                            If TempValue > 0.0! Then
                                Me.BoundaryTemperature = CurSingleParam
                            Else
                                ReturnCode = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ReturnCode = ChangeObjErrorEnum.chngerrParamConflict
                End If
            Case Else
                ReturnCode = ChangeObjErrorEnum.chngerrInvalidParamID
        End Select
        Return ReturnCode
    End Function

    ''' <summary>
    ''' Returns InString after NullFieldInString has been applied to field 8 with comma separation;
    ''' the argument itself is left unchanged.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String
        If EXE_Mode = True Then On Error Resume Next
        RemoveNonCustomData = InString
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, 8, sepTypeEnum.SepTypeComma)
    End Function
    ''' <summary>
    ''' Pages through the property-definition list. PrevLineNumber -2 empties the list, leaving room
    ''' for 10 entries, and must come before the checks append to it. Any other negative value
    ''' counts the entries whose status equals ReturnStatus (2 means any) and returns that count in
    ''' PrevLineNumber. A value of 0 or more returns the next matching entry after that index in
    ''' DefinedString and moves PrevLineNumber to it.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer,
                    ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        Dim DefNum, StatusCount, StartLine As Integer
        If EXE_Mode = True Then On Error Resume Next
        If PrevLineNumber = -2 Then
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If
        If PrevLineNumber < 0 Then
            StartLine = 1
        Else
            StartLine = PrevLineNumber + 1
        End If
        If StartLine > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If
        StatusCount = 0
        ' For example, with statuses 1, 0, 1 and ReturnStatus 1, a call with -1 returns 2.
        ' Successive calls with 0, then 1, then 3 return entry 1, then entry 3, then 0 with an
        ' empty string.
        For DefNum = StartLine To mvarNumPropDefs
            If mvarPropDefStatus(DefNum) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    StatusCount = StatusCount + 1
                Else
                    ' DefinitionOnly returns the bare name; otherwise " = Defined" or " =
                    ' Undefined" is appended according to the entry's status.
                    If DefinitionOnly = True Then
                        DefinedString = mvarPropDefString(DefNum)
                    Else
                        If mvarPropDefStatus(DefNum) = 0 Then
                            DefinedString = mvarPropDefString(DefNum) & " = " & "Undefined"
                        Else
                            DefinedString = mvarPropDefString(DefNum) & " = " & "Defined"
                        End If
                    End If
                    PrevLineNumber = DefNum
                    Exit For
                End If
            Else
                ' Reaching the last entry without a match ends paging the same way as starting
                ' past the end: PrevLineNumber becomes 0 and DefinedString empty.
                If DefNum = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    PrevLineNumber = 0
                    DefinedString = ""
                End If
            End If
        Next DefNum
        If PrevLineNumber < 0 Then
            PrevLineNumber = StatusCount
            DefinedString = ""
        End If
    End Sub

    Public Sub SetDataOrigin(ByRef SlotNumber As Integer, ByRef ScenarioName As String)
        If EXE_Mode = True Then On Error Resume Next
        Exit Sub
        Select Case SlotNumber
            Case 1
                mvarDataOrigin(4) = ScenarioName
            Case 2 To 4
                mvarDataOrigin(2) = ScenarioName
            Case 5 To 7
                mvarDataOrigin(3) = ScenarioName
            Case 8
                mvarDataOrigin(5) = ScenarioName
            Case 9
                mvarDataOrigin(6) = ScenarioName
            Case 10
                mvarDataOrigin(7) = ScenarioName
            Case 12
                mvarDataOrigin(11) = ScenarioName
            Case 13
                mvarDataOrigin(12) = ScenarioName
            Case 14 To 15
                mvarDataOrigin(13) = ScenarioName
            Case 16
                mvarDataOrigin(14) = ScenarioName
            Case 17 To 24
                mvarDataOrigin(15) = ScenarioName
            Case 25 To 32
                mvarDataOrigin(16) = ScenarioName
            Case 33
                mvarDataOrigin(9) = ScenarioName
            Case 34
                mvarDataOrigin(10) = ScenarioName
        End Select
    End Sub
    ''' <summary>
    ''' Restores the MD list from the snapshot taken by MakeTempJctTypeMDSettings, or, with
    ''' ClearTempOnly, only drops the snapshot. Restoring clears the list and re-adds each stored
    ''' code through SetJctTypeMDParam in stored order. MakeTempJctTypeMDSettings must have run
    ''' beforehand, or there is no snapshot to read.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim i As Integer
        If EXE_Mode = True Then On Error Resume Next
        If ClearTempOnly = True Then
            mvarMDStore = Nothing
        Else
            ClearAllJctTypeMDParams()
            With mvarMDStore
                For i = 1 To .NumElements
                    SetJctTypeMDParam(.Element(i), True)
                Next i
            End With
        End If
    End Sub

    ''' <summary>
    ''' Snapshots the current MD list into a fresh CDynArray, replacing any earlier snapshot, so
    ''' ResetJctTypeMDToTempSettings can restore it later.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        Dim i As Integer
        If EXE_Mode = True Then On Error Resume Next
        mvarMDStore = Nothing
        mvarMDStore = New CDynArray
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next i
    End Sub

    ''' <summary>
    ''' Empties the MD list; the array is re-created with slots 0 and 1.
    ''' </summary>
    Public Sub ClearAllJctTypeMDParams()
        If EXE_Mode = True Then On Error Resume Next
        mvarNumMDParameters = 0
        ReDim mvarMDParameters(1)
    End Sub

    ''' <summary>
    ''' Writes the header cells for one MD parameter after column GridCol and returns GridCol on the
    ''' last column written. The column count must match what FillJctTypeMDGrid appends for the same
    ''' ParamNum: 2 for flow and temperature, 1 for fluid, mvarMaxNumPipes for K factors,
    ''' mvarMaxNumPipes + 1 for elevation deltas, 1 per transient or event item when XTSEnabled, and
    ''' 1 for sizing level and cost database.
    ''' </summary>
    Public Sub LoadJctTypeMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef GridCol As Integer, ByRef ParamNum As Integer)

        If EXE_Mode = True Then On Error Resume Next
        Dim PipeNum As Integer

        With LocalGrid
            Select Case ParamNum

                Case jctbranchlistItems.jctbranchlistBoundaryFlow
                    ' For example, with GridCol 4 on entry the flow value goes in column 5 and its
                    ' units in column 6, and GridCol returns as 6.
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Boundary Flow" & ControlChars.CrLf & "(+ = in/- = out)"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Boundary Flow" & ControlChars.CrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctbranchlistItems.jctbranchlistBounaryTemperature
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Boundary Temperature" & ControlChars.CrLf & "(+ = in/- = out)"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Boundary Temperature" & ControlChars.CrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctbranchlistItems.jctbranchlistBounaryFluid
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Boundary Fluid" & ControlChars.CrLf & "Name"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctbranchlistItems.jctbranchlistKFactors
                    ' One column per possible pipe rather than per attached pipe, matching the
                    ' empty cells FillJctTypeMDGrid writes for missing pipes. With the default
                    ' capacity this adds 25 columns.
                    For PipeNum = 1 To Me.mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(PipeNum) & ")" & ControlChars.CrLf & "K In, K Out"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Next PipeNum

                Case jctbranchlistItems.jctbranchlistElevDelta
                    For PipeNum = 1 To Me.mvarMaxNumPipes
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "(Pipe #" & ToSTR(PipeNum) & ")" & ControlChars.CrLf & "Elev. Delta"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    Next PipeNum
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Elev. Delta" & ControlChars.CrLf & "Units"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctbranchlistItems.jctbranchlistFirstTransientData
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First Transient" & ControlChars.CrLf & "Data Exists"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistSecondTransientData
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second Transient" & ControlChars.CrLf & "Data Exists"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistFirstEvent
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "First" & ControlChars.CrLf & "Event"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistSecondEvent
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Second" & ControlChars.CrLf & "Event"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistPctValues
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Absolute" & ControlChars.CrLf & "Transient Data"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistTransientSpecialCondition
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & ControlChars.CrLf & "Special Condition"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistRepeatTransient
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Repeat" & ControlChars.CrLf & "Transient"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistAbsoluteTime
                    If XTSEnabled Then
                        GridCol = GridCol + 1
                        .Col = GridCol
                        .Text = "Transient" & ControlChars.CrLf & "Start"
                        SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                    End If

                Case jctbranchlistItems.jctbranchlistOptFlag
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Sizing" & ControlChars.CrLf & "Level"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

                Case jctbranchlistItems.jctbranchlistCostDBDesc
                    GridCol = GridCol + 1
                    .Col = GridCol
                    .Text = "Jct. Cost" & ControlChars.CrLf & "Database"
                    SetGridColAlignment(LocalGrid, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, GridCol, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            End Select
        End With
    End Sub
    ''' <summary>
    ''' Appends this junction's cells for one MD parameter to ClipString, each preceded by a tab, in
    ''' the column order LoadJctTypeMDHeader uses. Unset values still add their tabs, so later
    ''' columns stay aligned.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)

        Dim TempString As String
        Dim NumAttached, PipeIndex As Integer

        If EXE_Mode = True Then On Error Resume Next

        Select Case ParamNum
            Case jctbranchlistItems.jctbranchlistBoundaryFlow
                If UnitsExist(BoundaryFlowUnits) = True Then
                    ClipString = ClipString & ControlChars.Tab & ToSTR(Me.BoundaryFlow)
                    ClipString = ClipString & ControlChars.Tab & Trim$(Me.BoundaryFlowUnits)
                Else
                    ClipString = ClipString & ControlChars.Tab & ControlChars.Tab
                End If
            Case jctbranchlistItems.jctbranchlistBounaryTemperature
                If UnitsExist(BoundaryTemperatureUnits) = True Then
                    ClipString = ClipString & ControlChars.Tab & ToSTR(BoundaryTemperature)
                    ClipString = ClipString & ControlChars.Tab & Trim$(BoundaryTemperatureUnits)
                Else
                    ClipString = ClipString & ControlChars.Tab & ControlChars.Tab
                End If
            Case jctbranchlistItems.jctbranchlistBounaryFluid
                If EmptyString(FluidName) = False Then
                    ClipString = ClipString & ControlChars.Tab & Trim$(FluidName)
                Else
                    ClipString = ClipString & ControlChars.Tab
                End If
            Case jctbranchlistItems.jctbranchlistKFactors
                ' Pipes beyond the parent's count add an empty cell. For example, with 3 attached
                ' pipes and 25 columns, three cells such as (P12) 0.5, 0.3 are written and 22 left
                ' empty. The pipe number is shown without its sign.
                For NumAttached = 1 To Me.mvarMaxNumPipes
                    If NumAttached <= ParentObj.NumberOfPipes Then
                        TempString = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(NumAttached))) & ")"
                        TempString = TempString & " " & ToSTR(Me.mvarK_In(NumAttached))
                        TempString = TempString & ", " & ToSTR(Me.mvarK_Out(NumAttached))
                        ClipString = ClipString & ControlChars.Tab & TempString
                    Else
                        ClipString = ClipString & ControlChars.Tab
                    End If
                Next NumAttached
            Case jctbranchlistItems.jctbranchlistElevDelta
                For NumAttached = 1 To Me.mvarMaxNumPipes
                    If NumAttached <= ParentObj.NumberOfPipes Then
                        TempString = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(NumAttached))) & ")"
                        TempString = TempString & " " & ToSTR(Me.mvarElevationDelta(NumAttached))
                        ClipString = ClipString & ControlChars.Tab & TempString
                    Else
                        ClipString = ClipString & ControlChars.Tab
                    End If
                Next NumAttached
                If UnitsExist(Me.ElevationDeltaUnits) = True Then
                    ClipString = ClipString & ControlChars.Tab & Trim$(Me.ElevationDeltaUnits)
                Else
                    ClipString = ClipString & ControlChars.Tab
                End If

            Case jctbranchlistItems.jctbranchlistFirstTransientData
                If XTSEnabled Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipString = ClipString & ControlChars.Tab & "Yes"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "No"
                    End If
                End If

            Case jctbranchlistItems.jctbranchlistSecondTransientData
                If XTSEnabled Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipString = ClipString & ControlChars.Tab & "Yes"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "No"
                    End If
                End If

            Case jctbranchlistItems.jctbranchlistPctValues
                If XTSEnabled Then
                    ' The column is headed Absolute Transient Data, so 0 (absolute values) reads
                    ' Yes and percent data reads No.
                    If PctDependentValues = 0 Then
                        ClipString = ClipString & ControlChars.Tab & "Yes"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "No"
                    End If
                End If

            Case jctbranchlistItems.jctbranchlistTransientSpecialCondition
                If XTSEnabled Then
                    Select Case TransientSpecialCondition
                        Case 0
                            ClipString = ClipString & ControlChars.Tab & "None"
                        Case 1
                            ClipString = ClipString & ControlChars.Tab & "Ignore Transient"
                    End Select
                End If

            Case jctbranchlistItems.jctbranchlistRepeatTransient
                If XTSEnabled Then
                    ' Only the first set's repeat flag is shown.
                    If mvarRepeatTransient(0) Then
                        ClipString = ClipString & ControlChars.Tab & "Yes"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "No"
                    End If
                End If

            Case jctbranchlistItems.jctbranchlistAbsoluteTime
                If XTSEnabled Then
                    If AbsoluteTime = 0 Then
                        ClipString = ClipString & ControlChars.Tab & "Start Time"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "Event"
                    End If
                End If
            Case jctbranchlistItems.jctbranchlistFirstEvent
                If XTSEnabled Then
                    ' An event counts as existing when its parameter is 0 or more; -1 is the
                    ' undefined value InitializeJctType sets.
                    If mvarEventParameter(0) >= 0 Then
                        ClipString = ClipString & ControlChars.Tab & "Exists"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "Does Not Exist"
                    End If
                End If
            Case jctbranchlistItems.jctbranchlistSecondEvent
                If XTSEnabled Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipString = ClipString & ControlChars.Tab & "Exists"
                    Else
                        ClipString = ClipString & ControlChars.Tab & "Does Not Exist"
                    End If
                End If

            Case jctbranchlistItems.jctbranchlistOptFlag
                ' The label scale matches the one ChangeJctSpecificParams and the sizing header
                ' use; unlisted values show None.
                If Me.mvarOptimizeFlag = 5 Then
                    ClipString = ClipString & ControlChars.Tab & "Sized"
                ElseIf Me.mvarOptimizeFlag = 3 Then
                    ClipString = ClipString & ControlChars.Tab & "Cost in Sizing"
                ElseIf Me.mvarOptimizeFlag = 2 Then
                    ClipString = ClipString & ControlChars.Tab & "Cost Report Only"
                Else
                    ClipString = ClipString & ControlChars.Tab & "None"
                End If

            Case jctbranchlistItems.jctbranchlistCostDBDesc
                ClipString = ClipString & ControlChars.Tab & Trim$(Me.JctCostDBDesc)

        End Select

    End Sub

    Public Function GetCustomHeader() As String
        Return "[Branch List]"
    End Function

    ''' <summary>
    ''' Reads a record written by BuildJctTypeData, field by field from IPos, in the same order, so
    ''' the two must change together. With CustomJctDataOnly only the eight shared flow,
    ''' temperature, fluid and units fields are read. NumJctTypePipes must be set and the arrays
    ''' sized by InitializeJctType beforehand, since the per-pipe loop runs over NumJctTypePipes.
    ''' </summary>
    Public Sub ParseJctTypeData(ByRef DataString As String, ByRef IPos As Integer, ByRef SepType As Integer, ByRef CustomJctDataOnly As Boolean, ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, Optional ByRef ConvertFromVer As Single = 0.0!)
        Dim pipenum As Integer
        Dim TempString As String
        Dim TempBool As Boolean
        Dim i, TempInt As Integer

        If EXE_Mode = True Then On Error Resume Next

        If CustomJctDataOnly = False Then
            For pipenum = 1 To Me.NumJctTypePipes
                GetSingleData(DataString, IPos, SepType, mvarK_In(pipenum), ErrFlag)
                GetSingleData(DataString, IPos, SepType, mvarK_Out(pipenum), ErrFlag)
                ' Records from appNumberArrow converted from version 2.0 carry only K_In and K_Out
                ' per pipe. For them the elevation delta is not read and keeps its current value.
                If OrigFileAppNum = appNumbers.appNumberArrow And ConvertFromVer = 2.0# Then Continue For
                GetSingleData(DataString, IPos, SepType, mvarElevationDelta(pipenum), ErrFlag)
            Next pipenum
        End If

        GetIntegerData(DataString, IPos, SepType, Me.BoundaryFlowType, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.BoundaryFlow, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.BoundaryFlowUnits, ErrFlag, True)
        GetIntegerData(DataString, IPos, SepType, Me.BoundaryTempEnthFlag, ErrFlag)
        GetSingleData(DataString, IPos, SepType, Me.BoundaryTemperature, ErrFlag)
        GetStringData(DataString, IPos, SepType, Me.BoundaryTemperatureUnits, ErrFlag, True)
        GetStringData(DataString, IPos, SepType, TempString, ErrFlag, True)
        ' AddFluidComma reverses the RemoveFluidComma applied when BuildJctTypeData wrote the
        ' name.
        Me.FluidName = AddFluidComma(TempString, True)
        GetStringData(DataString, IPos, SepType, Me.ElevationDeltaUnits, ErrFlag, True)

        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
            GetStringData(DataString, IPos, SepType, TempString, ErrFlag, True)
            Me.JctCostDBDesc = AddFluidComma(TempString, True)
        End If

        ' Transient data
        If CustomJctDataOnly = False Then
            GetIntegerData(DataString, IPos, SepType, Me.PctDependentValues, ErrFlag)
            ' TransientSpecialCondition is a property passed ByRef, so the parsed value is written
            ' back through its setter and reaches the parent junction.
            GetIntegerData(DataString, IPos, SepType, Me.TransientSpecialCondition, ErrFlag)
            ' The repeat flags are read straight into the Integer store, so a saved -1 comes back
            ' as True.
            GetIntegerData(DataString, IPos, SepType, Me.mvarRepeatTransient(0), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.mvarRepeatTransient(1), ErrFlag)
            GetIntegerData(DataString, IPos, SepType, Me.AbsoluteTime, ErrFlag)
            For i = 0 To 1
                GetIntegerData(DataString, IPos, SepType, Me.mvarEventParameter(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, Me.mvarEventOperator(i), ErrFlag)
                GetSingleData(DataString, IPos, SepType, Me.mvarEventValue(i), ErrFlag)
                GetStringData(DataString, IPos, SepType, Me.mvarEventValueUnits(i), ErrFlag, True)

                GetIntegerData(DataString, IPos, SepType, Me.mvarEventFirstLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, Me.mvarEventFirstObject(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, Me.mvarEventSecondLocation(i), ErrFlag)
                GetIntegerData(DataString, IPos, SepType, Me.mvarEventSecondObject(i), ErrFlag)

            Next i
            ' Each set is cleared before parsing, so the parsed points replace any data already
            ' held instead of adding to it.
            Me.ClearAllTransientData(0)
            Me.mvarTransientData(0).ParseDataSetData(DataString, IPos, True)

            Me.ClearAllTransientData(1)
            Me.mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
        End If

    End Sub

    ''' <summary>
    ''' Empties transient set Index (0 or 1) and resets it to one Y group, the preferred X units at
    ''' index 24 and Y units None, the state InitializeJctType creates. With TerminateObject the set
    ''' is released instead and must be re-created before any other method here touches it.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)
        If TerminateObject = True Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)
                .ClearAllXYData()
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets the defaults for a new branch: per-pipe arrays sized to 0..mvarMaxNumPipes, all units
    ''' None, both transient sets created, both events undefined at -1, and the capability flags.
    ''' JctName and MaxNumPipes are outputs filled from this object, and SpcCond returns as 0. This
    ''' must run before any per-pipe or transient method, because until then the arrays and data
    ''' sets do not exist.
    ''' </summary>
    Public Sub InitializeJctType(ByRef JctName As String, ByRef MaxNumPipes As Integer, ByRef SpcCond As Integer)
        Dim index As Integer
        If EXE_Mode = True Then On Error Resume Next
        JctName = JctTypeName
        MaxNumPipes = Me.mvarMaxNumPipes
        SpcCond = 0
        Me.mvarMaxNumPipes = MaxNumPipes

        ReDim mvarK_In(mvarMaxNumPipes)
        ReDim mvarK_Out(mvarMaxNumPipes)
        ReDim mvarElevationDelta(mvarMaxNumPipes)
        ReDim mvarPipeElevDeltaFt(mvarMaxNumPipes)

        ' The flow type follows the program-wide ParameterData.FlowType.
        BoundaryFlowType = ParameterData.FlowType
        BoundaryFlowUnits = "None"
        BoundaryTempEnthFlag = 0
        BoundaryTemperatureUnits = "None"
        FluidName = "None"
        ElevationDeltaUnits = "None"
        For index = 0 To 1
            mvarTransientData(index) = New CRawDataSet
            With mvarTransientData(index)
                .ResetNumYGroups(1)
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"
            End With
            mvarEventParameter(index) = -1
            mvarEventOperator(index) = -1
            mvarEventValueUnits(index) = "None"
            mvarEventFirstLocation(index) = -1
            mvarEventFirstObject(index) = -1
            mvarEventSecondLocation(index) = -1
            mvarEventSecondObject(index) = -1
        Next index

        PctDependentValues = 0
        ' Assigned through the property, so the parent junction is also set to 0 when
        ' ParentJctIndex is already above 0.
        TransientSpecialCondition = 0
        mvarRepeatTransient(0) = 0
        mvarRepeatTransient(1) = 0
        AbsoluteTime = 0
        mvarOptimizeFlag = 0
        JctCostDBDesc = "NA"

        JctHasPipeValues = True
        JctHasRestrictedArea = False
        JctHasConstraints = False
        JctHasEvents = True
        JctHasCostData = True
        JctSupportsSpecialCondition = True
        JctSupportsTransientData = True
        JctSupportsTransientDataInOutfile = False
        JctSupportsReferencePressure = False
        JctDirectionalType = False
        NumTransientOutput = 0
        NumTransientDataTypes = 0

    End Sub

    ''' <summary>
    ''' Serialises the branch as a comma-separated record, each field preceded by a comma. The order
    ''' is K_In, K_Out and elevation delta per attached pipe; eight shared flow, temperature, fluid
    ''' and units fields; sizing flag and cost description; five transient settings; eight fields
    ''' per event; then the two data sets. For example, 3 pipes give 9 + 8 + 2 + 5 + 16 = 40 scalar
    ''' fields before the data sets.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim pipenum, TempInt As Integer
        If EXE_Mode = True Then On Error Resume Next

        BuildJctTypeData = ""

        If CustomJctDataOnly = False Then
            For pipenum = 1 To Me.NumJctTypePipes
                ' Numeric fields pass through CDecimalWrite, unit strings are trimmed, and the
                ' fluid and cost names go through RemoveFluidComma.
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarK_In(pipenum)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarK_Out(pipenum)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarElevationDelta(pipenum)))
            Next pipenum
        End If

        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.BoundaryFlowType))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.BoundaryFlow))
        BuildJctTypeData = BuildJctTypeData & "," & Trim$(Me.BoundaryFlowUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.BoundaryTempEnthFlag))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.BoundaryTemperature))
        BuildJctTypeData = BuildJctTypeData & "," & Trim$(Me.BoundaryTemperatureUnits)
        BuildJctTypeData = BuildJctTypeData & "," & RemoveFluidComma(Me.FluidName, "", True)
        BuildJctTypeData = BuildJctTypeData & "," & Trim$(Me.ElevationDeltaUnits)

        ' CustomJctDataOnly stops here, leaving only the eight shared fields after any per-pipe
        ' values, which are also skipped in that mode.
        If CustomJctDataOnly = False Then
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
            BuildJctTypeData = BuildJctTypeData & "," & RemoveFluidComma(Me.JctCostDBDesc, "", True)
        End If
        ' Transient data
        If CustomJctDataOnly = False Then
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.PctDependentValues))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.TransientSpecialCondition))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarRepeatTransient(0)))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarRepeatTransient(1)))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.AbsoluteTime))
            For TempInt = 0 To 1
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventParameter(TempInt)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventOperator(TempInt)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventValue(TempInt)))
                BuildJctTypeData = BuildJctTypeData & "," & Trim(Me.mvarEventValueUnits(TempInt))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventFirstLocation(TempInt)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventFirstObject(TempInt)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventSecondLocation(TempInt)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Me.mvarEventSecondObject(TempInt)))
            Next TempInt
            BuildJctTypeData = BuildJctTypeData & "," & mvarTransientData(0).BuildDataSetData(True)

            BuildJctTypeData = BuildJctTypeData & "," & mvarTransientData(1).BuildDataSetData(True)
        End If

    End Function

    ''' <summary>
    ''' Builds the pop-up summary lines in a 1-based array and stores their count in
    ''' NumJctTypePopUpLines. TypeFlag 2 lists every item, writing None or Undefined for unset ones;
    ''' other values list only items that are set. The array has slots up to 15. TypeFlag 2 adds at
    ''' most 12 lines: special condition, flow, temperature, two events, initiation, two data sets,
    ''' repeat, transient condition, K factors and elevation deltas.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon)
        Dim PopUpLines() As String
        Dim NumPopUpLines, CurrentLine As Integer
        If EXE_Mode = True Then On Error Resume Next
        Dim FluidName As String = "Unspecified"
        NumPopUpLines = 15
        ReDim PopUpLines(NumPopUpLines)
        CurrentLine = 0

        ' Fill popup lines
        Select Case Parent.SpecialCondition
            Case 0
                If TypeFlag = 2 Then
                    CurrentLine = CurrentLine + 1
                    PopUpLines(CurrentLine) = "Special Condition: None"
                End If
            Case 1
                CurrentLine = CurrentLine + 1
                PopUpLines(CurrentLine) = "Special Condition: Closed"
        End Select

        ' Flow without valid units is treated as unset, so the short form leaves the line out.
        If UnitsExist(BoundaryFlowUnits) Then
            CurrentLine = CurrentLine + 1
            PopUpLines(CurrentLine) = "Imposed Flow= " & ToSTR(BoundaryFlow) & " " & BoundaryFlowUnits
        ElseIf TypeFlag = 2 Then
            CurrentLine = CurrentLine + 1
            PopUpLines(CurrentLine) = "Imposed Flow= None"
        End If

        ' The temperature is shown only with valid units and heat transfer modelled; otherwise
        ' only TypeFlag 2 prints None.
        If UnitsExist(BoundaryTemperatureUnits) And IsHeatTransferModeled() Then
            CurrentLine = CurrentLine + 1
            PopUpLines(CurrentLine) = "Imposed Flow Temperature= " & ToSTR(BoundaryTemperature) & " " & BoundaryTemperatureUnits
        Else
            If TypeFlag = 2 Then
                CurrentLine = CurrentLine + 1
                PopUpLines(CurrentLine) = "Imposed Flow Temperature= None"
            End If
        End If

        If ShowTransientFeatures() Then
            ' Event lines appear for TypeFlag 2, or when an event start is chosen and at least one
            ' event is defined.
            If TypeFlag = 2 Or _
                    (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then

                ' The line counter moves only when a line will be written, so an undefined event
                ' in the short form leaves no empty slot.
                If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then CurrentLine = CurrentLine + 1
                If mvarEventParameter(0) < 0 Then
                    If TypeFlag = 2 Then PopUpLines(CurrentLine) = "First Event Undefined"
                Else
                    PopUpLines(CurrentLine) = "First Event Defined " & AddParen(GetEventText(EventParameter(0), False), False)
                End If

                ' The second event shows only for dual-event starts (AbsoluteTime 2 or 3), unless
                ' everything is listed.
                If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                    If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then CurrentLine = CurrentLine + 1
                    If mvarEventParameter(1) < 0 Then
                        If TypeFlag = 2 Then PopUpLines(CurrentLine) = "Second Event Undefined"
                    Else
                        PopUpLines(CurrentLine) = "Second Event Defined " & AddParen(GetEventText(EventParameter(1), False), False)
                    End If
                End If
            End If

            ' The transient block appears when either set varies or TypeFlag is 2.
            If mvarTransientData(0).YDataVaries(1) Or _
                mvarTransientData(1).YDataVaries(1) Or TypeFlag = 2 _
                Then
                CurrentLine = CurrentLine + 1
                Select Case AbsoluteTime
                    Case 0
                        PopUpLines(CurrentLine) = "Transient Initiation: Start Time"
                    Case 1
                        PopUpLines(CurrentLine) = "Transient Initiation: Single Event"
                    Case 2
                        PopUpLines(CurrentLine) = "Transient Initiation: Cyclic Dual Events"
                    Case 3
                        PopUpLines(CurrentLine) = "Transient Initiation: Sequential Dual Events"
                End Select

                CurrentLine = CurrentLine + 1
                PopUpLines(CurrentLine) = "First Transient Data"
                If mvarTransientData(0).YDataVaries(1) Then
                    ' line is not here if data is not defined, warning in PopUp is enough
                Else
                    PopUpLines(CurrentLine) = PopUpLines(CurrentLine) & " = None"
                End If

                If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                    CurrentLine = CurrentLine + 1
                    PopUpLines(CurrentLine) = "Second Transient Data"
                    If mvarTransientData(1).YDataVaries(1) Then
                        ' line is not here if data is not defined, warning in PopUp is enough
                    Else
                        PopUpLines(CurrentLine) = PopUpLines(CurrentLine) & " = None"
                    End If
                End If

                If TypeFlag = 2 Then
                    CurrentLine = CurrentLine + 1
                    PopUpLines(CurrentLine) = "Repeat Transient= "
                    ' A nonzero flag on either set shows Yes.
                    If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                        PopUpLines(CurrentLine) = PopUpLines(CurrentLine) & "Yes"
                    Else
                        PopUpLines(CurrentLine) = PopUpLines(CurrentLine) & "No"
                    End If
                End If

                Select Case TransientSpecialCondition
                    Case 0
                        If TypeFlag = 2 Then
                            CurrentLine = CurrentLine + 1
                            PopUpLines(CurrentLine) = "Transient Special Condition: None"
                        End If
                    Case 1
                        CurrentLine = CurrentLine + 1
                        PopUpLines(CurrentLine) = "Transient Special Condition: Ignore Data"
                End Select
            End If
        End If

        If TypeFlag = 2 Then
            CurrentLine = CurrentLine + 1
            PopUpLines(CurrentLine) = "K Factor Data"
        End If

        If TypeFlag = 2 Then
            CurrentLine = CurrentLine + 1
            PopUpLines(CurrentLine) = "Pipe Elevation Deltas"
        End If

        ' The count excludes slot 0, which is never filled.
        Me.NumJctTypePopUpLines = CurrentLine
        Return PopUpLines
    End Function
    ''' <summary>
    ''' Inserts the branch items into the MD selection list after line InsertLineNum and returns
    ''' InsertLineNum on the last line added. It then ticks each item already in the MD list. Flow
    ''' and temperature are offered only when ComplexityLevel is below 100, transient and event
    ''' items only when transient features are shown, and sizing items only when automated sizing is
    ''' in use.
    ''' </summary>
    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)
        Dim i As Integer

        If EXE_Mode = True Then On Error Resume Next

        With LocalList
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Special Condition", jctbranchlistItems.jctbranchlistSpecialCondition)
            If ComplexityLevel < 100 Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Boundary Flow", jctbranchlistItems.jctbranchlistBoundaryFlow)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Boundary Temperature", jctbranchlistItems.jctbranchlistBounaryTemperature)
            End If

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Loss Factors", jctbranchlistItems.jctbranchlistKFactors)

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pipe Elevation Deltas", jctbranchlistItems.jctbranchlistElevDelta)

            If ShowTransientFeatures() Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "First Transient Data Exists", jctbranchlistItems.jctbranchlistFirstTransientData)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Second Transient Data Exists", jctbranchlistItems.jctbranchlistSecondTransientData)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Absolute Transient Data", jctbranchlistItems.jctbranchlistPctValues)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Special Condition", jctbranchlistItems.jctbranchlistTransientSpecialCondition)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Repeat Transient", jctbranchlistItems.jctbranchlistRepeatTransient)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Start", jctbranchlistItems.jctbranchlistAbsoluteTime)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "First Event", jctbranchlistItems.jctbranchlistFirstEvent)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Second Event", jctbranchlistItems.jctbranchlistSecondEvent)
            End If

            If IsAutomatedSizingUsedAny() = True Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Sizing Level", jctbranchlistItems.jctbranchlistOptFlag)

                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Cost Database", jctbranchlistItems.jctbranchlistCostDBDesc)
            End If

            .BindEnd()
        End With

        With LocalList
            ' The ticking pass runs over every item in the list, including those inserted before
            ' this call. An item is ticked when MDParamIndex finds its value.
            For i = 0 To .AFTList.Count - 1
                If MDParamIndex(.AFTList(i).Value) > 0 Then
                    .SetItemChecked(i, True)
                End If
            Next i

        End With

    End Sub

    ''' <summary>
    ''' Adds or removes one code in the MD list. Adding appends to the end only when the code is
    ''' absent, so the list holds no duplicates. Removing shifts the later codes down one place and
    ''' shrinks the array. For example, removing 104 from 101, 104, 109 moves 109 into position 2,
    ''' drops the count to 2, and leaves 101, 109.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        Dim i As Integer
        Dim ParamIndex As Integer
        If EXE_Mode = True Then On Error Resume Next

        ParamIndex = MDParamIndex(Param)

        If Selected = True And ParamIndex = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param

        ElseIf Selected = False And ParamIndex > 0 Then
            For i = ParamIndex + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)

        End If

    End Sub

    ''' <summary>
    ''' Returns the 1-based position of Param in the MD list, or 0 if it is absent; the first match
    ''' wins.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        Dim ParamNum As Integer
        If EXE_Mode = True Then On Error Resume Next
        MDParamIndex = 0
        For ParamNum = 1 To mvarNumMDParameters
            If mvarMDParameters(ParamNum) = Param Then
                MDParamIndex = ParamNum
                Exit Function
            End If
        Next ParamNum
    End Function

    ''' <summary>
    ''' Copies every branch setting from another junction when that junction is also a branch; for
    ''' any other type nothing changes. Per-pipe values are read through the other branch's
    ''' accessors for each of its pipes, so this branch's arrays must already be sized. Each
    ''' transient set is cleared before CopyMeFrom, and TransientSpecialCondition goes through its
    ''' setter, updating this branch's parent.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon)
        Dim index As Integer

        If EXE_Mode = True Then On Error Resume Next
        If OtherJct.JctType = JunctionTypeEnum.BRANCH Then
            With OtherJct.JBranch
                BoundaryFlowType = .BoundaryFlowType
                BoundaryFlow = .BoundaryFlow
                BoundaryFlowUnits = .BoundaryFlowUnits
                BoundaryTemperature = .BoundaryTemperature
                BoundaryTempEnthFlag = .BoundaryTempEnthFlag
                BoundaryTemperatureUnits = .BoundaryTemperatureUnits
                FluidName = .FluidName
                ElevationDeltaUnits = .ElevationDeltaUnits
                For index = 1 To OtherJct.NumberOfPipes
                    Me.mvarK_In(index) = .K_In(index)
                    Me.mvarK_Out(index) = .K_Out(index)
                    Me.mvarElevationDelta(index) = .ElevationDelta(index)
                Next index

                Me.CopyOptimizationData(OtherJct.JBranch)
                PctDependentValues = .PctDependentValues
                TransientSpecialCondition = .TransientSpecialCondition
                Me.RepeatTransient(0) = .RepeatTransient(0)
                Me.RepeatTransient(1) = .RepeatTransient(1)
                AbsoluteTime = .AbsoluteTime
                For index = 0 To 1
                    mvarEventParameter(index) = .EventParameter(index)
                    mvarEventOperator(index) = .EventOperator(index)
                    mvarEventValue(index) = .EventValue(index)
                    mvarEventValueUnits(index) = .EventValueUnits(index)
                    mvarEventFirstLocation(index) = .EventFirstLocation(index)
                    mvarEventFirstObject(index) = .EventFirstObject(index)
                    mvarEventSecondLocation(index) = .EventSecondLocation(index)
                    mvarEventSecondObject(index) = .EventSecondObject(index)
                    Call Me.ClearAllTransientData(index)
                    mvarTransientData(index).CopyMeFrom(.TransientData(index))
                Next index
            End With
        End If
    End Sub

    ''' <summary>
    ''' Copies only the sizing flag.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherBranch As CJctBranch)
        If EXE_Mode = True Then On Error Resume Next
        With OtherBranch
            mvarOptimizeFlag = .OptimizeFlag
        End With
    End Sub

    ''' <summary>
    ''' Moves the per-pipe values after the parent's pipe list has been reordered. OrigPipeTags(n)
    ''' is the pipe number that was at position n before. Each value set moves to the position where
    ''' that pipe number now sits. The old values are copied out first, because writing in place
    ''' would overwrite values not yet moved. Nothing happens without a parent or when the pipe
    ''' count has changed.
    ''' </summary>
    Sub ReorderPipeValues(ByRef OrigPipeTags() As Integer, ByVal NumOldPipes As Integer)
        Dim PipeNum, SearchLoc As Integer
        Dim CopyK_In(), CopyK_Out(), CopyElev() As Single
        If EXE_Mode = False Then On Error Resume Next
        If ParentJctIndex <= 0 Then Exit Sub
        If NumOldPipes <> JctObj(ParentJctIndex).NumberOfPipes Then Exit Sub

        ReDim CopyK_In(NumOldPipes)
        ReDim CopyK_Out(NumOldPipes)
        ReDim CopyElev(NumOldPipes)

        For PipeNum = 1 To NumOldPipes
            CopyK_In(PipeNum) = mvarK_In(PipeNum)
            CopyK_Out(PipeNum) = mvarK_Out(PipeNum)
            CopyElev(PipeNum) = mvarElevationDelta(PipeNum)
        Next PipeNum

        For PipeNum = 1 To NumOldPipes
            ' For example, with old tags 7, 9 and new parent order 9, 7, pipe 7 is found at
            ' position 2 and takes position 1's values, and pipe 9 is found at position 1 and
            ' takes position 2's. An unfound tag ends the loop with SearchLoc at NumOldPipes + 1,
            ' and that pipe is left alone.
            For SearchLoc = 1 To NumOldPipes
                If JctObj(ParentJctIndex).PipeNumber(SearchLoc) = OrigPipeTags(PipeNum) Then Exit For
            Next SearchLoc
            If SearchLoc <> PipeNum And SearchLoc <= NumOldPipes Then
                mvarK_In(SearchLoc) = CopyK_In(PipeNum)
                mvarK_Out(SearchLoc) = CopyK_Out(PipeNum)
                mvarElevationDelta(SearchLoc) = CopyElev(PipeNum)
            End If
        Next PipeNum
    End Sub
    ''' <summary>
    ''' Passes when the parent has between 2 and mvarMaxNumPipes pipes. It adds a Pipe Connections
    ''' entry to the property-definition list with status 1 on pass or 0 on failure. It also sets
    ''' NumJctTypePipes to the parent's pipe count whether or not the check passes, which changes
    ''' the range the per-pipe accessors and record loops use. The list must first be reset through
    ''' GetPropertyDefinedString with -2.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        Dim ErrorMessage As Boolean = True

        ' Too few or too many pipe connections
        If Parent.NumberOfPipes < 2 Or Parent.NumberOfPipes > Me.mvarMaxNumPipes Then
            ErrorMessage = False
        End If

        If Me.NumJctTypePipes <> Parent.NumberOfPipes Then
            Me.NumJctTypePipes = Parent.NumberOfPipes
        End If
        Me.mvarNumPropDefs = Me.mvarNumPropDefs + 1
        Me.mvarPropDefString(Me.mvarNumPropDefs) = "Pipe Connections"

        If ErrorMessage = True Then
            Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 1
        Else
            Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 0
        End If

        Return ErrorMessage
    End Function

    ''' <summary>
    ''' Appends one entry per required item to the property-definition list and returns False if any
    ''' is missing. An imposed temperature is required only for a positive BoundaryFlow with heat
    ''' transfer modelled, so a flow of -3 or 0 adds no temperature entry. Each event in use whose
    ''' EventParameterType is 2 or less must have valid value units.
    ''' </summary>
    Public Function JctPropertiesOK(ByRef Parent As CJctCommon, ByRef AllowExtendedResults As Boolean) As Boolean
        Dim ReturnVal As Boolean = True


        If BoundaryFlow > 0.0! Then
            If IsHeatTransferModeled() Then
                Me.mvarNumPropDefs = Me.mvarNumPropDefs + 1
                Me.mvarPropDefString(Me.mvarNumPropDefs) = "Imposed Flow Temperature"
                If UnitsExist(BoundaryTemperatureUnits) = False Then
                    ReturnVal = False
                    Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 0
                Else
                    Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 1
                End If
            End If
        End If

        If Me.AbsoluteTime >= 1 And EventParameterType(Me.EventParameter(0)) <= 2 Then
            Me.mvarNumPropDefs = Me.mvarNumPropDefs + 1
            ' With a single event the entry is named plainly; with dual events it is marked as the
            ' first.
            If Me.AbsoluteTime = 1 Then
                Me.mvarPropDefString(Me.mvarNumPropDefs) = "Event Value"
            Else
                Me.mvarPropDefString(Me.mvarNumPropDefs) = "First Event Value"
            End If
            If UnitsExist(Me.EventValueUnits(0)) = False Then
                ReturnVal = False
                Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 0
            Else
                Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 1
            End If
        End If
        If Me.AbsoluteTime >= 2 And EventParameterType(Me.EventParameter(1)) <= 2 Then
            Me.mvarNumPropDefs = Me.mvarNumPropDefs + 1
            Me.mvarPropDefString(Me.mvarNumPropDefs) = "Second Event Value"
            If UnitsExist(Me.EventValueUnits(1)) = False Then
                ReturnVal = False
                Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 0
            Else
                Me.mvarPropDefStatus(Me.mvarNumPropDefs) = 1
            End If
        End If

        Return ReturnVal
    End Function

    ''' <summary>
    ''' Builds the default MD list. It takes the caller's NumBefore common codes, then the branch
    ''' defaults (special condition, boundary flow and K factors), then the caller's NumAfter common
    ''' codes. For example, NumBefore 2 and NumAfter 1 give c1, c2, 101, 102, 104, c3, reading
    ''' CommonArray(1) to CommonArray(3).
    ''' </summary>
    Public Sub SetMDDefaults(ByRef CommonArray() As Integer, ByRef NumBefore As Integer, ByRef NumAfter As Integer)
        Dim index, IncomingOptIndex, NewDefaultParams As Integer
        If EXE_Mode = True Then On Error Resume Next
        NewDefaultParams = 3
        mvarNumMDParameters = NumBefore + NewDefaultParams + NumAfter
        ReDim mvarMDParameters(mvarNumMDParameters)
        For index = 1 To NumBefore
            mvarMDParameters(index) = CommonArray(index)
        Next index
        mvarMDParameters(NumBefore + 1) = jctbranchlistItems.jctbranchlistSpecialCondition
        mvarMDParameters(NumBefore + 2) = jctbranchlistItems.jctbranchlistBoundaryFlow
        mvarMDParameters(NumBefore + 3) = jctbranchlistItems.jctbranchlistKFactors

        For index = 1 To NumAfter
            mvarMDParameters(NumBefore + NewDefaultParams + index) = CommonArray(NumBefore + index)
        Next index
    End Sub

    ''' <summary>
    ''' Maps MD codes from the old numbering (101–112) onto the current jctbranchlistItems values;
    ''' other codes pass through. Only 101 and 102 keep their number: old 103 becomes 104 (K
    ''' factors) and old 112 becomes 116 (second event). Because the old and new ranges overlap,
    ''' each code must be converted only once; converting 103 twice gives 106.
    ''' </summary>
    Public Function ConvertI4MDParam(ByVal OldI4Param As Integer) As Integer
        Select Case OldI4Param
            Case 101
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistSpecialCondition
            Case 102
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistBoundaryFlow
            Case 103
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistKFactors
            Case 104
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistElevDelta
            Case 105
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistFirstTransientData
            Case 106
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistSecondTransientData
            Case 107
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistPctValues
            Case 108
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistTransientSpecialCondition
            Case 109
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistRepeatTransient
            Case 110
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistAbsoluteTime
            Case 111
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistFirstEvent
            Case 112
                ConvertI4MDParam = jctbranchlistItems.jctbranchlistSecondEvent
            Case Else
                ConvertI4MDParam = OldI4Param
        End Select
    End Function

    ''' <summary>
    ''' Moves per-pipe values between slots. With OtherJctIndex 0 or more, slot ToIndex takes
    ''' another branch junction's FromIndex values. With both indexes positive, the values at
    ''' FromIndex move to ToIndex and the slots in between shift one place toward FromIndex. With
    ''' FromIndex 0 or less and ToIndex positive, slot ToIndex is zeroed.
    ''' </summary>
    Public Sub ShiftPipeValues(ByRef FromIndex As Integer, ByRef ToIndex As Integer, Optional ByRef OtherJctIndex As Integer = -1)
        Dim OffsetIndex, StoreIndex As Integer
        Dim StoreK_In, StoreK_Out, StoreElev As Single

        If EXE_Mode = True Then On Error Resume Next

        If OtherJctIndex >= 0 Then
            With JctObj(OtherJctIndex).JBranch
                mvarK_In(ToIndex) = .K_In(FromIndex)
                mvarK_Out(ToIndex) = .K_Out(FromIndex)
                mvarElevationDelta(ToIndex) = .ElevationDelta(FromIndex)
            End With
        ElseIf FromIndex > 0 And ToIndex > 0 Then
            StoreK_In = mvarK_In(FromIndex)
            StoreK_Out = mvarK_Out(FromIndex)
            StoreElev = mvarElevationDelta(FromIndex)

            ' For example, with values a, b, c, d and FromIndex 2, ToIndex 4: b is saved, slots
            ' 2–3 take c and d, and slot 4 takes b, giving a, c, d, b. Moving from 4 to 2 gives a,
            ' d, b, c.
            If FromIndex < ToIndex Then
                For OffsetIndex = FromIndex To ToIndex - 1
                    mvarK_In(OffsetIndex) = mvarK_In(OffsetIndex + 1)
                    mvarK_Out(OffsetIndex) = mvarK_Out(OffsetIndex + 1)
                    mvarElevationDelta(OffsetIndex) = mvarElevationDelta(OffsetIndex + 1)
                Next OffsetIndex
            Else
                For OffsetIndex = FromIndex To ToIndex + 1 Step -1
                    mvarK_In(OffsetIndex) = mvarK_In(OffsetIndex - 1)
                    mvarK_Out(OffsetIndex) = mvarK_Out(OffsetIndex - 1)
                    mvarElevationDelta(OffsetIndex) = mvarElevationDelta(OffsetIndex - 1)
                Next OffsetIndex
            End If
            mvarK_In(ToIndex) = StoreK_In
            mvarK_Out(ToIndex) = StoreK_Out
            mvarElevationDelta(ToIndex) = StoreElev
        ElseIf ToIndex > 0 Then
            mvarK_In(ToIndex) = 0.0!
            mvarK_Out(ToIndex) = 0.0!
            mvarElevationDelta(ToIndex) = 0.0!
        End If

    End Sub

    ''' <summary>
    ''' Compares a scenario record with its parent record field by field and returns the combined
    ''' result string. Field numbers follow BuildJctTypeData's layout. Field 1 is the per-pipe
    ''' block, 2–9 the eight shared fields, 10–11 sizing flag and cost description, 12–32 the 21
    ''' transient and event scalars (5 + 2 × 8), and 33–34 the two data sets. ActionType 3 handles
    ''' only fields 2–9. ActionType 4 also reports scenario-sourced fields to SetDataOrigin.
    ''' </summary>
    Public Function BuildJctTypeScenarioData(ByRef ActionType As Integer, ByRef IPos As Integer, ByRef ScenarioString As String, ByRef NumScenarioPipes As Integer, ByRef ParentPos As Integer, ByRef ParentString As String, ByRef NumParentPipes As Integer, ByRef SepType As Integer, ByRef JctTypeDataSource As datasourceEnum, Optional ByRef ScenarioName As String = "", Optional ByRef ScenarioAppNum As Integer = -1, Optional ByRef ScenarioDataVer As Integer = 0, Optional ByRef ParentAppNum As Integer = 0, Optional ByRef ParentDataVer As Integer = 0) As String
        Dim DataSource As datasourceEnum
        Dim ScenarioLength, ParentLength, NumPoints, NumPipes, index As Integer
        Dim ScenarioOnly As Boolean
        Dim ScenarioString1, ParentString1 As String

        If EXE_Mode = True Then On Error Resume Next

        BuildJctTypeScenarioData = ""

        ' Without a scenario application number, both records are treated as the current layout
        ' version, JctTypeVerNum.
        If ScenarioAppNum < 0 Then
            ScenarioDataVer = JctTypeVerNum
            ParentDataVer = JctTypeVerNum
        End If

        If ActionType <> 3 Then
            NumPoints = 101
            ' A negative NumScenarioPipes whose absolute value equals the parent's pipe count
            ' means all of the parent's pipes; otherwise the given count is used as it is.
            If NumScenarioPipes < 0 And Math.Abs(NumScenarioPipes) = NumParentPipes Then
                NumPipes = NumParentPipes  ' if designated -number, all pipes, use number of pipes on parent
            Else
                NumPipes = NumScenarioPipes    'if positive use number of pipes requires if repeating same junction type on multiple junctions
            End If
            ' Records from application 6 at data version 0 are compared with 2 values per pipe,
            ' and all others with 3. The 3 matches the K_In, K_Out and elevation delta that
            ' BuildJctTypeData writes for each pipe.
            If ScenarioAppNum = 6 And ScenarioDataVer = 0 Then
                CompareVariableDataString(ActionType, 1, NumPoints, 2, BuildJctTypeScenarioData, NumPipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
            Else
                CompareVariableDataString(ActionType, 1, NumPoints, 3, BuildJctTypeScenarioData, NumPipes, IPos, ScenarioString, NumParentPipes, ParentPos, ParentString, SepType, JctTypeDataSource, ScenarioName, 0, False, -999)
            End If
        End If

        ScenarioOnly = False
        For index = 2 To 9
            GetStringData(ScenarioString, IPos, SepType, ScenarioString1, ScenarioLength, True)
            GetStringData(ParentString, ParentPos, SepType, ParentString1, ParentLength, True)
            CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioString1, ParentString1, DataSource, JctTypeDataSource, ScenarioLength, ParentLength, 0)
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(index, ScenarioName)
        Next index

        If ActionType <> 3 Then
            For index = 10 To 11
                GetStringData(ScenarioString, IPos, SepType, ScenarioString1, ScenarioLength, True)
                GetStringData(ParentString, ParentPos, SepType, ParentString1, ParentLength, True)
                CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioString1, ParentString1, DataSource, JctTypeDataSource, ScenarioLength, ParentLength, 0)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(index, ScenarioName)
            Next index
        End If

        If ActionType <> 3 Then
            For index = 12 To 32
                GetStringData(ScenarioString, IPos, SepType, ScenarioString1, ScenarioLength, True)
                GetStringData(ParentString, ParentPos, SepType, ParentString1, ParentLength, True)
                CompareDataString(ActionType, BuildJctTypeScenarioData, ScenarioString1, ParentString1, DataSource, JctTypeDataSource, ScenarioLength, ParentLength, 0)
                If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(index, ScenarioName)
            Next index
        End If

        If ActionType <> 3 Then
            NumPoints = 33
            ' The variable-length data sets are compared by the scenario manager. It receives the
            ' same IPos and ParentPos, and the second call continues from where the first left
            ' them.
            ScenarioString1 = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & ScenarioString1
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumPoints, ScenarioName)
        End If

        If ActionType <> 3 Then
            NumPoints = 34
            ScenarioString1 = COMPDATA.ScenarioMgr.BuildRawDataScenarioData(ActionType, IPos, ScenarioString, ParentPos, ParentString, SepType, DataSource, JctTypeDataSource, ScenarioName)
            BuildJctTypeScenarioData = BuildJctTypeScenarioData & ScenarioString1
            If ActionType = 4 And DataSource = datasourceEnum.datasourceScenario Then SetDataOrigin(NumPoints, ScenarioName)
        End If
    End Function

    ''' <summary>
    ''' Copies the MD list from the shared GlobalMod.AllJctTypeObj branch, so this junction uses
    ''' that same selection of codes.
    ''' </summary>
    Public Sub TransferMDSettings()
        Dim ParamNum As Integer

        If EXE_Mode = True Then On Error Resume Next

        With GlobalMod.AllJctTypeObj.JBranch
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For ParamNum = 1 To mvarNumMDParameters
                mvarMDParameters(ParamNum) = .MDParam(ParamNum)
            Next ParamNum
        End With

    End Sub

    ''' <summary>
    ''' Passes each attached pipe's elevation delta to the custom junction's internal object;
    ''' nothing else is copied.
    ''' </summary>
    Public Sub TransferNonCustomJctType(ByRef CustJct As CCustomJct)
        Dim PipeNum As Integer
        If EXE_Mode = True Then On Error Resume Next
        For PipeNum = 1 To NumJctTypePipes
            CustJct.InternalJctObj.ElevationDelta(PipeNum) = mvarElevationDelta(PipeNum)
        Next PipeNum
    End Sub

    ''' <summary>
    ''' Sets the type name, a pipe capacity of 25 and record version 8. InitializeJctType later
    ''' sizes the per-pipe arrays from that capacity.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        JctTypeName = JunctionTypeText(1)
        mvarMaxNumPipes = 25
        mvarNumMDParameters = 0
        JctTypeVerNum = 8
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mvarMDStore = Nothing
    End Sub
#End Region
#Region "Private methods"
    ''' <summary>
    ''' Codes used in grid RowData, the MD lists and the selection list; the members take 101 to 116
    ''' in declaration order. ConvertI4MDParam maps old codes onto these numbers, so inserting or
    ''' reordering members changes what every held code refers to.
    ''' </summary>
    Private Enum jctbranchlistItems
        ' reserve 1-20 for regular items
        jctbranchlistSpecialCondition = 101
        jctbranchlistBoundaryFlow
        jctbranchlistBounaryTemperature
        jctbranchlistKFactors
        jctbranchlistBounaryFluid
        jctbranchlistElevDelta
        jctbranchlistOptFlag
        jctbranchlistCostDBDesc
        jctbranchlistFirstTransientData
        jctbranchlistSecondTransientData
        jctbranchlistPctValues
        jctbranchlistTransientSpecialCondition
        jctbranchlistRepeatTransient
        jctbranchlistAbsoluteTime
        jctbranchlistFirstEvent
        jctbranchlistSecondEvent
    End Enum
#End Region

End Class
