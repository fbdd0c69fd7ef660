' Fills the editing grid for a spray junction and moves spray parameters between user fields and
' solver fields. It also keeps a 1-based list of constraint names. FillJctTypeGrid first rewrites
' the elevation rows already in the grid, then appends the Loss Model, Pipe Losses, optional
' Transient Data and Optional sections, with the parent junction supplying the common rows.
' TransferSolverValuesToUser saves each user value before overwriting it, so a call with ResetFlag
' set restores the right value only after a call without it for the same parameter. Option Compare
' Text makes every string comparison here case-insensitive, including label matching and
' constraint lookup.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class CJctSpray


    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Object

        ' Only in EXE_Mode, a failing statement is skipped and filling carries on, so the grid can
        ' end up holding only some of the rows.
        If (EXE_Mode) Then On Error Resume Next

        ' The list separator is chosen so it never equals the decimal symbol. It uses the comma
        ' type's character unless the decimal symbol already matches it, and then the colon
        ' type's, so joined constants stay unambiguous.
        Dim tmpString As String = DecimalSymbol
        Dim rowIndex As Integer
        Dim tmpBoolean As Boolean
        Dim sepTypeChar As String
        Dim ElevationStr As String
        Dim PreviousEntries As String
        If tmpString <> GetSepTypeCharacter(GlobalMod.sepTypeEnum.SepTypeComma) Then
            sepTypeChar = GetSepTypeCharacter(GlobalMod.sepTypeEnum.SepTypeComma)
        Else
            sepTypeChar = GetSepTypeCharacter(GlobalMod.sepTypeEnum.septypeColon)
        End If
        ' This placeholder is shown wherever a value has no units set or no constants exist yet.
        PreviousEntries = "Unspecified"

        'Remove inlet elevation entry
        With GEGrid
            ' Inlet Elevation is relabelled as plain Elevation, and Outlet Elevation is dropped
            ' because a spray has no outlet. Rows are visited from last to first.
            For rowIndex = .Rows - 1 To 0 Step -1
                'Retain any other entries found under the Elevation category
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, rowIndex, 3) = "Inlet Elevation" Then
                    .TextMatrix(rowIndex, 3) = "Elevation"
                ElseIf .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, rowIndex, 3) = "Outlet Elevation" Then
                    ' Removing a row moves the later rows up, but walking downward means those
                    ' rows have already been checked, so no row is skipped.
                    .RemoveItem(rowIndex)
                End If
            Next rowIndex
        End With


        tmpBoolean = AddGEGridSection(GEGrid, "Loss Model", 0, 0)
        If LossType = SprayLossModelEnum.sprayConstantLoss Then
            ' The same LossValue field is shown as a discharge coefficient here and as a sprinkler
            ' K factor in the next branch, depending on LossType.
            tmpBoolean = AddGEGridRow(GEGrid, "Constant Loss Type", "Cd = " & ToSTR(LossValue), 0, 103, "")
        ElseIf LossType = SprayLossModelEnum.sprayKSpecified Then
            tmpBoolean = AddGEGridRow(GEGrid, "Constant Loss Type", "K Sprinkler = " & ToSTR(LossValue) & " (" & FlowUnits & " per square root " & PressureUnits & ")", 0, 111, "")
        ElseIf LossType = SprayLossModelEnum.sprayVariableLoss Then
            ' Before filling the spray grid with the variable loss data, make necessary changes
            '  concerning the junction code defaults in other junction types
            ElevationStr = JUNCTION.GEGridCommonString(3, PressureType, FlowType, PressureUnits, FlowUnits, False)
            tmpBoolean = AddGEGridRow(GEGrid, "Variable Loss Type", ElevationStr, 0, 103, "")

            ' Curve fit types 1 and -2 list the constants and type 2 shows an interpolation label.
            ' Any other type adds no row here.
            If CurveFitType = 1 Or CurveFitType = -2 Then
                If NumCurveFitConsts = 0 Then
                    tmpBoolean = AddGEGridRow(GEGrid, "Constants", PreviousEntries, 0, 106, "")
                Else
                    ' The loop starts at 1 because element 0 seeds the string. With constants a, b
                    ' and c the result is a, separator, b, separator, c. With one constant the
                    ' loop does not run.
                    ElevationStr = ToSTR(CurveFitConstant(0))
                    For rowIndex = 1 To NumCurveFitConsts - 1 Step 1
                        ElevationStr = ElevationStr & sepTypeChar & ToSTR(CurveFitConstant(rowIndex))
                    Next rowIndex
                    tmpBoolean = AddGEGridRow(GEGrid, "Constants", ElevationStr, 0, 106, "")
                End If
            ElseIf CurveFitType = 2 Then
                tmpBoolean = AddGEGridRow(GEGrid, "Values", "X-Y Interpolated", 0, 106, "")
            End If

            'Fill in reference density type
            Select Case RefDensityType
                ' Reference density values not matched here add no row.
                Case GlobalMod.refdensityEnum.NoCorrection
                    tmpBoolean = AddGEGridRow(GEGrid, "Reference Density", "No Correction", 0, 127, "")
                Case GlobalMod.refdensityEnum.WaterAtSTP
                    tmpBoolean = AddGEGridRow(GEGrid, "Reference Density", "Water @STP", 0, 127, "")
                Case GlobalMod.refdensityEnum.UserSpecified
                    tmpBoolean = AddGEGridRow(GEGrid, "Reference Density", "User Specified (" & RefDensityUserValue.ToString & " " & RefDensityUserUnits & ")", 0, 127, "")
            End Select

        End If
        ' Exit pressure shows value and units only when units are set. Otherwise it shows the
        ' placeholder.
        If UnitsExist(ExitPressureUnits) Then
            tmpBoolean = AddGEGridRow(GEGrid, "Exit Pressure/HGL", ToSTR(ExitPressure) & " " & ExitPressureUnits, 0, 107, "")
        Else
            tmpBoolean = AddGEGridRow(GEGrid, "Exit Pressure/HGL", PreviousEntries, 0, 107, "")
        End If

        ' With no units and no heat transfer modeled, the Exit Temperature row is left out
        ' entirely.
        If UnitsExist(ExitTemperatureUnits) Then
            tmpBoolean = AddGEGridRow(GEGrid, "Exit Temperature", ToSTR(ExitTemperature) & " " & ExitTemperatureUnits, 0, 108, "")
        ElseIf OUTPUT.IsHeatTransferModeled() Then
            tmpBoolean = AddGEGridRow(GEGrid, "Exit Temperature", PreviousEntries, 0, 108, "")
        End If
        ' SprayType 0 shows one flow area. SprayType 1 with a K-specified loss reuses SpargerHoles
        ' as the sprinkler count. Other SprayType 1 cases show area per hole plus the hole count.
        ' Other SprayType values add no rows.
        If SprayType = 0 Then
            If UnitsExist(FlowAreaUnits) Then
                tmpBoolean = AddGEGridRow(GEGrid, "Flow Area", ToSTR(FlowArea) & " " & FlowAreaUnits, 0, 109, "")
            Else
                'Old Version of Spray As the constant flow area is already
                '  included in the Cd or K value, return a blank entry if the
                '  variable loss is selected

                If LossType <> SprayLossModelEnum.sprayVariableLoss Then
                    tmpBoolean = AddGEGridRow(GEGrid, "Flow Area", PreviousEntries, 0, 109, "")
                End If
            End If
        ElseIf (SprayType = 1 And LossType = SprayLossModelEnum.sprayKSpecified) Then
            tmpBoolean = AddGEGridRow(GEGrid, "Number of Sprinklers", ToSTR(SpargerHoles), 0, 111, "")
        ElseIf SprayType = 1 Then
            If UnitsExist(FlowAreaUnits) Then
                tmpBoolean = AddGEGridRow(GEGrid, "Flow Area Per Hole", ToSTR(FlowArea) & " " & FlowAreaUnits, 0, 109, "")
            Else
                tmpBoolean = AddGEGridRow(GEGrid, "Flow Area", PreviousEntries, 0, 109, "")
            End If

            tmpBoolean = AddGEGridRow(GEGrid, "Number of Sparger Holes", ToSTR(SpargerHoles), 0, 109, "")
        End If

        'Fill in pipe losses section
        tmpBoolean = AddGEGridSection(GEGrid, "Pipe Losses", 0, 0)

        tmpBoolean = AddGEGridRow(GEGrid, "K Factor Data", "Apply New K Factor Data", 0, 110, "")

        tmpBoolean = AddGEGridRow(GEGrid, "Pipe Elevation Deltas", "Apply New Pipe Elevation Deltas", 0, 114, "")

        ' The transient section is added only when transient features are shown.
        If ShowTransientFeatures() Then
            tmpBoolean = AddGEGridSection(GEGrid, "Transient Data", 0, 0)

            ' A negative stored event parameter means no event is set. Otherwise the text is read
            ' through the EventParameter property.
            If mvarEventParameter(0) < 0 Then
                tmpBoolean = AddGEGridRow(GEGrid, "First Event", "Undefined", 0, 124, "")
            Else
                tmpBoolean = AddGEGridRow(GEGrid, "First Event", JUNCTION.GetEventText(EventParameter(0), False), 0, 124, "")
            End If

            If mvarEventParameter(1) < 0 Then
                tmpBoolean = AddGEGridRow(GEGrid, "Second Event", "Undefined", 0, 125, "")
            Else
                tmpBoolean = AddGEGridRow(GEGrid, "Second Event", JUNCTION.GetEventText(EventParameter(1), False), 0, 125, "")
            End If

            Select Case AbsoluteTime
                Case 0
                    tmpBoolean = AddGEGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 123, "")
                Case 1
                    tmpBoolean = AddGEGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 123, "")
                Case 2
                    tmpBoolean = AddGEGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 123, "")
                Case 3
                    tmpBoolean = AddGEGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 123, "")
            End Select

            ' Element 1 of YDataVaries decides whether transient data is reported as present.
            If mvarTransientData(0).YDataVaries(1) Then
                tmpBoolean = AddGEGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 118, "")
            Else
                tmpBoolean = AddGEGridRow(GEGrid, "First Transient Data", "None", 0, 118, "")
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                tmpBoolean = AddGEGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 119, "")
            Else
                tmpBoolean = AddGEGridRow(GEGrid, "Second Transient Data", "None", 0, 119, "")
            End If
            ' One Yes row covers both transients: it appears if either one repeats.
            If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                tmpBoolean = AddGEGridRow(GEGrid, "Repeat Transient", "Yes", 0, 122, "")
            Else
                tmpBoolean = AddGEGridRow(GEGrid, "Repeat Transient", "No", 0, 122, "")
            End If

            Select Case TransientSpecialCondition
                Case TRANSPECIALConditionTypeEnum.speccondNone
                    tmpBoolean = AddGEGridRow(GEGrid, "Transient Special Condition", "None", 0, 121, "")
                Case TRANSPECIALConditionTypeEnum.speccondIgnoreXTS
                    tmpBoolean = AddGEGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 121, "")
            End Select

        End If

        'Add the extra fields to the bottom of the junction grid.

        tmpBoolean = AddGEGridSection(GEGrid, "Optional", 0, 0)
        ' The parent adds its common rows inside the Optional section, ahead of the Special
        ' Condition row.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        Select Case Parent.SpecialCondition
            Case JUNCTION.SPECIALConditionTypeEnum.SpecCondNone
                tmpBoolean = AddGEGridRow(GEGrid, "Special Condition", "None", 0, 101, "")
            Case JUNCTION.SPECIALConditionTypeEnum.SpecCondClosed
                tmpBoolean = AddGEGridRow(GEGrid, "Special Condition", "Closed", 0, 101, "")
        End Select

    End Function
    ''' <summary>
    ''' Searches slots 1 to mvarNumConstraints and returns the first match, ignoring case.
    ''' ConstraintIndex is set only on a match, so it keeps the caller's value when nothing is found
    ''' or the list is empty.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean

        If (EXE_Mode) Then On Error Resume Next

        Dim ConstraintCounter As Integer
        'First assume it has not been found
        FindConstraint = False
        For ConstraintCounter = 1 To mvarNumConstraints Step 1
            If mvarConstraintName(ConstraintCounter) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = ConstraintCounter
                Exit Function
            End If
        Next ConstraintCounter
    End Function
    ''' <summary>
    ''' Shifts later names down over the given slot, then shrinks the array by one and returns True.
    ''' For example, with A, B, C in slots 1 to 3, removing index 2 copies C into slot 2, clears
    ''' slot 3, sets the count to 2 and redims to 0..2. When the index is the last slot, nothing is
    ''' shifted and the ReDim drops it.
    ''' </summary>
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        If (EXE_Mode) Then On Error Resume Next

        Dim cp As Integer
        If ConstraintIndex < mvarNumConstraints Then
            For cp = ConstraintIndex To mvarNumConstraints - 1 Step 1
                mvarConstraintName(cp) = mvarConstraintName(cp + 1)
            Next cp
        End If
        mvarConstraintName(cp) = ""
        mvarNumConstraints = mvarNumConstraints - 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        RemoveConstraint = True
    End Function
    ''' <summary>
    ''' Acts only for the All or GSC value types. The flow area goes to the solver multiplied by
    ''' LossValue, so an area of 0.5 with LossValue 0.8 gives 0.4. The loss goes straight to
    ''' KFireSolver. Sparger holes and sprinkler count change nothing here. Elevation is set on the
    ''' parent junction.
    ''' </summary>
    Public Sub TransferXTSAndGSCValuesToSolver(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ValueToSet As Single = 0)
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or _
                solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case JUNCTION.SprayGSCParamEnum.SprayGSCFlowArea
                    CdASolver = ValueToSet * LossValue
                Case JUNCTION.SprayGSCParamEnum.SprayGSCLoss
                    KFireSolver = ValueToSet
                Case JUNCTION.SprayGSCParamEnum.SprayGSCSpargerHoles, _
                        JUNCTION.SprayGSCParamEnum.SprayGSCNumSprinklers
                Case JUNCTION.SprayGSCParamEnum.SprayGSCElevation
                    JctObj(ParentJctIndex).SetElevation(ValueToSet)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Each branch stores the current user value before loading the solver result, and a reset
    ''' copies the stored value back. A reset without an earlier non-reset call restores whatever
    ''' was last stored.
    ''' </summary>
    Public Sub TransferSolverValuesToUser(ByRef solverValueType As solverValueTypeEnum, Optional ByRef GSCParameter As Integer = 0, Optional ByRef ResetFlag As Boolean = False)
        If solverValueType = solverValueTypeEnum.solverValueTypeAll Or _
                solverValueType = solverValueTypeEnum.solverValueTypeGSC Then
            Select Case GSCParameter
                Case JUNCTION.SprayGSCParamEnum.SprayGSCFlowArea
                    If Not ResetFlag Then
                        mvarStoredFlowArea = FlowArea
                        FlowArea = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        FlowArea = mvarStoredFlowArea
                    End If
                Case JUNCTION.SprayGSCParamEnum.SprayGSCLoss
                    If Not ResetFlag Then
                        mvarStoredLossValueUser = LossValue
                        LossValue = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        LossValue = mvarStoredLossValueUser
                    End If
                Case JUNCTION.SprayGSCParamEnum.SprayGSCSpargerHoles, _
                        JUNCTION.SprayGSCParamEnum.SprayGSCNumSprinklers
                    If Not ResetFlag Then
                        mvarStoredSpargerHoles = SpargerHoles
                        ' CInt rounds to the nearest integer with ties to even, so 2.5 becomes 2.
                        ' The check below then raises any result under 1, such as 0.4 rounding to
                        ' 0, to 1.
                        SpargerHoles = CInt(Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0))
                    Else
                        SpargerHoles = CInt(mvarStoredSpargerHoles)
                    End If
                    'Change if value is less than 1
                    If SpargerHoles < 1 Then
                        SpargerHoles = 1
                    End If
                Case JUNCTION.SprayGSCParamEnum.SprayGSCElevation
                    If Not ResetFlag Then
                        mvarStoredElevation = JctObj(ParentJctIndex).Elevation
                        ' Elevation is saved from and written to the parent junction object, not
                        ' to a field of this class.
                        JctObj(ParentJctIndex).Elevation = Me.GetSolverValueInUserUnits(solverValueTypeEnum.solverValueTypeGSC, GSCParameter, "", 0)
                    Else
                        JctObj(ParentJctIndex).Elevation = mvarStoredElevation
                    End If
            End Select
        End If
    End Sub
End Class
