' Turns a tank junction's settings into one comma-delimited string, and copies chosen settings
' into this tank from another junction. The copied settings are the groups whose rows are checked
' in a grid. BuildJctTypeData appends fields in a fixed order, and its CustomJctDataOnly flag
' drops the per-pipe, optimization/cost and transient sections. CopyJctTypeDataFromGrid walks the
' grid rows, uses each row's RowData to choose a group of settings, and reads them from the source
' junction's JTank. A checked transient model row sets a flag that later transient data rows in
' the same pass obey. Option Compare Text makes every string comparison here case-insensitive,
' including the unit checks.
Option Compare Text

Partial Friend Class CJctTank

#Region "  Property Procedures"

#Region "    Standard Property Procedures"
#Region "      Transient Model/Type"
    ''' <summary>
    ''' Every field is written with a comma in front of it, so the result always starts with a comma
    ''' and is never empty. With CustomJctDataOnly False and 3 pipes, the first 15 fields are the
    ''' per-pipe values, then the literal 0. Which fields appear depends on the flag, so any reader
    ''' of this string must expect the same layout.
    ''' </summary>
    Public Function BuildJctTypeData(Optional ByRef CustomJctDataOnly As Boolean = False) As String
        Dim index As Integer
        Dim iPipe As Integer

        ' In EXE mode a statement that raises an error is skipped and the next one runs. A failing
        ' append therefore drops its field, and every later field shifts one position.
        If EXE_Mode Then On Error Resume Next

        BuildJctTypeData = ""

        ' Five values go out per pipe, with pipe indexes running from 1 to NumJctTypePipes. If
        ' NumJctTypePipes is 0, the loop adds nothing and the string starts straight at the
        ' literal 0.
        If Not CustomJctDataOnly Then
            For iPipe = 1 To NumJctTypePipes
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarK_In(iPipe)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarK_Out(iPipe)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarLossType(iPipe)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarR_D(iPipe)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarPipeDepthElev(iPipe)))
            Next iPipe
        End If

        ' The literal 0 is written in both modes, so the fields after it keep fixed positions
        ' whatever the pipe count.
        BuildJctTypeData = BuildJctTypeData & ",0"

        ' Numbers go through ToSTR and then CDecimalWrite, while unit strings are only trimmed
        ' before they are appended.
        BuildJctTypeData = BuildJctTypeData & "," & Trim(DepthUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(SurfacePressure))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(SurfacePressureUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Density))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(DensityUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(Temperature))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(TemperatureUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(BalanceEnergy))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(BalanceConcentration))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(UsePipeElevation))
        ' The optimize flag and the cost description go out only in full mode. The fluid name just
        ' below is written in both modes.
        If Not CustomJctDataOnly Then
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarOptimizeFlag))
            BuildJctTypeData = BuildJctTypeData & "," & RemoveFluidComma(JctCostDBDesc, "", True)
        End If
        BuildJctTypeData = BuildJctTypeData & "," & RemoveFluidComma(FluidName, "", True)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(TankType))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(LiquidSurfaceType))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(LiquidElevation))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(LiquidElevationUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(KnownParametersInitially))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(TankElevationBottom))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(TankElevationBottomUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(TankHeight))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(TankHeightUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(UseTankVolumeData))
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(TankArea))
        BuildJctTypeData = BuildJctTypeData & "," & Trim(TankAreaUnits)
        BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(PolytropicConstant))
        ' The tank volume table writes itself through its own BuildDataSetData, and its text is
        ' appended as-is after a single comma. The position of every later field therefore depends
        ' on how much that table writes.
        BuildJctTypeData = BuildJctTypeData & "," & mvarTankVolumeData.BuildDataSetData(True)

        ' In full mode the transient section comes next. It holds the model, PctDependentValues,
        ' special condition, both repeat flags and absolute time, then two events, two transient
        ' data sets and the max/min pressures with units.
        If Not CustomJctDataOnly Then
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(TransientModel))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(PctDependentValues))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(TransientSpecialCondition))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(0)))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarRepeatTransient(1)))
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(AbsoluteTime))

            ' Events 0 and 1 each write eight fields in the same order, so this block always adds
            ' 16 fields.
            For index = 0 To 1
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventParameter(index)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventOperator(index)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventValue(index)))
                BuildJctTypeData = BuildJctTypeData & "," & Trim(mvarEventValueUnits(index))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventFirstLocation(index)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventFirstObject(index)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventSecondLocation(index)))
                BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(mvarEventSecondObject(index)))
            Next index

            ' Transient data sets 0 and 1 serialize themselves the same way as the volume table,
            ' so their length also moves the pressure fields that follow.
            BuildJctTypeData = BuildJctTypeData & "," & mvarTransientData(0).BuildDataSetData(True)
            BuildJctTypeData = BuildJctTypeData & "," & mvarTransientData(1).BuildDataSetData(True)

            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(PressureMax))
            BuildJctTypeData = BuildJctTypeData & "," & Trim(PressureMaxUnits)
            BuildJctTypeData = BuildJctTypeData & "," & CDecimalWrite(ToSTR(PressureMin))
            BuildJctTypeData = BuildJctTypeData & "," & Trim(PressureMinUnits)
        End If

    End Function

    'Copy the junction data checked in the grid from the given junction to this junction.
    Public Function CopyJctTypeDataFromGrid(ByRef SourceJct As CJctCommon, ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
        ' The result stays False unless some checked group is refused; a refusal adds messages to
        ' the parent junction's error array. A refused group leaves this junction's matching
        ' values unchanged, and every other checked group is still copied.
        Dim iPipe As Integer
        Dim jctModelIndex As Integer '  Index in the jctModel data array.
        Dim ForceComboRefresh As Boolean
        Dim errMsg As String
        Dim RelatedJct As CJctTank
        Dim RowIndex As Integer

        ' In EXE mode a failing statement is skipped, so a bad row leaves only part of its group
        ' copied and the loop carries on.
        If EXE_Mode Then On Error Resume Next
        CopyJctTypeDataFromGrid = False
        ForceComboRefresh = False

        ' All copied values come from the source's tank part, but the pipe-count test below uses
        ' SourceJct.NumberOfPipes on the source junction itself.
        RelatedJct = SourceJct.JTank

        ' Every row from 0 to Rows - 1 is examined, and only rows whose checkbox in column 1 is
        ' checked are acted on. Rows are handled in grid order, which matters for the transient
        ' flag set further down.
        For RowIndex = 0 To GEGrid.Rows - 1
            If GEGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, RowIndex, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then

                ' A RowData value that matches no case below does nothing.
                Select Case GEGrid.RowData(RowIndex)
                    Case jctTanklistItems.jctTanklistTankType
                        TankType = RelatedJct.TankType
                    Case jctTanklistItems.jctTanklistKnownParameters
                        KnownParametersInitially = RelatedJct.KnownParametersInitially
                    ' The liquid elevation row also brings the liquid surface type, so the value,
                    ' its units and its type stay consistent.
                    Case jctTanklistItems.jctTanklistLiquidElevation
                        LiquidSurfaceType = RelatedJct.LiquidSurfaceType
                        LiquidElevation = RelatedJct.LiquidElevation
                        LiquidElevationUnits = RelatedJct.LiquidElevationUnits
                    Case jctTanklistItems.jctTanklistSurfPres
                        SurfacePressure = RelatedJct.SurfacePressure
                        SurfacePressureUnits = RelatedJct.SurfacePressureUnits
                    Case jctTanklistItems.jctTanklistDensity
                        Density = RelatedJct.Density
                        DensityUnits = Trim(RelatedJct.DensityUnits)
                    Case jctTanklistItems.jctTanklistTemperature
                        Temperature = RelatedJct.Temperature
                        TemperatureUnits = Trim(RelatedJct.TemperatureUnits)
                    Case jctTanklistItems.jctTanklistBalEnergy
                        BalanceEnergy = RelatedJct.BalanceEnergy
                    Case jctTanklistItems.jctTanklistBalConcentration
                        BalanceConcentration = RelatedJct.BalanceConcentration
                    Case jctTanklistItems.jctTanklistTankElevationBottom
                        TankElevationBottom = RelatedJct.TankElevationBottom
                        TankElevationBottomUnits = RelatedJct.TankElevationBottomUnits
                    Case jctTanklistItems.jctTanklistTankHeight
                        TankHeight = RelatedJct.TankHeight
                        TankHeightUnits = RelatedJct.TankHeightUnits
                    ' This row also carries the use-volume-data flag and the whole volume table.
                    ' The table is cleared before the copy, so no old entries remain when the
                    ' source table is shorter.
                    Case jctTanklistItems.jctTanklistTankArea
                        UseTankVolumeData = RelatedJct.UseTankVolumeData
                        TankArea = RelatedJct.TankArea
                        TankAreaUnits = RelatedJct.TankAreaUnits
                        ClearAllTankVolumeData(False)
                        TankVolumeData.CopyMeFrom(RelatedJct.TankVolumeData)
                    Case jctTanklistItems.jctTanklistPolytropicConstant
                        PolytropicConstant = RelatedJct.PolytropicConstant
                    Case jctTanklistItems.jctTanklistPressureMax
                        PressureMax = RelatedJct.PressureMax
                        PressureMaxUnits = RelatedJct.PressureMaxUnits
                    Case jctTanklistItems.jctTanklistPressureMin
                        PressureMin = RelatedJct.PressureMin
                        PressureMinUnits = RelatedJct.PressureMinUnits
                    Case jctTanklistItems.jctTanklistTransientModel
                        ' The flag is reset only when this row is reached. Its result then holds
                        ' for any transient data rows that come later in the same loop.
                        ForceComboRefresh = False
                        ' TankType is this junction's current value, which a tank type row earlier
                        ' in the grid may already have changed. The refused pairs are type 0 with
                        ' source model 3, type 1 with model 1 or 3, and type 2 with model 1 or 2.
                        ' For example, type 2 with source model 2 is refused, while type 2 with
                        ' model 3 is accepted.
                        Select Case TankType
                            Case 0
                                Select Case RelatedJct.TransientModel
                                    Case 3
                                        ForceComboRefresh = True
                                End Select
                            Case 1
                                Select Case RelatedJct.TransientModel
                                    Case 1
                                        ForceComboRefresh = True
                                    Case 3
                                        ForceComboRefresh = True
                                End Select
                            Case 2
                                Select Case RelatedJct.TransientModel
                                    Case 1
                                        ForceComboRefresh = True
                                    Case 2
                                        ForceComboRefresh = True
                                End Select
                        End Select
                        If ForceComboRefresh Then
                            ' The message goes to the owning junction JctObj(ParentJctIndex),
                            ' using its number, and TransientModel keeps its old value.
                            JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - Invalid Transient Type for currently applied Tank Model")
                            CopyJctTypeDataFromGrid = True
                        Else    'Transient Model is valid
                            TransientModel = RelatedJct.TransientModel
                        End If

                    ' If the two pipe counts match, pipe i copies the source's pipe i. Otherwise
                    ' every pipe copies the source's pipe 1. For example, a 3-pipe tank copying
                    ' from a 2-pipe junction gives all three pipes the K values, loss type and R_D
                    ' of source pipe 1.
                    Case jctTanklistItems.jctTanklistKFactors
                        For iPipe = 1 To NumJctTypePipes
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                jctModelIndex = iPipe
                            Else
                                jctModelIndex = 1
                            End If

                            mvarK_In(iPipe) = RelatedJct.K_In(jctModelIndex)
                            mvarK_Out(iPipe) = RelatedJct.K_Out(jctModelIndex)
                            mvarLossType(iPipe) = RelatedJct.LossType(jctModelIndex)
                            mvarR_D(iPipe) = RelatedJct.R_D(jctModelIndex)
                        Next iPipe

                    ' The depth units and the use-pipe-elevation flag are copied once, and the
                    ' per-pipe depths follow the same index mapping as the K factors.
                    Case jctTanklistItems.jctTanklistPipeDepth
                        UsePipeElevation = RelatedJct.UsePipeElevation
                        DepthUnits = RelatedJct.DepthUnits
                        For iPipe = 1 To NumJctTypePipes
                            If NumJctTypePipes = SourceJct.NumberOfPipes Then
                                jctModelIndex = iPipe
                            Else
                                jctModelIndex = 1
                            End If

                            mvarPipeDepthElev(iPipe) = RelatedJct.PipeDepthElev(jctModelIndex)
                        Next iPipe

                    Case jctTanklistItems.jctTanklistOptFlag
                        OptimizeFlag = RelatedJct.OptimizeFlag
                    Case jctTanklistItems.jctTanklistFluid
                        FluidName = RelatedJct.FluidName
                    Case jctTanklistItems.jctTanklistFirstTransientData
                        ' The whole block is skipped when a transient model row earlier in this
                        ' loop was refused.
                        If Not ForceComboRefresh Then
                            ' errMsg holds the units the current TransientModel expects. Model 1
                            ' expects the liquid elevation units, model 2 the surface pressure
                            ' units, model 3 the max pressure units, and model 0 the text "None".
                            ' TransientModel may already hold a value copied from a model row
                            ' earlier in the loop.
                            Select Case TransientModel
                                Case 0
                                    errMsg = "None"
                                Case 1
                                    errMsg = LiquidElevationUnits
                                Case 2
                                    errMsg = SurfacePressureUnits
                                Case 3
                                    errMsg = PressureMaxUnits
                            End Select
                            ' A refusal needs all three tests: the source data's Y units differ
                            ' from errMsg, UnitsExist accepts errMsg, and the source units are not
                            ' "Percent" in any letter case. For example, under model 2, source
                            ' data whose Y units differ from SurfacePressureUnits is refused,
                            ' unless those units are Percent.
                            If errMsg <> RelatedJct(0).YUnits(1) And UnitsExist(errMsg) _
                                    And RelatedJct(0).YUnits(1) <> "Percent" Then
                                JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & RelatedJct(0).YUnits(1) & ") do not match original Tank Model/Transient Type units (" & errMsg & ").")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Tank Model/Transient Type units")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Model/Transient tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Reservoir Model and Transient Type.")
                                CopyJctTypeDataFromGrid = True
                            Else
                                ' Index 0 passed to the class's default indexed property selects
                                ' the first transient data set. That set is cleared before the
                                ' copy so no old entries survive, and PctDependentValues is
                                ' brought over together with the data.
                                ClearAllTransientData(0, False)
                                Me(0).CopyMeFrom(RelatedJct(0))
                                PctDependentValues = RelatedJct.PctDependentValues
                            End If
                        End If
                    Case jctTanklistItems.jctTanklistSecondTransientData
                        ' This mirrors the first transient data row but works on index 1, with the
                        ' same unit test and the same three messages.
                        If Not ForceComboRefresh Then
                            Select Case TransientModel
                                Case 0
                                    errMsg = "None"
                                Case 1
                                    errMsg = LiquidElevationUnits
                                Case 2
                                    errMsg = SurfacePressureUnits
                                Case 3
                                    errMsg = PressureMaxUnits
                            End Select
                            If errMsg <> RelatedJct(1).YUnits(1) And UnitsExist(errMsg) _
                                    And RelatedJct(1).YUnits(1) <> "Percent" Then
                                JctObj(ParentJctIndex).AddStringToErrorArray("Junction J" & ToSTR(JctObj(ParentJctIndex).Number) & " - New transient data units (" & RelatedJct(1).YUnits(1) & ") do not match original Tank Model/Transient Type units (" & errMsg & ").")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- Set the transient data units for J" & ToSTR(JctObj(ParentJctIndex).Number) & " by selecting the correct Tank Model/Transient Type units")
                                JctObj(ParentJctIndex).AddStringToErrorArray("  -- on the Model/Transient tabs, or by applying changes to the J" & ToSTR(JctObj(ParentJctIndex).Number) & " Reservoir Model and Transient Type.")
                                CopyJctTypeDataFromGrid = True
                            Else
                                ClearAllTransientData(1, False)
                                Me(1).CopyMeFrom(RelatedJct(1))
                                PctDependentValues = RelatedJct.PctDependentValues
                            End If
                        End If
                    Case jctTanklistItems.jctTanklistTransientSpecialCondition
                        TransientSpecialCondition = RelatedJct.TransientSpecialCondition
                    Case jctTanklistItems.jctTanklistRepeatTransient
                        ' Both repeat flags are copied together under the one row.
                        RepeatTransient(0) = RelatedJct.RepeatTransient(0)
                        RepeatTransient(1) = RelatedJct.RepeatTransient(1)
                    Case jctTanklistItems.jctTanklistAbsoluteTime
                        AbsoluteTime = RelatedJct.AbsoluteTime
                    ' All eight fields of event 0 are copied together, so event 0 never mixes
                    ' values from two junctions.
                    Case jctTanklistItems.jctTanklistFirstEvent
                        EventParameter(0) = RelatedJct.EventParameter(0)
                        EventOperator(0) = RelatedJct.EventOperator(0)
                        EventValue(0) = RelatedJct.EventValue(0)
                        EventValueUnits(0) = RelatedJct.EventValueUnits(0)
                        EventFirstLocation(0) = RelatedJct.EventFirstLocation(0)
                        EventFirstObject(0) = RelatedJct.EventFirstObject(0)
                        EventSecondLocation(0) = RelatedJct.EventSecondLocation(0)
                        EventSecondObject(0) = RelatedJct.EventSecondObject(0)
                    Case jctTanklistItems.jctTanklistSecondEvent
                        EventParameter(1) = RelatedJct.EventParameter(1)
                        EventOperator(1) = RelatedJct.EventOperator(1)
                        EventValue(1) = RelatedJct.EventValue(1)
                        EventValueUnits(1) = RelatedJct.EventValueUnits(1)
                        EventFirstLocation(1) = RelatedJct.EventFirstLocation(1)
                        EventFirstObject(1) = RelatedJct.EventFirstObject(1)
                        EventSecondLocation(1) = RelatedJct.EventSecondLocation(1)
                        EventSecondObject(1) = RelatedJct.EventSecondObject(1)
                End Select
            End If
        Next

        ' The local reference to the source's tank part is released before returning; the return
        ' value is whatever the loop left, False if nothing was refused.
        RelatedJct = Nothing

    End Function

#End Region 'Transient Model/Type

#End Region 'Standard Property Procedures

#End Region 'Property Procedures

End Class
