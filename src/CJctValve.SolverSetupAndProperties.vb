' Keeps a junction valve's loss data, constraints, transient curves and base area in step with the
' flow solver, converting between the values the user enters and the values the solver runs with.
' Setup starts in SetupInitialSolverData, which derives steady-state Cv, Kv and K from the user
' loss value and the ratio of pipe area to base area, then seeds the solver loss value. Base area
' is rebuilt through CalcBaseArea whenever its type, value or units change, and a changed area
' feeds UpdateLossFactor. ChangeJctSpecificParams is the checked entry point for edits, returning
' an error code instead of raising. Many members share the parent junction found through
' ParentJctIndex in JctObj.
Option Compare Text
Imports AFT.Status
Partial Friend Class CJctValve
    ' Start of Methods

    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean

        ' In EXE mode any runtime error inside this search is skipped rather than raised.
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer = 0

        FindConstraint = False

        ' Constraint names are stored from index 1 to mvarNumConstraints. Option Compare Text
        ' makes the match ignore case. The first match wins, and ConstraintIndex is left untouched
        ' when there is no match.
        For i = 1 To mvarNumConstraints
            If mvarConstraintName(i) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = i
                Exit Function
            End If
        Next i

    End Function
    ''' <summary>
    ''' Removes the name at ConstraintIndex by moving each later name down one slot and then
    ''' shrinking the array. For example, with A, B, C and index 2, C moves to slot 2, slot 3 is
    ''' cleared and the array ends as A, C with a count of 2.
    ''' </summary>
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim bOK As Boolean

        If ConstraintIndex >= mvarNumConstraints Then GoTo EndOfRemoveConstr

        ' When the loop runs to the end, i equals the old count, so the clear below empties the
        ' last slot, which now holds a copy of the name before it.
        For i = ConstraintIndex To mvarNumConstraints - 1
            mvarConstraintName(i) = mvarConstraintName(i + 1)
        Next i

EndOfRemoveConstr:
        mvarConstraintName(i) = ""
        mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        RemoveConstraint = True

    End Function
    ''' <summary>
    ''' Shows solver results to the user, then puts the user values back. Calling with ResetFlag
    ''' False saves the current user value and replaces it with the solver value. Calling again with
    ''' ResetFlag True restores the saved value, so the False call must come first or a stale value
    ''' is restored.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)


        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or _
            solverValueType = solverValueTypeEnum.solverValueTypeGSC Then

            ' GSC parameter 0 is the loss value and 1 is the parent junction's elevation. Any
            ' other number is ignored.
            Select Case GSCParameter

                Case 0

                    If ResetFlag = False Then
                        mvarStoredLossValueUser = LossValueUser
                        ' This goes through the LossValueUser setter, so the solver loss value is
                        ' overwritten as well.
                        LossValueUser = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        LossValueUser = mvarStoredLossValueUser
                    End If

                Case 1

                    If ResetFlag = False Then
                        mvarStoredElevation = JctObj(ParentJctIndex).Elevation()
                        JctObj(ParentJctIndex).Elevation() = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter)
                    Else
                        JctObj(ParentJctIndex).Elevation() = mvarStoredElevation
                    End If

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Writes a value given by the solver into this valve. Unlike LossValueUser, parameter 0 sets
    ''' only the solver loss value, and parameter 1 passes the elevation to the parent junction's
    ''' SetElevation.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)

        ' Transfers the User Units Data to the Solver

        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or _
        solverValueType = solverValueTypeEnum.solverValueTypeGSC Then

            Select Case GSCParameter

                Case 0

                    mvarSolverLossValue = ValueToSet

                Case 1

                    ' "Elevation"
                    JctObj(ParentJctIndex).SetElevation(ValueToSet)

            End Select

        End If

    End Sub
    ''' <summary>
    ''' Returns the current solver value converted to user units and reports those units through
    ''' ReturnUnits. The raw solver value comes back through SolverValue. If no branch matches, for
    ''' example an XTS request while TransientExists is False, the result is 0 and ReturnUnits stays
    ''' empty.
    ''' </summary>
    Public Function GetSolverValueInUserUnits(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ReturnUnits As String = "", Optional ByRef SolverValue As Single = 0) As Single

        ReturnUnits = ""

        Select Case solverValueType

            Case solverValueTypeEnum.solverValueTypeXTS
                ' "Transient Data Set Loss Values"
                If TransientExists Then
                    SolverValue = mvarSolverLossValue
                    GetSolverValueInUserUnits = SolverValue
                    ReturnUnits = "None"
                End If

            Case solverValueTypeEnum.solverValueTypeGSC
                Select Case GSCParameter

                    Case 0 ' "Loss Coefficient K"

                        SolverValue = mvarSolverLossValue
                        GetSolverValueInUserUnits = SolverValue
                        ReturnUnits = "None"

                    Case 1 ' "Elevation"

                        ' The junction elevation is taken as feet and multiplied by the factor for
                        ' the junction's elevation units. For example, with a factor f, 100
                        ' becomes 100 * f.
                        SolverValue = JctObj(ParentJctIndex).JctElevation(1)
                        GetSolverValueInUserUnits = SolverValue * UNITS.Convert_From_Feet(JctObj(ParentJctIndex).ElevationUnits)
                        ReturnUnits = JctObj(ParentJctIndex).ElevationUnits

                End Select

        End Select

        Exit Function

    End Function
    ''' <summary>
    ''' Must run before a solve. For transient XTS runs it fixes whether the transient curve is
    ''' active and computes the steady Cv, Kv and K that seed LastCv and LastKv. For every solver
    ''' type it then sets the reference density on the parent junction and pushes the user loss
    ''' value into the solver.
    ''' </summary>
    Public Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)

        ' Initializes the counters and the "Last..." values at Steadystate

        Dim lAbsPipeIndex As Integer
        Dim lPipeDiaChange As diaChangeEnum

        If SolverType = analysisTypeEnum.analysisTypeTransientXTS Then
            ' A transient special condition of 1 or more turns the transient data off. Otherwise
            ' it is used only when the first data set reports that its Y values vary.
            If TransientSpecialCondition >= 1 Then
                TransientExists = False
            Else
                TransientExists = mvarTransientData(0).YDataVaries(1)
            End If

            lAbsPipeIndex = JctObj(ParentJctIndex).PipeIndex(1)

            ' The loss is rescaled from the base area to the first connected pipe's solver area.
            ' For example, a pipe area of 0.2 sq ft over a base area of 0.1 sq ft gives a ratio of
            ' 2 and a multiplier of 4.
            LossAreaMultiplier = (PipeObj(lAbsPipeIndex).Area(diaChangeEnum.diaSolver) / BaseAreaSqFt) ^ 2


            If JctObj(ParentJctIndex).SpecialCondition = 0 Then

                If LossType = 0 Then  ' "Cv Directly"

                    SteadyCv = mvarUserLossValue
                    SteadyKv = Cv_To_Kv(SteadyCv)

                ElseIf LossType = 7 Then ' "Kv Directly"

                    SteadyCv = Kv_To_Cv(mvarUserLossValue)
                    SteadyKv = mvarUserLossValue

                Else

                    ' With the multiplier of 4, a user K of 1.5 becomes a steady K of 6. If K is 0
                    ' or less, SteadyCv and SteadyKv keep whatever values they already held.
                    SteadyK = mvarUserLossValue * LossAreaMultiplier

                    If SteadyK > 0 Then

                        SteadyCv = Solver3.Cv_From_K_Fathom(lAbsPipeIndex, SteadyK, diaChangeEnum.diaSolverReduced)
                        SteadyKv = Cv_To_Kv(SteadyCv)

                    End If

                End If

            Else

                ' A junction special condition gives zero Cv and Kv, and K is set to -1.
                SteadyCv = 0
                SteadyKv = 0
                SteadyK = -1

            End If

            LastCv = SteadyCv
            LastKv = SteadyKv

            ' Restarts the transient lookup at the start of the data.
            StartIndex = 0

        End If

        If ParentJctIndex > 0 Then

            With JctObj(ParentJctIndex)

                ' Here -1 means no density correction is applied to the curve. The user-specified
                ' density is converted to lbm/ft^3, and falls back to -1 when its units are not
                ' recognised.
                Select Case RefDensityType

                    Case refdensityEnum.NoCorrection ' "No Correction"

                        .CurveRefDensitySolver = -1

                    Case refdensityEnum.WaterAtSTP ' "Water at 39 deg. F, 62.4 lbm/ft^3"

                        .CurveRefDensitySolver = 62.375

                    Case refdensityEnum.UserSpecified ' User Specified
                        If UnitsExist(RefDensityUserUnits) Then
                            .CurveRefDensitySolver = RefDensityUserValue * UNITS.Convert_To_lbm_ft3(RefDensityUserUnits)
                        Else
                            .CurveRefDensitySolver = -1
                        End If

                End Select

            End With

        End If

        ' Runs for every solver type, not only transient.
        SetSolverLossValue(LossValueUser)

    End Sub
    Public Sub SetupTransientData(Optional ByRef ClearMessagesFlag As Boolean = True)

    End Sub
    ''' <summary>
    ''' Copies a user-unit loss value into the solver value when no conversion is needed. Loss types
    ''' 0 (Cv) and 7 (Kv) always copy. Type 1 copies only when the valve data source is the user.
    ''' For every other type the solver value is left as it was.
    ''' </summary>
    Public Sub SetSolverLossValue(ByRef NewValue As Double)

        ' This is called when the NewValue is in User Units

        Select Case LossType
            Case 0, 7
                ' Input is already in Cv or Kv
                mvarSolverLossValue = NewValue
            Case 1
                If ValveSource = valveSourceEnum.valveSourceUser Then
                    mvarSolverLossValue = NewValue
                End If
        End Select

    End Sub
    ''' <summary>
    ''' With TerminateObject the data set at Index is dropped from the array. Otherwise it is
    ''' emptied and reset to a single Y group with default X units and unitless Y, ready for
    ''' AddTransientData.
    ''' </summary>
    Public Sub ClearAllTransientData(ByRef Index As Integer, Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarTransientData(Index) = Nothing
        Else
            With mvarTransientData(Index)

                .ClearAllXYData()
                .ResetNumYGroups(1)
                ' Uses the preferred units stored at entry 24 of ParameterData.
                .XUnits = ParameterData.PreferredUnits(24)
                .YUnits(1) = "None"

            End With
        End If

    End Sub
    ''' <summary>
    ''' Appends one time and value pair to Y group 1 of the data set at Index. In EXE mode an error,
    ''' such as a released data set, is skipped.
    ''' </summary>
    Public Sub AddTransientData(ByRef Index As Integer, ByRef Time As Single, ByRef Trans As Single)

        If EXE_Mode Then On Error Resume Next

        mvarTransientData(Index).AddXYData(Time, Trans, 1, -2, False)

    End Sub

    ' Start of Property Let/Get/Set Code

    Default Public Property TransientData(ByVal Index As Integer) As CRawDataSet
        Get
            ' Default property, so the valve can be indexed directly to reach its transient data
            ' sets.
            TransientData = mvarTransientData(Index)
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarTransientData(Index) = Value
        End Set
    End Property
    Public Property LossMultipliers() As CRawDataSet
        Get
            LossMultipliers = mvarLossMultipliers
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarLossMultipliers = Value
            ' Replacing the curve also recomputes the diameter unit factor, so
            ' GetLossMultiplierFromDiameter reads the new curve's X units.
            Call Me.SetLossMultDiamUnitFactor()
        End Set
    End Property
    Public Property BaseAreaSqFt() As Single
        Get
            BaseAreaSqFt = mvarBaseAreaSqFt
        End Get
        Set(ByVal Value As Single)

            ' Loss factors are recomputed only on a real change. This also stops CalcBaseArea from
            ' triggering them again when the area is the same.
            If mvarBaseAreaSqFt <> Value Then
                mvarBaseAreaSqFt = Value
                Call UpdateLossFactor(diaChangeEnum.diaInput)
            End If

        End Set
    End Property
    Public Property BaseAreaType() As Integer
        Get
            BaseAreaType = mvarBaseAreaType
        End Get
        Set(ByVal Value As Integer)
            mvarBaseAreaType = Value
            ' Each of the three base area inputs calls CalcBaseArea, which may set BaseAreaSqFt
            ' and so update the loss factor.
            Call CalcBaseArea()
        End Set
    End Property
    Public Property BaseAreaValue() As Single
        Get
            BaseAreaValue = mvarBaseAreaValue
        End Get
        Set(ByVal Value As Single)
            mvarBaseAreaValue = Value
            Call CalcBaseArea()
        End Set
    End Property
    Public Property BaseAreaUnits() As String
        Get
            BaseAreaUnits = mvarBaseAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarBaseAreaUnits = Value
            Call CalcBaseArea()
        End Set
    End Property
    Public Property OptimizeFlag() As Integer
        Get
            OptimizeFlag = mvarOptimizeFlag
        End Get
        Set(ByVal Value As Integer)
            If EXE_Mode Then On Error Resume Next
            mvarOptimizeFlag = Value
        End Set
    End Property
    ' Read Only
    Public ReadOnly Property NumConstraints() As Integer
        Get
            NumConstraints = mvarNumConstraints
        End Get
    End Property
    ' Read Only
    Public ReadOnly Property ConstraintName(ByVal Index As Integer) As String
        Get
            If EXE_Mode Then On Error Resume Next
            ' Indexes outside 1 to the count return an empty string instead of failing.
            If Index <= 0 Or Index > mvarNumConstraints Then
                ConstraintName = ""
            Else
                ConstraintName = mvarConstraintName(Index)
            End If
        End Get
    End Property
    ' Read Only
    Public ReadOnly Property NumMDParams() As Integer
        Get
            NumMDParams = mvarNumMDParameters
        End Get
    End Property
    ' Read Only
    Public ReadOnly Property MDParam(ByVal Index As Integer) As Integer
        Get
            If EXE_Mode Then On Error Resume Next
            ' Out-of-range indexes leave the default 0 as the result.
            If (Index > 0) And (Index <= mvarNumMDParameters) Then MDParam = mvarMDParameters(Index)
        End Get
    End Property
    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            If EXE_Mode Then On Error Resume Next
            ' Constants are indexed from 0 to NumCurveFitConsts - 1. A read out of range returns
            ' 0, and a write out of range is ignored.
            If (Index >= 0) And (Index < NumCurveFitConsts) Then CurveFitConstant = mvarCurveFitConstant(Index)
        End Get
        Set(ByVal Value As Single)
            If EXE_Mode Then On Error Resume Next
            If (Index >= 0) And (Index < NumCurveFitConsts) Then mvarCurveFitConstant(Index) = Value
        End Set
    End Property
    Public Property ExitType() As Integer
        Get
            ExitType = mvarExitType
        End Get
        Set(ByVal Value As Integer)

            mvarExitType = Value

        End Set
    End Property
    Public Property TransientSpecialCondition() As Integer
        Get
            TransientSpecialCondition = mvarTransientSpecialCondition
        End Get
        Set(ByVal Value As Integer)

            mvarTransientSpecialCondition = Value

            ' The value is copied onto the parent junction only when a parent exists, with an
            ' index above 0.
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).TransientSpecialCondition = mvarTransientSpecialCondition
            End If

        End Set
    End Property
    ''' <summary>
    ''' Same case-insensitive search as FindConstraint, but it returns the 1-based index, or 0 when
    ''' the name is absent.
    ''' </summary>
    Public ReadOnly Property GetConstraintIndexForJunction(ByVal ConstraintName As String) As Integer
        ' For Artificial Relationship
        Get
            ' "ConstraintName"
            If EXE_Mode Then On Error Resume Next

            Dim lIndex As Integer
            Dim lConstrIndex As Integer = 0

            For lIndex = 1 To mvarNumConstraints
                If mvarConstraintName(lIndex) = ConstraintName Then
                    lConstrIndex = lIndex
                    Exit For
                End If
            Next lIndex

            GetConstraintIndexForJunction = lConstrIndex

        End Get
    End Property
    ' Event Table Parameters
    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            ' The event table properties read and write parallel arrays by Index with no range
            ' check.
            EventParameter = mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property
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
    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            RepeatTransient = mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property
    Public Property OpenPctInfo() As CRawDataSet
        Get
            OpenPctInfo = mvarOpenPctInfo
        End Get
        Set(ByVal Value As CRawDataSet)
            mvarOpenPctInfo = Value
        End Set
    End Property
    Public ReadOnly Property LossValue( _
        Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput _
                                        ) As Single
        Get

            ' Input and input-reduced return the user value, and solver and solver-reduced return
            ' the solver value. Any other diameter change type returns 0.
            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue = mvarUserLossValue
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue = mvarSolverLossValue
            End Select

        End Get
    End Property
    Public ReadOnly Property LossValue2( _
        Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput _
                                        ) As Single

        Get

            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue2 = mvarUserLossValue2
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue2 = mvarSolverLossValue2
            End Select

        End Get
    End Property
    Public ReadOnly Property LossValue3( _
    Optional ByVal diaChangeType As diaChangeEnum = diaChangeEnum.diaInput _
                                    ) As Single

        Get


            Select Case diaChangeType
                Case diaChangeEnum.diaInput, diaChangeEnum.diaInputReduced
                    LossValue3 = mvarUserLossValue3
                Case diaChangeEnum.diaSolver, diaChangeEnum.diaSolverReduced
                    LossValue3 = mvarSolverLossValue3
            End Select

        End Get
    End Property
    Public Property LossType() As Integer
        Get
            LossType = mvarLossType
        End Get
        Set(ByVal Value As Integer)
            mvarLossType = Value
        End Set
    End Property
    Public Property LossValueUser() As Single
        Get
            LossValueUser = mvarUserLossValue
        End Get
        Set(ByVal Value As Single)
            ' Setting the user value also overwrites the solver value, so a converted solver value
            ' is lost until SetSolverLossValue or TransferXTSAndGSCValuesToSolver runs again.
            mvarUserLossValue = Value
            mvarSolverLossValue = mvarUserLossValue
        End Set
    End Property
    Public Property LossValueUser2() As Single
        Get
            LossValueUser2 = mvarUserLossValue2
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue2 = Value
            ' Do reduce if consistent with other models
            mvarSolverLossValue2 = mvarUserLossValue2
        End Set
    End Property
    Public Property LossValueUser3() As Single
        Get
            LossValueUser3 = mvarUserLossValue3
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue3 = Value
            ' Do reduce if consistent with other models
            mvarSolverLossValue3 = mvarUserLossValue3
        End Set
    End Property
    Public ReadOnly Property LossMultiplierValue() As Single
        Get
            ' The stored multiplier applies only when automated sizing is in use and it is
            ' positive. Otherwise 1 is returned, so multiplying by it changes nothing.
            If IsAutomatedSizingUsedAny() Then
                If mvarLossMultiplierValue > 0 Then
                    Return mvarLossMultiplierValue
                Else
                    Return 1
                End If
            Else
                Return 1
            End If
        End Get
    End Property
    Public Property RestrictedArea() As Single
        Get
            RestrictedArea = mvarRestrictedArea
        End Get
        Set(ByVal Value As Single)
            mvarRestrictedArea = Value
        End Set
    End Property
    Public Property RestrictedAreaUnits() As String
        Get
            RestrictedAreaUnits = mvarRestrictedAreaUnits
        End Get
        Set(ByVal Value As String)
            mvarRestrictedAreaUnits = Value
        End Set
    End Property
    Public Property ID() As Single
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Single)
            mvarID = Value
        End Set
    End Property
    Public Property IDUnits() As String
        Get
            IDUnits = mvarIDUnits
        End Get
        Set(ByVal Value As String)
            mvarIDUnits = Value
        End Set
    End Property

    ' Start of Function Code

    Public Function ChangeJctSpecificParams(ByRef PrameterID As ChangeParamsEnum, _
                         ByRef ChangeCode As ChangeCodeEnum, _
                          ByRef NewSingleParam As Single, _
                          ByRef NewIntParam As Integer, _
                          ByRef NewStringParam As String) As ChangeObjErrorEnum


        ' Validates and applies one parameter edit and returns a ChangeObjErrorEnum code.
        ' ChangeIntegerValue and ChangeSingleValue combine ChangeCode, the new parameter and the
        ' current value into the candidate value and set the error code by reference. The
        ' candidate is applied only when that code stays chngerrNone and the range checks below
        ' pass.
        If EXE_Mode Then On Error Resume Next

        Dim dNewValue As Single
        Dim lNewInt As Integer
        Dim lNewValue As Single


        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone

        Select Case PrameterID

            Case ChangeParamsEnum.prmPipeSpecialCond  ' "SpecialCondition"

                ' Only 0 and 1 are accepted. Any other value is reported as invalid.
                Select Case NewIntParam
                    Case 0, 1
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone
                    Case Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                End Select

            Case ChangeParamsEnum.prmPipeOptLevel  ' "OptimizeFlag"

                ' An optimize flag of -1 blocks any change. Otherwise the result must be 0, 2 or
                ' 3.
                If OptimizeFlag <> -1 Then
                    lNewInt = OptimizeFlag
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, lNewInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        Select Case lNewInt
                            Case 0, 2, 3
                                ' O.K.
                                OptimizeFlag = lNewInt
                            Case Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = CompData.ChangeObjErrorEnum.chngerrParamValueInvalid
                End If

            Case ChangeParamsEnum.prmJctVlvLossValue  ' "LossValueUser"

                ' Only loss types 0, 1 and 7 can be edited this way, and every other type reports
                ' a conflict. The new value must be positive, except that 0 is allowed for type 1.
                Select Case LossType
                    Case 0, 1, 7
                        ' "Loss Value"
                        lNewValue = LossValueUser
                        Call ChangeSingleValue(ChangeCode, NewSingleParam, lNewValue, ChangeJctSpecificParams)
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            If lNewValue > 0 Then
                                ' Set the Changed Loss Value. 
                                LossValueUser = lNewValue
                            ElseIf lNewValue = 0 And LossType = 1 Then
                                ' Set the Changed Loss Value. 
                                LossValueUser = lNewValue
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If

                    Case Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End Select

            Case ChangeParamsEnum.prmJctVlvRestrictArea  ' "RestrictedArea"

                lNewValue = RestrictedArea
                Call ChangeSingleValue(ChangeCode, NewSingleParam, lNewValue, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                    If lNewValue > 0 Then
                        RestrictedArea = lNewValue
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                    End If
                End If

            Case ChangeParamsEnum.prmJctVlvOpenPercentage  ' "PctOpen"

                ' Percent open can be edited only for user-sourced Cv or Kv valves that read from
                ' the open-percent table. The value must be above 0 and at most 100.
                If ValveSource = valveSourceEnum.valveSourceUser And (LossType = 0 Or LossType = 7) Then
                    If CvKvFromTable = 1 Then
                        ' "Percent Open"
                        lNewValue = PctOpen
                        Call ChangeSingleValue(ChangeCode, NewSingleParam, lNewValue, ChangeJctSpecificParams)
                        If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                            If lNewValue > 0 And lNewValue <= 100 Then
                                ' Set the Changed Percent Open Value. 
                                PctOpen = lNewValue

                                ' The new loss value is read from the OpenPctInfo curve at the new
                                ' percent open. Through the LossValueUser setter it also replaces
                                ' the solver value.
                                LossValueUser = OpenPctInfo.GetInterpolatedValue(PctOpen, 1, True, False, 0)

                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    Else
                        ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                    End If
                Else

                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict

                End If

            Case ChangeParamsEnum.prmJctVlvBackPres  ' "Back Pressure"

                ' A the moment this is only used in Lossless Vapor Systems
                If ExitType = -1 Then
                    lNewValue = BackPressure
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, lNewValue, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If lNewValue > 0 Then
                            BackPressure = lNewValue
                        Else
                            ' Has to be >0 psia
                            dNewValue = UNITS.ConvertPressure(lNewValue, BackPressureUnits, "psia", -1)
                            If dNewValue > 0 Then
                                BackPressure = lNewValue
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case ChangeParamsEnum.prmJctVlvBackTemp  ' "Back Temp"

                ' A the moment this is only used in Lossless Vapor Systems
                If IsHeatTransferModeled() And ExitType = -1 Then
                    lNewValue = BackTemperature
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, lNewValue, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrNone Then
                        If lNewValue > 0 Then
                            ' O.K.
                            BackTemperature = lNewValue
                        Else
                            ' Has to be >0 deg. R
                            dNewValue = UNITS.ConvertTemperature(lNewValue, BackTemperatureUnits, "deg. R")
                            If dNewValue > 0 Then
                                ' O.K.
                                BackTemperature = lNewValue
                            Else
                                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrParamConflict
                End If

            Case Else

                ' Parameter is not available for object
                ChangeJctSpecificParams = ChangeObjErrorEnum.chngerrInvalidParamID

        End Select

    End Function
    ''' <summary>
    ''' Blanks two comma-separated fields in the record and returns the result. Their position moves
    ''' with the number of curve-fit constants. For example, with 5 constants the fields are 28 and
    ''' 29.
    ''' </summary>
    Public Function RemoveNonCustomData(ByRef InString As String) As String

        If EXE_Mode Then On Error Resume Next

        Dim lFieldNum As Integer

        RemoveNonCustomData = InString

        ' Remove  the Kv, X-Type   Fields
        ' ---------------------------
        ' PressureRatio, Description

        lFieldNum = 23 + NumCurveFitConsts
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, lFieldNum, sepTypeEnum.SepTypeComma)
        ' Remove X-Type
        lFieldNum = lFieldNum + 1
        ' Remove Description
        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, lFieldNum, sepTypeEnum.SepTypeComma)

    End Function
    Public Function GetLossMultiplierFromDiameter(ByRef LocalDiamFt As Single) As Single
        ' Uses the Diameter Multiplier Curve to Get the Factor

        If EXE_Mode Then On Error Resume Next

        Dim lXValue As Single
        Dim Y1 As Single

        ' The diameter in feet is converted into the curve's X units before the lookup.
        lXValue = lossMultDiamUnitFactor * LocalDiamFt
        Y1 = mvarLossMultipliers.GetInterpolatedValue(lXValue, 1, True, False, 0)
        ' Below the special threshold, the special output flag is returned in place of the value.
        ' Negative values that are not below it are clamped to 0.
        If Y1 < GetSpecialOutputFlags(0, True) Then
            ' Error
            GetLossMultiplierFromDiameter = GetSpecialOutputFlags(3, False)
        ElseIf Y1 < 0 Then
            GetLossMultiplierFromDiameter = 0
        Else
            GetLossMultiplierFromDiameter = Y1
        End If

    End Function
    ''' <summary>
    ''' Sets the factor that converts feet into the multiplier curve's X units. If those units are
    ''' not recognised the factor is 1, so diameters are read as feet.
    ''' </summary>
    Public Sub SetLossMultDiamUnitFactor()

        With mvarLossMultipliers

            If UnitsExist(.XUnits) Then
                lossMultDiamUnitFactor = UNITS.Convert_From_Feet(.XUnits)
            Else
                lossMultDiamUnitFactor = 1
            End If

        End With


    End Sub

    ' Starts of Private Subroutines

    Private Sub CalcBaseArea()

        ' Nothing is recomputed during loading, so partly loaded inputs do not trigger loss
        ' updates.
        If LoadFlag Then Exit Sub

        Dim AbsIndex As Integer
        Dim lBaseAreaFt As Single
        Dim lOldBaseAreaFt As Single
        Dim lAbsPipeIndex As Integer
        Dim lAbsPipeNumber As Integer

        Const KnownAreaFlag As Single = -1

        ' The area stays at -1 when the units are not recognised or no pipe is found. That -1 is
        ' still written to BaseAreaSqFt if it differs from the old area.
        lBaseAreaFt = KnownAreaFlag
        lOldBaseAreaFt = BaseAreaSqFt

        ' A negative parent index is accepted by using its absolute value, and 0 means there is no
        ' junction, so the method stops.
        AbsIndex = Math.Abs(ParentJctIndex)

        If AbsIndex = 0 Then Exit Sub

        Select Case mvarBaseAreaType
            Case 2  ' "Known Area"
                ' Feet Squared
                If UnitsExist(mvarBaseAreaUnits) Then
                    lBaseAreaFt = mvarBaseAreaValue * Convert_To_Feet_Squared(mvarBaseAreaUnits)
                End If
            Case 3  ' "Known Diameter"
                ' Feet
                If UnitsExist(mvarBaseAreaUnits) Then
                    ' Known diameter uses pi/4 * D^2 in feet. For example, 0.5 ft gives about
                    ' 0.19635 sq ft.
                    lBaseAreaFt = 3.1415927 / 4 * (mvarBaseAreaValue * UNITS.Convert_To_Feet(mvarBaseAreaUnits)) ^ 2
                End If
            Case 0, 4   ' "Inlet Pipe Area"  or "From Upstream Segment"
                ' The sign of the pipe number is dropped before looking up its index by tag.
                lAbsPipeNumber = Math.Abs(JctObj(AbsIndex).PipeNumber(1))
                lAbsPipeIndex = WORKMOD.PipeIndexFromTag(lAbsPipeNumber)
                If lAbsPipeIndex <> 0 Then
                    lBaseAreaFt = PipeObj(lAbsPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                Else
                    ' No Pipe Segment connected; so no area
                End If
                ' Areas taken from a pipe clear the user value and units, since they are not used
                ' in these modes.
                mvarBaseAreaValue = 0
                mvarBaseAreaUnits = "None"

            Case 1, 5   ' "Outlet Pipe Area"  or "From Downstream Segment"
                ' The outlet is the second connected pipe when there is more than one, and falls
                ' back to the first pipe otherwise.
                If JctObj(AbsIndex).NumberOfPipes > 1 Then
                    lAbsPipeNumber = Math.Abs(JctObj(AbsIndex).PipeNumber(2))
                Else
                    lAbsPipeNumber = Math.Abs(JctObj(AbsIndex).PipeNumber(1))
                End If
                lAbsPipeIndex = WORKMOD.PipeIndexFromTag(lAbsPipeNumber)
                If lAbsPipeIndex <> 0 Then
                    lBaseAreaFt = PipeObj(lAbsPipeIndex).Area(diaChangeEnum.diaSolverReduced)
                Else
                    ' No Pipe Segment connected; so no area
                End If
                mvarBaseAreaValue = 0
                mvarBaseAreaUnits = "None"

        End Select

        ' Assigning through the property, and not the field, runs UpdateLossFactor when the area
        ' changes.
        If lBaseAreaFt <> lOldBaseAreaFt Then
            ' Lets Update the Base Area
            BaseAreaSqFt = lBaseAreaFt
        End If

    End Sub


End Class
