' Fills the tank junction editor from the junction being edited, FormJctObj, and its tank data,
' JTank. New_JctLoad runs first. It fills FormJctObj either from global junction 0 or from the
' selected junction, loads every unit combo through LoadUnits, sets FillGrid and then calls
' Load_TankData. Load_TankData clears the inputs, sets option buttons, text boxes and checkboxes
' from the stored tank values, rebuilds the pipe connection grid and sets the label, icon and
' notes controls. Unit combos must be filled before Load_TankData runs, because each stored value
' is written only after its unit is selected in a combo. LoadFlag stays True for the whole load.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Imports System.Math
Partial Friend Class TankForm
    Inherits System.Windows.Forms.Form

#Region "   REGION    TankForm Procedures"

    ''' <summary>
    ''' Works in a fixed order: reset every input to empty, write the tank settings, optionally
    ''' rebuild GRD_PipeData, then set the label and icon controls and run the common tab checks.
    ''' Most values pass through Change_ComboBox_ListIndex first, and the text box is filled only
    ''' when that call returns True, so a unit the combo cannot select leaves the box empty rather
    ''' than showing a number in the wrong unit.
    ''' </summary>
    Private Sub Load_TankData()
        Dim Count As Integer
        Dim UseComboJct As Boolean
        Dim RowTagTank As Integer
        Dim TempText As String
        Dim Index As Integer
        Dim Unit As String
        ' In EXE_Mode any runtime error is skipped and loading continues with the next statement.
        ' Otherwise errors propagate to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If
        ' Both transient grids lose their cell contents but keep their layout, so values from the
        ' junction shown before do not remain.
        GRD_TransientData_FirstTransient.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
        GRD_TransientData_SecondTransient.Clear(C1.Win.C1FlexGrid.ClearFlags.Content)
        Call SetupJctName(Me)
        TXT_LiquidElevation.Text = ""
        TXT_SurfacePressure.Text = ""
        CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
        TXT_LiquidTemperature.Text = ""
        TXT_LiquidDensity.Text = ""
        TXT_TankArea.Text = ""
        TXT_TankBottom.Text = ""
        TXT_TankHeight.Text = ""
        GRD_TankVolume.Clear(ClearWhereSettings.flexClearScrollable, ClearWhatSettings.flexClearText)
        TXT_Polytropic.Text = ""
        CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Unchecked
        CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Unchecked

        If GRD_PipeData.Rows > 1 Then Count = GRD_PipeData.Rows - 1

        ' Resets the remembered grid cell, since the pipe grid may be rebuilt with a different
        ' number of rows below.
        ColOnFocus = 0
        RowOnFocus = 0

        ' Rebuilds the grid as a header row plus one row per connected pipe, with at least one
        ' data row. For example, 3 pipes give Rows = 4 and 0 pipes give Rows = 2. In global edit
        ' (CurrentJctIndex 0) Count is 1, giving the single "All" row filled in further down.
        If FillGrid Then
            With GRD_PipeData

                .Rows = 1
                .Cols = 7
                If CurrentJctIndex > 0 Then

                    Count = FormJctObj.NumberOfPipes

                    If Count >= 1 Then
                        .Rows = Count + 1
                    Else
                        .Rows = 2
                    End If
                Else
                    Count = 1
                    .Rows = Count + 1
                End If

                ' Sets the data value of column 2 to 1 on every data row before any text is
                ' written into the rows.
                For Index = 1 To .Rows - 1
                    .Cell(CellPropertySettings.flexcpData, Index, 2, Index, 2) = 1
                Next Index

            End With
        End If
        ' OriginalCustomData stays empty unless the junction has a custom name. In that case
        ' SetCustomCombo runs first and then the tank data string from BuildJctTypeData(True) is
        ' kept.
        OriginalCustomData = ""
        If Not EmptyString(FormJctObj.CustomName) Then
            Call SetCustomCombo(Me)
            OriginalCustomData = FormJctObj.JTank.BuildJctTypeData(True)
        End If

        'BUILD TABLES
        With FormJctObj.JTank
            ' Each option group is cleared first, so a stored value that matches no Case leaves
            ' the group with nothing checked instead of keeping the previous junction's choice.
            ClearOptions(FRM_LiquidSurfaceBasis) : ClearOptions(FRM_TankGeometry) : ClearOptions(FRM_ReservoirModel)

            ' When XTSEnabled is off, the infinite reservoir option is always checked whatever the
            ' stored type. The finite open and finite closed options are restored only when
            ' XTSEnabled is on.
            If Not XTSEnabled And Not .TankType = GlobalMod.TankTypeEnum.InfiniteReservoir Then
                OPT_ReservoirModel_InfiniteReservoir.Checked = True
            Else
                Select Case .TankType
                    Case GlobalMod.TankTypeEnum.InfiniteReservoir
                        OPT_ReservoirModel_InfiniteReservoir.Checked = True
                    Case GlobalMod.TankTypeEnum.FiniteOpen
                        OPT_ReservoirModel_FiniteOpen.Checked = True
                    Case GlobalMod.TankTypeEnum.FiniteClosed
                        OPT_ReservoirModel_FiniteClosed.Checked = True
                End Select
            End If
            Select Case .LiquidSurfaceType
                Case GlobalMod.LiquidSurfaceTypeEnum.AbsoluteElevation
                    OPT_LiquidSurfaceType_Absolute.Checked = True
                Case GlobalMod.LiquidSurfaceTypeEnum.HeightFromBottom
                    OPT_LiquidSurfaceType_HeightFromBottom.Checked = True
            End Select

            Select Case .UseTankVolumeData
                Case VolumeTypeEnum.UseArea
                    OPT_TankArea_Constant.Checked = True
                Case VolumeTypeEnum.UseVolume
                    OPT_TankArea_Variable.Checked = True
            End Select
            'BUILD LIQUID PARAMETERS

            Select Case .KnownParametersInitially
                ' Maps the stored known-parameters setting onto the two checkboxes. A value
                ' outside these three cases leaves both checkboxes as they were, since they are
                ' not reset above.
                Case VaporAndLiquidUserEnum.UserInitiallyEnterLiquidLevelAndPressure
                    CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Checked
                    CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Checked
                Case VaporAndLiquidUserEnum.UserInitiallyEnterLiquidLevel
                    CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Checked
                    CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Unchecked
                Case VaporAndLiquidUserEnum.UserInitiallyEnterPressure
                    CHK_KnownInitial_SurfacePressure.CheckState = System.Windows.Forms.CheckState.Checked
                    CHK_KnownInitial_LiquidSurfaceLeval.CheckState = System.Windows.Forms.CheckState.Unchecked
            End Select

            'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidElevationUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Change_ComboBox_ListIndex(CMB_LiquidElevationUnits, .LiquidElevationUnits) Then
                ' The elevation is shown only if the stored units were selected. Otherwise the box
                ' stays empty from the reset.
                TXT_LiquidElevation.Text = ToSTR(.LiquidElevation)
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object CMB_SurfacePressureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, .SurfacePressureUnits) Then
                TXT_SurfacePressure.Text = ToSTR(.SurfacePressure)
            Else
                ' When the stored surface pressure units cannot be selected, a default comes from
                ' the system ambient pressure mode. Constant pressure selects the gage form of the
                ' preferred pressure unit and shows 0 (only if that unit is selectable). Sub-zero
                ' density and table modes leave the box empty.
                Select Case SystemData.AmbientPressureVariation
                    Case AmbientPressureVariationEnum.ConstantPressure
                        Unit = GetGagePressureUnits(ParameterData.PreferredUnits(UnitTypeEnum.UnitPressure))
                        'UPGRADE_WARNING: Couldn't resolve default property of object CMB_SurfacePressureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Change_ComboBox_ListIndex(CMB_SurfacePressureUnits, Unit) Then
                            TXT_SurfacePressure.Text = "0"
                        End If
                    Case AmbientPressureVariationEnum.SubZeroDensity
                        TXT_SurfacePressure.Text = ""
                    Case AmbientPressureVariationEnum.UseTable

                        TXT_SurfacePressure.Text = ""
                    Case Else
                        'N/A
                End Select
            End If

            ' UsePipeElevation chooses whether pipe positions are entered as elevations or as
            ' depths.
            If Not .UsePipeElevation Then
                OPT_DepthType_Depth.Checked = True
            Else
                OPT_DepthType_Elevation.Checked = True
            End If

            ' VariableProperties gives three layouts. 0 (False) hides temperature and density. 1
            ' shows density only. Any other value shows temperature and density, but only when
            ' heat transfer is modeled. If none of these applies the controls are left untouched.
            If SystemData.VariableProperties = False Then
                LBL_LiquidTemperature.Visible = False
                TXT_LiquidTemperature.Visible = False
                CMB_LiquidTemperatureUnits.Visible = False
                LBL_LiquidDensity.Visible = False
                TXT_LiquidDensity.Visible = False
                CMB_LiquidDensityUnits.Visible = False
                CHK_UpdateDensity.Visible = False
                CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
            ElseIf SystemData.VariableProperties = 1 Then
                LBL_LiquidTemperature.Visible = False
                TXT_LiquidTemperature.Visible = False
                CMB_LiquidTemperatureUnits.Visible = False
                ' Moves the density label, box and combo into the hidden temperature row so the
                ' layout has no empty gap.
                LBL_LiquidDensity.Top = LBL_LiquidTemperature.Top
                TXT_LiquidDensity.Top = TXT_LiquidTemperature.Top
                CMB_LiquidDensityUnits.Top = CMB_LiquidTemperatureUnits.Top
                TXT_LiquidDensity.Text = ""
                ' The tank's own density is used only when its units exist and the value is
                ' positive. Otherwise the system density and units are shown. For example, a
                ' stored density of 0 falls back to SystemData.Density.
                If UnitsExist(.DensityUnits) And .Density > 0 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidDensityUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, .DensityUnits) Then
                        TXT_LiquidDensity.Text = ToSTR(.Density)
                    End If
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidDensityUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, SystemData.DensityUnits) Then
                        TXT_LiquidDensity.Text = ToSTR(SystemData.Density)
                    End If
                End If
                TempText = TXT_LiquidDensity.Text
                CHK_UpdateDensity.Visible = False
                CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked

            ElseIf IsHeatTransferModeled() Then

                ' With ConstantDensity True the density controls are hidden, and only temperature
                ' is loaded below.
                If SystemData.ConstantDensity = True Then
                    LBL_LiquidDensity.Visible = False
                    TXT_LiquidDensity.Visible = False
                    CMB_LiquidDensityUnits.Visible = False
                    CHK_UpdateDensity.Visible = False
                Else
                    CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Checked
                    TXT_LiquidDensity.Text = ""
                    If UnitsExist(.DensityUnits) And .Density > 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidDensityUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, .DensityUnits) Then
                            TXT_LiquidDensity.Text = ToSTR(.Density)
                        End If
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidDensityUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Change_ComboBox_ListIndex(CMB_LiquidDensityUnits, SystemData.DensityUnits) Then
                            TXT_LiquidDensity.Text = ToSTR(SystemData.Density)
                        End If
                    End If
                    ' Keeps the density text as loaded from stored data, before the temperature
                    ' leave handler runs, so it can be compared and restored afterwards.
                    TempText = TXT_LiquidDensity.Text
                    CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Checked
                End If
                TXT_LiquidTemperature.Text = ""

                ' Temperature comes from the tank when its units exist, else from system data. If
                ' neither has units the box stays empty.
                If UnitsExist(.TemperatureUnits) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidTemperatureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Change_ComboBox_ListIndex(CMB_LiquidTemperatureUnits, .TemperatureUnits) Then
                        TXT_LiquidTemperature.Text = ToSTR(.Temperature)
                    End If
                ElseIf UnitsExist(SystemData.TemperatureUnits) Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object CMB_LiquidTemperatureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Change_ComboBox_ListIndex(CMB_LiquidTemperatureUnits, SystemData.TemperatureUnits) Then
                        TXT_LiquidTemperature.Text = ToSTR(SystemData.Temperature)
                    End If

                End If
                ' Calls the temperature box's Leave handler directly, as if focus had left it,
                ' using the temperature just loaded. The density check below reads
                ' TXT_LiquidDensity.Text again after this call.
                TXT_LiquidTemperature_Leave(TXT_LiquidTemperature, New System.EventArgs())

                ' When density is found each iteration, the update box stays checked if the
                ' density text after the Leave call is near the stored text by NearRealNumbers
                ' with 0.99999. Otherwise it is unchecked and the stored density text is put back,
                ' so a user-entered density is kept.
                If SystemData.ConstantDensity = GlobalMod.ConstantDensitySettingEnum.DetermineDensityEachIteration Then

                    If NearRealNumbers(TempText, (TXT_LiquidDensity.Text), 0.99999) Then
                        CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Checked
                    Else
                        CHK_UpdateDensity.CheckState = System.Windows.Forms.CheckState.Unchecked
                        TXT_LiquidDensity.Text = TempText
                    End If
                End If
            End If

            'BUILD TANK PARAMETERS VOLUME DATA FOR TYPES 1 and 2

            Select Case .TankType
                ' An infinite reservoir loads no geometry, so bottom, height, area and volume stay
                ' empty from the reset.
                Case GlobalMod.TankTypeEnum.InfiniteReservoir

                Case GlobalMod.TankTypeEnum.FiniteOpen, GlobalMod.TankTypeEnum.FiniteClosed

                    Select Case .LiquidSurfaceType
                        Case GlobalMod.LiquidSurfaceTypeEnum.AbsoluteElevation

                            OPT_LiquidSurfaceType_Absolute.Checked = True
                        Case GlobalMod.LiquidSurfaceTypeEnum.HeightFromBottom

                            OPT_LiquidSurfaceType_HeightFromBottom.Checked = True

                    End Select

                    ' Tank bottom elevation is shown only when its units exist and can be selected
                    ' in the combo.
                    If UnitsExist(.TankElevationBottomUnits) Then

                        'UPGRADE_WARNING: Couldn't resolve default property of object CMB_TankBottomUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Change_ComboBox_ListIndex(CMB_TankBottomUnits, .TankElevationBottomUnits) Then
                            TXT_TankBottom.Text = ToSTR(.TankElevationBottom)
                        End If

                    End If

                    If UnitsExist(.TankHeightUnits) Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object CMB_TankHeightUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If Change_ComboBox_ListIndex(CMB_TankHeightUnits, .TankHeightUnits) Then
                            ' Height is shown only in constant-area mode. In variable-volume mode
                            ' the height box stays empty even when its units were selected.
                            If .UseTankVolumeData = VolumeTypeEnum.UseArea Then
                                TXT_TankHeight.Text = ToSTR(.TankHeight)
                            End If
                        End If

                    End If

                    Select Case .UseTankVolumeData
                        Case VolumeTypeEnum.UseArea
                            'UPGRADE_WARNING: Couldn't resolve default property of object CMB_TankAreaUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Change_ComboBox_ListIndex(CMB_TankAreaUnits, .TankAreaUnits) Then
                                TXT_TankArea.Text = ToSTR(.TankArea)
                            End If
                        Case VolumeTypeEnum.UseVolume
                            'UPGRADE_WARNING: Couldn't resolve default property of object CMB_TankVolumeUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If Change_ComboBox_ListIndex(CMB_TankVolumeUnits, .TankAreaUnits) Then

                                ' The tank volume table is written into GRD_TankVolume only when
                                ' the units combo selection succeeds. Otherwise the grid keeps the
                                ' empty scrollable area left by the clear above.
                                Call .TankVolumeData.LoadDataIntoGrid(GRD_TankVolume)
                            End If
                    End Select

            End Select
            ' Closed tanks only. The polytropic constant is shown only when positive, so 0 leaves
            ' the box empty. The max and min pressure checkboxes are checked whenever their units
            ' exist, even if the unit cannot be selected and no value is shown.
            If .TankType = GlobalMod.TankTypeEnum.FiniteClosed Then
                If .PolytropicConstant > 0 Then
                    TXT_Polytropic.Text = ToSTR(.PolytropicConstant)
                End If
                If UnitsExist(.PressureMaxUnits) Then
                    CHK_MaxPressure.CheckState = System.Windows.Forms.CheckState.Checked
                    'UPGRADE_WARNING: Couldn't resolve default property of object CMB_MaxPressureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Change_ComboBox_ListIndex(CMB_MaxPressureUnits, .PressureMaxUnits) Then
                        TXT_MaxPressure.Text = ToSTR(.PressureMax)
                    End If
                End If
                If UnitsExist(.PressureMinUnits) Then
                    CHK_MinPressure.CheckState = System.Windows.Forms.CheckState.Checked
                    'UPGRADE_WARNING: Couldn't resolve default property of object CMB_MinPressureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

                    If Change_ComboBox_ListIndex(CMB_MinPressureUnits, .PressureMinUnits) Then
                        TXT_MinPressure.Text = ToSTR(.PressureMin)
                    End If
                End If

            End If

            ' Writes the stored energy balance flag into its checkbox in both states, so the
            ' previous junction's state is replaced.
            If .BalanceEnergy = True Then
                CHK_BalanceReservoirEnergy.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                CHK_BalanceReservoirEnergy.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If


        End With

        'CHECK PIPES/PUMPS AND FILL GRID

        If FillGrid = True Then

            ' Global edit shows one "All" row marked In, with zeros in columns 4 to 6, instead of
            ' listing real pipes.
            If CurrentJctIndex = 0 Then
                With GRD_PipeData
                    .TextMatrix(1, 0) = "All"
                    .TextMatrix(1, 1) = "In"

                    .TextMatrix(1, 4) = "0"
                    .TextMatrix(1, 5) = "0"
                    .TextMatrix(1, 6) = "0"
                End With

                Index = 1

            Else

                With GRD_PipeData

                    ' PipeNumber's sign gives the connection direction: positive is In, negative
                    ' is Out. The grid shows the absolute number, and RowData also stores it. For
                    ' example, -7 shows as 7, "Out".
                    For Index = 1 To .Rows - 1
                        .RowData(Index) = System.Math.Abs(FormJctObj.PipeNumber(Index))
                        .TextMatrix(Index, 0) = ToSTR(Abs(FormJctObj.PipeNumber(Index)))

                        If FormJctObj.PipeNumber(Index) > 0 Then

                            .TextMatrix(Index, 1) = "In"
                        Else
                            .TextMatrix(Index, 1) = "Out"
                        End If

                        ' A tag index of 0 makes the row Custom without reading any per-pipe loss
                        ' data. Otherwise the stored loss type names the row and supplies the
                        ' values.
                        RowTagTank = PipeIndexFromTag(FormJctObj.PipeNumber(Index))

                        If RowTagTank = 0 Then
                            .Col = 2
                            .TextMatrix(Index, 2) = "Custom"
                            Call FillGridValuesBasedOnType(CInteger(ToSTR(Index)))
                        Else
                            .Row = Index

                            ' A loss type outside these four cases leaves column 2 with whatever
                            ' text it already has.
                            Select Case FormJctObj.JTank.LossType(Index)
                                Case PipeLossTypeEnum.CustomLoss
                                    .TextMatrix(Index, 2) = "Custom"
                                Case PipeLossTypeEnum.SharpEdge
                                    .TextMatrix(Index, 2) = "Sharp"
                                Case PipeLossTypeEnum.Radiused
                                    .TextMatrix(Index, 2) = "Round"
                                Case PipeLossTypeEnum.Reentrant
                                    .TextMatrix(Index, 2) = "Reentrant"
                            End Select
                            Call FillGridValuesBasedOnType(CInteger(ToSTR(Index)))

                            ' Written after FillGridValuesBasedOnType, so stored values override
                            ' anything that call puts in these cells. Custom loss fills K_In into
                            ' column 4 and K_Out into column 5. Radiused fills R_D into column 3.
                            ' Every tagged pipe gets its depth or elevation in column 6.
                            If FormJctObj.JTank.LossType(Index) = PipeLossTypeEnum.CustomLoss Then
                                .TextMatrix(Index, 4) = ToSTR(FormJctObj.JTank.K_In(Index))   'Interior K
                                .TextMatrix(Index, 5) = ToSTR(FormJctObj.JTank.K_Out(Index))

                            End If

                            If FormJctObj.JTank.LossType(Index) = PipeLossTypeEnum.Radiused Then
                                .TextMatrix(Index, 3) = ToSTR(FormJctObj.JTank.R_D(Index))

                            End If
                            .TextMatrix(Index, 6) = ToSTR(FormJctObj.JTank.PipeDepthElev(Index))

                        End If
                    Next Index

                    .ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom

                End With
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object CMB_DepthUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            UseComboJct = Change_ComboBox_ListIndex(Me.CMB_DepthUnits, FormJctObj.JTank.DepthUnits)
            'UPGRADE_WARNING: Couldn't resolve default property of object CMB_PipeDepthUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            UseComboJct = Change_ComboBox_ListIndex(Me.CMB_PipeDepthUnits, FormJctObj.JTank.DepthUnits)
            ' Runs after both depth unit combos have been set to the junction's DepthUnits.
            Call CheckForPipeDepths()

            ' With one pipe, or several pipes while the same-elevation checkbox is ticked, the
            ' single pipe depth box shows pipe 1's value. With several pipes and the box unticked
            ' it is not filled.
            If JctObj(CurrentJctIndex).NumberOfPipes = 1 Then
                TXT_PipeDepth.Text = CStr(FormJctObj.JTank.PipeDepthElev(1))
            ElseIf (JctObj(CurrentJctIndex).NumberOfPipes > 1) And CHK_SamePipeElev.Checked Then
                TXT_PipeDepth.Text = CStr(FormJctObj.JTank.PipeDepthElev(1))
            End If

            ' Count holds the pipe count, or 1 in global edit, as set when the grid rows were
            ' built above.
            Call SizeGrid(Count)

        End If

        'BUILD VISUAL LABEL
        With FormJctObj

            ' Maps the label display mode onto the two checkboxes. Folder-and-name checks both.
            ' Any other value leaves them unchanged.
            If FormJctObj.ShowNameNum = ShowNameNumberEnum.number Then

                CHK_DisplayNumber.Checked = True
                CHK_DisplayName.Checked = False
            ElseIf FormJctObj.ShowNameNum = ShowNameNumberEnum.name Then
                CHK_DisplayNumber.Checked = False
                CHK_DisplayName.Checked = True
            ElseIf FormJctObj.ShowNameNum = ShowNameNumberEnum.folderandname Then
                CHK_DisplayNumber.Checked = True
                CHK_DisplayName.Checked = True
            End If

            ' The icon size list is rebuilt on each load inside BindStart/BindEnd, pairing each
            ' percentage text with its size value.
            With cCMB_IconSize
                .BindStart()
                .AFTListAdd("200%", GlobalMod.IconSizeEnum.x200)
                .AFTListAdd("150%", GlobalMod.IconSizeEnum.x150)
                .AFTListAdd("100%", GlobalMod.IconSizeEnum.x100)
                .AFTListAdd("75%", GlobalMod.IconSizeEnum.x75)
                .AFTListAdd("50%", GlobalMod.IconSizeEnum.x50)
                .AFTListAdd("25%", GlobalMod.IconSizeEnum.x25)
                .BindEnd()
            End With

            ' A negative ImageSize means the default icon size. Otherwise the size combo is
            ' enabled and AFTListGetIndex finds the list entry whose value equals ImageSize.
            If FormJctObj.ImageSize < 0 Then
                CHK_DefaultIconSize.Checked = True
            Else
                CHK_DefaultIconSize.Checked = False
                LBL_IconSize.Enabled = True
                CMB_IconSize.Enabled = True
                CMB_IconSize.SelectedIndex = CMB_IconSize.AFTListGetIndex(CInt(.ImageSize))
            End If
            ' For JctType values 11 and 19 the design factor box is not filled.
            If (.JctType <> 11) And (.JctType <> 19) Then
                TXT_DesignFactorJct.Text = ToSTR(.DesignFactor)
            End If

            ' Notes pass through AddNotesCRLF before display, and CheckNotesOnTab is given the
            ' text as displayed.
            TXT_Notes.Text = AddNotesCRLF(.Notes)

            Call CheckNotesOnTab(TAB_Notes, TXT_Notes.Text)
        End With

        ' Shared junction fields load after the tank-specific fields, and the tab indicator checks
        ' run last so they see every loaded value.
        Call LoadCommonJctData(Me)

        Call CheckTransientOnTab()

        Call CheckOptionalDataOnTab()

        Call CheckDesignAlertsOnTab()

    End Sub

#End Region
    '***************************************************************************
    '***************************************************************************
    'Load Units into combo box
    '***************************************************************************
    '***************************************************************************

#Region " Load comboboxs with units"

    ''' <summary>
    ''' Fills every unit combo with its unit list, reusing the length list for elevation, depth,
    ''' pipe depth, bottom and height. Load_TankData selects units in these combos, so this must run
    ''' first. It also sets up the volume grid headers.
    ''' </summary>
    Private Sub LoadUnits()

        Load_Length_Units(CMB_LiquidElevationUnits)
        Load_Length_Units(CMB_DepthUnits)
        Load_Density_Units(CMB_LiquidDensityUnits)
        Load_Pressure_Units(CMB_SurfacePressureUnits)
        Load_Temperature_Units(CMB_LiquidTemperatureUnits)
        Load_Length_Units(CMB_PipeDepthUnits)
        Load_Area_Units(CMB_TankAreaUnits)
        Load_Volume_Units(CMB_TankVolumeUnits)
        Load_Length_Units(CMB_TankBottomUnits)
        Load_Length_Units(CMB_TankHeightUnits)

        Load_Pressure_Units(CMB_MaxPressureUnits)
        Load_Pressure_Units(CMB_MinPressureUnits)

        Call LoadVolumeGridHeaders()

    End Sub

