Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports CodeBase.COMPDATA.ChangeParamsEnum
Imports CodeBase.COMPDATA.ChangeObjErrorEnum

Partial Friend Class CJctSpray

    'The pressure loss coefficient, K, across each pipe connected
    'to this jct can be specified.
    '
    'Basic Model:
    'Select spray type
    '    Nozzle: A flow area and exit pressure is specified.
    '    Sprayer: The total flow area and exit pressure is specified but the area
    '        per hole and the number of holes is also needed to compute flow velocity
    '        relative to the holes.
    '
    'There is no change in state across the jct; i.e., the jct outlet pressure, enthalpy,
    'and composition is equal to the pipe inlet flow. This requires that the flow
    'be in one direction only through this jct.
    '
    'Loss Coeffs:
    'Four loss coeff are available:
    '    Cd Constant: effective coeff of discharge for the flow area (size dependent)
    '    K Constant: constant loss coefficient for the flow area (size independent)
    '    K Variable: loss coefficient is a func of flow area specific volume and flow rate.
    '    Resistance Curve: loss coefficient is a func of jct rate and density.

    'local copy
    'local copy
    'local copy

    'Raw data set store
    'local copies
    'local copy
    'local copy -- replaced by Sizing/Costing design change
    'Costing design change
    'the following are for saving data so that undo will work properly with
    'order of event processing
    'local copy of MaxNumConnPipe from Jct Common
    'local data for mass change of property defaults

    'calculate sprinkler CdA
    'sprinklerCdA = Qtotal / sqrt(DPjct/ 62.4)
    ' where Q is ft3/sec
    Public ReadOnly Property SprinklerCdA() As Single
        Get
            ' The result is proportional to LossValue and to SpargerHoles, so zero holes gives a
            ' CdA of zero. The pressure and flow factors depend only on the units chosen, not on
            ' any flow state.
            SprinklerCdA = LossValue * SpargerHoles * Math.Sqrt(0.013463018246059404 / (2 * ConvertPressure(1, PressureUnits, "psid", -1))) * Convert_To_CFS(FlowUnits)
        End Get
    End Property

    'calculate foam CdA
    'foamCdA = Qtotal / sqrt(DPjct/ rhoTP)
    Public ReadOnly Property SprayCdA() As Single
        Get
            If SprayType = ngNozzle Then
                ' A nozzle has one opening, so SpargerHoles is ignored and FlowArea is the whole
                ' area.
                SprayCdA = LossValue * FlowArea * Convert_To_Feet_Squared(FlowAreaUnits)
            Else
                ' For a sparger, FlowArea is the area of one hole, so it is multiplied by the hole
                ' count. For example, Cd 0.6 with 10 holes of 0.01 ft2 gives a CdA of 0.06 ft2.
                SprayCdA = LossValue * SpargerHoles * FlowArea * Convert_To_Feet_Squared(FlowAreaUnits)
            End If
        End Get
    End Property

    Public Sub TransientUpdate()
    End Sub

    Public Function ChangeJctSpecificParams(ByRef PrameterID As COMPDATA.ChangeParamsEnum, ByRef ChangeCode As COMPDATA.ChangeCodeEnum, ByRef NewSingleParam As Single, ByRef NewIntParam As Integer, ByRef NewStringParam As String) As COMPDATA.ChangeObjErrorEnum
        Dim TempSingle As Single
        Dim TempInt As Integer
        Dim TempPres As Single

        ' The handler is armed only in EXE_Mode. An error there jumps to ErrorHandler and leaves
        ' the function with whatever result was assigned before it failed.
        If EXE_Mode Then On Error GoTo ErrorHandler

        'assume the best
        ChangeJctSpecificParams = chngerrNone

        'change this value
        Select Case PrameterID
            Case prmPipeSpecialCond
                TempInt = NewIntParam
                Select Case TempInt
                    ' Only 0 and 1 are valid special conditions.
                    Case 0, 1
                        ChangeJctSpecificParams = chngerrNone
                    Case Else
                        ChangeJctSpecificParams = chngerrParamValueInvalid
                End Select
            Case prmPipeOptLevel
                ' A flag of -1 means no optimization level may be set, so any change is rejected.
                If OptimizeFlag <> -1 Then
                    TempInt = OptimizeFlag
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = chngerrNone Then
                        Select Case TempInt
                            ' Only levels 0, 2 and 3 are stored. Any other value leaves
                            ' OptimizeFlag as it was.
                            Case 0, 2, 3 'value is optimization included
                                OptimizeFlag = TempInt
                            Case Else
                                ChangeJctSpecificParams = chngerrParamValueInvalid
                        End Select
                    End If
                Else
                    ChangeJctSpecificParams = chngerrParamValueInvalid
                End If
            Case prmJctSprayLossValue
                ' Only loss types 0 and 1 take a single loss value. Other types report a conflict
                ' and leave LossValue unchanged.
                If LossType = 0 Or LossType = 1 Then
                    TempSingle = LossValue
                    ' The edit is applied to a copy, so LossValue changes only after the new value
                    ' passes every check.
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = chngerrNone Then
                        If TempSingle > 0 Then
                            LossValue = TempSingle
                        ElseIf (TempSingle = 0 And LossType = 1) Then
                            LossValue = TempSingle
                        Else
                            ChangeJctSpecificParams = chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = chngerrParamConflict
                End If

            Case prmJctSprayFlowArea
                ' The flow area can be edited only under loss type 0.
                If LossType = 0 Then
                    TempSingle = FlowArea
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = chngerrNone Then
                        If TempSingle > 0 Then
                            FlowArea = TempSingle
                        Else
                            ChangeJctSpecificParams = chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = chngerrParamConflict
                End If
            Case prmJctSprayNumHoles
                ' The hole count can be edited for spray type 1 under loss type 0, or for any
                ' spray type under loss type 1.
                If (LossType = 0 And SprayType = 1) Or LossType = 1 Then
                    TempInt = SpargerHoles
                    Call ChangeIntegerValue(ChangeCode, NewIntParam, TempInt, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = chngerrNone Then
                        ' The count must be at least 1. SprayCdA and SprinklerCdA scale with it
                        ' and would collapse to zero otherwise.
                        If TempInt > 0 Then
                            SpargerHoles = TempInt
                        Else
                            ChangeJctSpecificParams = chngerrParamValueInvalid
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = chngerrParamConflict
                End If
            Case prmJctSprayExitPres
                TempSingle = ExitPressure
                Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                If ChangeJctSpecificParams = chngerrNone Then
                    If TempSingle > 0 Then
                        ExitPressure = TempSingle
                    Else
                        ' Zero or negative values are still allowed when they are in a gauge unit
                        ' and give a positive absolute pressure. For example, -5 psig is about 9.7
                        ' psia and is kept as entered, in its own units.
                        TempPres = ConvertPressure(TempSingle, ExitPressureUnits, "psia", -1)
                        If TempPres > 0 Then
                            ExitPressure = TempSingle
                        Else
                            ChangeJctSpecificParams = chngerrParamValueInvalid
                        End If
                    End If
                End If
            Case prmJctSprayExitTemp
                ' An exit temperature can be set only when heat transfer is modeled.
                If IsHeatTransferModeled() Then
                    TempSingle = ExitTemperature
                    Call ChangeSingleValue(ChangeCode, NewSingleParam, TempSingle, ChangeJctSpecificParams)
                    If ChangeJctSpecificParams = chngerrNone Then
                        If TempSingle > 0 Then
                            ExitTemperature = TempSingle
                        Else
                            ' Temperature follows the same rule as pressure: a non-positive entry
                            ' is kept only if it is above absolute zero. For example, -10 deg. F
                            ' is about 450 deg. R and is accepted. TempPres is reused here for a
                            ' temperature.
                            TempPres = ConvertTemperature(TempSingle, ExitTemperatureUnits, "deg. R")
                            If TempPres > 0 Then
                                ExitTemperature = TempSingle
                            Else
                                ChangeJctSpecificParams = chngerrParamValueInvalid
                            End If
                        End If
                    End If
                Else
                    ChangeJctSpecificParams = chngerrParamConflict
                End If
            Case Else
                ChangeJctSpecificParams = chngerrInvalidParamID
        End Select

        Exit Function
ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Function

    Public Function RemoveNonCustomData(ByRef InString As String) As String
        Dim LastField As Integer

        If EXE_Mode Then On Error GoTo ErrorHandler

        RemoveNonCustomData = InString

        'remove incoming std data from inpstring
        LastField = 21 + NumCurveFitConsts - 1

        RemoveNonCustomData = NullFieldInString(RemoveNonCustomData, LastField, sepTypeEnum.SepTypeComma)

        Exit Function

ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Function

    Public Sub AddConstraint(ByRef Name As String)
        If EXE_Mode Then On Error GoTo ErrorHandler

        ' Empty names are ignored and the count is left unchanged.
        If Len(Name) = 0 Then Exit Sub
        mvarNumConstraints = mvarNumConstraints + 1
        'the array is never reduced in size when a constraint is deleted; so
        'this can be done every time, except for the case when there are no constraints
        'note that element 0 is not used so nothing will be lost in the preserve
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)
        Exit Sub
ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Sub
    Public Sub ClearConstraints()
        mvarNumConstraints = 0
        ' Two slots are left allocated while the count is 0, so a later AddConstraint can ReDim
        ' Preserve without special cases.
        ReDim mvarConstraintName(1)
    End Sub

    'this function makes use of the local data describing the defined properties
    'in this unit op. Returned string is the description of the property.
    'if the status is defined, there is no value returned. If status is undefined
    'then the word undefined is included. The data for undefined props is not explicitly
    'loaded by this object but can be loaded by the calling obj later.
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        'data is held as arrays
        'property description and property status

        If EXE_Mode Then On Error GoTo ErrorHandler

        Dim i As Integer
        Dim FirstLine As Integer
        Dim NumFound As Integer
        'INITIALIZE REQUEST
        If PrevLineNumber = -2 Then
            'ZERO DATA ARRAYS, RELEASE MEMORY, AND RETURN
            mvarNumPropDefs = 0
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If

        'SET STARTING LINE
        If PrevLineNumber < 0 Then
            FirstLine = 1
        Else 'Get the previous + 1
            FirstLine = PrevLineNumber + 1
        End If

        'EXIT IF WE ARE AT END OF ARRAY
        If FirstLine > mvarNumPropDefs Then
            ' PrevLineNumber = 0 with an empty string tells the caller the list is exhausted.
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If

        'LOOK FOR NEXT DESIRED OBJ
        NumFound = 0
        For i = FirstLine To mvarNumPropDefs
            'COMPARE the staus of this one with the desired status
            If mvarPropDefStatus(i) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    NumFound = NumFound + 1
                Else
                    'we have another one to work with
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(i)
                    Else
                        ' Status 0 means the property is undefined; any other status is reported
                        ' as defined.
                        If mvarPropDefStatus(i) = 0 Then
                            DefinedString = mvarPropDefString(i) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(i) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = i
                    Exit Sub 'WE ARE DONE
                End If
            Else 'see if we are at end of list and reset or advance
                If i = mvarNumPropDefs And PrevLineNumber >= 0 Then
                    PrevLineNumber = 0
                    DefinedString = ""
                Else
                    'get next element -- keep looping
                End If
            End If
        Next i

        'WE MUST NOT HAVE ANY MORE TO PROCESS OR WE ARE RETURNING THE NUMBER OF ITEMS IN THE ARRAY
        If PrevLineNumber < 0 Then
            ' In a count pass, the number of matches comes back through PrevLineNumber.
            PrevLineNumber = NumFound
            DefinedString = ""
        End If
        Exit Sub
ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Sub

    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        Dim i As Integer

        If EXE_Mode Then On Error GoTo ErrorHandler

        'if we are supposed to only clear hte temp settings; then do it quick and leave the rest alone
        If ClearTempOnly Then
            ' This drops the snapshot without restoring anything from it.
            mvarMDStore = Nothing
            Exit Sub
        End If

        'Clear all settings
        Call ClearAllJctTypeMDParams()
        'copy out each of the params in the store from the stack
        With mvarMDStore
            For i = 1 To .NumElements
                Call SetJctTypeMDParam(.Item(i), True)
            Next i
        End With
        Exit Sub

ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Sub

    Public Sub MakeTempJctTypeMDSettings()
        Dim i As Integer

        If EXE_Mode Then On Error GoTo ErrorHandler

        'this should also have existing settings in it. Reset removes all settings
        'before it calls this

        'clear the store of all settings to initialize
        mvarMDStore = Nothing
        mvarMDStore = New CDynArray
        With mvarMDStore
            For i = 1 To mvarNumMDParameters
                Call .AddElement(mvarMDParameters(i), -1)
            Next i
        End With
        Exit Sub

ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Sub
    Public Sub TransferMDSettings()
        Dim Loopvar As Integer
        Dim LObj As CJctSpray

        If EXE_Mode Then On Error GoTo ErrorHandler

        ' The parameter count and list come from the shared spray object, not from this instance.
        LObj = AllJctTypeObj.JSpray
        'update number of params for this object from the obj based on the core data
        'they have been updated already due to the change in operating level
        mvarNumMDParameters = LObj.NumMDParams
        'redimension the local stack to fit this operating level
        ReDim mvarMDParameters(mvarNumMDParameters)
        For Loopvar = 1 To mvarNumMDParameters
            'transfer the current MD parameter from the core object into the local stack
            mvarMDParameters(Loopvar) = LObj.MDParam(Loopvar)
        Next Loopvar
        Exit Sub

ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Sub

    ''' <summary>
    ''' Appends this object's cells for one parameter to ClipString, each cell preceded by a tab. A
    ''' parameter must add the same number of cells whichever branch runs, so columns line up across
    ''' objects in the grid.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
        Dim i As Integer
        Dim tempString As String
        ' The Model Data parameter numbers (as LoadJctTypeMDHeader lays out the columns); they
        ' stand before the like-named change parameter IDs here.
        Const prmJctSprayType As Integer = 102
        Const prmJctSprayLossType As Integer = 103
        Const prmJctSprayLossValue As Integer = 104
        Const prmJctSprayFlowType As Integer = 105
        Const prmJctSprayCoefficients As Integer = 106
        Const prmJctSprayExitPres As Integer = 107
        Const prmJctSprayExitTemp As Integer = 108
        Const prmJctSprayFlowArea As Integer = 109
        Const prmJctSprayNumHoles As Integer = 112
        Const prmJctSprayKIn As Integer = 113
        Const prmJctSprayElevation As Integer = 114
        Const prmPipeOptLevel As Integer = 115
        Const prmConstraintNamesInObject As Integer = 116
        Const prmTranDataVaries As Integer = 118
        Const prmTranWeight As Integer = 119
        Const prmTranPctDependent As Integer = 120
        Const prmTranTransientCondition As Integer = 121
        Const prmTranRepeated As Integer = 122
        Const prmTranAbsoluteTime As Integer = 123
        Const prmTranStartTimeEvent As Integer = 124
        Const prmTranStopTimeEvent As Integer = 125
        Const prmJctSprayRestrictedArea As Integer = 126
        Const prmJctSprayRefDensityType As Integer = 127

        If EXE_Mode Then On Error GoTo ErrorHandler


        Select Case ParamNum
            'SprayType
            Case prmJctSprayType
                If Me.SprayType = ngNozzle Then
                    ClipString = ClipString & Chr(9) & "Nozzle"
                Else
                    ClipString = ClipString & Chr(9) & "Sparger"
                End If
                'FlowAreaMult
            Case prmJctSprayFlowArea
                'FlowArea & FlowAreaUnits
                If UnitsExist(Me.FlowAreaUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(Me.FlowArea)
                    ClipString = ClipString & Chr(9) & Trim(Me.FlowAreaUnits)
                Else
                    ' Two empty cells stand in for value and units, keeping the column count when
                    ' no units are set.
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
                'ExitPressure & ExitPressureUnits
            Case prmJctSprayExitPres
                If UnitsExist(Me.ExitPressureUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(Me.ExitPressure)
                    ClipString = ClipString & Chr(9) & Trim(Me.ExitPressureUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
                'ExitTemperature & ExitTemperatureUnits
            Case prmJctSprayExitTemp
                If UnitsExist(Me.ExitTemperatureUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(Me.ExitTemperature)
                    ClipString = ClipString & Chr(9) & Trim(Me.ExitTemperatureUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
                'LossType
            Case prmJctSprayLossType
                If LossType = lctCDIn Then 'CdIn
                    If Me.LossValue > 0 Then
                        ClipString = ClipString & Chr(9) & "Cd Constant"
                    Else
                        ' A Cd type with no positive loss value adds one empty cell.
                        ClipString = ClipString & Chr(9)
                    End If
                ElseIf LossType = lctKIn Then  'KIn
                    ClipString = ClipString & Chr(9) & "K Constant"
                ElseIf LossType = lctKInQ Then  'KInQ
                    ClipString = ClipString & Chr(9) & "K Variable"
                ElseIf LossType = lctUseResCurve Then  'KQdP
                    ClipString = ClipString & Chr(9) & "Resistance Curve"
                End If
                'Losssvalue
            Case prmJctSprayLossValue
                If LossType = lctCDIn Then 'CdIn
                    If Me.LossValue > 0 Then
                        ClipString = ClipString & Chr(9) & ToSTR(Me.LossValue)
                    Else
                        ClipString = ClipString & Chr(9)
                    End If
                ElseIf LossType = lctKIn Then  'KIn
                    ClipString = ClipString & Chr(9) & ToSTR(Me.LossValue)
                ElseIf LossType = lctKInQ Then  'KInQ
                    ClipString = ClipString & Chr(9) & "Variable"
                ElseIf LossType = lctUseResCurve Then  'KQdP
                    ClipString = ClipString & Chr(9) & "Variable"
                End If
                ' FlowType, FlowSolve, PressureType, PressureSolve, PressureUnits, FlowUnits
            Case prmJctSprayFlowType
                If LossType <= lctKIn Then
                    ' Constant loss types fill the four flow and pressure cells with blanks: flow
                    ' type, flow units, pressure type and pressure units.
                    ClipString = ClipString & Chr(9) & Chr(9) & Chr(9) & Chr(9)
                Else
                    If Me.FlowType = vtQ Then
                        ClipString = ClipString & Chr(9) & "Vol. Flow Rate"
                        ClipString = ClipString & Chr(9) & Trim(Me.FlowUnits)
                    ElseIf Me.FlowType = vtW Then
                        ClipString = ClipString & Chr(9) & "Mass Flow Rate"
                        ClipString = ClipString & Chr(9) & Trim(Me.FlowUnits)
                    ElseIf Me.FlowType = vtV Then
                        ClipString = ClipString & Chr(9) & "Velocity"
                        ClipString = ClipString & Chr(9) & Trim(Me.FlowUnits)
                    ElseIf Me.FlowType = 3 Then
                        ' The Reynolds number has no units, so "None" fills the units cell.
                        ClipString = ClipString & Chr(9) & "Reynolds No." & Chr(9) & "None"
                    End If
                    If Me.LossType = lctKInQ Then
                        ClipString = ClipString & Chr(9) & "K" & Chr(9) & "None"
                    ElseIf LossType = lctUseResCurve Then
                        If PressureType = 0 Then
                            ClipString = ClipString & Chr(9) & "Head Loss"
                            ClipString = ClipString & Chr(9) & Trim(Me.PressureUnits)
                        Else
                            ClipString = ClipString & Chr(9) & "Pressure Loss"
                            ClipString = ClipString & Chr(9) & Trim(Me.PressureUnits)
                        End If
                    End If
                End If



                'CoeffType, NumCurveFitConsts, Cc, Cv, C1, C2, C3, C4, C5, C6
            Case prmJctSprayCoefficients
                If LossType <= lctKIn Then
                    ' The five coefficient cells are left blank for constant loss types.
                    ClipString = ClipString & Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9)
                ElseIf CurveFitType = cftCurveFit Or CurveFitType = cftPolynomialFit Then
                    ' Five cells are always written. Constants with index up to and including
                    ' NumCurveFitConsts come from the array, and the rest are written as 0.
                    For i = 0 To 4    '4 is the max num constants
                        If i <= Me.NumCurveFitConsts Then
                            ClipString = ClipString & Chr(9) & ToSTR(mvarCurveFitConstant(i))
                        Else
                            ClipString = ClipString & Chr(9) & ToSTR(0)
                        End If
                    Next
                ElseIf CurveFitType = cftMeasuredData Then
                    For i = 0 To 4    '4 is the max num constants
                        ' Measured data has no constants, so each of the five cells is marked as
                        ' XY-Data.
                        ClipString = ClipString & Chr(9) & "XY-Data"
                    Next
                End If

                'RefDensityType & RefDensityUserValue  RefDensityUserUnits
            Case prmJctSprayRefDensityType
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        ' Two cells are always written: type and value with units. The second is
                        ' empty when no user value applies.
                        ClipString = ClipString & Chr(9) & "No Correction" & Chr(9)
                    Case refdensityEnum.WaterAtSTP
                        ClipString = ClipString & Chr(9) & "Water @STP" & Chr(9)
                    Case refdensityEnum.UserSpecified
                        ClipString = ClipString & Chr(9) & Me.RefDensityUserValue.ToString & Chr(9) & Me.RefDensityUserUnits
                End Select
                'RestrictedAreaMult, RestrictedArea, RestrictedAreaUnits
            Case prmJctSprayRestrictedArea
                If UnitsExist(Me.RestrictedAreaUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(Me.RestrictedArea)
                    ClipString = ClipString & Chr(9) & Trim(Me.RestrictedAreaUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
                'SpargerHoles
            Case prmJctSprayNumHoles
                If SprayType = ngNozzle Then
                    ' A nozzle has no hole count, so one empty cell keeps the column.
                    ClipString = ClipString & Chr(9)
                Else
                    ClipString = ClipString & Chr(9) & ToSTR(Me.SpargerHoles)
                End If
                ' K_In
            Case prmJctSprayKIn
                ' One cell is written for every pipe slot up to mvarMaxNumPipes, and unused slots
                ' stay empty. A used slot looks like "(P12) 0.5, 1.2", with K in and K out.
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentObj.NumberOfPipes Then
                        ' Math.Abs writes the pipe number without its sign.
                        tempString = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        tempString = tempString & " " & ToSTR(mvarK_In(i))
                        tempString = tempString & ", " & ToSTR(mvarK_Out(i))
                        ClipString = ClipString & Chr(9) & tempString
                    Else
                        ClipString = ClipString & Chr(9)
                    End If
                Next i
                'ElevationDelta
            Case prmJctSprayElevation
                ' One cell is written per pipe slot, followed by one cell for the shared elevation
                ' units.
                For i = 1 To mvarMaxNumPipes
                    If i <= ParentObj.NumberOfPipes Then
                        tempString = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(i))) & ")"
                        tempString = tempString & " " & ToSTR(mvarElevationDelta(i))
                        ClipString = ClipString & Chr(9) & tempString
                    Else
                        ClipString = ClipString & Chr(9)
                    End If
                Next i
                If UnitsExist(Me.ElevationDeltaUnits) Then
                    ClipString = ClipString & Chr(9) & Trim(Me.ElevationDeltaUnits)
                Else
                    ClipString = ClipString & Chr(9)
                End If
                'TranData varies
            Case prmTranDataVaries
                ' Transient cells are added only when transient features are shown. Otherwise this
                ' parameter adds no cell at all.
                If ShowTransientFeatures Then
                    ' Transient data set 0 holds the varying-data flag.
                    With mvarTransientData(0)
                        If .YDataVaries(1) Then
                            ClipString = ClipString & Chr(9) & "Yes"
                        Else
                            ClipString = ClipString & Chr(9) & "No"
                        End If
                    End With
                End If
                ' Percent return value
            Case prmTranWeight
                If ShowTransientFeatures Then
                    ' Transient data set 1 is used for the weight setting.
                    With mvarTransientData(1)
                        If .YDataVaries(1) Then
                            ClipString = ClipString & Chr(9) & "Yes"
                        Else
                            ClipString = ClipString & Chr(9) & "No"
                        End If
                    End With
                End If
                'PercentDepVariables
            Case prmTranPctDependent
                If ShowTransientFeatures Then
                    If PctDependentValues = False Then
                        ClipString = ClipString & Chr(9) & "Yes"
                    Else
                        ClipString = ClipString & Chr(9) & "No"
                    End If
                End If
                'transient special condition TransientPropertiesToIgnore)
            Case prmTranTransientCondition
                If ShowTransientFeatures Then
                    Select Case TransientSpecialCondition
                        Case 0
                            ClipString = ClipString & Chr(9) & "None"
                        Case 1
                            ClipString = ClipString & Chr(9) & "Ignore Transient"
                    End Select
                End If
            Case prmTranRepeated
                If ShowTransientFeatures Then
                    ' Only element 0 of the repeat flags is read here.
                    If mvarRepeatTransient(0) <> 0 Then
                        ClipString = ClipString & Chr(9) & "Yes"
                    Else
                        ClipString = ClipString & Chr(9) & "No"
                    End If
                End If
            Case prmTranAbsoluteTime
                If ShowTransientFeatures Then
                    If AbsoluteTime = False Then
                        ClipString = ClipString & Chr(9) & "Start Time"
                    Else
                        ClipString = ClipString & Chr(9) & "Event"
                    End If
                End If
            Case prmTranStartTimeEvent
                If ShowTransientFeatures Then
                    ' A negative event parameter is reported as no start event.
                    If mvarEventParameter(0) >= 0 Then
                        ClipString = ClipString & Chr(9) & "Exists"
                    Else
                        ClipString = ClipString & Chr(9) & "Does Not Exist"
                    End If
                End If
            Case prmTranStopTimeEvent
                If ShowTransientFeatures Then
                    ' Element 1 holds the stop event and is read the same way as the start event.
                    If mvarEventParameter(1) >= 0 Then
                        ClipString = ClipString & Chr(9) & "Exists"
                    Else
                        ClipString = ClipString & Chr(9) & "Does Not Exist"
                    End If
                End If
            Case prmPipeOptLevel
                'constraint level is not known from here.
                'if constraints exist, there is at least the core
                'double nested also contains the on off and min max as off
                If mvarOptimizeFlag = optNONE + optSIZED Then
                    ClipString = ClipString & Chr(9) & "Sized"
                ElseIf mvarOptimizeFlag = optNONE + optCOSTED Then
                    ClipString = ClipString & Chr(9) & "Cost in Sizing"
                ElseIf mvarOptimizeFlag = optNONE + optREPORTONLY Then
                    ClipString = ClipString & Chr(9) & "Cost Report Only"
                Else
                    ClipString = ClipString & Chr(9) & "None"
                End If
                'added for costing support.

            Case prmConstraintNamesInObject
                If mvarNumConstraints = 0 Then
                    ClipString = ClipString & Chr(9) & "None"
                Else
                    tempString = ""
                    ' All constraint names go into one cell, separated by ", ".
                    For i = 1 To mvarNumConstraints
                        If i > 1 Then
                            tempString = tempString & ", "
                        End If
                        tempString = tempString & mvarConstraintName(i)
                    Next
                    ClipString = ClipString & Chr(9) & tempString
                End If
        End Select
        Exit Sub

ErrorHandler:
        If Not EXE_Mode Then
            Stop
            Resume
        End If
    End Sub

End Class
