Option Compare Text

Imports C1.Win.C1FlexGrid

Partial Class CPipe

    ''' <summary>
    ''' Writes the header row (row 0) of the pipe grid, one column group per entry in
    ''' mvarMDParameters, in list order. Column 0 is always "Pipe". Each parameter then takes one,
    ''' two, three or more columns, so a parameter's column number depends on every parameter listed
    ''' before it. When the loop ends, the grid is cut to the columns actually written and scrolled
    ''' to the top-left.
    ''' </summary>
    Public Sub LoadMDHeader(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        ' Only in EXE_Mode does a failing statement get skipped so the rest of the header is still
        ' built. A skipped .Cols growth would make the later .Col writes fail as well. Outside
        ' EXE_Mode, errors propagate to the caller.
        If EXE_Mode Then On Error Resume Next

        ' ColNum always holds the index of the last header column written, not the next free one,
        ' because every Case adds one to it before writing. RowNum walks positions 1 to
        ' mvarNumMDParameters in mvarMDParameters and never selects a grid row. j is used only by
        ' the insulation layer loop.
        Dim ColNum, j, RowNum, ParameterIndex As Integer
        ' TempStr carries the "Insulation #n" prefix so that every label of one layer shares the
        ' same number. It is rebuilt at the start of each pass of the layer loop, and set directly
        ' in the branch that has no loop.
        Dim TempStr As String
        ' Every member written with a leading dot below acts on LocalGrid. Each
        ' SetGridColAlignment call is passed the same LocalGrid, so labels and alignment always go
        ' to one grid.
        With LocalGrid
            ' Starting at 0 makes column 0 the "Pipe" column. From here on ColNum only grows, by
            ' one for each header written. That is why the final .Cols = ColNum + 1 keeps exactly
            ' the written columns and no others.
            ColNum = 0
            ' Each .Text below writes the cell at the current Row and Col. Row stays 0 throughout,
            ' and only Col moves.
            .Row = 0
            ' Column 0 is written before the loop and before any growth check. The grid must
            ' therefore already have row 0 and at least one column when this method is called.
            .Col = ColNum
            ' This label is fixed and does not depend on mvarMDParameters, so even an empty
            ' parameter list leaves a one-column header.
            .Text = "Pipe"
            ' Value columns are given RightBottom, units columns LeftBottom, and flag or choice
            ' columns mostly CenterBottom. New entries follow the same pattern.
            SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
            ' mvarMDParameters is read from index 1 up to mvarNumMDParameters. If that count is
            ' zero, the loop does nothing, and the header ends up as the single "Pipe" column. A
            ' parameter ID listed twice gets its columns twice. An ID with no matching Case adds
            ' no column.
            For RowNum = 1 To mvarNumMDParameters
                ' Grows the grid before each parameter so there is room for the widest ordinary
                ' case, which is three columns (FrictionDataSet, XStagPressure). Growth happens
                ' when fewer than four columns remain past ColNum. Example: Cols = 20 and ColNum =
                ' 16 gives no growth, and columns 17, 18 and 19 are still free. With ColNum = 17,
                ' Cols becomes 55. Any new Case that adds more than three columns needs its own
                ' check, as HTPipeInsulation has.
                If ColNum >= .Cols - 3 Then
                    ' Growth comes in steps of 35, far more than the three columns each pass
                    ' needs, so a resize is followed by many passes with no resize. Example: a
                    ' grid that arrives with Cols = 1 and ColNum = 0 gives 0 >= -2, so Cols
                    ' becomes 36 on the first pass.
                    .Cols = .Cols + 35
                    ' Row is set back to 0 after the resize so the following .Text writes still go
                    ' to the header row.
                    .Row = 0
                End If
                ' Index 0 of mvarMDParameters is never read here, and positions 1 to
                ' mvarNumMDParameters must all exist. The value read is an ID. The Case it matches
                ' decides how many columns follow and in what order.
                ParameterIndex = mvarMDParameters(RowNum)
                ' ParameterIndex is compared against both BasicParameters and IonParamID values.
                ' Select Case takes the first Case that matches, so Case order only matters if two
                ' of these values are equal.
                Select Case ParameterIndex
                    ' Name adds exactly one column, so the next parameter starts one column later.
                    Case BasicParameters.Name
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Name"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The vbCrLf splits the label over two lines inside one cell. It does not
                    ' create a second column, so this Case still adds only one to ColNum.
                    Case BasicParameters.PropertiesDefined
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Pipe" & vbCrLf & "Defined"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Measured quantities take a value column followed by a units column. A units
                    ' column is always the value column plus one.
                    Case BasicParameters.Length
                        ' Length fills columns ColNum + 1 and ColNum + 2. Example: with ColNum = 3
                        ' on entry, "Length" goes to column 4 and "Length Units" to column 5, and
                        ' the next parameter starts at 6.
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Length"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Length" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' This uses the same two-column value and units pattern as Length. The units
                    ' label is shortened to "Diam. Units" but still sits in the column right after
                    ' the value.
                    Case BasicParameters.HydraulicDiameter
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Hydraulic" & vbCrLf & "Diameter"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Hydraulic" & vbCrLf & "Diam. Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Three columns: data set, roughness value and roughness units. This is one of
                    ' the two widest cases that the three-column margin checked above must cover.
                    Case BasicParameters.FrictionDataSet
                        ' Example: entering with ColNum = 5, the data set, roughness and roughness
                        ' units labels land in columns 6, 7 and 8, and ColNum ends at 8. The value
                        ' and units pair keeps its usual adjacent order after the data set column.
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Friction" & vbCrLf & "Data Set"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Roughness"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Roughness" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The width of this parameter's header is fixed when LoadMDHeader runs. The
                    ' header does not follow later changes to AltLossFactorMethod, and only a new
                    ' call rebuilds it with the other width.
                    Case BasicParameters.LossFactor
                        ' The number of columns here depends on SystemData.AltLossFactorMethod at
                        ' the time of the call. Either equivalent-length method gives two columns
                        ' (length and units). Every other method gives the single "Losses (K)"
                        ' column.
                        Select Case SystemData.AltLossFactorMethod
                            ' The English and the Metric equivalent-length methods both take this
                            ' branch, so the header is the same for either unit system. Both
                            ' columns here are LeftBottom, including the length value column.
                            Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = "Added Equivalent" & vbCrLf & "Length"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = "Equivalent" & vbCrLf & "Length Units"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                            ' Any other AltLossFactorMethod value, including one not named in this
                            ' Select, falls to this single K column. Example: entering with ColNum
                            ' = 9 puts "Losses (K)" in column 10 and starts the next parameter at
                            ' 11, where the equivalent-length branch would start it at 12.
                            Case Else
                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = "Losses (K)"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        End Select
                    ' Each design factor parameter here and in the next two Cases is one column
                    ' with no units column after it, so each adds exactly one to ColNum.
                    Case BasicParameters.FrictionCorrectionFactor
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Design" & vbCrLf & "Factor"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.FrictionDeviationFactor
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Design Factor" & vbCrLf & "For Losses"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The heat transfer design factor sits apart from the HTPipeInsulation block.
                    ' Its column does not depend on IsHeatTransferModeled().
                    Case BasicParameters.HTCorrectionFactor
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Design Factor" & vbCrLf & "Heat Transfer"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Both ion-related parameters are matched through IonParamID rather than
                    ' BasicParameters.
                    Case IonParamID.ScalingFactor
                        ' The percent sign is part of the label, so no units column follows and
                        ' this Case adds one column.
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Scaling" & vbCrLf & "Factor (%)"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Scaled hydraulic diameter is paired with its own units column, like the
                    ' unscaled diameter above.
                    Case IonParamID.ScaledHDmeter
                        ' Like HydraulicDiameter, this writes the value column and then its units
                        ' column directly after it, so it adds two to ColNum.
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Scaled" & vbCrLf & "Hyd. Diam."
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Scaled Hyd." & vbCrLf & "Diam. Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' This is a single count column with no units column.
                    Case BasicParameters.SystemCount
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Number" & vbCrLf & "Parallel Pipes"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' This is a single RightBottom column with no units column.
                    Case BasicParameters.FillFraction
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Partially Full" & vbCrLf & "Initially"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' WaveSpeedMethod and Wavespeed are separate IDs. Listing both gives three
                    ' columns in total: one for the source and two for the value and its units.
                    Case BasicParameters.WaveSpeedMethod
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wavespeed Source"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Wavespeed
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wavespeed"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wavespeed" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Impedance follows the value then units pattern and adds two columns.
                    Case BasicParameters.Impedance
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Impedance"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Impedance" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The initial flow value and its units take two adjacent columns.
                    Case BasicParameters.FlowRate
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Initial Flow"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Initial Flow" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Both junctions share one column, as the "(Up,Down)" label shows, so this
                    ' adds a single column.
                    Case BasicParameters.NodeIDs
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Junctions" & vbCrLf & "(Up,Down)"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Geometry, Material, Size and Type each take one RightBottom column, and none
                    ' of them has a units column.
                    Case BasicParameters.Geometry
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Geometry"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Material
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Material"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Size
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Size"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.PipeType
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Type"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The thermal boundary is a single column. Its related ambient temperature and
                    ' heat flux values below each take a value and units pair.
                    Case BasicParameters.ThermalBoundary
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Thermal" & vbCrLf & "Boundary"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The ambient temperature value and its units go in two adjacent columns.
                    Case BasicParameters.AmbientTemperature
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Ambient Temp."
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Ambient Temp." & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The "/" and the line break in the units label are plain text in one cell.
                    ' They do not split the column.
                    Case BasicParameters.HeatFluxOrRate
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Heat Flux/Rate"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Heat Flux/" & vbCrLf & "Rate Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' This is the only Case with its own growth check. The check runs before
                    ' IsHeatTransferModeled() is called, so the grid can grow even when the short
                    ' five-column branch follows.
                    Case BasicParameters.HTPipeInsulation
                        ' The insulation block can add up to 28 columns, far more than the
                        ' three-column margin covers, so it checks again. If 35 or fewer columns
                        ' remain past ColNum, 35 more are added. That leaves at least 36 free
                        ' columns, enough for the 28. Example: Cols = 40 and ColNum = 10 gives 10
                        ' >= 5, so Cols becomes 75.
                        If ColNum >= .Cols - 35 Then
                            ' Example where no growth happens: Cols = 100 and ColNum = 60 gives 60
                            ' >= 65, which is false. Columns 61 to 99 are still free, which is 39
                            ' columns, so the 28 columns of the widest branch still fit.
                            .Cols = .Cols + 35
                            ' Same reason as the reset after the first growth: keep the writes on
                            ' row 0.
                            .Row = 0
                        End If
                        ' The column layout of this parameter depends on IsHeatTransferModeled().
                        ' If it returns True, 28 columns are written: 10 for geometry, units,
                        ' internal and pipe wall, then 3 insulation layers of 5 columns each, then
                        ' 3 external columns. If it returns False, only 5 columns are written.
                        If IsHeatTransferModeled() = True Then
                            ' Entering with ColNum = 10, this branch writes columns 11 to 38 and
                            ' leaves ColNum at 38. Its first column is the geometry choice, which
                            ' is CenterBottom like other choice columns.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Heat Transfer" & vbCrLf & "Geometry"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' Convection, conductivity and thickness each get one shared units
                            ' column here. The per-layer value columns that follow have no units
                            ' column of their own.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Convection" & vbCrLf & "Units"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' Conductivity Units is shared by the pipe wall and insulation
                            ' conductivity columns written later in this branch.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Conductivity" & vbCrLf & "Units"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Thickness" & vbCrLf & "Units"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' Each surface group (internal, pipe wall, each insulation layer and
                            ' external) begins with an "Applied" column in CenterBottom. The
                            ' group's value columns that follow are RightBottom.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Internal" & vbCrLf & "Applied"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Internal" & vbCrLf & "Area Ratio"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' The internal group ends with its convection coefficient, so it is
                            ' three columns wide.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Internal" & vbCrLf & "Convection Coef."
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' The pipe wall group has a conductivity column where the internal
                            ' group has a convection coefficient. Both groups are three columns
                            ' wide.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Pipe Wall" & vbCrLf & "Applied"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Pipe Wall" & vbCrLf & "Area Ratio"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Pipe Wall" & vbCrLf & "Conductivity"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' j runs from 3 to 5, and j - 2 numbers the layers "Insulation #1" to
                            ' "Insulation #3". Each pass adds five columns in a fixed order:
                            ' Applied, Insulation Type, Area Ratio, Thickness, Conductivity.
                            For j = 3 To 5
                                ' Example: entering the loop with ColNum = 20, layer 1 fills
                                ' columns 21 to 25, layer 2 fills 26 to 30 and layer 3 fills 31 to
                                ' 35. The prefix is rebuilt on each pass, so each layer's labels
                                ' carry that layer's number.
                                TempStr = "Insulation #" & ToSTR(j - 2)

                                ' Applied comes first in each layer, in the same way as in the
                                ' internal, pipe wall and external groups.
                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = TempStr & vbCrLf & "Applied"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)

                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = TempStr & vbCrLf & "Insulation Type"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = TempStr & vbCrLf & "Area Ratio"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                                ColNum = ColNum + 1
                                .Col = ColNum
                                ' There is no units column per layer. Thickness units come from
                                ' the shared Thickness Units column near the start of this branch.
                                .Text = TempStr & vbCrLf & "Thickness"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                                ColNum = ColNum + 1
                                .Col = ColNum
                                .Text = TempStr & vbCrLf & "Conductivity"
                                SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                            Next

                            ' The external columns always come after all three insulation layers.
                            ColNum = ColNum + 1
                            ' The external group has no thickness or conductivity column. Its
                            ' three columns are Applied, Area Ratio and Convection, and in the
                            ' example above they land in columns 36, 37 and 38.
                            .Col = ColNum
                            .Text = "External" & vbCrLf & "Applied"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "External" & vbCrLf & "Area Ratio"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "External" & vbCrLf & "Convection"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        Else 'Not IsTransferModeled check
                            ' Without heat transfer, the block starts with Thickness Units and
                            ' then four columns for layer 1 only. Example: entering with ColNum =
                            ' 10, columns 11 to 15 are written and ColNum ends at 15.
                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = "Thickness" & vbCrLf & "Units"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ' TempStr is set directly here because this branch does not use the
                            ' layer loop.
                            TempStr = "Insulation #1"
                            ColNum = ColNum + 1
                            .Col = ColNum
                            ' These layer 1 columns differ from the ones in the loop. They are
                            ' Applied, Insulation Type, Thickness and Data Source, with no Area
                            ' Ratio or Conductivity column.
                            .Text = TempStr & vbCrLf & "Applied"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = TempStr & vbCrLf & "Insulation Type"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = TempStr & vbCrLf & "Thickness"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)

                            ColNum = ColNum + 1
                            .Col = ColNum
                            .Text = TempStr & vbCrLf & "Data Source"
                            SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        End If
                    ' The viscosity model is a single LeftBottom column with no units column.
                    Case BasicParameters.FluidViscosityModel
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Viscosity" & vbCrLf & "Model"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Stock type is a single LeftBottom column.
                    Case BasicParameters.StockType
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Stock" & vbCrLf & "Type"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Viscosity data is one RightBottom column. It is separate from the
                    ' AbsViscosity value and units pair further down.
                    Case BasicParameters.FluidViscosityData
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Viscosity" & vbCrLf & "Data"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' This is labeled just "Fluid" and takes one column, unlike the fluid property
                    ' values that follow, which each take a value and units pair.
                    Case BasicParameters.FluidMaterial
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Fluid"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Pressure through VaporPressure each write a value column and then a units
                    ' column, so each adds two to ColNum. Example: Pressure and Temperature listed
                    ' back to back from ColNum = 4 fill columns 5 to 8.
                    Case BasicParameters.Pressure
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Pressure"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Pressure" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Temperature
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Temperature"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Temperature" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Density
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Density"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Density" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' FluidViscosityModel and FluidViscosityData also show "Viscosity" on their
                    ' first line. This value column is the one that has a units column after it.
                    Case BasicParameters.AbsViscosity
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Viscosity"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Viscosity" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.BulkModulus
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Bulk Modulus"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Bulk Modulus" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.VaporPressure
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Vapor Pressure"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Vapor Pressure" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Wall thickness and elasticity each use the value then units pair.
                    Case BasicParameters.WallThickness
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wall Thickness"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wall Thickness" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Elasticity
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Mod. of Elasticity"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Mod. of Elasticity" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Poisson ratio is a single column with no units column.
                    Case BasicParameters.poissonRatio
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Poisson Ratio"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The restraint constant and the restraint type are two separate IDs, each
                    ' with one column.
                    Case BasicParameters.PipeAnchorData
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Restraint" & vbCrLf & "Constant"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.PipeAnchorFlag
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Restraint" & vbCrLf & "Type"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The geometry dimension Cases from here through GeoCoilDiameter all use the
                    ' two-column value and units pattern. Each adds two to ColNum.
                    Case BasicParameters.GeoIDo
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Outer Pipe ID"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Outer Pipe ID" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.GeoODi
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Inner Pipe OD"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Inner Pipe OD" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.DuctWidth
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Duct Width"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Duct Width" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.DuctHeight
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Duct Height"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Duct Height" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.GeoArea
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Flow Area"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Flow Area" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.GeoPw
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wetted Perim."
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Wetted Perim." & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.GeoCoilDiameter
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Coil Diameter"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Coil Diameter" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The special condition flag is one CenterBottom column.
                    Case BasicParameters.SpecialConditionsFlag
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Special" & vbCrLf & "Condition"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Three columns: value, units and location. Together with FrictionDataSet,
                    ' this is the widest case the three-column margin allows for.
                    Case BasicParameters.XStagPressure
                        ' The location column comes after the units column. So, unlike
                        ' FrictionDataSet, the value and units pair opens this group rather than
                        ' closing it.
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Stagnant Pressure"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Stagnant Pressure" & vbCrLf & "Units"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Stagnant Pressure" & vbCrLf & "Location"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Design alerts take one RightBottom column.
                    Case BasicParameters.AlertsFlag
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Design" & vbCrLf & "Alerts"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.RightBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The label lists four display options in one column.
                    Case BasicParameters.ShowName
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Show" & vbCrLf & "Number/Name/Size/Schedule"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The Show Cases are single flag columns. ShowOnVisualReports uses LeftBottom,
                    ' while the other three use CenterBottom.
                    Case BasicParameters.ShowOnWorkspace
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Show On" & vbCrLf & "Workspace"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.ShowInOutput
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Show In" & vbCrLf & "Output"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.ShowOnVisualReports
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Show On" & vbCrLf & "Visual Report"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The sizing and cost columns that follow are each a single column with no
                    ' units column.
                    Case BasicParameters.CurrentSizingLevel
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Sizing" & vbCrLf & "Level"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.SizeIsSelfActuated
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Pipe Link" & vbCrLf & "(d) is dependent"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.RemainInRange
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Pipe Size" & vbCrLf & "Range"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.Constraints
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Constraints"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' This flag column is CenterBottom, like the sizing level column.
                    Case BasicParameters.NoCostIfInitial
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Zero Cost" & vbCrLf & "If Initial"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The label reads "Cost Databases Used" and takes one column.
                    Case BasicParameters.SizingIdentifiers
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Cost Databases" & vbCrLf & "Used"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.CenterBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' The four cost multiplier Cases (material, installation, maintenance, and
                    ' fittings and losses) each add one LeftBottom column.
                    Case BasicParameters.CostCoefficient
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Material" & vbCrLf & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.InstCostCoefficient
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Installation" & vbCrLf & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.MaintCostCoefficient
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Maintenance" & vbCrLf & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.FittingsAndLossCostCoefficient
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Fittings & Losses" & vbCrLf & "Cost Multiplier"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    ' Service start and service end each take one column. Select Case stops at the
                    ' first match, so the position of these Cases in the Select has no effect on
                    ' column order. Column order comes only from mvarMDParameters.
                    Case BasicParameters.ServiceDate
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Service" & vbCrLf & "Start"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                    Case BasicParameters.ServiceEndDate
                        ColNum = ColNum + 1
                        .Col = ColNum
                        .Text = "Service" & vbCrLf & "End"
                        SetGridColAlignment(LocalGrid, TextAlignEnum.LeftBottom, ColNum, 1, TextAlignEnum.CenterTop)
                End Select
            Next RowNum
            ' Trims away the spare columns left by the 35-column growth steps. The grid ends up
            ' with exactly the columns written, numbered 0 to ColNum. Example: if the last header
            ' went into column 12, Cols becomes 13. If no parameter matched, Cols becomes 1 and
            ' only "Pipe" remains.
            .Cols = ColNum + 1
            ' The current cell is put back at (0, 0) once the header is done.
            .Row = 0
            ' Column 0 always survives the trim, because ColNum + 1 is at least 1, so this current
            ' cell always exists.
            .Col = 0
            ' Scrolls the view back to the first row and first column. After a rebuild, the grid
            ' always opens at the top-left.
            .TopRow = 0
            .LeftCol = 0
        End With

    End Sub

End Class
