' Builds the edit-grid rows for a tank junction and recomputes the depth and hydrostatic pressure
' of each connected pipe. FillJctTypeGrid first removes any leftover "Inlet Elevation" rows from
' the grid. It then appends a Model section, a Pipe Depth & Loss Coefficients section, an optional
' Transient Data section and an Optional section, in that order. Which rows appear depends on
' XTSEnabled, TankType, KnownParametersInitially and whether each value has units.
' UpdatePipeDepthData derives either pipe depth or pipe elevation from the liquid elevation, then
' sets each pipe's hydrostatic pressure from that depth. Option Compare Text makes the "Inlet
' Elevation" match case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class CJctTank

    ''' <summary>
    ''' Appends rows to GEGrid in a fixed order. Each AddGEGridRow call receives a label, display
    ''' text and a numeric row id; the same id is reused when alternative labels describe the same
    ''' quantity. The Parent junction fills in the final shared rows.
    ''' </summary>
    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Object
        ' In EXE_Mode, an error in one row add lets the fill carry on to the next row instead of
        ' abandoning the whole grid.
        If EXE_Mode Then On Error Resume Next

        Dim RowElevNo As Integer
        Dim bAddGEGridRowReturn As Boolean
        Dim bAddGEGridSectionReturn As Boolean
        Dim sUnspecified As String
        sUnspecified = "Unspecified"

        With GEGrid
            ' The loop bound is fixed when the loop starts, so it must stop after removing rows;
            ' otherwise later indexes would run past the shrunken grid. Only the first match in
            ' column 3 is handled.
            For RowElevNo = 0 To .Rows - 1
                If .Cell(CellPropertySettings.flexcpText, RowElevNo, 3) = "Inlet Elevation" Then
                    ' Removing the same index twice deletes the matched row and the row that
                    ' shifts up into its place. Two adjacent rows go in total.
                    .RemoveItem(RowElevNo)
                    .RemoveItem(RowElevNo)
                    Exit For
                End If
            Next RowElevNo
            bAddGEGridSectionReturn = AddGEGridSection(GEGrid, "Model")


            If XTSEnabled Then
                bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Reservoir Type",
                  GetTankTypeText(TankType), , 114)

                ' The known-parameters row is shown only for tank types other than
                ' UnspecifiedVolume. A KnownParametersInitially value outside 0 to 2 adds no row.
                If TankType <> eTankType.UnspecifiedVolume Then

                    Select Case KnownParametersInitially

                        Case 0
                            bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Known Parameters Initially",
                              "Liquid Level and Surface Pressure", , 116)
                        Case 1
                            bAddGEGridRowReturn = AddGEGridRow(GEGrid,
                              "Known Parameters Initially",
                              "Surface Pressure Known, Liquid Level To Be Calculated", ,
                              116)
                        Case 2
                            bAddGEGridRowReturn = AddGEGridRow(GEGrid,
                              "Known Parameters Initially",
                              "Liquid Level Known, Surface Pressure To Be Calculated", ,
                              116)
                    End Select

                End If
            End If


            ' The liquid-level row is hidden only when the tank type is defined and the level is
            ' to be calculated. For example, TankType not UnspecifiedVolume with
            ' KnownParametersInitially = 1 skips it, while 0 or 2 shows it. This test runs even
            ' when XTSEnabled is off.
            If TankType = eTankType.UnspecifiedVolume Or KnownParametersInitially <> 1 Then
                ' LiquidElevation is shown under one of two labels depending on the surface type.
                ' Both use id 115, so only one of them is ever added.
                If LiquidSurfaceType = eLiquidSurfaceType.Specified Then
                    '---------------------
                    ' Liquid Surface Type
                    '   = Specified
                    '---------------------
                    If UnitsExist(LiquidElevationUnits) Then
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Liquid Surface Elevation",
                          ToSTR(LiquidElevation) + " " + LiquidElevationUnits, , 115)
                    Else
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Liquid Surface Elevation",
                          sUnspecified, , 115)
                    End If
                Else
                    '-------------------
                    ' Liquid Surface Type
                    '   = Described Below
                    '-------------------
                    If UnitsExist(LiquidElevationUnits) Then
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Liquid Height",
                          ToSTR(LiquidElevation) + " " + LiquidElevationUnits, , 115)
                    Else
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Liquid Height",
                          sUnspecified, , 115)
                    End If
                End If
            End If

            ' This mirrors the liquid-level test: surface pressure is hidden only when a defined
            ' tank has KnownParametersInitially = 2, meaning the pressure is to be calculated.
            If TankType = eTankType.UnspecifiedVolume Or KnownParametersInitially <> 2 Then
                If UnitsExist(SurfacePressureUnits) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Surface Pressure",
                      ToSTR(SurfacePressure) + " " + SurfacePressureUnits, , 103)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Surface Pressure",
                      sUnspecified, , 103)
                End If

            End If
            ' Without density units, an "Unspecified" row appears only when VariableProperties is
            ' at or above ByClass. Otherwise no Density row is added at all.
            If UnitsExist(DensityUnits) Then
                bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Density", ToSTR(Density) +
                  " " + DensityUnits, , 104)
            ElseIf SystemData.VariableProperties >= eVariableProperties.ByClass Then
                bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Density", sUnspecified, , 104)
            End If


            ' Without temperature units, an "Unspecified" temperature row is added only when heat
            ' transfer is modeled.
            If UnitsExist(TemperatureUnits) Then
                bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Temperature", ToSTR(Temperature) +
                  " " + TemperatureUnits, , 105)
            ElseIf IsHeatTransferModeled() Then
                bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Temperature", sUnspecified, , 105)
            End If

            If XTSEnabled Then
                ' For tank bottom, height and area, a value with units is always shown. The
                ' "Unspecified" placeholder is added only when TankType is 1 or higher as a
                ' number.
                If UnitsExist(TankElevationBottomUnits) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Tank Bottom Elevation",
                      ToSTR(TankElevationBottom) + " " + TankElevationBottomUnits, , 117)
                ElseIf TankType >= 1 Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Tank Bottom Elevation", sUnspecified, , 117)
                End If

                If UnitsExist(TankHeightUnits) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Tank Height", ToSTR(
                      TankHeight) + " " + TankHeightUnits, , 118)
                ElseIf TankType >= 1 Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Tank Height", sUnspecified, , 118)
                End If


                ' Volume-data mode takes precedence over a plain area value. All three branches
                ' share id 119, so exactly one area row appears. The row text depends only on
                ' whether any data points exist.
                If UseTankVolumeData > 0 And TankType >= 1 Then
                    If mvarTankVolumeData.NumDataPoints > 0 Then
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Non-Uniform Tank Area",
                                            "Apply New Tank Area Data", , 119)
                    Else
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Non-Uniform Tank Area",
                          "Tank Area Data Does Not Exist", , 119)
                    End If
                ElseIf UnitsExist(TankAreaUnits) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Tank Area", ToSTR(TankArea) +
                      " " + TankAreaUnits, , 119)
                ElseIf TankType >= 1 Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Tank Area", sUnspecified, , 119)
                End If

                ' The polytropic constant is shown only for UnconfinedGasVolume tanks, as a bare
                ' number with no units.
                If (TankType = eTankType.UnconfinedGasVolume) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Polytropic Constant",
                      ToSTR(PolytropicConstant), , 120)
                ElseIf TankType = eTankType.UnconfinedGasVolume Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Polytropic Constant", sUnspecified, , 120)
                End If

                ' Maximum and minimum pressures with units are shown for any tank type. The
                ' "Unspecified" placeholder appears only for UnconfinedGasVolume tanks.
                If UnitsExist(PressureMaxUnits) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Maximum Pressure",
                      ToSTR(PressureMax) + " " + PressureMaxUnits, , 130)
                ElseIf TankType = eTankType.UnconfinedGasVolume Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Maximum Pressure", sUnspecified, , 130)
                End If
                If UnitsExist(PressureMinUnits) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Minimum Pressure",
                      ToSTR(PressureMin) + " " + PressureMinUnits, , 131)
                ElseIf TankType = eTankType.UnconfinedGasVolume Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Minimum Pressure", sUnspecified, , 131)
                End If


            End If


            ' The energy-balance row appears only with heat transfer. Any BalanceEnergy value
            ' other than EnergyBalance shows as "Off".
            If IsHeatTransferModeled() Then
                If (BalanceEnergy = eBalanceEnergy.EnergyBalance) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Energy Balance",
                      "On", , 106)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Energy Balance",
                      "Off", , 106)
                End If
            End If

            bAddGEGridSectionReturn = AddGEGridSection(GEGrid, "Pipe Depth & Loss Coefficients")


            ' These two rows are always added. Their text is an action prompt, not a stored value.
            bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Pipe Depth Data", "Apply New Pipe Depth Data", , 109)
            bAddGEGridRowReturn = AddGEGridRow(GEGrid, "K Factor Data", "Apply New K Factor Data", , 108)
            ' The whole Transient Data section, header included, is added only when transient
            ' features are shown.
            If ShowTransientFeatures() Then
                bAddGEGridSectionReturn = AddGEGridSection(GEGrid, "Transient Data")
                ' A TransientModel value outside these four cases adds no row. The AbsoluteTime
                ' and TransientSpecialCondition selects below behave the same way.
                Select Case TransientModel
                    Case eModel.None
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Model", "None", , 121)
                    Case eModel.LiquidElevation
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Model",
                          "Liquid Elevation", , 121)
                    Case eModel.SurfacePressure
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Model",
                          "Surface Pressure", , 121)
                    Case eModel.ReliefPressure
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Model",
                          "Relief Pressure", , 121)
                End Select
                ' A negative stored event parameter means no event has been chosen. Otherwise the
                ' value read through EventParameter is turned into display text.
                If mvarEventParameter(0) < 0 Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "First Event", "Undefined", , 128)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "First Event", GetEventText(EventParameter(0)),
                                                       , 128)
                End If
                If mvarEventParameter(1) < 0 Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Second Event", "Undefined", , 129)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1)),
                                                       , 129)
                End If
                Select Case AbsoluteTime
                    Case eAbsoluteTime.StartTime
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Initiation",
                          "Start Time", , 127)
                    Case eAbsoluteTime.SingleEvent
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Initiation",
                          "Single Event", , 127)
                    Case eAbsoluteTime.CyclicDualEvents
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Initiation",
                          "Cyclic Dual Events", , 127)
                    Case eAbsoluteTime.SequentialDualEvents
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Initiation",
                          "Sequential Dual Events", , 127)
                End Select
                ' The Beta entry drives the first transient-data row and the Alpha1 entry the
                ' second. Each shows the apply prompt only when YDataVaries(1) is true for that
                ' entry.
                If mvarTransientData(eTransientParameter.Beta).YDataVaries(1) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "First Transient Data",
                      "Apply New Transient Data", , 122)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "First Transient Data",
                      "None", , 122)
                End If
                If mvarTransientData(eTransientParameter.Alpha1).YDataVaries(1) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid,
                      "Second Transient Data", "Apply New Transient Data", , 123)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Second Transient Data",
                      "None", , 123)
                End If

                ' A single "Yes" covers both transients: it is shown if either the Beta or the
                ' Alpha1 repeat flag is set.
                If (mvarRepeatTransient(eTransientParameter.Beta) Or mvarRepeatTransient(eTransientParameter.Alpha1)) Then
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Repeat Transient", "Yes", , 126)
                Else
                    bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Repeat Transient", "No", , 126)
                End If

                Select Case TransientSpecialCondition
                    Case eTransientSpecialCondition.None
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Special Condition",
                          "None", , 125)
                    Case eTransientSpecialCondition.IgnoreData
                        bAddGEGridRowReturn = AddGEGridRow(GEGrid, "Transient Special Condition",
                          "Ignore Transient Data", , 125)
                End Select
            End If

            ' The Optional header must be added before the parent call, so that the common rows
            ' the parent appends land under it. The call therefore has to stay last.
            bAddGEGridSectionReturn = AddGEGridSection(GEGrid, "Optional")
            Parent.FillEditGridJctCommon(GEGrid, Parent)


        End With
    End Function
    ''' <summary>
    ''' By default, each pipe's depth is recomputed from its elevation. With UseUserDepth = True,
    ''' the user's depth is kept and the elevation is recomputed instead. In both cases the
    ''' hydrostatic pressure is then derived from the depth.
    ''' </summary>
    Public Sub UpdatePipeDepthData(Optional ByRef UseUserDepth As Boolean = False)
        Dim PipeNo As Integer
        ' The pipe count comes from the parent junction object. The tank's per-pipe arrays are
        ' read from index 1 up to that count.
        With JctObj(ParentJctIndex)
            For PipeNo = 1 To .NumberOfPipes
                If Not UseUserDepth Then
                    ' Example: a liquid elevation of 100 ft and a pipe elevation of 90 ft give a
                    ' depth of 10 ft. A pipe above the liquid surface gets a negative depth.
                    mvarPipeDepthFt(PipeNo) = mvarLiquidElevationFt - mvarPipeElevFt(PipeNo)
                Else
                    mvarPipeElevFt(PipeNo) = mvarLiquidElevationFt - mvarPipeDepthFt(PipeNo)
                End If
                ' Pressure is TankDensity × depth × G × 0.0069444438888889 / 32.17404. If G equals
                ' 32.17404, the last factor cancels. A density of 62.4 and a depth of 10 ft then
                ' give about 4.33.
                mvarPipeHydroPressurePsid(PipeNo) = (TankDensity * mvarPipeDepthFt(PipeNo) * G * 0.0069444438888889) /
                  32.17404
                ' Only the pressure is clamped at zero. A negative depth from a pipe above the
                ' liquid is left unchanged in mvarPipeDepthFt.
                If mvarPipeHydroPressurePsid(PipeNo) < 0 Then mvarPipeHydroPressurePsid(PipeNo) = 0.0#
            Next PipeNo
        End With
    End Sub

End Class