#End Region
    '****************************************************************************
    '****************************************************************************
    'New_JctLoad
    '****************************************************************************
    '****************************************************************************

#Region " CREATE NEW JUNCTION LOAD SPECIFIC SUBS"

    ''' <summary>
    ''' Entry point for showing a junction. It fills FormJctObj, loads units and data, applies
    ''' read-only or jump restrictions and sets the starting grid cell. It returns at once if the
    ''' form is not shown.
    ''' </summary>
    Private Sub New_JctLoad()

        Dim Count As Integer
        If EXE_Mode Then
            On Error Resume Next
        End If

        If Not isShown Then Exit Sub

        BTN_Cancel.Enabled = True
        ' LoadFlag stays True until after the grid selection handler runs below, so handlers
        ' called during loading can tell a load from a user edit.
        LoadFlag = True  'START OF LoadFlag
        Popup = 0  'START OF PopupFlag and CompleteEditFlag

        ' CurrentJctIndex 0 means global editing. Custom junction review fills FormJctObj from
        ' junction 0 as a whole. Other global uses take only its icon index and rotation, and
        ' global edit also adds a (0, 0) pipe to both junction 0 and FormJctObj.
        If CurrentJctIndex = 0 Then

            '****************************************************************************
            '           NEW GLOBAL JUNCTION
            '****************************************************************************
            SetGlblEdt()

            If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageCustomJctReview Then
                FormJctObj.CopyMeFrom(JctObj(0), 1)
            Else
                With FormJctObj
                    .IconIndex = JctObj(0).IconIndex
                    .IconRotation = JctObj(0).IconRotation
                End With
                If FormUsage = GlobalMod.specwinUsageEnum.specwinUsageGlobalEdit Then
                    Call JctObj(0).AddPipe(0, 0)
                    FormJctObj.AddPipe(0, 0)
                End If
            End If
        Else

            '****************************************************************************
            '           OPEN FORM TO INDIVIDUAL JUNCTION WITH INDIVIDUAL OVER-RIDES
            '****************************************************************************

            Count = JctObj(CurrentJctIndex).SetConnectedPipes(True)

            ' FormJctObj is filled from the selected junction with CopyMeFrom. After the number is
            ' shown, JctIndex is set to the selected index and the type data's ParentJctIndex to
            ' its negative, so junction 5 gives -5.
            FormJctObj.CopyMeFrom(JctObj(CurrentJctIndex), 1)

            TXT_JctNumber.Text = ToSTR(FormJctObj.Number)
            'UPGRADE_WARNING: Couldn't resolve default property of object FormJctObj.JctIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FormJctObj.JctIndex = CurrentJctIndex
            'UPGRADE_WARNING: Couldn't resolve default property of object FormJctObj.SpecificJunctionType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            FormJctObj.SpecificJunctionType.ParentJctIndex = 0 - CurrentJctIndex

        End If

        ' Seven columns, the same count Load_TankData sets when it rebuilds the grid.
        GRD_PipeData.Cols = 7

        ' Without heat transfer the reservoir energy checkbox is disabled here and hidden further
        ' down.
        If IsHeatTransferModeled() = False Then
            CHK_BalanceReservoirEnergy.Enabled = False
        End If

        'FILL COMBO BOXES WITH UNITS
        Call LoadUnits()

        'FILL GRID WITH PIPE INFO
        Call LoadJctsIntoCombo(CMB_SameAs, 2, False, FormJctObj.Number, False, False, True, False)
        ' FillGrid must be True before Load_TankData so that it rebuilds the pipe grid rows.
        FillGrid = True
        Call Load_TankData()

        ' Data review, custom junction review and a read-only active scenario all make the form
        ' read-only. Normal-no-jump usage only disables the Jump button.
        If (FormUsage = GlobalMod.specwinUsageEnum.specwinUsageDataReview) Or (FormUsage = GlobalMod.specwinUsageEnum.specwinUsageCustomJctReview) Then

            Call SetupReadOnly()         'SEE IF FORM READ ONLY

        ElseIf ScenarioMgr.ActiveScenario.ReadOnlyScenarioFlag > 0 Then

            Call SetupReadOnly()         'SEE IF FORM READ ONLY

        ElseIf FormUsage = GlobalMod.specwinUsageEnum.specwinUsageNormalNoJump Then
            BTN_Jump.Enabled = False
        End If

        'HAVE CURSOR IN ROW ONE  *** ROW ZERO IS UNDECTED PIPES ****
        GRD_PipeData.Col = 1

        ' Starts on row 1 when there are pipes, else on the header row 0.
        If FormJctObj.NumberOfPipes > 0 Then
            GRD_PipeData.Row = 1
        Else
            GRD_PipeData.Row = 0
        End If

        ' Hides the update density checkbox again when VariableProperties is 0, whatever
        ' Load_TankData did.
        If SystemData.VariableProperties = False Then
            CHK_UpdateDensity.Visible = False
        End If
        ' Both energy balance checkboxes are hidden when heat transfer is not modeled or the
        ' analysis is transient XTS.
        If (IsHeatTransferModeled() = False) Or (FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS) Then
            CHK_BalanceReservoirEnergy.Visible = False
            CHK_BalanceTankEnergy.Visible = False
        End If

        ' The selection handler is called directly while LoadFlag is still True, so the current
        ' cell's data loads before normal event handling resumes.
        Call GRD_PipeData_SelChange(GRD_PipeData, New System.EventArgs()) 'TO LOAD DATA INTO CURRENT CELL FROM GRID
        LoadFlag = False 'END OF LOAD FLAG
        CloseFormFlag = False
        HighlightOn = CheckHighlight()

        ' Sends an F2 key press through the form's own KeyDown handler as the last loading step.
        TankForm_KeyDown(Me, New System.Windows.Forms.KeyEventArgs(Keys.F2))
        ' After the cursor is reset, CMB_SameAs is left with no entry selected.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        'UPGRADE_WARNING: Couldn't resolve default property of object CMB_SameAs.SelectedIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        CMB_SameAs.SelectedIndex = -1

    End Sub

#End Region
    ''' <summary>
    ''' Whenever the list has items, any selection made in it is cleared at once, so no entry stays
    ''' selected.
    ''' </summary>
    Private Sub LST_Undefined_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LST_Undefined.SelectedIndexChanged
        With LST_Undefined
            If .AFTList.Count > 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object LST_Undefined.SelectedIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .SelectedIndex = -1
            End If
        End With
    End Sub
End Class
