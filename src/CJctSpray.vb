' Copies a spray junction's settings from another junction, one grid category at a time, and holds
' the loss-model, pressure, transient, event and constraint data for that junction. The
' constructor fixes the pipe limit at two. CopyJctTypeDataFromGrid walks the rows of a property
' grid, and for each row whose check box is ticked it copies the matching group of values from
' SourceJct.JSpray into this object. The copy also updates the parent junction found through
' JctObj(ParentJctIndex), whose raw data file reference and error list are changed here. Option
' Compare Text makes every string comparison in the file case-insensitive, including the unit and
' file name checks.
Option Compare Text

Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CJctSpray
    '22. Variables private to the class
    Private mvarK_In() As Single
    ''' <summary>
    ''' Indexed 1 to NumJctTypePipes by the K-factor copy, like mvarK_In, so the array needs at
    ''' least NumJctTypePipes + 1 slots.
    ''' </summary>
    Private mvarK_Out() As Single
    ''' <summary>
    ''' Per-pipe elevation changes, also indexed from 1 to NumJctTypePipes; one unit string,
    ''' ElevationDeltaUnits, covers all of them.
    ''' </summary>
    Private mvarElevationDelta() As Single
    Public SprayType As Integer
    Private mvarLossType As Integer
    Public PressureType As Integer
    Public PressureUnits As String
    Public FlowType As Integer
    Public FlowUnits As String
    Public MaxGraphX As Single
    Public CurveFitType As Integer
    Public NumCurveFitConsts As Integer
    ''' <summary>
    ''' Zero-based: the copy fills slots 0 to NumCurveFitConsts - 1, so the array must hold at least
    ''' NumCurveFitConsts entries.
    ''' </summary>
    Private mvarCurveFitConstant() As Single
    Public FlowArea As Single
    Public FlowAreaUnits As String
    Public SpargerHoles As Integer
    Public LossValue As Single
    Public ExitPressureType As Integer
    Public ExitPressure As Single
    Public ExitPressureUnits As String
    Public ExitTemperature As Single
    Public ExitTemperatureUnits As String
    Public ElevationDeltaUnits As String


    ' added for Refactoring - this is a list of variables that need properties
    Public PctDependentValues As Integer
    Private mvarTransientSpecialCondition As Integer
    Public AbsoluteTime As Integer

    Private mvarOptimizeFlag As Integer 'c1 Variant, witch as integer
    Private mvarNumConstraints As Integer
    Private mvarConstraintName() As String

    '29. Public variables
    Public JctCostDBDesc As String   'The string name for the selected cost db item
    '30. Add RefDensity properties
    Public RefDensityType As refdensityEnum
    Public RefDensityUserValue As Single
    Public RefDensityUserUnits As String

    Private mvarRestrictedArea As Single
    Private mvarRestrictedAreaUnits As String
    Private mvarNumMDParameters As Integer
    Private mvarMDParameters() As Integer
    Private mvarMDStore As CDynArray
    Public RSpray As Single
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
    Public ParentJctIndex As Integer
    Public NumJctTypePipes As Integer
    ''' <summary>
    ''' Assigned 2 in the constructor after Class_Initialize_Renamed runs, so it ends as 2 whatever
    ''' that routine sets.
    ''' </summary>
    Private mvarMaxNumPipes As Integer

    Public NumJctTypePopUpLines As Integer
    Private ListItemData() As Integer

    Public TransientExists As Boolean   ' Thsi geometry should be used (single end down)
    Public ExitPressureSolver As Single ' Exit Pressure Solver Value -- solver only sets one value, not a vector
    Public SteadyCdA As Double          ' Steady CdA value
    Public ExitFlowrate As Double
    Public LastCdA As Double
    Public StartIndex As Integer
    Public CdASolver As Single          ' For Solver only - stores a single value forthe current time.
    Public SpargerHolesSolver As Single
    Public SteadyKFire As Double        ' Steady K-Fire Factor value
    Public KFireFactor As Single        ' K-Fire factor input value (tatl KFire values DO NOT include KFire factor)
    Public KFireSolver As Single        ' For Solver only - stores a single K-Fire value forthe current time.

    ' Store Large Looped Network loss values if necessary
    Private mvarStoredLossValueUser As Single  'Stores the CdA or K-Fire value entered by the user
    Private mvarStoredFlowArea As Single
    Private mvarStoredElevation As Single
    Private mvarStoredSpargerHoles As Single

    Private mvarNumPropDefs As Integer
    Private mvarPropDefString() As String  ' Property, Value, Units, DataType, ListID
    Private mvarPropDefStatus() As Integer  'Hidden, Error, Analysis, etc.

    ''' <summary>
    ''' Runs the shared initialization first and only then sets the pipe limit, so the limit of two
    ''' always wins.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
        mvarMaxNumPipes = 2     ' Sprays accomodate two pipes
    End Sub

#Region "Private, Friend, Default Methods"

    ''' <summary>
    ''' Returns True only when a transient data set is refused because its units differ from the
    ''' flow area units. Otherwise the result stays at the default False, so False does not prove
    ''' that every checked row was copied. Rows are handled in grid order, and a later row can see
    ''' values that an earlier row in the same pass just copied.
    ''' </summary>
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        ' With On Error Resume Next active, a statement that fails is skipped and the loop goes on
        ' to the next step, so a partial copy can happen without any error being reported.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ReturnCode As Integer   'Used for checking method return values
        Dim DeleteIndex As Integer  ' index of value to delete - needed for addff/truncff interconversion

        Dim NeedLossReset As Boolean
        Dim I As Integer
        Dim N As Integer
        Dim J As Integer
        Dim NumNeeded As Integer
        Dim HeaderString As String
        ' This local hides the public StartIndex field, so the field is neither read nor changed
        ' by this method.
        Dim StartIndex As Integer = 0 ' skip elbow type

        ' Empty flow area - this value is hidden unless its needed (Ana/SelJct)
        ' This step is now necessary since the data could have been entered AFTER user picked lossy type
        With Me

            ' Loop through the grid, see if any values are changed
            ' If not using modetest, just grab the data from the input grid.
            For I = StartIndex To GEGrid.Rows - 1
                ' Only rows ticked in column 1 are copied. RowData holds the jctspraylistItems
                ' value that chooses which group of fields the row stands for.
                If GEGrid.Cell(CellPropertySettings.flexcpChecked, I, 1) = CellCheckedSettings.flexChecked Then
                    Select Case GEGrid.RowData(I)

                        ' Any of these four rows triggers the same full loss-model copy, so
                        ' ticking several of them copies the same data again with no added effect.
                        Case jctspraylistItems.jctsprayLossType, jctspraylistItems.jctsprayLossConstants, jctspraylistItems.jctspraySprinkler, jctspraylistItems.jctsprayRefDensity
                            With SourceJct.JSpray
                                SprayType = .SprayType
                                ' The loss types are compared before LossType is overwritten two
                                ' lines below; swapping that order would make NeedLossReset always
                                ' False.
                                If LossType = .LossType Then
                                    NeedLossReset = False
                                Else
                                    NeedLossReset = True
                                End If
                                LossType = .LossType
                                LossValue = .LossValue
                                PressureType = .PressureType
                                FlowType = .FlowType
                                PressureUnits = .PressureUnits
                                FlowUnits = .FlowUnits
                                MaxGraphX = .MaxGraphX
                                ' When the loss type changes, only the area units are reset to
                                ' "None" and FlowArea keeps its old number. If the type is
                                ' unchanged, the source's area and units are taken.
                                If NeedLossReset = True Then
                                    FlowAreaUnits = "None"
                                Else
                                    FlowArea = .FlowArea
                                    FlowAreaUnits = .FlowAreaUnits
                                End If
                                ' Sparger hole count is copied only when the row is the sprinkler
                                ' row itself, not for the other three loss-model rows.
                                If GEGrid.RowData(I) = jctspraylistItems.jctspraySprinkler Then
                                    SpargerHoles = .SpargerHoles
                                End If
                                CurveFitType = .CurveFitType
                                NumCurveFitConsts = .NumCurveFitConsts

                                ' With NumCurveFitConsts of 0 the loop body never runs, and this
                                ' object keeps its old constants.
                                For J = 0 To (NumCurveFitConsts - 1)
                                    mvarCurveFitConstant(J) = .CurveFitConstant(J)
                                Next J


                                ' Put actions to do down here that are not lossy type specific
                                Select Case LossType


                                    ' Loss type 3 is the only case that keeps the source's
                                    ' reference density settings; every other type falls back to
                                    ' no correction.
                                    Case 3
                                        RefDensityType = .RefDensityType
                                        RefDensityUserValue = .RefDensityUserValue
                                        RefDensityUserUnits = .RefDensityUserUnits

                                    Case Else
                                        RefDensityType = refdensityEnum.NoCorrection
                                        ' RefDensityUserValue is not cleared here, so the old
                                        ' number stays in place behind the reset type and units.
                                        RefDensityUserUnits = "None"
                                End Select
                            End With


                            ' -----------------------------------------------------
                            With JctObj(ParentJctIndex)
                                ' -----------------------------------------------------
                                If .RawDataFileName <> SourceJct.RawDataFileName Then
                                    ' The old file's reference is released before the name changes
                                    ' and the new one is registered after, so the raw data manager
                                    ' tracks each file in use by this junction number in the
                                    ' current scenario. Names that differ only in case count as
                                    ' equal under Option Compare Text and cause no change.
                                    If Not EmptyString(.RawDataFileName) Then COMPDATA.RawDataManager.RemoveRawDataReference(.RawDataFileName, .Number, COMPDATA.ScenarioMgr.CurrentNumber)
                                    .RawDataFileName = SourceJct.RawDataFileName
                                    If Not EmptyString(.RawDataFileName) Then
                                        ReturnCode = COMPDATA.RawDataManager.AddRawDataReference(.RawDataFileName, .Number, COMPDATA.ScenarioMgr.CurrentNumber, 1)
                                        ' A return code of 0 from AddRawDataReference is treated
                                        ' as a failed registration, and the junction is left with
                                        ' "None" in place of the source's file name.
                                        If ReturnCode = 0 Then
                                            .RawDataFileName = "None"
                                        End If
                                    End If
                                End If

                            End With

                        ' The exit pressure type, value and units are copied as a set so that the
                        ' value is never read with another junction's units.
                        Case jctspraylistItems.jctsprayExitPressure
                            ExitPressureType = SourceJct.JSpray.ExitPressureType
                            ExitPressure = SourceJct.JSpray.ExitPressure
                            ExitPressureUnits = SourceJct.JSpray.ExitPressureUnits
                        Case jctspraylistItems.jctsprayExitTemperature
                            ExitTemperature = SourceJct.JSpray.ExitTemperature
                            ExitTemperatureUnits = SourceJct.JSpray.ExitTemperatureUnits

                        ' Besides the area and its units, this row also carries over SprayType and
                        ' the sparger hole count, which are copied whatever the source's loss type
                        ' is.
                        Case jctspraylistItems.jctsprayFlowArea
                            SprayType = SourceJct.JSpray.SprayType
                            FlowArea = SourceJct.JSpray.FlowArea
                            FlowAreaUnits = SourceJct.JSpray.FlowAreaUnits
                            SpargerHoles = SourceJct.JSpray.SpargerHoles

                        Case jctspraylistItems.jctsprayKFactors
                            ' Values are copied pipe by pipe only when both junctions have the
                            ' same pipe count; otherwise every pipe gets the source's pipe 1
                            ' values. Example: this junction has 2 pipes and the source has 1, so
                            ' J = 1 and J = 2 both read K_In(1) and K_Out(1).
                            For J = 1 To Me.NumJctTypePipes
                                If Me.NumJctTypePipes = SourceJct.NumberOfPipes Then
                                    N = J
                                Else
                                    N = 1
                                End If
                                mvarK_In(J) = SourceJct.JSpray.K_In(N)
                                mvarK_Out(J) = SourceJct.JSpray.K_Out(N)
                            Next

                        Case jctspraylistItems.jctsprayElevDelta
                            ' The same pipe-count rule as the K factors applies: with unequal
                            ' counts, every pipe takes the source's pipe 1 elevation change.
                            For J = 1 To NumJctTypePipes
                                If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                    N = J
                                Else
                                    N = 1
                                End If
                                mvarElevationDelta(J) = SourceJct.JSpray.ElevationDelta(N)
                            Next
                            ElevationDeltaUnits = SourceJct.JSpray.ElevationDeltaUnits
                        Case jctspraylistItems.jctsprayCdA
                            RestrictedArea = SourceJct.JSpray.RestrictedArea
                            ' The units are trimmed before they are stored, so padded unit text
                            ' from the source is not kept.
                            RestrictedAreaUnits = Trim$(SourceJct.JSpray.RestrictedAreaUnits)

                        Case jctspraylistItems.jctsprayOptFlag
                            OptimizeFlag = SourceJct.JSpray.OptimizeFlag

                        Case jctspraylistItems.jctsprayOptConstraint
                            ' The combo mode decides how constraints merge. 0 replaces the whole
                            ' list, 2 adds only names not found already, and 4 removes the
                            ' source's names from this list. Any other mode changes nothing and
                            ' only calls WriteLog.
                            If GetGEJctGridComboListEnum(geJctConstraintsComboText) = 0 Then
                                ' add entire list
                                ClearConstraints()
                                NumNeeded = SourceJct.JSpray.NumConstraints
                                ' Constraint names are read from 1 to NumConstraints, so the
                                ' source list is treated as one-based.
                                For J = 1 To NumNeeded
                                    HeaderString = SourceJct.JSpray.ConstraintName(J)
                                    AddConstraint(HeaderString)
                                Next J

                            ElseIf GetGEJctGridComboListEnum(geJctConstraintsComboText) = 2 Then
                                NumNeeded = SourceJct.JSpray.NumConstraints
                                For J = 1 To NumNeeded
                                    HeaderString = SourceJct.JSpray.ConstraintName(J)
                                    If Not FindConstraint(HeaderString, 0) Then
                                        AddConstraint(HeaderString)
                                    End If
                                Next J

                            ElseIf GetGEJctGridComboListEnum(geJctConstraintsComboText) = 4 Then
                                For J = 1 To SourceJct.JSpray.NumConstraints
                                    HeaderString = SourceJct.JSpray.ConstraintName(J)
                                    ' DeleteIndex is passed both to the search and to the removal,
                                    ' so the two calls work on the same index variable.
                                    If FindConstraint(HeaderString, DeleteIndex) Then
                                        RemoveConstraint(HeaderString, DeleteIndex)
                                    End If
                                Next J

                            Else
                                WriteLog()
                            End If

                        Case jctspraylistItems.jctsprayFirstTransientData
                            ' Transient data is accepted only if its first Y units equal this
                            ' junction's flow area units or are "Percent". FlowAreaUnits here is
                            ' the current value, which a flow area row earlier in this pass may
                            ' already have changed. On a mismatch, three messages go to the parent
                            ' junction's error list, nothing is copied and the method will return
                            ' True. Example: "Percent" data always copies, whatever the area units
                            ' are.
                            If FlowAreaUnits <> SourceJct.JSpray(0).YUnits(1) And SourceJct.JSpray(0).YUnits(1) <> "Percent" Then
                                JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceJct.JSpray(0).YUnits(1) & ") do not match original Flow Area units (" & FlowAreaUnits & ").")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Flow Area units")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Flow Area.")
                                CopyJctTypeDataFromGrid = True
                            Else
                                ' The existing set 0 is cleared before copying, so no old points
                                ' are left mixed in with the new ones.
                                ClearAllTransientData(0, False)
                                mvarTransientData(0).CopyMeFrom(SourceJct.JSpray(0))
                                ' PctDependentValues follows the source only when a transient set
                                ' is actually copied, not when it is refused.
                                PctDependentValues = SourceJct.JSpray.PctDependentValues
                            End If

                        Case jctspraylistItems.jctspraySecondTransientData
                            ' The same unit check as the first set, applied to transient set 1.
                            If FlowAreaUnits <> SourceJct.JSpray(1).YUnits(1) And SourceJct.JSpray(1).YUnits(1) <> "Percent" Then
                                JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & SourceJct.JSpray(1).YUnits(1) & ") do not match original Flow Area units (" & FlowAreaUnits & ").")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Flow Area units")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Loss Model tab, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Flow Area.")
                                CopyJctTypeDataFromGrid = True
                            Else
                                ' Set 1 is cleared and replaced the same way as set 0, without
                                ' touching set 0.
                                ClearAllTransientData(1, False)
                                mvarTransientData(1).CopyMeFrom(SourceJct.JSpray(1))
                                PctDependentValues = SourceJct.JSpray.PctDependentValues
                            End If

                        Case jctspraylistItems.jctsprayTransientSpecialCondition
                            TransientSpecialCondition = SourceJct.JSpray.TransientSpecialCondition

                        Case jctspraylistItems.jctsprayRepeatTransient
                            ' Both repeat flags are copied together, one for each transient set,
                            ' whichever set the user changed.
                            mvarRepeatTransient(0) = SourceJct.JSpray.RepeatTransient(0)
                            mvarRepeatTransient(1) = SourceJct.JSpray.RepeatTransient(1)

                        Case jctspraylistItems.jctsprayAbsoluteTime
                            AbsoluteTime = SourceJct.JSpray.AbsoluteTime

                        Case jctspraylistItems.jctsprayFirstEvent
                            With SourceJct.JSpray
                                ' Event slot 0 takes all eight fields, so the condition, value,
                                ' units and both locations stay consistent with one another.
                                Me.EventParameter(0) = .EventParameter(0)
                                Me.EventOperator(0) = .EventOperator(0)
                                Me.EventValue(0) = .EventValue(0)
                                Me.EventValueUnits(0) = .EventValueUnits(0)
                                Me.EventFirstLocation(0) = .EventFirstLocation(0)
                                Me.EventFirstObject(0) = .EventFirstObject(0)
                                Me.EventSecondLocation(0) = .EventSecondLocation(0)
                                Me.EventSecondObject(0) = .EventSecondObject(0)
                            End With

                        Case jctspraylistItems.jctspraySecondEvent
                            With SourceJct.JSpray
                                ' Event slot 1 is copied the same way and is independent of slot
                                ' 0.
                                Me.EventParameter(1) = .EventParameter(1)
                                Me.EventOperator(1) = .EventOperator(1)
                                Me.EventValue(1) = .EventValue(1)
                                Me.EventValueUnits(1) = .EventValueUnits(1)
                                Me.EventFirstLocation(1) = .EventFirstLocation(1)
                                Me.EventFirstObject(1) = .EventFirstObject(1)
                                Me.EventSecondLocation(1) = .EventSecondLocation(1)
                                Me.EventSecondObject(1) = .EventSecondObject(1)
                            End With

                    End Select

                End If
            Next I


        End With

    End Function


#End Region

End Class
