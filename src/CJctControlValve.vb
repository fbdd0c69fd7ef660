' Holds the data of a control valve junction and copies chosen settings into it from another
' junction's control valve data. The rows ticked in a grid decide which groups of fields are
' copied. A copy of transient data is refused when its units clash with this valve's setpoint
' units; the refusal is written to the parent junction's error array and reported to the caller
' through the return value. Constraint names are replaced, merged or removed according to a combo
' choice, with FindConstraint doing the name lookups. Option Compare Text makes every string "="
' here ignore case, which affects both the unit checks and the constraint-name matches.
Option Compare Text

Imports CodeBase.GlobalMod
Imports CodeBase.CommonFiles
Imports CodeBase.CommonConstants
Imports CodeBase.CommonStrings
Imports CodeBase.TempMod

Imports C1.Win.C1FlexGrid.Classic
Imports CodeBase.LabelStrings


Partial Friend Class CJctControlValve

    ' Valve model data
    Public ValveType As Integer
    Public ControlType As Integer
    Public Stagnation As Integer
    Public ControlValue As Single
    Public ControlUnits As String
    Public RemoteJct As Integer
    Public RemoteJctInOut As Integer
    Public CurveFitType As Integer
    Public ClosedType As Integer
    Public AlwaysControl As Boolean
    Public UseDefaultFailureAction As Boolean
    ''' <summary>
    ''' FailureActionInlet and FailureActionOutlet are always copied together with
    ''' UseDefaultFailureAction, and SetDefaultFailureActions is then called on the result.
    ''' </summary>
    Public FailureActionInlet As Integer
    Public FailureActionOutlet As Integer
    Public ValveState As Integer
    Public LossType As Integer
    Public CvKvFromTable As Integer
    Public FullOpenLoss As Single
    Public FullOpenXt As Single
    Public FD As Single
    Public FL As Single

    ' Miscellaneous variables and fixed data belonging to general junction data
    Private mvarID As Single
    Private mvarIDUnits As String
    Private mvarOpenPctInfo As CRawDataSet
    ''' <summary>
    ''' TransientData(0) and TransientData(1) address this array, and the copy code fills them from
    ''' the first and second transient data rows.
    ''' </summary>
    Private mvarTransientData() As CRawDataSet
    Public PctDependentValuesFailure As Integer
    Public PctDependentValues As Integer
    Private mvarTransientSpecialCondition As Integer ' uses numeric values of NodeElem enumeration types 
    ''' <summary>
    ''' Only entries 0 and 1 are read or written by the copy code, one for each transient data set.
    ''' </summary>
    Private mvarRepeatTransient() As Integer
    Public AbsoluteTime As Integer

    ' Event data belonging to general data
    Private mvarEventParameter() As Integer ' uses numeric values of JctTransientEventAllTypesEnum enumeration types 
    ''' <summary>
    ''' All eight event arrays share one index: 0 is the first event and 1 is the second, and the
    ''' copy code moves all eight fields of an event together.
    ''' </summary>
    Private mvarEventOperator() As Integer
    Private mvarEventValue() As Single
    Private mvarEventValueUnits() As String
    Private mvarEventFirstLocation() As Integer
    Private mvarEventFirstObject() As Integer
    Private mvarEventSecondLocation() As Integer
    Private mvarEventSecondObject() As Integer

    ' Miscellaneous variables and fixed data belonging to valve model junctions
    Public OverrideFunction As cvoverrideFunctionEnum
    Public OverrideType As Integer
    Public OverrideStagnation As Integer
    Public OverrideValue As Single
    Public OverrideUnits As String
    Public OverrideAtSteady As Integer
    Public OverrideState As cvoverrideStateEnum

    'Solver variables
    Public OverrideControlSolver As Single


    ' Optimization variables for valve models
    ' If OptimizeFlag = OPT_FLAG_LISTED then CVListName = name of list in OptDB list file
    ' If OptimizeFlag > OPT_FLAG_LISTED then CVListName = name of list in JctOptDB list file 
    '   (can be linked with optimization variables at other junctions) 
    ' If OptimizeFlag = OPT_FLAG_LOCAL then control valve is locally optimized
    Private mvarOptimizeFlag As Integer
    Public CVListName As String
    Public LinkData As Integer
    ''' <summary>
    ''' The count of names in mvarConstraintName, which is used from index 1 up to this count.
    ''' FindConstraint scans exactly that range.
    ''' </summary>
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String
    Public JctCostDBDesc As String
    ' multi-dimensional optimization
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As CDynArray
    Public PrSet As Single
    Public SolverFailureState As Integer

    'Pump start up actions for junctions
    Public FailureActionInletSolver As Integer
    Public FailureActionOutletSolver As Integer

    ' Flow rate data to be applied to optimization variables and known from user input
    Public FromRatePercent() As Single
    ''' <summary>
    ''' FromRatePercent, ToRatePercent and the two rate arrays are sized together to
    ''' NumberofRateDataPoints and used from index 1, so element 0 is never filled by the copy code.
    ''' </summary>
    Public ToRatePercent() As Single
    Public MaxUserOpeningRate() As Single
    Public MaxUserClosingRate() As Single
    Public NumberofRateDataPoints As Integer
    Public ApplyOpeningRate As Boolean
    Public ApplyClosingRate As Boolean

    ' Type-determined miscellaneous data: 
    Public JctHasPipeValues As Boolean  ' True for all but button motion end-point 
    Public JctHasRestrictedArea As Boolean  ' True if the junction has a restricted area for jctPipeJunction type junctions. Ensure to set this to False for all other junctions, except for button motion end-point, which has no pipe data.
    Public JctHasConstraints As Boolean  ' True if junction can be constrained
    Public JctHasEvents As Boolean  ' True if junction has events
    Public JctHasCostData As Boolean  ' True only for optimized junctions that have cost data

    ' Type-determined transient data:
    Public JctSupportsSpecialCondition As Boolean
    Public JctSupportsTransientData As Boolean  ' True for pump, combined pump valve, button motion impulse, controllers, and valve models
    Public JctSupportsTransientDataInOutfile As Boolean  ' True for junctions supporting in OUT file but not input file
    Public JctSupportsReferencePressure As Boolean
    Public JctDirectionalType As Boolean  ' True for valve models (with Force) 
    Public NumTransientDataTypes As Integer  ' Number of variables (eg, inlet pressure, position, etc) for transient data
    Public NumTransientOutput As Integer

    ' Type-determined displayed strings
    Public JctTypeName As String  ' String displayed in grid box and at header of properties form 
    Public JctTypeVerNum As Integer  ' Number displayed after junction type name

    'Control Valve parameters
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    Private mvarMaxNumPipes As Integer
    Public NumJctTypePopUpLines As Integer

    ' Miscellaneous variables to be file stored belonging to valve models
    Private mvarStoredControlValue As Single

    Private mvarEventFirstObjectIndex() As Integer
    Private mvarEventSecondObjectIndex() As Integer

    Public PressureControlSteady As Single
    Public FlowControlSteady As Single

    'Transient Control Data flags unique to inlet/outlet
    Public TransientExistsOpening As Boolean
    Public TransientExistsClosing As Boolean
    Public TransientExists As Boolean

    'temp Transient Control Data for control valves
    Public PressureControlSolver As Single
    Public FlowControlSolver As Single
    Public FullyOpenCV As Single
    Public DeltaPressureSolver As Single
    Public StaticMultiplier As Single
    Public TransientState As Integer
    Public TransientStartTime As Single
    Public LastPressure As Single
    Public LastFlow As Single
    Public StartIndexOpening As Integer
    Public StartIndexClosing As Integer
    Public StartIndex As Integer
    Public LastCv As Single

    'Failure flags and parameters
    Public OutputVolFlowAcc As Single
    Public OutputMassFlowAcc As Single
    Public ValveFailed As Boolean
    Public ValveAddedPressure As Boolean
    Public ValveFailureTime As Single

    'Chart data grid properties stored as string
    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String
    Private mvarPropDefStatus() As Integer
    Private mvarDataOrigin() As String
    Private mvarDataOriginDisplay() As String

    ''' <summary>
    ''' Copies the settings group of each checked grid row from SourceJct's control valve data into
    ''' this object. It returns True only if at least one transient data copy was refused because
    ''' its units did not match ControlUnits; all other groups are copied without a return signal.
    ''' In EXE_Mode, On Error Resume Next makes a failing statement be skipped, so a partial copy
    ''' can result.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1FlexGridClassic) As Boolean

        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim CVSettingChanged As Boolean
        Dim strHerej As String
        Dim HereActionIndex As Integer
        Dim NumConstraintsSourceJct As Integer
        Dim SourceJctm As CJctControlValve
        Dim x As Integer

        ' Every later source read goes through this control valve object of the source junction.
        SourceJctm = SourceJct.JControlValve
        CVSettingChanged = False

        ' Each grid row is checked in turn, and the checkbox in column 1 decides whether its group
        ' is copied. Rows are handled in grid order, so a group copied earlier, such as the valve
        ' type, is already in place when a later row uses it.
        For x = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(CellPropertySettings.flexcpChecked, x, 1) = CellCheckedSettings.flexChecked Then

                ' RowData holds the list item value that picks which group of fields the row
                ' stands for.
                Select Case GEGrid.RowData(x)
                    Case jctctrlvlvlistItems.jctctrlvlvlistApplyRateLimits
                        NumberofRateDataPoints = SourceJctm.NumberofRateDataPoints
                        ' ReDim without Preserve throws away this valve's old rate data before the
                        ' copy. With 3 source points, each array gets indices 0 to 3 and the loop
                        ' fills 1 to 3. With 0 points, each array has a single element and the
                        ' loop does not run.
                        ReDim FromRatePercent(NumberofRateDataPoints)
                        ReDim ToRatePercent(NumberofRateDataPoints)
                        ReDim MaxUserClosingRate(NumberofRateDataPoints)
                        ReDim MaxUserOpeningRate(NumberofRateDataPoints)
                        For i = 1 To SourceJctm.NumberofRateDataPoints
                            FromRatePercent(i) = SourceJctm.FromRatePercent(i)
                            ToRatePercent(i) = SourceJctm.ToRatePercent(i)
                            MaxUserClosingRate(i) = SourceJctm.MaxUserClosingRate(i)
                            MaxUserOpeningRate(i) = SourceJctm.MaxUserOpeningRate(i)
                        Next i
                        ApplyClosingRate = SourceJctm.ApplyClosingRate
                        ApplyOpeningRate = SourceJctm.ApplyOpeningRate


                    ' The valve type row and the control setting row copy the same five fields, so
                    ' ticking either one brings both the valve type and the setpoint.
                    Case jctctrlvlvlistItems.jctctrlvlvlistValveType, jctctrlvlvlistItems.jctctrlvlvListControlSetting
                        ValveType = SourceJctm.ValveType
                        ControlType = SourceJctm.ControlType
                        Stagnation = SourceJctm.Stagnation
                        ControlValue = SourceJctm.ControlValue
                        ControlUnits = SourceJctm.ControlUnits

                    Case jctctrlvlvlistItems.jctctrlvlvlistRemoteJct
                        RemoteJct = SourceJctm.RemoteJct
                        RemoteJctInOut = SourceJctm.RemoteJctInOut

                    Case jctctrlvlvlistItems.jctctrlvlvlistAlwaysControl
                        AlwaysControl = SourceJctm.AlwaysControl

                    Case jctctrlvlvlistItems.jctctrlvlvlistCloseType
                        UseDefaultFailureAction = SourceJctm.UseDefaultFailureAction
                        FailureActionInlet = SourceJctm.FailureActionInlet
                        FailureActionOutlet = SourceJctm.FailureActionOutlet
                        ' This is called only after the three failure fields above hold the
                        ' source's values.
                        SetDefaultFailureActions()

                    Case jctctrlvlvlistItems.jctctrlvlvlistFullOpenLoss
                        LossType = SourceJctm.LossType
                        CvKvFromTable = SourceJctm.CvKvFromTable
                        FullOpenLoss = SourceJctm.FullOpenLoss

                    Case jctctrlvlvlistItems.jctctrlvlvlistOpenPct
                        ' Existing open percent data is cleared first so that the copied set fully
                        ' replaces it.
                        ClearAllOpenPctData(False)
                        mvarOpenPctInfo.CopyMeFrom(SourceJctm.OpenPctInfo)

                    Case jctctrlvlvlistItems.jctctrlvlvlistOptFlag
                        OptimizeFlag = SourceJctm.OptimizeFlag

                    Case jctctrlvlvlistItems.jctctrlvlvlistOptCVList
                        CVListName = SourceJctm.CVListName

                    Case jctctrlvlvlistItems.jctctrlvlvlistOptConstraint
                        ' The combo text picks the constraint action. 0 replaces all constraints
                        ' with the source's list, 2 adds only the source names not already
                        ' present, and 4 removes every source name found here. Any other value
                        ' only calls WriteLog. The combo is read again in each ElseIf test.
                        If GetGEJctGridComboListEnum(geJctConstraintsComboText) = 0 Then
                            ClearConstraints()
                            NumConstraintsSourceJct = SourceJctm.NumConstraints
                            For i = 1 To NumConstraintsSourceJct
                                strHerej = SourceJctm.ConstraintName(i)
                                AddConstraint(strHerej)
                            Next i
                        ElseIf GetGEJctGridComboListEnum(geJctConstraintsComboText) = 2 Then
                            ' In the merge case, duplicates are skipped by FindConstraint. Because
                            ' of Option Compare Text, names that differ only in case count as the
                            ' same name.
                            NumConstraintsSourceJct = SourceJctm.NumConstraints
                            For i = 1 To NumConstraintsSourceJct
                                strHerej = SourceJctm.ConstraintName(i)
                                If Not FindConstraint(strHerej) Then
                                    AddConstraint(strHerej)
                                End If
                            Next i

                        ElseIf GetGEJctGridComboListEnum(geJctConstraintsComboText) = 4 Then
                            For i = 1 To SourceJctm.NumConstraints
                                strHerej = SourceJctm.ConstraintName(i)
                                ' FindConstraint sets HereActionIndex to the matched position only
                                ' on a match, and RemoveConstraint is given that position along
                                ' with the name.
                                If FindConstraint(strHerej, HereActionIndex) Then
                                    RemoveConstraint(strHerej, HereActionIndex)
                                End If
                            Next i
                        Else
                            Call WriteLog()
                        End If

                    Case jctctrlvlvlistItems.jctctrlvlvlistFirstTransientData
                        ' The copy is refused only when the source units differ from ControlUnits
                        ' and are not "Percent", so percent data is always accepted. For example,
                        ' with ControlUnits "psia", source units "Percent" or "PSIA" are copied,
                        ' while "bar" adds three messages and leaves TransientData(0) unchanged.
                        ' VB's And evaluates both comparisons.
                        If Not ControlUnits = SourceJctm.TransientData(0).YUnits(1) And Not SourceJctm.TransientData(0).YUnits(1) = "Percent" Then
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceJctm.TransientData(0).YUnits(1) & ") do not match original Control Setpoint units (" & ControlUnits & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Type and Control Setpoint units")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Control Valve Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Control Type and Setpoint")
                            ' This flag becomes the function's return value and tells the caller
                            ' that a transient copy was rejected.
                            CVSettingChanged = True
                        Else
                            ClearAllTransientData(0, False)
                            TransientData(0).CopyMeFrom(SourceJctm.TransientData(0))
                            ' PctDependentValues is copied only together with accepted transient
                            ' data, and it is overwritten by whichever transient row is accepted
                            ' last.
                            PctDependentValues = SourceJctm.PctDependentValues
                        End If

                    Case jctctrlvlvlistItems.jctctrlvlvlistSecondTransientData
                        ' This applies the same unit rule as the first transient data row, to the
                        ' second data set.
                        If Not ControlUnits = SourceJctm.TransientData(1).YUnits(1) And Not SourceJctm.TransientData(1).YUnits(1) = "Percent" Then
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceJctm.TransientData(1).YUnits(1) & ") do not match original Control Setpoint units (" & ControlUnits & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Type and Control Setpoint units")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Control Valve Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Control Type and Setpoint")
                            CVSettingChanged = True
                        Else
                            ClearAllTransientData(1, False)
                            TransientData(1).CopyMeFrom(SourceJctm.TransientData(1))
                            PctDependentValues = SourceJctm.PctDependentValues
                        End If

                    ' A source without an override resets this valve's override to none. After
                    ' that, the source's override is copied only if the source's function is
                    ' allowed for this valve's ValveType.
                    Case jctctrlvlvlistItems.jctctrlvlvlistOverrideInfo
                        If SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionNone Then
                            OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionNone
                            OverrideType = COMPDATA.ParameterData.PressureType
                            ' The reset override takes OverrideType from the pressure parameter
                            ' type, takes its stagnation from this valve's own Stagnation, uses
                            ' value 0 and units "None", and leaves OverrideAtSteady unchanged.
                            OverrideStagnation = Stagnation
                            OverrideValue = 0
                            OverrideUnits = "None"
                        End If
                        ' ValveType here is this valve's own value, which may already have been
                        ' copied from the source by an earlier row in this loop. A source function
                        ' that is not allowed leaves the current override as it is, and ValveType
                        ' values other than 0, 1 and 2 copy nothing.
                        Select Case ValveType
                            ' Valve type 0 accepts only a low inlet pressure or a high flow
                            ' override.
                            Case 0
                                If SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Or SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                    OverrideFunction = SourceJctm.OverrideFunction
                                    OverrideType = SourceJctm.OverrideType
                                    OverrideStagnation = SourceJctm.OverrideStagnation
                                    OverrideValue = SourceJctm.OverrideValue
                                    OverrideUnits = SourceJctm.OverrideUnits
                                    OverrideAtSteady = SourceJctm.OverrideAtSteady
                                End If
                            ' Valve type 1 accepts only a high outlet pressure or a high flow
                            ' override.
                            Case 1
                                If SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Or SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighFlow Then
                                    OverrideFunction = SourceJctm.OverrideFunction
                                    OverrideType = SourceJctm.OverrideType
                                    OverrideStagnation = SourceJctm.OverrideStagnation
                                    OverrideValue = SourceJctm.OverrideValue
                                    OverrideUnits = SourceJctm.OverrideUnits
                                    OverrideAtSteady = SourceJctm.OverrideAtSteady
                                End If
                            ' Valve type 2 accepts only a low inlet pressure or a high outlet
                            ' pressure override.
                            Case 2
                                If SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure Or SourceJctm.OverrideFunction = cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure Then
                                    OverrideFunction = SourceJctm.OverrideFunction
                                    OverrideType = SourceJctm.OverrideType
                                    OverrideStagnation = SourceJctm.OverrideStagnation
                                    OverrideValue = SourceJctm.OverrideValue
                                    OverrideUnits = SourceJctm.OverrideUnits
                                    OverrideAtSteady = SourceJctm.OverrideAtSteady
                                End If
                        End Select
                    Case jctctrlvlvlistItems.jctctrlvlvlistTransientSpecialCondition
                        TransientSpecialCondition = SourceJctm.TransientSpecialCondition
                    Case jctctrlvlvlistItems.jctctrlvlvlistRepeatTransient
                        ' Both repeat entries are copied together, one for each transient data
                        ' set.
                        RepeatTransient(0) = SourceJctm.RepeatTransient(0)
                        RepeatTransient(1) = SourceJctm.RepeatTransient(1)
                    Case jctctrlvlvlistItems.jctctrlvlvlistAbsoluteTime
                        AbsoluteTime = SourceJctm.AbsoluteTime
                    Case jctctrlvlvlistItems.jctctrlvlvlistFirstEvent
                        ' These are the eight fields of the first event, index 0. The second event
                        ' row below copies index 1 in the same way.
                        EventParameter(0) = SourceJctm.EventParameter(0)
                        EventOperator(0) = SourceJctm.EventOperator(0)
                        EventValue(0) = SourceJctm.EventValue(0)
                        EventValueUnits(0) = SourceJctm.EventValueUnits(0)
                        EventFirstLocation(0) = SourceJctm.EventFirstLocation(0)
                        EventFirstObject(0) = SourceJctm.EventFirstObject(0)
                        EventSecondLocation(0) = SourceJctm.EventSecondLocation(0)
                        EventSecondObject(0) = SourceJctm.EventSecondObject(0)
                    Case jctctrlvlvlistItems.jctctrlvlvlistSecondEvent
                        EventParameter(1) = SourceJctm.EventParameter(1)
                        EventOperator(1) = SourceJctm.EventOperator(1)
                        EventValue(1) = SourceJctm.EventValue(1)
                        EventValueUnits(1) = SourceJctm.EventValueUnits(1)
                        EventFirstLocation(1) = SourceJctm.EventFirstLocation(1)
                        EventFirstObject(1) = SourceJctm.EventFirstObject(1)
                        EventSecondLocation(1) = SourceJctm.EventSecondLocation(1)
                        EventSecondObject(1) = SourceJctm.EventSecondObject(1)
                End Select

            End If

        Next x
        ' Releases this method's reference to the source control valve data before the result is
        ' returned.
        SourceJctm = Nothing
        Return CVSettingChanged

    End Function
    ''' <summary>
    ''' Looks up ConstraintName by a linear scan from 1 to mvarNumConstraints and stops at the first
    ''' match. Comparison ignores case under Option Compare Text. On a match it returns True and
    ''' writes the 1-based position into ConstraintIndex. With no match, or with zero constraints,
    ''' it returns False and leaves ConstraintIndex as the caller passed it, so callers should read
    ''' the index only after a True result.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        If EXE_Mode Then On Error Resume Next
        Dim i As Integer
        FindConstraint = False
        For i = 1 To mvarNumConstraints
            If mvarConstraintName(i) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = i
                Exit For
            End If
        Next i
    End Function

End Class
