' Copies chosen groups of valve settings from a source junction's valve onto this valve. A grid
' drives the copy: each row's row data names one group, and a checked box in column 1 selects it.
' Every row is visited in grid order, so when two checked rows set the same field, the later row
' wins. The load flag stays raised while fields are assigned, then drops briefly at the end so
' base area and loss factor are recomputed, and is then restored. Text comparison makes string
' tests here case-insensitive, such as the raw data file names and the "Percent" units check.
Option Compare Text
#Region "Imports"

Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports PSIMErrors

#End Region

Partial Friend Class CJctValve

#Region "Variables"

#End Region

    ''' <summary>
    ''' Returns True only after at least one transient data row was skipped for a loss model
    ''' mismatch and warnings were logged. Otherwise it returns False. SourceJct supplies the valve
    ''' to copy from, and GEGrid holds one row per copyable group.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1FlexGridClassic) As Boolean
        ' In EXE mode each failing statement is skipped and the copy carries on with the next
        ' field. In other modes a runtime error leaves the function, and the cleanup at the end
        ' does not run.
        If EXE_Mode Then On Error Resume Next
        Dim ConstraintIndex As Integer
        Dim OldLoadFlag As Boolean
        Dim OrigModelText As String
        ' The caller's load flag is saved here, held True while the setters run, and put back as
        ' the last step.
        OldLoadFlag = LoadFlag
        LoadFlag = True
        Dim Index As Integer
        Dim NewModelText As String
        Dim NumCons As Integer
        Dim RefResult As Integer
        Dim Row As Integer
        Dim ConstraintName As String
        ' Shortcut to the source's valve object, used by most branches and released after the
        ' loop.
        Dim SrcValve As CJctValve = SourceJct.JValve
        Dim ParentJct As CJctCommon

        ' Every grid row is visited, including row 0, and only rows whose column 1 cell is checked
        ' do anything.
        For Row = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(CellPropertySettings.flexcpChecked, Row, 1) = CellCheckedSettings.flexChecked Then
                ' Rows whose row data matches no case below are ignored.
                Select Case GEGrid.RowData(Row)
                    ' Any of these seven rows copies the same whole loss-model block. Checking
                    ' several of them repeats one identical copy.
                    Case jctvalvelistItems.jctvalvelistLossType, jctvalvelistItems.jctvalvelistLossValue, jctvalvelistItems.jctvalvelistLossConstants, jctvalvelistItems.jctvalvelistRefDensity, jctvalvelistItems.jctvalvelistLossValue2, jctvalvelistItems.jctvalvelistLossValue3, jctvalvelistItems.jctvalvelistDarby3KLossType
                        LossType = SrcValve.LossType
                        PressureType = SrcValve.PressureType
                        FlowType = SrcValve.FlowType
                        PressureUnits = SrcValve.PressureUnits
                        FlowUnits = SrcValve.FlowUnits
                        MaxGraphX = SrcValve.MaxGraphX
                        CvKvFromTable = SrcValve.CvKvFromTable
                        PctOpen = SrcValve.PctOpen
                        ValveSource = SrcValve.ValveSource
                        AddLossID = SrcValve.AddLossID
                        AddLossIndex = SrcValve.AddLossIndex
                        CurveFitType = SrcValve.CurveFitType
                        NumCurveFitConsts = SrcValve.NumCurveFitConsts
                        ' NumCurveFitConsts was just taken from the source, so exactly the
                        ' source's constant count is copied. Slots past that count keep their old
                        ' values.
                        For Index = 0 To NumCurveFitConsts - 1
                            mvarCurveFitConstant(Index) = SrcValve.CurveFitConstant(Index)
                        Next Index
                        Darby3KLossType = SrcValve.Darby3KLossType
                        EquivLengthLossType = SrcValve.EquivLengthLossType
                        LossValueUser = SrcValve.LossValueUser
                        LossValueUser2 = SrcValve.LossValueUser2
                        LossValueUser3 = SrcValve.LossValueUser3
                        ' Reference density settings are kept only for loss type 3, which this
                        ' method labels "Resistance Curve". Any other type resets them to no
                        ' correction with units "None", and the user density value is left
                        ' untouched.
                        Select Case LossType
                            Case 3
                                RefDensityType = SrcValve.RefDensityType
                                RefDensityUserValue = SrcValve.RefDensityUserValue
                                RefDensityUserUnits = SrcValve.RefDensityUserUnits
                            Case Else
                                RefDensityType = refdensityEnum.NoCorrection
                                RefDensityUserUnits = "None"
                        End Select
                        ' The raw data file reference follows the source. If the parent junction's
                        ' file differs, it unregisters its old file for its number and the current
                        ' scenario, then registers the new one. For example, parent "A" and source
                        ' "B" means A is removed and B is added; if adding returns 0, the name
                        ' becomes "None".
                        ParentJct = JctObj(ParentJctIndex)
                        If ParentJct.RawDataFileName <> SourceJct.RawDataFileName Then
                            If Not EmptyString(ParentJct.RawDataFileName) Then
                                COMPDATA.RawDataManager.RemoveRawDataReference(ParentJct.RawDataFileName, ParentJct.Number, COMPDATA.ScenarioMgr.CurrentNumber)
                            End If
                            ParentJct.RawDataFileName = SourceJct.RawDataFileName
                            If Not EmptyString(ParentJct.RawDataFileName) Then
                                RefResult = COMPDATA.RawDataManager.AddRawDataReference(ParentJct.RawDataFileName, ParentJct.Number, COMPDATA.ScenarioMgr.CurrentNumber, 1)
                                If RefResult = 0 Then
                                    ParentJct.RawDataFileName = "None"
                                End If
                            End If
                        End If
                        ParentJct = Nothing
                    Case jctvalvelistItems.jctvalvelistOpenPct
                        ' Existing open-percent data is cleared first, so the source's set
                        ' replaces it rather than merging with it.
                        ClearAllOpenPctData(False)
                        mvarOpenPctInfo.CopyMeFrom(SrcValve.OpenPctInfo)
                    Case jctvalvelistItems.jctvalvelistBaseArea
                        ' These base area fields feed the CalcBaseArea call after the loop.
                        BaseAreaType = SrcValve.BaseAreaType
                        BaseAreaValue = SrcValve.BaseAreaValue
                        BaseAreaUnits = SrcValve.BaseAreaUnits
                    Case jctvalvelistItems.jctvalvelistExitPressure
                        ' The exit pressure and exit temperature rows both set ExitType from the
                        ' same source, so checking both gives the same result. Unit strings are
                        ' trimmed of surrounding spaces.
                        ExitType = SourceJct.JValve.ExitType
                        BackPressureType = SourceJct.JValve.BackPressureType
                        BackPressure = SourceJct.JValve.BackPressure
                        BackPressureUnits = Trim(SourceJct.JValve.BackPressureUnits)
                    Case jctvalvelistItems.jctvalvelistExitTemperature
                        ExitType = SourceJct.JValve.ExitType
                        BackTemperature = SourceJct.JValve.BackTemperature
                        BackTemperatureUnits = Trim(SourceJct.JValve.BackTemperatureUnits)
                    Case jctvalvelistItems.jctvalvelistCdA
                        RestrictedArea = SourceJct.JValve.RestrictedArea
                        RestrictedAreaUnits = Trim(SourceJct.JValve.RestrictedAreaUnits)
                    Case jctvalvelistItems.jctvalvelistLossMultipliers
                        ' Multipliers are cleared, then replaced, then the diameter unit factor is
                        ' refreshed to match the new set.
                        ClearAllLossMultipliers(False)
                        mvarLossMultipliers.CopyMeFrom(SrcValve.LossMultipliers)
                        SetLossMultDiamUnitFactor()
                    Case jctvalvelistItems.jctvalvelistOptFlag
                        OptimizeFlag = SrcValve.OptimizeFlag
                    Case jctvalvelistItems.jctvalvelistOptConstraint
                        ' The constraints combo text picks a mode. 0 replaces all constraints with
                        ' the source's, 2 adds only names not already present, and 4 removes the
                        ' names the source has. Any other value only writes a log entry. Source
                        ' constraint names are indexed from 1.
                        If CommonStrings.GetGEJctGridComboListEnum(geJctConstraintsComboText) = 0 Then
                            ClearConstraints()
                            NumCons = SrcValve.NumConstraints
                            For Index = 1 To NumCons
                                ConstraintName = SrcValve.ConstraintName(Index)
                                AddConstraint(ConstraintName)
                            Next Index
                        ElseIf CommonStrings.GetGEJctGridComboListEnum(geJctConstraintsComboText) = 2 Then
                            NumCons = SrcValve.NumConstraints
                            For Index = 1 To NumCons
                                ConstraintName = SrcValve.ConstraintName(Index)
                                ' Only the found or not-found result matters here; the 0 index
                                ' argument is not used afterwards.
                                If Not FindConstraint(ConstraintName, 0) Then
                                    AddConstraint(ConstraintName)
                                End If
                            Next Index
                        ElseIf CommonStrings.GetGEJctGridComboListEnum(geJctConstraintsComboText) = 4 Then
                            ' The loop's upper bound is read once, when the loop starts.
                            For Index = 1 To SrcValve.NumConstraints
                                ConstraintName = SrcValve.ConstraintName(Index)
                                If FindConstraint(ConstraintName, ConstraintIndex) Then
                                    RemoveConstraint(ConstraintName, ConstraintIndex)
                                End If
                            Next Index
                        Else
                            CommonFiles.WriteLog()
                        End If
                    Case jctvalvelistItems.jctvalvelistValveSource
                        ValveSource = SrcValve.ValveSource
                        ' A handbook source carries its loss ID and index across and forces loss
                        ' type 1 ("K Constant"). Any other source zeroes both IDs, even if the
                        ' loss-model row set them earlier.
                        If ValveSource = valveSourceEnum.valveSourceHandbook Then
                            AddLossID = SrcValve.AddLossID
                            AddLossIndex = SrcValve.AddLossIndex
                            LossType = 1
                        Else
                            AddLossID = 0
                            AddLossIndex = 0
                        End If
                    Case jctvalvelistItems.jctvalvelistFirstTransientData
                        ' Transient set 0 is copied only when the loss types already match, or
                        ' when the source curve's first Y units are "Percent". Otherwise warnings
                        ' are logged instead. For example, if this valve is type 0 and the source
                        ' is type 1 with Y units "Cv", nothing is copied.
                        If Not (LossType = SrcValve.LossType) And Not (SrcValve(0).YUnits(1) = "Percent") Then
                            ' Loss types other than 0, 7, 1, 2 and 3 leave the text unset, so the
                            ' warning shows empty parentheses.
                            If LossType = 0 Then
                                OrigModelText = "Cv Constant"
                            ElseIf LossType = 7 Then
                                OrigModelText = "Kv Constant"
                            ElseIf LossType = 1 Then
                                OrigModelText = "K Constant"
                            ElseIf LossType = 2 Then
                                OrigModelText = "K Variable"
                            ElseIf LossType = 3 Then
                                OrigModelText = "Resistance Curve"
                            End If
                            If SrcValve.LossType = 0 Then
                                NewModelText = "Cv Constant"
                            ElseIf SrcValve.LossType = 7 Then
                                NewModelText = "Kv Constant"
                            ElseIf SrcValve.LossType = 1 Then
                                NewModelText = "K Constant"
                            ElseIf SrcValve.LossType = 2 Then
                                NewModelText = "K Variable"
                            ElseIf SrcValve.LossType = 3 Then
                                NewModelText = "Resistance Curve"
                            End If
                            ' Three warning lines go to the parent junction's error list, and
                            ' setting the result to True tells the caller they were added.
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New Valve transient Loss Model (" & NewModelText & ") does not match original Valve Loss Model (" & OrigModelText & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient Loss Model for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Loss Model.")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ' The existing set 0 is cleared before the copy, so no old points
                            ' survive. PctDependentValues follows the copied data.
                            ClearAllTransientData(0, False)
                            Me(0).CopyMeFrom(SrcValve(0))
                            PctDependentValues = SrcValve.PctDependentValues
                        End If
                    Case jctvalvelistItems.jctvalvelistSecondTransientData
                        ' Same mismatch rule as set 0, applied to transient set 1 and checking the
                        ' source's set 1 units.
                        If Not (LossType = SrcValve.LossType) And Not (SrcValve(1).YUnits(1) = "Percent") Then
                            If LossType = 0 Then
                                OrigModelText = "Cv Constant"
                            ElseIf LossType = 7 Then
                                OrigModelText = "Kv Constant"
                            ElseIf LossType = 1 Then
                                OrigModelText = "K Constant"
                            ElseIf LossType = 2 Then
                                OrigModelText = "K Variable"
                            ElseIf LossType = 3 Then
                                OrigModelText = "Resistance Curve"
                            End If
                            If SrcValve.LossType = 0 Then
                                NewModelText = "Cv Constant"
                            ElseIf SrcValve.LossType = 7 Then
                                NewModelText = "Kv Constant"
                            ElseIf SrcValve.LossType = 1 Then
                                NewModelText = "K Constant"
                            ElseIf SrcValve.LossType = 2 Then
                                NewModelText = "K Variable"
                            ElseIf SrcValve.LossType = 3 Then
                                NewModelText = "Resistance Curve"
                            End If
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New Valve transient Loss Model (" & NewModelText & ") does not match original Valve Loss Model (" & OrigModelText & ").")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient Loss Model for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Valve Loss Model")
                            JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Loss Model.")
                            CopyJctTypeDataFromGrid = True
                        Else
                            ' The existing set 1 is cleared and then replaced, in the same way as
                            ' set 0.
                            ClearAllTransientData(1, False)
                            Me(1).CopyMeFrom(SrcValve(1))
                            PctDependentValues = SrcValve.PctDependentValues
                        End If
                    Case jctvalvelistItems.jctvalvelistTransientSpecialCondition
                        TransientSpecialCondition = SrcValve.TransientSpecialCondition
                    Case jctvalvelistItems.jctvalvelistRepeatTransient
                        ' Both repeat flags are copied together from one row, one for each
                        ' transient set.
                        RepeatTransient(0) = SrcValve.RepeatTransient(0)
                        RepeatTransient(1) = SrcValve.RepeatTransient(1)
                    Case jctvalvelistItems.jctvalvelistAbsoluteTime
                        AbsoluteTime = SrcValve.AbsoluteTime
                    Case jctvalvelistItems.jctvalvelistFirstEvent
                        ' The first event's eight fields are copied as one group at index 0; the
                        ' second event uses index 1.
                        EventParameter(0) = SrcValve.EventParameter(0)
                        EventOperator(0) = SrcValve.EventOperator(0)
                        EventValue(0) = SrcValve.EventValue(0)
                        EventValueUnits(0) = SrcValve.EventValueUnits(0)
                        EventFirstLocation(0) = SrcValve.EventFirstLocation(0)
                        EventFirstObject(0) = SrcValve.EventFirstObject(0)
                        EventSecondLocation(0) = SrcValve.EventSecondLocation(0)
                        EventSecondObject(0) = SrcValve.EventSecondObject(0)
                    Case jctvalvelistItems.jctvalvelistSecondEvent
                        EventParameter(1) = SrcValve.EventParameter(1)
                        EventOperator(1) = SrcValve.EventOperator(1)
                        EventValue(1) = SrcValve.EventValue(1)
                        EventValueUnits(1) = SrcValve.EventValueUnits(1)
                        EventFirstLocation(1) = SrcValve.EventFirstLocation(1)
                        EventFirstObject(1) = SrcValve.EventFirstObject(1)
                        EventSecondLocation(1) = SrcValve.EventSecondLocation(1)
                        EventSecondObject(1) = SrcValve.EventSecondObject(1)
                    Case jctvalvelistItems.jctvalvelistGrove
                        ' Copied as a single flag with no dependent fields.
                        GroveFlexflowUsed = SrcValve.GroveFlexflowUsed
                End Select
            End If
        Next Row

        SrcValve = Nothing
        ' With loading switched off, the base area and loss factor are recomputed from whatever
        ' was copied. This runs once after all rows, even when no row was checked, and then the
        ' caller's flag is restored.
        LoadFlag = False
        CalcBaseArea()
        UpdateLossFactor(diaChangeEnum.diaInput)
        LoadFlag = OldLoadFlag
    End Function

End Class
