' Applies a batch edit to this pipe. Each grid row whose column 1 check box is ticked names one
' pipelistItems property group through its RowData. That group is copied from SourcePipe into this
' instance, or merged, appended or removed according to the mode chosen in the matching grid
' combo. Material, size and type rows are only flagged during the row pass and are resolved
' afterwards through one GetPipeMST catalog lookup, so the three are validated as one combination.
' Values that share a units field with other values are rescaled before that field is switched,
' and messages for refused changes go to the error array whose state is reported through the
' Boolean result.
#Region "Option Statements"

Option Compare Text
Option Strict Off
Option Explicit On

#End Region

Partial Friend Class CPipe

#Region "Methods Copy Data From Grid Sub (do not put other code in a Methods region)"

	''' <summary>
	''' Applies every checked grid row to this pipe, reading values from SourcePipe, and returns
	''' True when a requested change was refused or produced an error message, False otherwise. Rows
	''' are handled in grid order, and several cases read fields that earlier rows may already have
	''' written, so the order of rows in DataGrid matters. Under Option Compare Text every string =
	''' and &lt;&gt; here ignores letter case, including the tests against "None", unit names and
	''' cost database descriptions. Both arguments are ByRef, but neither is reassigned.
	''' </summary>
	Public Function CopyDataFromGrid(ByRef SourcePipe As CPipe, ByRef DataGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean
		
		Dim IDiff As Integer
		Dim ErrMsg As String
		Dim InsulationDataError As Boolean
		Dim ConvFactor As Single
		Dim II As Integer

        ' When EXE_Mode is set, a run-time error makes execution continue at the next statement. A
        ' failing property write or lookup then leaves that one value as it was, while the rest of
        ' the row and the remaining rows still run. Outside EXE_Mode an error goes to the caller
        ' with this pipe partly updated and LoadFlag not yet restored.
        If EXE_Mode Then On Error Resume Next

		Dim j As Integer
        Dim RowItem As Integer
		Dim NewGeometry As Integer
		' NewGeometry, NIS and NOS receive the indices that GetPipeMST produces. They are reused
		' by every lookup in the function, so each lookup overwrites what the previous one left in
		' them.
		Dim NIS As Integer
		Dim NOS As Integer
        Dim MSTErrorNum As Integer

        Dim NewMaterial As Boolean
        Dim NewSize As Boolean
        Dim NewMaterialType As Boolean
        Dim NewMaterialName As String
        Dim NewSizeName As String
        Dim NewMaterialTypeName As String

        Dim ShowText As Boolean
        Dim ShowDia As Boolean
        Dim ShowMassFlow As Boolean
        Dim ShowVolFlow As Boolean

		Dim oldloadflag As Boolean
		' The caller's LoadFlag is saved here and put back near the end, after
		' UpdatePipeOnMSTAndIDChange has run with LoadFlag set to False. Every property assignment
		' in the row loop runs with LoadFlag True. Any new early exit would have to restore the
		' saved value as well.
		oldloadflag = LoadFlag
		LoadFlag = True

        Dim BreakFlag As Boolean
        Dim MSTFlag As Boolean
        Dim CheckMST As Boolean = False
        Dim ChangeError As Boolean
        Dim NewRoughness As Boolean
        Dim InsulationAppliedError As Boolean
        Dim InternalInsDimensionError As Boolean

        ' ChangeError becomes the return value. The three New flags record that a material, size
        ' or type row was checked, so that the catalog lookup after the loop can combine them.
        ' NewRoughness records that the roughness row was applied, so the lookup's roughness
        ' fallback is skipped.
        ChangeError = False
        NewMaterial = False
        NewSize = False
        NewMaterialType = False
        NewRoughness = False

        Dim ConvFct As Single
        Dim Diam As Single
        Dim ConstrName As String

        ' Copy of this pipe taken through CopyMeFromMST before any row is applied, so it holds the
        ' state from before the edit; the reference is dropped at the end of the function.
        Dim NewPipe As New CPipe
        NewPipe.CopyMeFromMST(Me, False)

        Dim SkipRow As Boolean

        Dim ConvFcnNew As Single

        CopyDataFromGrid = False

        MSTFlag = False
        SkipRow = False
        ' ClearErrorArray runs before the first row, so the messages added by
        ' AddStringToErrorArray during the loop and the checks after it belong to this pass.
        ClearErrorArray()

        With SourcePipe
            ' Every grid row from 0 to Rows - 1 is visited, including row 0. A row only takes
            ' effect when its column 1 cell is flexChecked, and its RowData value selects one of
            ' the pipelistItems cases below. A row whose RowData matches no case is passed over
            ' without effect.
            For RowItem = 0 To DataGrid.Rows - 1
                If DataGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, RowItem, 1) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked Then
                    'User selected to modify this data
                    Select Case DataGrid.RowData(RowItem)
                        Case CPipe.pipelistItems.pipelistName
                            Name = .Name
                        Case CPipe.pipelistItems.pipelistShow
                            ' IsTextShownOnWksp is asked with 1, 2, 4 and 8, and the answers map
                            ' to PutBit positions 1, 2, 3 and 4 of ShowNameNum. For example, a
                            ' source showing text and mass flow makes ShowText and ShowMassFlow
                            ' True, so in the add or remove modes only positions 1 and 3 are
                            ' passed to PutBit. Positions 2 and 4 keep this pipe's own setting.
                            ShowText = .IsTextShownOnWksp(1)
                            ShowDia = .IsTextShownOnWksp(2)
                            ShowMassFlow = .IsTextShownOnWksp(4)
                            ShowVolFlow = .IsTextShownOnWksp(8)
                            ' The show-on-workspace combo picks the mode. Value 0 copies the
                            ' source's whole ShowNameNum. Values 2 and 4 call PutBit with 1 or 0
                            ' only for the positions the source shows. Any other value leaves
                            ' ShowNameNum unchanged.
                            If GetGEPipeGridComboListEnum(gePipeShowOnWorkspaceComboText) = 0 Then
                                'set each data item on workspace to be the same as the current item
                                ShowNameNum = .ShowNameNum
                            ElseIf GetGEPipeGridComboListEnum(gePipeShowOnWorkspaceComboText) = 2 Then
                                'add to the current data
                                If ShowText Then
                                    PutBit(1, 1, ShowNameNum)
                                End If
                                If ShowDia Then
                                    PutBit(1, 2, ShowNameNum)
                                End If
                                If ShowMassFlow Then
                                    PutBit(1, 3, ShowNameNum)
                                End If
                                If ShowVolFlow Then
                                    PutBit(1, 4, ShowNameNum)
                                End If
                            ElseIf GetGEPipeGridComboListEnum(gePipeShowOnWorkspaceComboText) = 4 Then
                                'remove from the current data
                                If ShowText Then
                                    PutBit(0, 1, ShowNameNum)
                                End If
                                If ShowDia Then
                                    PutBit(0, 2, ShowNameNum)
                                End If
                                If ShowMassFlow Then
                                    PutBit(0, 3, ShowNameNum)
                                End If
                                If ShowVolFlow Then
                                    PutBit(0, 4, ShowNameNum)
                                End If
                            End If

                        Case CPipe.pipelistItems.pipelistSpecial
                            SpecialCondition = .SpecialCondition

                        Case CPipe.pipelistItems.pipelistMaterial
                            MSTFlag = True
                            ' A source material of "None" has no catalog entry to look up, so
                            ' geometry, ID and both non-cylinder dimensions are copied directly
                            ' with their units. Any other material is only flagged here and
                            ' applied after the loop, once size and type rows have also been seen,
                            ' so the three can be checked as one catalog combination.
                            If .Material = "None" Then
                                Material = .Material
                                Size = .Size
                                MaterialType = .MaterialType
                                Geometry = .Geometry
                                ID = .ID
                                IDUnits = .IDUnits
                                NonCylinderDimension1 = .NonCylinderDimension1
                                NonCylinderDimension1Units = .NonCylinderDimension1Units
                                NonCylinderDimension2 = .NonCylinderDimension2
                                NonCylinderDimension2Units = .NonCylinderDimension2Units

                            Else
                                NewMaterial = True
                            End If
                        Case CPipe.pipelistItems.pipelistGeometry
                            ' These geometry and dimension rows test this pipe's current Material.
                            ' The material row may already have set it to "None" if that row came
                            ' earlier in the grid. For a pipe with a catalog material the rows are
                            ' skipped; its dimensions are only set by the lookup after the loop.
                            If Material = "None" Then
                                Geometry = .Geometry
                            End If
                        Case CPipe.pipelistItems.pipelistID
                            If Material = "None" Then
                                ID = .ID
                                IDUnits = .IDUnits
                            End If
                        Case CPipe.pipelistItems.pipelistDuctWidth
                            If Material = "None" Then
                                NonCylinderDimension1 = .NonCylinderDimension1
                                NonCylinderDimension1Units = .NonCylinderDimension1Units
                            End If
                        Case CPipe.pipelistItems.pipelistDuctHeight
                            If Material = "None" Then
                                NonCylinderDimension2 = .NonCylinderDimension2
                                NonCylinderDimension2Units = .NonCylinderDimension2Units
                            End If
                        Case CPipe.pipelistItems.pipelistSize
                            ' Size and type are not copied here. The flags feed the combined
                            ' lookup after the loop, which keeps this pipe's current value for
                            ' whichever of material, size and type was not checked.
                            NewSize = True
                        Case CPipe.pipelistItems.pipelistType
                            NewMaterialType = True

                        Case CPipe.pipelistItems.pipelistLength
                            ' The existing segments are cleared first. The units and the starting
                            ' elevation are copied before the segments are added, because segment
                            ' lengths and end elevations are copied as raw numbers and are only
                            ' correct in the source's units. If the source has no segments the
                            ' loop runs zero times and this pipe ends up with none.
                            ClearAllLengthSegments()
                            Me.LengthUnits = .LengthUnits
                            Me.ElevationUnits = .ElevationUnits
                            Me.BeginElevation = .BeginElevation
                            For II = 1 To .NumLengthSegments
                                AddLengthSegment(.LengthSegmentLength(II), .LengthSegmentEndElev(II))
                            Next II

                        Case CPipe.pipelistItems.pipelistRoughness
                            ' Setting NewRoughness skips the roughness fallback after the catalog
                            ' lookup, since the source's roughness database, type, value and units
                            ' are all taken here together.
                            NewRoughness = True
                            RoughnessDB = .RoughnessDB
                            RoughnessType = .RoughnessType
                            Roughness = .Roughness
                            RoughnessUnits = .RoughnessUnits

                        Case CPipe.pipelistItems.pipelistViscModel
                            ' mvarViscosityData is filled through CopyMeFrom instead of being
                            ' reassigned, so the field keeps pointing at this pipe's own object
                            ' rather than at the source's.
                            mvarViscosityData.CopyMeFrom(.ViscosityData)

                        Case CPipe.pipelistItems.pipelistPipeColor
                            PipeColor = .PipeColor

                        Case CPipe.pipelistItems.pipelistPipeThickness
                            PipeThickness = .PipeThickness

                        Case CPipe.pipelistItems.pipelistLosses
                            ' Which loss data is copied depends on the system-wide
                            ' AltLossFactorMethod, not only on the checked row. Under either
                            ' equivalent-length method (English or Metric) the total, the number
                            ' of types and the table are copied and the losses combo is ignored.
                            ' Under any other method the losses combo chooses the operation, and
                            ' an unexpected combo value only calls WriteLog.
                            Select Case COMPDATA.SystemData.AltLossFactorMethod
                                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                                    'copy the equiv length for all fluid types
                                    PipeTotalEquivLengthFeet = .PipeTotalEquivLengthFeet
                                    ' Table quantities are copied by index from 0 to 7, eight
                                    ' entries in all, so both pipes'
                                    ' PipeEquivLengthTableQuantities must accept those indices.
                                    NumberOfEquivLengthTypes = .NumberOfEquivLengthTypes
                                    For II = 0 To 7
                                        PipeEquivLengthTableQuantities(II) = .PipeEquivLengthTableQuantities(II)
                                    Next II
                                Case Else
                                    'Replace all losses with losses in source pipe
                                    If GetGEPipeGridComboListEnum(gePipeLossesComboText) = 0 Then
                                        ' Replace mode takes both Losses and PipeLossString so the
                                        ' two stay paired. Combining and removing are handed to
                                        ' CombineLossesFromPipe and RemoveLossesFromPipe.
                                        Losses = .Losses
                                        PipeLossString = .PipeLossString
                                    ElseIf GetGEPipeGridComboListEnum(gePipeLossesComboText) = 2 Then
                                        'combine losses
                                        Me.CombineLossesFromPipe(0)
                                    ElseIf GetGEPipeGridComboListEnum(gePipeLossesComboText) = 4 Then
                                        'remove losses
                                        Me.RemoveLossesFromPipe(0)
                                    Else
                                        WriteLog()
                                    End If
                            End Select

                        Case CPipe.pipelistItems.pipelistDesignFactor
                            ' Only the diaInput entry of the indexed DesignFactor is copied; this
                            ' pipe's entries for other diaChangeEnum values are left as they were.
                            DesignFactor(diaChangeEnum.diaInput) = .DesignFactor(diaChangeEnum.diaInput)

                        Case CPipe.pipelistItems.pipelistDesignFactorLoss
                            DesignFactorLosses = .DesignFactorLosses

                        Case CPipe.pipelistItems.pipelistDesignFactorHeatTransfer
                            DesignFactorHeatTransfer = .DesignFactorHeatTransfer

                        Case CPipe.pipelistItems.pipelistNumParallelPipes
                            NumParallelPipes = .NumParallelPipes

                        Case CPipe.pipelistItems.pipelistScalingFactor
                            ' As with DesignFactor, only the diaInput entry of ScalingFactor is
                            ' taken from the source.
                            ScalingFactor(diaChangeEnum.diaInput) = .ScalingFactor(diaChangeEnum.diaInput)

                        Case CPipe.pipelistItems.pipelistPartialFull
                            PartialFullPct = .PartialFullPct

                        Case CPipe.pipelistItems.pipelistReferencePressure
                            ' The four reference pressure fields are copied as one group, so type,
                            ' value, units and location always come from the same pipe.
                            ReferencePressureType = .ReferencePressureType
                            ReferencePressure = .ReferencePressure
                            ReferencePressureUnits = .ReferencePressureUnits
                            ReferencePressureLocation = .ReferencePressureLocation

                        ' One case serves nine row kinds. What is copied depends on the system's
                        ' VariableProperties setting as well as on the checked row. When several
                        ' of these rows are checked, the same fluid data is copied again for each
                        ' of them. A VariableProperties value other than 1, 2 or 3 copies nothing.
                        Case CPipe.pipelistItems.pipelistSysProps, CPipe.pipelistItems.pipelistSysPropPress, CPipe.pipelistItems.pipelistSysPropDen, CPipe.pipelistItems.pipelistSysPropVisc, CPipe.pipelistItems.pipelistSysPropVP, CPipe.pipelistItems.pipelistHTModel, CPipe.pipelistItems.pipelistSysPropU, CPipe.pipelistItems.pipelistSysPropHCoef, CPipe.pipelistItems.pipelistAmbTemp
                            'this is variable data
                            Select Case COMPDATA.SystemData.VariableProperties
                                Case 1
                                    'Variable properties is any fluid
                                    FluidType = .FluidType
                                    FluidName = .FluidName
                                    FluidIndex = .FluidIndex
                                    ' Pressure is copied only for fluid types 2, 3 and 4; other
                                    ' types keep this pipe's own FluidPressure and units. The test
                                    ' reads FluidType after it was taken from the source, so it
                                    ' reflects the source's type.
                                    Select Case FluidType
                                        Case 2, 3, 4
                                            FluidPressure = .FluidPressure
                                            FluidPressureUnits = .FluidPressureUnits
                                    End Select
                                    FluidTemperature = .FluidTemperature
                                    FluidTemperatureUnits = .FluidTemperatureUnits

                                    If UnitsExist(.FluidTemperatureUnits) = False Then
                                        'if FluidTemperatureUnits do not exist
                                        'then density, viscosity and vapor pressure do not exist
                                        'but might be the only property changed
                                        Select Case DataGrid.RowData(RowItem)
                                            ' RowData is the row currently being applied, so at
                                            ' most one property and its units are copied on this
                                            ' path, and a row of any other kind copies nothing
                                            ' more.
                                            Case CPipe.pipelistItems.pipelistSysPropDen
                                                FluidDensity = .FluidDensity
                                                FluidDensityUnits = .FluidDensityUnits
                                            Case CPipe.pipelistItems.pipelistSysPropVisc
                                                FluidViscosity = .FluidViscosity
                                                FluidViscosityUnits = .FluidViscosityUnits
                                            Case CPipe.pipelistItems.pipelistSysPropVP
                                                FluidVaporPressure = .FluidVaporPressure
                                                FluidVaporPressureUnits = .FluidVaporPressureUnits
                                            Case CPipe.pipelistItems.pipelistSysPropBulkMod
                                                FluidBulkModulus = .FluidBulkModulus
                                                FluidBulkModulusUnits = .FluidBulkModulusUnits
                                        End Select

                                    Else
                                        ' When the source's temperature units exist, density,
                                        ' viscosity, vapor pressure and bulk modulus are all
                                        ' copied with their units, whichever of the nine rows was
                                        ' checked.
                                        FluidDensity = .FluidDensity
                                        FluidDensityUnits = .FluidDensityUnits

                                        FluidViscosity = .FluidViscosity
                                        FluidViscosityUnits = .FluidViscosityUnits

                                        FluidVaporPressure = .FluidVaporPressure
                                        FluidVaporPressureUnits = .FluidVaporPressureUnits

                                        FluidBulkModulus = .FluidBulkModulus
                                        FluidBulkModulusUnits = .FluidBulkModulusUnits
                                    End If

                                ' Under VariableProperties 2 or 3, only the heat transfer model,
                                ' ambient temperature and heat flux (U) rows act. The other
                                ' property rows in this case list change nothing here.
                                Case 2, 3
                                    'variable properties is variable temperature
                                    Select Case DataGrid.RowData(RowItem)
                                        Case CPipe.pipelistItems.pipelistHTModel
                                            ' The six wall nodes from fluid to external and the U,
                                            ' conductivity and thickness units are copied only
                                            ' when the model really changes and the new model is 2
                                            ' or 5. Those are the two models the resistance row
                                            ' accepts as convective, judging by its warning text.
                                            ' Model 5 also brings HeatFluxWithConvection and its
                                            ' units. The comparison must run before
                                            ' HeatTransferModel is overwritten at the end of this
                                            ' case, or the change could not be detected.
                                            If HeatTransferModel <> SourcePipe.HeatTransferModel And _
                                                (SourcePipe.HeatTransferModel = 2 Or SourcePipe.HeatTransferModel = 5) Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid))
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe))
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1))
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2))
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3))
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal))
                                                U_Units = .U_Units
                                                ConductivityUnits = .ConductivityUnits
                                                ThicknessUnits = .ThicknessUnits
                                                If SourcePipe.HeatTransferModel = 5 Then
                                                    HeatFluxWithConvection = .HeatFluxWithConvection
                                                    HeatFluxWithConvectionUnits = .HeatFluxWithConvectionUnits
                                                End If
                                            End If
                                            HeatTransferModel = .HeatTransferModel
                                        Case CPipe.pipelistItems.pipelistAmbTemp
                                            ' HeatTransferModel here is this pipe's current model,
                                            ' which a heat transfer model row or an insulation row
                                            ' earlier in the grid may already have replaced.
                                            ' Models 3 and 4 refuse the change with a warning and
                                            ' set ChangeError. Every other model takes the
                                            ' source's ambient temperature and units.
                                            If HeatTransferModel = 3 Or HeatTransferModel = 4 Then
                                                'warning error
                                                mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", Ambient Temperature changes were not applied because neither the Isothermal nor Convective heat transfer models were set."
                                                AddStringToErrorArray(mvarErrorString)
                                                ChangeError = True
                                            Else
                                                AmbientTemperature = .AmbientTemperature
                                                AmbientTemperatureUnits = .AmbientTemperatureUnits
                                            End If
                                        Case CPipe.pipelistItems.pipelistSysPropU
                                            ' This is the opposite of the ambient temperature
                                            ' test: U is copied only when the model is 3 or 4, and
                                            ' is refused with a warning otherwise. After the copy,
                                            ' U_Units holds the source's units.
                                            If HeatTransferModel <> 3 And HeatTransferModel <> 4 Then
                                                'warning error
                                                mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", Heat flux/rate changes were not applied because the Constant Heat Flux/Rate heat transfer model was not set."
                                                AddStringToErrorArray(mvarErrorString)
                                                ChangeError = True
                                            Else
                                                U_Units = "None"
                                                U = .U
                                                U_Units = .U_Units
                                            End If
                                    End Select
                            End Select

                        ' Three row kinds share this case. When the source's first insulation
                        ' layer uses conductivity source type 1, this pipe's current Material,
                        ' Size and MaterialType go through GetPipeMST. A NewGeometry of 0 blocks
                        ' every insulation change from this row. The test uses this pipe's own
                        ' names, and a catalog material, size or type checked in the same pass has
                        ' not been applied yet.
                        Case CPipe.pipelistItems.pipelistInsulationType, CPipe.pipelistItems.pipelistInsulationSource, CPipe.pipelistItems.pipelistInsulationThickness
                            'handle insulation separate so we can check material name before making changes
                            InsulationDataError = False
                            If .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 1 Then
                                GetPipeMST(Material, Size, MaterialType, NewGeometry, NIS, NOS)
                                If NewGeometry = 0 Then
                                    mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", Insulation data changes were not applied because the pipe has no material defined."
                                    AddStringToErrorArray(mvarErrorString)
                                    ChangeError = True
                                    InsulationDataError = True
                                End If
                            End If

                            If Not InsulationDataError Then
                                ' Whichever of the three rows was checked, the model, the first
                                ' insulation layer's Applied flag and the fluid, pipe wall and
                                ' external nodes are copied first. Only the fields specific to the
                                ' row differ after that, and the second and third insulation
                                ' layers are not touched by this case.
                                HeatTransferModel = .HeatTransferModel
                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Applied = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Applied
                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid))
                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe))
                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal))
                                Select Case DataGrid.RowData(RowItem)
                                    'handle special operations for insulation
                                    Case CPipe.pipelistItems.pipelistInsulationType
                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).InternalResistanceFlag = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).InternalResistanceFlag
                                    Case CPipe.pipelistItems.pipelistInsulationSource
                                        ' With conductivity source type 1, the type, the source
                                        ' name, the layer thickness and ThicknessUnits are copied
                                        ' together. With any other type only the type and name are
                                        ' copied, and this pipe's thickness and units stay as they
                                        ' were.
                                        If .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 1 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceName = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceName
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                            ThicknessUnits = .ThicknessUnits
                                        Else
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceName = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceName

                                        End If
                                    Case CPipe.pipelistItems.pipelistInsulationThickness
                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                        ThicknessUnits = .ThicknessUnits
                                End Select
                            End If

                        Case CPipe.pipelistItems.pipelistHTResistance
                            ' Resistance edits need model 2 or 5; any other model refuses the row
                            ' with a warning and leaves every resistance unchanged. Column 2 of
                            ' the row holds, as cell data, the geEditGridComboBoxesEnum value
                            ' naming the layer being edited. The list value of that layer's combo
                            ' picks the operation.
                            If HeatTransferModel <> 2 And HeatTransferModel <> 5 Then
                                'warning error
                                mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", Heat transfer resistance data changes were not applied because the Convective heat transfer model was not set."
                                AddStringToErrorArray(mvarErrorString)
                                ChangeError = True
                            Else
                                Select Case DataGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowItem, 2)
                                    'the insulation data needs to be handeled a little differently
                                    Case geEditGridComboBoxesEnum.gePipeHTInsulation1Combo, geEditGridComboBoxesEnum.gePipeHTInsulation2Combo, geEditGridComboBoxesEnum.gePipeHTInsulation3Combo
                                        ' For the three insulation layer rows, indices 3 to 5 of
                                        ' the source's HTResistance are examined. Each one that
                                        ' takes its conductivity from source type 1 triggers the
                                        ' same GetPipeMST test of this pipe's own material, size
                                        ' and type as the insulation rows. The test and its
                                        ' message run once per matching index. InsulationDataError
                                        ' is reset for each such row and then gates the layer
                                        ' branches further down.
                                        InsulationDataError = False
                                        For II = 3 To 5
                                            If .HTResistance(II).ConductivitySourceType = 1 Then
                                                GetPipeMST(Material, Size, MaterialType, NewGeometry, NIS, NOS)
                                                If NewGeometry = 0 Then
                                                    mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", Insulation data changes were not applied because the pipe has no material defined."
                                                    AddStringToErrorArray(mvarErrorString)
                                                    ChangeError = True
                                                    InsulationDataError = True
                                                End If
                                            End If
                                        Next
                                End Select

                                ' Once the model check passes, ResistanceGeometry is copied for
                                ' every layer row, and for model 5 so are the heat flux with
                                ' convection and its units. This happens even when the layer
                                ' operation itself is then skipped because of InsulationDataError.
                                ResistanceGeometry = .ResistanceGeometry

                                If HeatTransferModel = 5 Then
                                    HeatFluxWithConvection = .HeatFluxWithConvection
                                    HeatFluxWithConvectionUnits = .HeatFluxWithConvectionUnits
                                End If

                                ' The combo list values used in the layer branches below work as
                                ' follows. 1 copies the whole layer. 9 copies a convection
                                ' coefficient. 10 copies the conductivity source, meaning the type
                                ' and then either a conductivity or a source name. 11 copies a
                                ' thickness. 5 sets Applied to True. 12 copies HTAreaRatio. 2, on
                                ' insulation layers, copies the whole layer subject to the applied
                                ' check. A value a layer does not handle changes nothing.
                                Select Case DataGrid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowItem, 2)
                                    Case geEditGridComboBoxesEnum.gePipeHTFluidInternalCombo
                                        If GetGEPipeGridComboListEnum(gePipeHTFluidInternalComboText) = 1 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid))
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTFluidInternalComboText) = 9 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConductivitySourceType
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff
                                            ' U_Units is shared by the fluid and external nodes.
                                            ' When the source's fluid node uses source type 1 and
                                            ' the units differ, the external coefficient is
                                            ' rescaled into the source's units before U_Units is
                                            ' switched. For example, a coefficient of 2, with
                                            ' Convert_To_Btu_p_hr_ft2_R(old) returning 0.5 and
                                            ' Convert_From_Btu_p_hr_ft2_R(new) returning 3,
                                            ' becomes 2 × 0.5 × 3 = 3. With any other source type
                                            ' U_Units is not changed.
                                            If U_Units <> .U_Units And .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConductivitySourceType = 1 Then
                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).ConvectionCoeff
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).ConvectionCoeff = ConvFct * Convert_To_Btu_p_hr_ft2_R(U_Units) * Convert_From_Btu_p_hr_ft2_R(.U_Units)
                                                U_Units = .U_Units
                                            End If
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTFluidInternalComboText) = 5 Then
                                            ' Value 5 only switches Applied on; no layer data is
                                            ' copied, and no branch here switches it off again.
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).Applied = True
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTFluidInternalComboText) = 12 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).HTAreaRatio = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).HTAreaRatio
                                        End If

                                    Case geEditGridComboBoxesEnum.gePipeHTPipeWallCombo
                                        If GetGEPipeGridComboListEnum(gePipeHTPipeWallComboText) = 1 Then
                                            ' Copying the whole wall brings its thickness and
                                            ' conductivity in the source's units. ThicknessUnits
                                            ' and ConductivityUnits are shared by the wall and all
                                            ' three insulation layers, so each insulation
                                            ' thickness is converted through feet from this pipe's
                                            ' units into the source's. This must happen while the
                                            ' old units are still in ThicknessUnits; the units
                                            ' switch comes last.
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe))
                                            If ThicknessUnits <> .ThicknessUnits Then
                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                ThicknessUnits = .ThicknessUnits
                                            End If
                                            If ConductivityUnits <> .ConductivityUnits Then
                                                ' Only layers whose ConductivitySourceType is 0 hold
                                                ' a numeric Conductivity to rescale; a layer of
                                                ' another type is described by
                                                ' ConductivitySourceName instead and is left alone.
                                                ' For example, a conductivity of 4, with
                                                ' Convert_To_Btu_p_hr_ft_R(old) returning 0.25 and
                                                ' Convert_From_Btu_p_hr_ft_R(new) returning 2,
                                                ' becomes 4 × 0.25 × 2 = 2.
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                End If

                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                End If
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                End If

                                                ConductivityUnits = .ConductivityUnits
                                            End If
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTPipeWallComboText) = 10 Then
                                            ' Value 10 copies the source type first and then tests
                                            ' this pipe's just-updated type: type 0 takes the
                                            ' numeric Conductivity, any other type takes
                                            ' ConductivitySourceName. The insulation layers are
                                            ' then rescaled and ConductivityUnits switched
                                            ' whenever the units differ, whichever of the two was
                                            ' copied.
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType
                                            If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                            Else
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceName = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceName
                                            End If
                                            If ConductivityUnits <> .ConductivityUnits Then
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                End If
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                End If
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                End If

                                                ConductivityUnits = .ConductivityUnits
                                            End If
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTPipeWallComboText) = 11 Then
                                            ' Value 11 copies the raw wall thickness, which is in
                                            ' the source's ThicknessUnits, and then rescales the
                                            ' three insulation thicknesses, so all four layers end
                                            ' up in the source's units.
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                            If ThicknessUnits <> .ThicknessUnits Then
                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                ThicknessUnits = .ThicknessUnits
                                            End If
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTPipeWallComboText) = 5 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Applied = True
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTPipeWallComboText) = 12 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).HTAreaRatio = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).HTAreaRatio
                                        End If

                                    ' Insulation layer branches run only while
                                    ' InsulationDataError, set for this row by the check above, is
                                    ' False. Each of them follows the pipe wall pattern, but
                                    ' rescales the wall and the other two insulation layers
                                    ' instead of itself.
                                    Case geEditGridComboBoxesEnum.gePipeHTInsulation1Combo
                                        If Not InsulationDataError Then
                                            If GetGEPipeGridComboListEnum(gePipeHTInsulation1ComboText) = 1 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1))
                                                If ThicknessUnits <> .ThicknessUnits Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ThicknessUnits = .ThicknessUnits
                                                End If
                                                If ConductivityUnits <> .ConductivityUnits Then
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    ConductivityUnits = .ConductivityUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation1ComboText) = 10 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                Else
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceName = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceName
                                                End If
                                                If ConductivityUnits <> .ConductivityUnits Then
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    ConductivityUnits = .ConductivityUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation1ComboText) = 11 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                If ThicknessUnits <> .ThicknessUnits Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ThicknessUnits = .ThicknessUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation1ComboText) = 2 Then
                                                ' Value 2 copies the first insulation layer only
                                                ' when it is not already Applied, and records the
                                                ' outcome in InsulationAppliedError. Layers two and
                                                ' three with value 2 read that variable rather than
                                                ' their own state. The variable starts False and is
                                                ' written only here, so those checks depend on the
                                                ' first layer's row coming earlier in the grid
                                                ' during the same call.
                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Applied <> True Then
                                                    InsulationAppliedError = False
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1))
                                                Else
                                                    InsulationAppliedError = True
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation1ComboText) = 5 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Applied = True
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation1ComboText) = 12 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).HTAreaRatio = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).HTAreaRatio
                                            End If
                                        End If

                                    Case geEditGridComboBoxesEnum.gePipeHTInsulation2Combo
                                        If Not InsulationDataError Then
                                            If GetGEPipeGridComboListEnum(gePipeHTInsulation2ComboText) = 1 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2))
                                                If ThicknessUnits <> .ThicknessUnits Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ThicknessUnits = .ThicknessUnits
                                                End If
                                                If ConductivityUnits <> .ConductivityUnits Then
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    ConductivityUnits = .ConductivityUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation2ComboText) = 10 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType

                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                Else
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceName = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceName
                                                End If
                                                If ConductivityUnits <> .ConductivityUnits Then
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    ConductivityUnits = .ConductivityUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation2ComboText) = 11 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                If ThicknessUnits <> .ThicknessUnits Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ThicknessUnits = .ThicknessUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation2ComboText) = 2 Then
                                                ' Layer two is copied unless the first layer's value
                                                ' 2 row found layer one already Applied earlier in
                                                ' this call.
                                                If InsulationAppliedError <> True Then
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2))
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation2ComboText) = 5 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Applied = True
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation2ComboText) = 12 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).HTAreaRatio = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).HTAreaRatio
                                            End If
                                        End If
                                    Case geEditGridComboBoxesEnum.gePipeHTInsulation3Combo
                                        If Not InsulationDataError Then
                                            If GetGEPipeGridComboListEnum(gePipeHTInsulation3ComboText) = 1 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3))
                                                If ThicknessUnits <> .ThicknessUnits Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ThicknessUnits = .ThicknessUnits
                                                End If
                                                If ConductivityUnits <> .ConductivityUnits Then
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    ConductivityUnits = .ConductivityUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation3ComboText) = 10 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType

                                                If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceType = 0 Then
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Conductivity
                                                Else
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceName = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).ConductivitySourceName
                                                End If

                                                If ConductivityUnits <> .ConductivityUnits Then
                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    If mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).ConductivitySourceType = 0 Then
                                                        ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity
                                                        mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Conductivity = ConvFct * Convert_To_Btu_p_hr_ft_R(ConductivityUnits) * Convert_From_Btu_p_hr_ft_R(.ConductivityUnits)
                                                    End If

                                                    ConductivityUnits = .ConductivityUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation3ComboText) = 11 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Thickness
                                                If ThicknessUnits <> .ThicknessUnits Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipe).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns1).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns2).Thickness = ConvFct * Convert_To_Feet(ThicknessUnits) * Convert_From_Feet(.ThicknessUnits)

                                                    ThicknessUnits = .ThicknessUnits
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation3ComboText) = 2 Then
                                                ' Layer three uses the same rule as layer two,
                                                ' decided by the first layer's
                                                ' InsulationAppliedError.
                                                If InsulationAppliedError <> True Then
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3))
                                                End If
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation3ComboText) = 5 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).Applied = True
                                            ElseIf GetGEPipeGridComboListEnum(gePipeHTInsulation3ComboText) = 12 Then
                                                mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).HTAreaRatio = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodePipeIns3).HTAreaRatio
                                            End If
                                        End If
                                    Case geEditGridComboBoxesEnum.gePipeHTExternalCombo
                                        ' After the external node is copied, U_Units is shared
                                        ' with the fluid node, so if the units differ the fluid
                                        ' coefficient is rescaled into the source's units before
                                        ' they are switched. A fluid coefficient of exactly -1
                                        ' fails the Not ... = -1 test and keeps that value
                                        ' unscaled.
                                        If GetGEPipeGridComboListEnum(gePipeHTExternalComboText) = 1 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).CopyMeFrom(.HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal))
                                            If U_Units <> .U_Units Then
                                                If Not mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff = -1 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff = ConvFct * Convert_To_Btu_p_hr_ft2_R(U_Units) * Convert_From_Btu_p_hr_ft2_R(.U_Units)
                                                End If

                                                U_Units = .U_Units
                                            End If
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTExternalComboText) = 9 Then
                                            ' Value 9 copies only the external coefficient, then
                                            ' does the same fluid-node rescale and unit switch as
                                            ' value 1.
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).ConvectionCoeff = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).ConvectionCoeff
                                            If U_Units <> .U_Units Then
                                                If Not mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff = -1 Then
                                                    ConvFct = mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff
                                                    mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeFluid).ConvectionCoeff = ConvFct * Convert_To_Btu_p_hr_ft2_R(U_Units) * Convert_From_Btu_p_hr_ft2_R(.U_Units)
                                                End If
                                                U_Units = .U_Units
                                            End If
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTExternalComboText) = 5 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).Applied = True
                                        ElseIf GetGEPipeGridComboListEnum(gePipeHTExternalComboText) = 12 Then
                                            mvarHTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).HTAreaRatio = .HTResistance(CODEBASE.SolveMod.wallNodeEnum.wallNodeExternal).HTAreaRatio
                                        End If
                                End Select
                            End If

                        Case CPipe.pipelistItems.pipelistInitFlow
                            ' In the initial flow combo, 0 copies type, value and units outright.
                            ' 2 copies them only when this pipe's own InitialFlowUnits fail
                            ' UnitsExist. Any other value leaves the initial flow untouched.
                            If GetGEPipeGridComboListEnum(gePipeInitialFlowComboText) = 0 Then
                                InitialFlowType = .InitialFlowType
                                InitialFlow = .InitialFlow
                                InitialFlowUnits = .InitialFlowUnits
                            ElseIf GetGEPipeGridComboListEnum(gePipeInitialFlowComboText) = 2 Then
                                If Not UnitsExist(InitialFlowUnits) Then
                                    'only change if it is a constant value
                                    InitialFlowType = .InitialFlowType
                                    InitialFlow = .InitialFlow
                                    InitialFlowUnits = .InitialFlowUnits
                                End If
                            End If

                        Case CPipe.pipelistItems.pipelistOptFlag
                            OptimizeFlag = .OptimizeFlag
                        Case CPipe.pipelistItems.pipelistOptSize
                        Case CPipe.pipelistItems.pipelistOptZeroInitalCost
                            ZeroCostIfOptIsInitial = .ZeroCostIfOptIsInitial
                        Case CPipe.pipelistItems.pipelistCostDBsUsed
                            ' In the cost database combo, 0 clears this pipe's list and adds every
                            ' source description in order. 2 adds only descriptions not already
                            ' present. 4 removes the source's descriptions that this pipe holds.
                            ' Other values do nothing. Under Option Compare Text, descriptions
                            ' that differ only in letter case count as the same entry.
                            If GetGEPipeGridComboListEnum(gePipeCostDBComboText) = 0 Then
                                'add all costDBs in the source pipe to the destination
                                ClearAllCostDBs()
                                For II = 1 To .NumCostDBsUsed
                                    'add the ith cost database if not already used
                                    AddCostDB(.CostDBDesc(II))
                                Next II

                            ElseIf GetGEPipeGridComboListEnum(gePipeCostDBComboText) = 2 Then
                                'Use all costDBs in the source pipe in addition to any already used in this pipe

                                For j = 1 To .NumCostDBsUsed
                                    'see if this costdatabase is already in the costdb list
                                    BreakFlag = False
                                    ' This scans this pipe's list for the j-th source description,
                                    ' and BreakFlag records a hit so that entry is not added. The
                                    ' bound NumCostDBsUsed is read each time this inner loop
                                    ' starts, so a description added for an earlier j is also
                                    ' found, and a duplicate inside the source's list is added
                                    ' only once.
                                    For II = 1 To NumCostDBsUsed
                                        If CostDBDesc(II) = .CostDBDesc(j) Then
                                            BreakFlag = True
                                            Exit For
                                        End If
                                    Next II
                                    'if the costdb is not already using in this pipe, at it to the list of costdbs in use
                                    If BreakFlag = False Then
                                        AddCostDB(.CostDBDesc(j))

                                    End If
                                Next j
                            ElseIf GetGEPipeGridComboListEnum(gePipeCostDBComboText) = 4 Then
                                'get rid of all costdbs in the source pipe from the dest pipe
                                For j = 1 To .NumCostDBsUsed
                                    ' RemoveCostDB is only called after a match, and Exit For ends
                                    ' the scan straight away, so the scan does not continue over a
                                    ' list the removal has just changed.
                                    For II = 1 To NumCostDBsUsed
                                        If CostDBDesc(II) = .CostDBDesc(j) Then
                                            RemoveCostDB(.CostDBDesc(j))
                                            Exit For
                                        End If
                                    Next II
                                Next j
                            End If
                        Case CPipe.pipelistItems.pipelistCostMultMaterial
                            'cost multipliers

                            'change the units if necessary
                            If .CostMultUnits <> mvarCostMultUnits Then
                                ' When the units differ, every multiplier this pipe holds is
                                ' converted into the source's units, not only the material ones,
                                ' because mvarCostMultUnits covers them all. For example, 1.5 with
                                ' Convert_To_Decimal(old) returning 2 and
                                ' Convert_From_decimal(new) returning 0.25 becomes 0.75. The units
                                ' switch waits until after the loop, since each conversion still
                                ' needs the old units.
                                For II = 1 To mvarNumCostMults
                                    'get the current conv factor
                                    ConvFactor = GetCostMult(mvarCostMultType(II))
                                    ConvFcnNew = ConvFactor * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(II), ConvFcnNew)
                                Next II
                                mvarCostMultUnits = .CostMultUnits
                            End If

                            ' Next, only entries of the Material type take the source's value from
                            ' its GetCostMult. The loop runs over this pipe's own mvarCostMultType
                            ' list, so a type the source has and this pipe lacks is not added.
                            For II = 1 To mvarNumCostMults
                                If mvarCostMultType(II) = optobjCostTypeEnum.optobjCostTypeMaterial Then
                                    SetCostMult(mvarCostMultType(II), .GetCostMult(mvarCostMultType(II)))
                                End If
                            Next II

                        Case CPipe.pipelistItems.pipelistCostMultInstall
                            'cost multipliers
                            'change the units if necessary
                            If .CostMultUnits <> mvarCostMultUnits Then
                                ' These are the same two steps as the material multiplier row:
                                ' convert every multiplier when the units differ, then copy only
                                ' the Installation type entries.
                                For II = 1 To mvarNumCostMults
                                    'get the current conv factor
                                    ConvFactor = GetCostMult(mvarCostMultType(II))
                                    ConvFcnNew = ConvFactor * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(II), ConvFcnNew)
                                Next II
                                mvarCostMultUnits = .CostMultUnits
                            End If

                            For II = 1 To mvarNumCostMults
                                If mvarCostMultType(II) = optobjCostTypeEnum.optobjCostTypeInstallation Then
                                    SetCostMult(mvarCostMultType(II), .GetCostMult(mvarCostMultType(II)))
                                End If
                            Next II

                        Case CPipe.pipelistItems.pipelistCostMultMaint
                            'cost multipliers

                            'change the units if necessary
                            If .CostMultUnits <> mvarCostMultUnits Then
                                ' These are the same two steps again, with the final copy limited
                                ' to Maintenance type entries.
                                For II = 1 To mvarNumCostMults
                                    'get the current conv factor
                                    ConvFactor = GetCostMult(mvarCostMultType(II))
                                    ConvFcnNew = ConvFactor * Convert_To_Decimal(mvarCostMultUnits) * Convert_From_decimal(.CostMultUnits)
                                    SetCostMult(mvarCostMultType(II), ConvFcnNew)
                                Next II
                                mvarCostMultUnits = .CostMultUnits
                            End If

                            For II = 1 To mvarNumCostMults
                                If mvarCostMultType(II) = optobjCostTypeEnum.optobjCostTypeMaintenance Then
                                    SetCostMult(mvarCostMultType(II), .GetCostMult(mvarCostMultType(II)))
                                End If
                            Next II

                        Case CPipe.pipelistItems.pipelistCostMultAddLoss
                            'this has not been added as an option anywhere else
                        Case CPipe.pipelistItems.pipelistServiceStart
                            'change the time if necessary
                            If .ServiceUnits <> ServiceUnits Then
                                ' ServiceStart and ServiceEnd share ServiceUnits, so before the
                                ' units switch to the source's, the existing end time is converted
                                ' into them; a value of -9999 is left as it is. For example, an
                                ' end of 10, with Convert_To_seconds(old) returning 60 and
                                ' Convert_From_seconds(new) returning 0.5, becomes 10 × 60 × 0.5 =
                                ' 300. The start is then copied as a raw number in the source's
                                ' units.
                                If ServiceEnd <> -9999 Then
                                    ConvFactor = ServiceEnd
                                    ServiceEnd = ConvFactor * Convert_To_seconds(ServiceUnits) * Convert_From_seconds(.ServiceUnits)
                                End If
                            End If
                            ServiceUnits = .ServiceUnits
                            ServiceStart = .ServiceStart

                        Case CPipe.pipelistItems.pipelistServiceEnd
                            'change the time if necessary
                            If .ServiceUnits <> ServiceUnits Then
                                ' This mirrors the start row: the existing start time is converted
                                ' unless it is -9999, and then the units and the end time are
                                ' copied.
                                If ServiceStart <> -9999 Then
                                    ConvFactor = ServiceStart
                                    ServiceStart = ConvFactor * Convert_To_seconds(ServiceUnits) * Convert_From_seconds(.ServiceUnits)
                                End If
                            End If
                            ServiceUnits = .ServiceUnits
                            ServiceEnd = .ServiceEnd

                        Case CPipe.pipelistItems.pipelistOptConstraint
                            ' In the constraints combo, 0 clears this pipe's constraints and adds
                            ' every source name. 2 adds the names FindConstraint does not find. 4
                            ' removes the names it does find. Any other value calls WriteLog.
                            ' Constraints are matched by name only.
                            If GetGEPipeGridComboListEnum(gePipeConstraintsComboText) = 0 Then
                                'clear the constarints and add those in the source element to this element
                                ClearConstraints()
                                For II = 1 To .NumConstraints
                                    ConstrName = .ConstraintName(II)
                                    AddConstraint(ConstrName)
                                Next II
                            ElseIf GetGEPipeGridComboListEnum(gePipeConstraintsComboText) = 2 Then '"Use for All Constraints
                                'Add constraints from source element to this element
                                For II = 1 To .NumConstraints
                                    ConstrName = .ConstraintName(II)
                                    If Not FindConstraint(ConstrName, 0) Then
                                        AddConstraint(ConstrName)
                                    End If
                                Next II

                            ElseIf GetGEPipeGridComboListEnum(gePipeConstraintsComboText) = 4 Then '"Remove for All Constraints"
                                'remove constraints from the souce object if they are active in this element
                                For II = 1 To .NumConstraints
                                    ConstrName = .ConstraintName(II)
                                    ' IDiff is handed to FindConstraint and then to
                                    ' RemoveConstraint, so whatever FindConstraint leaves in it is
                                    ' what RemoveConstraint receives. The add branch passes a
                                    ' literal 0 instead.
                                    If FindConstraint(ConstrName, IDiff) Then
                                        RemoveConstraint(ConstrName, IDiff)
                                    End If
                                Next II
                            Else
                                WriteLog()
                            End If
                        Case CPipe.pipelistItems.pipelistOptLink
                            'Not added to source or dest screens
                            LinkData = .LinkData
                            ' The link row also copies OptimizeFlag, so whichever of this row and
                            ' the optimize flag row comes later in the grid decides the flag.
                            OptimizeFlag = .OptimizeFlag
                        Case CPipe.pipelistItems.pipelistDesignAlert
                            ' In the design alert combo, 0 clears the alerts and refills them with
                            ' each source set ID and its version. 2 adds the set IDs for which
                            ' GetDesignAlertIndexInObject returns 0. 3 leaves the alerts alone. 4
                            ' removes the set IDs whose index is above 0. Other values call
                            ' WriteLog. The version only matters when an alert is added.
                            If GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 0 Then
                                'Clear and Fill
                                ClearAllDesignAlerts()
                                For II = 1 To .NumDesignAlerts
                                    AddDesignAlert(.DesignAlertSetID(II), .DesignAlertVersion(II))
                                Next II
                            ElseIf GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 2 Then
                                'Just add the new alerts requried
                                For II = 1 To .NumDesignAlerts
                                    If GetDesignAlertIndexInObject(.DesignAlertSetID(II)) = 0 Then
                                        AddDesignAlert(.DesignAlertSetID(II), .DesignAlertVersion(II))
                                    End If
                                Next II
                            ElseIf GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 3 Then
                                'Do Nothing
                            ElseIf GetGEPipeGridComboListEnum(gePipeDesignLimitsComboText) = 4 Then
                                For II = 1 To .NumDesignAlerts
                                    j = GetDesignAlertIndexInObject(.DesignAlertSetID(II))
                                    If j > 0 Then
                                        RemoveDesignAlert(.DesignAlertSetID(II))
                                    End If
                                Next II
                            Else
                                WriteLog()
                            End If
                        Case CPipe.pipelistItems.pipelistNotes
                            ' In the notes combo, 0 replaces the notes. 2 appends the source's
                            ' notes after two CrLf pairs and passes the joined text through
                            ' RemoveNotesCRLF, or takes the source's notes outright when
                            ' EmptyString reports this pipe's notes as empty. Other values call
                            ' WriteLog.
                            If GetGEPipeGridComboListEnum(gePipeNotesComboText) = 0 Then 'Notes.Text
                                Notes = .Notes
                            ElseIf GetGEPipeGridComboListEnum(gePipeNotesComboText) = 2 Then 'Notes.Text
                                If EmptyString(Notes) = False Then
                                    Notes = RemoveNotesCRLF(Notes & ControlChars.CrLf & ControlChars.CrLf & .Notes, "", True)
                                Else
                                    Notes = .Notes
                                End If
                            Else
                                WriteLog()
                            End If
                        Case CPipe.pipelistItems.pipelistWallThickness
                            ' Wall thickness, modulus of elasticity, restraint and wavespeed are
                            ' copied as value and units pairs without conversion, so this pipe
                            ' takes on the source's units along with the numbers.
                            WallThickness = .WallThickness
                            WallThicknessUnits = .WallThicknessUnits

                        Case CPipe.pipelistItems.pipelistModulusElasticity
                            ModulusElasticity = .ModulusElasticity
                            ModulusElasticityUnits = .ModulusElasticityUnits

                        Case CPipe.pipelistItems.pipelistPoissonRatio
                            PoissonRatio = .PoissonRatio

                        Case CPipe.pipelistItems.pipelistRestraintType, CPipe.pipelistItems.pipelistRestraintValue
                            ' Both restraint rows copy the type and the value together, so
                            ' checking either row brings both.
                            RestraintType = .RestraintType
                            RestraintValue = .RestraintValue

                        Case CPipe.pipelistItems.pipelistWavespeedSource
                            ' Source and value are separate rows: checking only the wavespeed
                            ' copies the number and its units but keeps this pipe's
                            ' WavespeedSource.
                            WavespeedSource = .WavespeedSource

                        Case CPipe.pipelistItems.pipelistWavespeed
                            Wavespeed = .Wavespeed
                            WavespeedUnits = .WavespeedUnits

                    End Select
                End If
            Next RowItem

            ' This runs once after all rows, so material, size and type rows checked in any order
            ' are combined into a single lookup. Each of the three names comes from the source
            ' when its row was checked, and from this pipe otherwise. For example, with only the
            ' size row checked, this pipe's material and type are looked up together with the
            ' source's size.
            If (NewMaterial Or NewSize) Or NewMaterialType Then
                'recalculate
                If NewMaterial Then
                    NewMaterialName = .Material
                Else
                    NewMaterialName = Material
                End If
                If NewSize Then
                    NewSizeName = .Size
                Else
                    NewSizeName = Size
                End If
                If NewMaterialType Then
                    NewMaterialTypeName = .MaterialType
                Else
                    NewMaterialTypeName = MaterialType
                End If
                ' GetPipeMST turns the three names into indices into COMPDATA.PipeMaterialList:
                ' NewGeometry for the material entry, NIS for the size under it and NOS for the
                ' type under that size. All three must be above 0. Otherwise none of material,
                ' size or type changes, and a message names the combination that was rejected.
                GetPipeMST(NewMaterialName, NewSizeName, NewMaterialTypeName, NewGeometry, NIS, NOS)
                If NewGeometry > 0 And NIS > 0 And NOS > 0 Then

                    If NewMaterial Then
                        ' The material takes only its name here; dimensions change only in the
                        ' size and type branches.
                        Material = .Material
                    End If
                    If NewSize Then
                        Size = .Size
                        ' The source's ID units, geometry and non-cylinder units are adopted
                        ' first, so catalog values are converted straight into them. mvarID
                        ' becomes the catalog ID times GetConversionFactor with 10 as its first
                        ' argument and the catalog and target units. For example, a catalog ID of
                        ' 4 with a factor of 3 gives 12.
                        mvarIDUnits = .IDUnits
                        mvarGeometry = .Geometry
                        mvarNonCylinderDimension1Units = .mvarNonCylinderDimension1Units
                        mvarNonCylinderDimension2Units = .mvarNonCylinderDimension2Units

                        mvarID = COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).ID * GetConversionFactor(10, COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).IDUnits, mvarIDUnits)
                        ' For a nonzero geometry, both non-cylinder dimensions are also taken from
                        ' the catalog and converted into this pipe's dimension units, which were
                        ' just copied from the source, and IDChange is called after them. For
                        ' geometry 0 only the ID is set.
                        If Geometry <> 0 Then
                            mvarNonCylinderDimension1 = COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder1 * GetConversionFactor(10, COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder1Units, Me.NonCylinderDimension1Units)
                            mvarNonCylinderDimension2 = COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder2 * GetConversionFactor(10, COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder2Units, Me.NonCylinderDimension2Units)
                            IDChange() 'keep the area the same, or special duct/area
                        End If
                    End If
                    If NewMaterialType Then
                        MaterialType = .MaterialType
                        ' The type branch repeats the size branch with the same three indices, so
                        ' when both rows were checked the second pass writes the same values
                        ' again.
                        mvarIDUnits = .IDUnits
                        mvarGeometry = .Geometry
                        mvarNonCylinderDimension1Units = .mvarNonCylinderDimension1Units
                        mvarNonCylinderDimension2Units = .mvarNonCylinderDimension2Units

                        mvarID = COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).ID * GetConversionFactor(10, COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).IDUnits, mvarIDUnits)
                        If Me.Geometry <> 0 Then
                            mvarNonCylinderDimension1 = COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder1 * GetConversionFactor(10, COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder1Units, Me.NonCylinderDimension1Units)
                            mvarNonCylinderDimension2 = COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder2 * GetConversionFactor(10, COMPDATA.PipeMaterialList(NewGeometry).PipeSize(NIS).PipeType(NOS).NonCylinder2Units, Me.NonCylinderDimension2Units)
                            IDChange()         'keep the area the same, or special duct/area
                        End If
                    End If

                    ' When roughness had no row of its own, a pipe whose roughness is entirely
                    ' unset takes the source's roughness along with the new catalog entry. Unset
                    ' means database "None", type 0 and a value not above 0. A pipe with any
                    ' roughness of its own keeps it.
                    If Not NewRoughness Then
                        'this keeps the current roughness only if it is "none"
                        If RoughnessDB = "None" And RoughnessType = 0 And Roughness <= 0 Then
                            RoughnessDB = .RoughnessDB
                            RoughnessType = .RoughnessType
                            Roughness = .Roughness
                            RoughnessUnits = .RoughnessUnits
                        End If
                    End If

                Else
                    ' The message joins material, size and type with slashes, so the user can see
                    ' which combination the catalog did not provide.
                    mvarErrorString = "Pipe " & ToSTR(mvarNumber) & ", " & NewMaterialName & " / " & NewSizeName & " / " & NewMaterialTypeName & " is not available. MST data not changed."
                    AddStringToErrorArray(mvarErrorString)
                    ChangeError = True
                End If
            End If

        End With

        'check for errors
        If CheckMST Then
            ChkPipeMSTConsistency(SourcePipe.PipeIndex, SourcePipe.Geometry, MSTErrorNum, ErrMsg)
            If MSTErrorNum Then
                mvarErrorString = ErrMsg & "'. Material and diameter changes not made."
                ChangeError = True
                CopyMeFromMST(NewPipe, False)
            End If
        End If

        ' UpdatePipeOnMSTAndIDChange runs once after all rows, with LoadFlag forced to False, and
        ' only then is the caller's LoadFlag restored. It runs even when no material, size or type
        ' row was checked.
        LoadFlag = False

        UpdatePipeOnMSTAndIDChange()

        LoadFlag = oldloadflag

        ' When the ID units exist and internal insulation is present,
        ' ReducedHydraulicDiameterForInternalInsulation is called for the diaInput case and its
        ' error flag is examined. A True flag adds a message and marks the result as failed, while
        ' the values already applied stay in place.
        If UnitsExist(mvarIDUnits) And InternalInsulationExists Then
            Diam = ReducedHydraulicDiameterForInternalInsulation(diaChangeEnum.diaInput, InternalInsDimensionError)
            If InternalInsDimensionError Then
                mvarErrorString = "Pipe " & ToSTR(mvarNumber) & " internal insulation thickness is greater than the internal pipe dimensions."
                AddStringToErrorArray(mvarErrorString)
                ChangeError = True
            End If
        End If

		' The result is ChangeError. True means at least one requested change was refused or
		' flagged, not that the whole copy failed; the other checked rows have still been applied.
		CopyDataFromGrid = ChangeError
		
        ' Drops the reference to the snapshot taken before the edit.
        NewPipe = Nothing
		
	End Function

#End Region


End Class
