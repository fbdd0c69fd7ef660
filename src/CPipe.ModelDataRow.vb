' Builds one tab-separated row of a multi-item edit grid for a single pipe, then either appends it
' to the grid or overwrites an existing row. FillMDGrid first calls TransferMDSettings. It then
' walks the pipe's selected parameter codes in order, and each code appends a tab plus cells built
' from the pipe's fields, system settings in COMPDATA and helper text routines. The first cell is
' always the pipe number, so column 0 identifies the pipe. At the end PipeIndex is stored in
' RowData, so the grid row can be mapped back to this pipe.
Option Compare Text
#Region "Imports"
Imports System.Runtime.CompilerServices
Imports AFT.Serialization
#End Region

Friend Partial Class CPipe

#Region " Variable Declarations "


    'Created to house all Multidraw data change routines and to support new MD Grid
    Public Sub FillMDGrid(ByRef GridRow As Integer, ByRef LocalGrid As AFTGrid, Optional ByRef ScenarioName As String = "")

        ' In EXE_Mode every runtime error inside this routine is ignored and execution carries on
        ' with the next statement, so a failing column keeps the text built so far and the routine
        ' still reaches the code that writes the row into the grid.
        If EXE_Mode Then On Error Resume Next
        ' Runs before any parameter code is read, so whatever multi-draw settings it transfers are
        ' in place when mvarNumMDParameters and mvarMDParameters are walked below.
        Me.TransferMDSettings()

        Dim GridString As String
        Dim TempStr As String
        Dim i, j, index As Integer
        Dim R, d As Single
        Dim CTemp As CHTResistance
        Dim VTempObject As CHTResistance
        Dim mtemp As Object
        Dim TempViscModel, TempViscModel2 As CViscosityModel
        Dim t2 As Integer
        Dim StateText As String

        ' The identifying first cell is the pipe number formatted with "###0", so pipe 12 gives
        ' "12"; when a scenario name such as "Base" is passed the cell becomes "12 - Base".
        If ScenarioName = "" Then
            GridString = Format(Me.mvarNumber, "###0")
        Else
            GridString = Format(Me.mvarNumber, "###0") & " - " & ScenarioName
        End If
        ' Columns are produced in the order held in mvarMDParameters(1) to
        ' mvarMDParameters(mvarNumMDParameters); with a count of zero the loop body never runs and
        ' the row holds only the number cell.
        For j = 1 To Me.mvarNumMDParameters

            ' Each case begins its output with Chr(9), the column separator, and then adds its own
            ' cells. Codes that pair a value with units add two cells and write two empty cells
            ' when the units are missing, so each code keeps a fixed width and later columns stay
            ' under their headers. A code that matches no case adds nothing to the row.
            Select Case Me.mvarMDParameters(j)

                Case 1 'Name
                    GridString = GridString & Chr(9) & Me.mvarName

                Case 10 'Defined
                    If Me.Defined Then
                        GridString = GridString & Chr(9) & "Yes"
                    Else
                        GridString = GridString & Chr(9) & "No"
                    End If

                Case 7 'Length
                    ' UnitsExist on the units text decides whether the value is shown at all;
                    ' without units both the value cell and the units cell are left empty rather
                    ' than showing a bare number.
                    If CommonStrings.UnitsExist(Me.mvarLengthUnits) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.LengthTotal) & Chr(9) & Me.mvarLengthUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 9 'ID
                    If CommonStrings.UnitsExist(Me.mvarIDUnits) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarID) & Chr(9) & Me.mvarIDUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                ' Roughness spans three cells: the roughness database name (or "Unspecified" when
                ' that name is empty), then a value and a units or model label, both chosen by
                ' mvarRoughnessType below.
                Case 11     'Roughness
                    If CommonStrings.EmptyString(Me.mvarRoughnessDB) Then
                        GridString = GridString & Chr(9) & "Unspecified"
                    Else
                        GridString = GridString & Chr(9) & Me.mvarRoughnessDB
                    End If
                    Select Case Me.mvarRoughnessType
                        ' Types 0 and 10 hold an absolute roughness and show it with its stored
                        ' units; every other type puts a fixed label in the third cell instead of
                        ' units.
                        Case 0, 10
                            If CommonStrings.UnitsExist(Me.mvarRoughnessUnits) Then
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarRoughness)
                                GridString = GridString & Chr(9) & Me.mvarRoughnessUnits
                            Else
                                GridString = GridString & Chr(9) & Chr(9)
                            End If
                        ' Type 1 is a relative roughness, shown as a plain number with the label
                        ' "Eps/D" in place of units.
                        Case 1
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarRoughness)
                            GridString = GridString & Chr(9) & "Eps/D"
                        Case 2
                            GridString = GridString & Chr(9) & "Smooth" & Chr(9)
                        Case 3
                            ' For types 3 and 4 the number is shown only when it is positive; zero
                            ' or a negative value leaves the value cell empty while the label
                            ' still fills the third cell, keeping the three-cell width.
                            If Me.mvarRoughness > 0 Then
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarRoughness)
                            Else
                                GridString = GridString & Chr(9)
                            End If
                            GridString = GridString & Chr(9) & "C Hazen-Williams"
                        Case 4
                            If Me.mvarRoughness > 0 Then
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarRoughness)
                            Else
                                GridString = GridString & Chr(9)
                            End If
                            GridString = GridString & Chr(9) & "Explicit f"
                        Case 7
                            ' Models that carry no number put their name in the value cell and
                            ' leave the third cell empty, so the width matches the numeric types.
                            GridString = GridString & Chr(9) & "Frictionless" & Chr(9)
                        Case 5
                            GridString = GridString & Chr(9) & "MIT Crude Oil" & Chr(9)
                        Case 6
                            GridString = GridString & Chr(9) & "Miller Turbulent" & Chr(9)
                        ' An unrecognised roughness type leaves both remaining cells empty.
                        Case Else
                            GridString = GridString & Chr(9) & Chr(9)
                    End Select

                Case 13     'Losses
                    ' The loss column depends on the system-wide loss method. Under either
                    ' equivalent-length method it shows the pipe's total equivalent length (held
                    ' in feet) and a units cell. Under any other method a single cell holds
                    ' "Variable" or mvarLosses.
                    Select Case COMPDATA.SystemData.AltLossFactorMethod
                        Case GlobalMod.alternateLossMethodEnum.alternateLossMethodEquivLength_English, GlobalMod.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                            ' A total equivalent length of zero or less leaves both cells empty
                            ' instead of showing "0.00".
                            If Me.PipeTotalEquivLengthFeet > 0.0# Then
                                If COMPDATA.SystemData.AltLossFactorMethod = GlobalMod.alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                                    ' The length in feet is multiplied by the feet-to-meters
                                    ' factor from UNITS and formatted with two decimals; if that
                                    ' factor is 0.3048, a length of 100 feet shows as "30.48"
                                    ' followed by "meters".
                                    d = UNITS.Convert_From_Feet("meters") * Me.PipeTotalEquivLengthFeet
                                    TempStr = "meters"
                                Else
                                    d = Me.PipeTotalEquivLengthFeet
                                    TempStr = "feet"
                                End If
                                GridString = GridString & Chr(9) & Format(d, "####0.00") & Chr(9) & TempStr
                            Else
                                GridString = GridString & Chr(9) & Chr(9)
                            End If
                        Case Else
                            ' A pipe with dynamic losses has no single loss value, so the text
                            ' "Variable" replaces the number.
                            If Me.PipeHasDynamicLosses() Then
                                GridString = GridString & Chr(9) & "Variable"
                            Else
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarLosses)
                            End If
                    End Select

                Case 53     'Design Factor
                    ' Design and scaling factors are read at diaInput, the same argument used when
                    ' the scaled diameter is derived below.
                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.DesignFactor(GlobalMod.diaChangeEnum.diaInput))

                Case 54     'Design Factor Losses
                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.DesignFactorLosses)

                Case 51     'Design Factor Heat Transfer
                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.DesignFactorHeatTransfer)

                Case 104    'Scaling Factor
                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.ScalingFactor(GlobalMod.diaChangeEnum.diaInput))

                Case 105    'Scaled Internal Diameter
                    If CommonStrings.UnitsExist(Me.mvarIDUnits) Then
                        ' The scaled diameter is the input diameter reduced by the scaling factor
                        ' taken as a percentage: an ID of 10 with a factor of 20 gives 10 × (100 −
                        ' 20) / 100 = 8, shown in the ID units. A factor of zero or less shows the
                        ' ID unchanged.
                        If Me.ScalingFactor(GlobalMod.diaChangeEnum.diaInput) > 0.0# Then
                            R = Me.mvarID * (100.0# - Me.ScalingFactor(GlobalMod.diaChangeEnum.diaInput)) / 100.0#
                        Else
                            R = Me.mvarID
                        End If
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(R) & Chr(9) & Me.mvarIDUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If


                Case 12         'Number of Parallel Pipes
                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarNumParallelPipes)

                Case 121        'Partially Full Depth Percent
                    ' A partially full depth of zero or less means the option is off and is shown
                    ' as "Not used" instead of a number.
                    If Me.PartialFullPct > 0 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.PartialFullPct)
                    Else
                        GridString = GridString & Chr(9) & "Not used"
                    End If

                Case 136        ' Wavespeed Source
                    ' Only a source of 0 reads "User Specified"; any other value, not just 1,
                    ' reads "Calculated".
                    If Me.WavespeedSource = 0 Then
                        GridString = GridString & Chr(9) & "User Specified"
                    Else
                        GridString = GridString & Chr(9) & "Calculated"
                    End If

                Case 135        'Wavespeed
                    If CommonStrings.UnitsExist(Me.WavespeedUnits) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.Wavespeed) & Chr(9) & Me.WavespeedUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 137        'Impedance
                    ' The impedance value and units both come from the ImpedanceUser methods and
                    ' are shown only when B is positive; otherwise both cells are empty.
                    If Me.B > 0 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.ImpedanceUserValue()) & Chr(9) & Me.ImpedanceUserUnits()
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 28     'Initial Flow
                    ' The formatted flow text is built from InitialFlow and the output digit
                    ' setting before the units test, and it is only placed in the row when the
                    ' flow units exist.
                    StateText = CommonNumbers.FormattedNumber(Me.InitialFlow, Me.InitialFlow, Me.InitialFlow, COMPDATA.OutputData.Digits)
                    If CommonStrings.UnitsExist(Me.InitialFlowUnits) Then
                        GridString = GridString & Chr(9) & StateText & Chr(9) & Me.InitialFlowUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If
                Case 40     'Upstream and Downstream joints
                    ' Produces one cell such as "3, None": each joint label is shown when positive
                    ' and replaced by "None" otherwise, with ", " always between the two parts.
                    StateText = ""
                    If Me.UpstreamJctLabel > 0 Then
                        StateText = CommonStrings.ToSTR(Me.UpstreamJctLabel) & ", "
                    Else
                        StateText = "None, "
                    End If
                    If Me.DownstreamJctLabel > 0 Then
                        StateText = StateText & CommonStrings.ToSTR(Me.DownstreamJctLabel)
                    Else
                        StateText = StateText & "None"
                    End If
                    GridString = GridString & Chr(9) & StateText

                Case 8      'Geometry
                    ' Geometry passes through index and is written back afterwards, so if
                    ' GeometryText takes its argument by reference and changes it, that change
                    ' lands in Geometry.
                    index = Geometry
                    GridString = GridString & Chr(9) & PIPEMod.GeometryText(index)
                    Geometry = index

                Case 4      'Material
                    ' When UnitsExist is false for the material text, the cell reads "User
                    ' Specified" instead of a material name.
                    If Not CommonStrings.UnitsExist(Me.Material) Then
                        GridString = GridString & Chr(9) & "User Specified"
                    Else
                        GridString = GridString & Chr(9) & Me.Material
                    End If

                Case 5 'Size
                    ' Size and material type show their text when UnitsExist accepts it and
                    ' otherwise add one empty cell, keeping their single-cell width.
                    If CommonStrings.UnitsExist(Me.Size) Then
                        GridString = GridString & Chr(9) & Me.Size
                    Else
                        GridString = GridString & Chr(9)
                    End If

                Case 6      'Material Type
                    If CommonStrings.UnitsExist(Me.MaterialType) Then
                        GridString = GridString & Chr(9) & Me.MaterialType
                    Else
                        GridString = GridString & Chr(9)
                    End If

                Case 25         'Heat Transfer Model
                    ' Values 2 and 5 are the convective models; the resistance column below
                    ' expands its full layer data only for those two.
                    Select Case Me.HeatTransferModel
                        Case 0
                            GridString = GridString & Chr(9) & "Adiabatic"
                        Case 1
                            GridString = GridString & Chr(9) & "Isothermal"
                        Case 3
                            GridString = GridString & Chr(9) & "Heat Flux"
                        Case 4
                            GridString = GridString & Chr(9) & "Heat Rate"
                        Case 2
                            GridString = GridString & Chr(9) & "Convective Heat Transfer"
                        Case 5
                            GridString = GridString & Chr(9) & "Conv. Heat Transfer and Heat Flux"
                    End Select

                Case 26         'Ambient Temperature
                    ' Ambient temperature uses the common value-and-units pair, with two empty
                    ' cells when the units are missing.
                    If CommonStrings.UnitsExist(Me.mvarAmbientTemperatureUnits) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.mvarAmbientTemperature) & Chr(9) & Me.mvarAmbientTemperatureUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 27         ' U, heat flux or heat rate value
                    ' Model 5 shows the heat flux used alongside convection, converted with CStr
                    ' rather than ToSTR. Models 3 and 4 show U with its units, but only when those
                    ' units exist. Every other model, and missing units, gives two empty cells.
                    If Me.HeatTransferModel = 5 Then
                        If CommonStrings.UnitsExist(Me.mvarHeatFluxWithConvectionUnits) Then
                            GridString = GridString & Chr(9) & CStr(Me.mvarHeatFluxWithConvection) & Chr(9) & Me.mvarHeatFluxWithConvectionUnits
                        Else
                            GridString = GridString & Chr(9) & Chr(9)
                        End If
                    ElseIf CommonStrings.UnitsExist(Me.mvarU_Units) Then
                        If Me.HeatTransferModel = 3 Or Me.HeatTransferModel = 4 Then
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.U) & Chr(9) & Me.mvarU_Units
                        Else
                            GridString = GridString & Chr(9) & Chr(9)
                        End If
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If


                Case 70         'Use Resistance for Inside/Outside Layer Heat Transfer

                    ' The width of the resistance column depends on whether heat transfer is
                    ' modeled. When it is, the block holds four header cells plus all six
                    ' resistance layers. When it is not, the shorter layout at the end writes only
                    ' the thickness units and layer 3.
                    If OUTPUT.IsHeatTransferModeled() Then
                        ' Convective models 2 and 5 fill in every layer; the other models keep the
                        ' same cell count but fill only layer 3 and leave the rest empty.
                        If Me.HeatTransferModel = 2 Or Me.HeatTransferModel = 5 Then
                            ' The four header cells are the resistance geometry text and the U,
                            ' conductivity and thickness units that apply to the layer values that
                            ' follow.
                            GridString = GridString & Chr(9) & PIPEMod.GetResistanceText(Me.ResistanceGeometry)
                            GridString = GridString & Chr(9) & Me.U_Units
                            GridString = GridString & Chr(9) & Me.ConductivityUnits
                            GridString = GridString & Chr(9) & Me.ThicknessUnits

                            'Resistance 1

                            CTemp = Me.mvarHTResistance(1)
                            ' Layer 1 takes three cells: the applied Yes/No text, the area ratio
                            ' and a convection entry; when Applied is 0 the last two cells are
                            ' left empty.
                            GridString = GridString & Chr(9) & COMMON.GetAppliedYesNo(CTemp.Applied)
                            If CTemp.Applied = 0 Then
                                GridString = GridString & Chr(9) & Chr(9)
                            Else
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(CTemp.HTAreaRatio)
                                ' With ConductivitySourceType 1 the ConvectionCoeff field holds a
                                ' model choice, not a number: 0 selects Dittus-Boelter and 1
                                ' Gnielinski, and FLUID supplies the model's display text. With
                                ' any other source type, ConvectionCoeff is shown as a number.
                                If CTemp.ConductivitySourceType = 1 Then
                                    Select Case CTemp.ConvectionCoeff
                                        Case 0
                                            mtemp = GlobalMod.pipeIntConvectionEnum.pipeIntConvectionDittusBoelter
                                            GridString = GridString & Chr(9) & FLUID.GetInternalConvectionModelText(mtemp)
                                        Case 1
                                            mtemp = GlobalMod.pipeIntConvectionEnum.pipeIntConvectionGnielinski
                                            GridString = GridString & Chr(9) & FLUID.GetInternalConvectionModelText(mtemp)
                                    End Select
                                Else
                                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(CTemp.ConvectionCoeff)
                                End If
                            End If
                            ' Clears the local reference before it is pointed at the next layer.
                            CTemp = Nothing

                            'Resistance 2
                            CTemp = Me.mvarHTResistance(2)
                            ' Layer 2 is a conducting layer: applied flag, area ratio, then either
                            ' the numeric conductivity when the source type is 0 or the trimmed
                            ' name of the conductivity source.
                            GridString = GridString & Chr(9) & COMMON.GetAppliedYesNo(CTemp.Applied)
                            If CTemp.Applied = 0 Then
                                GridString = GridString & Chr(9) & Chr(9)
                            Else
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(CTemp.HTAreaRatio)
                                If CTemp.ConductivitySourceType = 0 Then
                                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(CTemp.Conductivity)
                                Else
                                    GridString = GridString & Chr(9) & Trim(CTemp.ConductivitySourceName)
                                End If
                            End If
                            CTemp = Nothing

                            'Resistance 3 - 5

                            For index = 3 To 5

                                ' Layers 3 to 5 take five cells each: applied flag, then Internal
                                ' or External, area ratio, thickness and conductivity. When a
                                ' layer is not applied, four empty cells take the place of the
                                ' last four.
                                VTempObject = Me.mvarHTResistance(index)

                                GridString = GridString & Chr(9) & COMMON.GetAppliedYesNo(VTempObject.Applied)
                                If VTempObject.Applied = 0 Then
                                    GridString = GridString & Chr(9) & Chr(9) & Chr(9) & Chr(9)
                                Else
                                    ' An InternalResistanceFlag of -1, the value Visual Basic uses
                                    ' for True, marks an internal layer; any other value reads
                                    ' "External".
                                    If Me.mvarHTResistance(index).InternalResistanceFlag = -1 Then
                                        GridString = GridString & Chr(9) & "Internal"
                                    Else
                                        GridString = GridString & Chr(9) & "External"
                                    End If
                                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(VTempObject.HTAreaRatio)
                                    GridString = GridString & Chr(9) & CommonStrings.ToSTR(VTempObject.Thickness)

                                    ' As with layer 2, source type 0 shows the conductivity
                                    ' number, while any other type shows the trimmed source name.
                                    If VTempObject.ConductivitySourceType = 0 Then
                                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(VTempObject.Conductivity)
                                    Else
                                        GridString = GridString & Chr(9) & Trim(VTempObject.ConductivitySourceName)
                                    End If
                                End If

                                VTempObject = Nothing

                            Next index

                            'Resistance 6

                            CTemp = Me.mvarHTResistance(6)
                            ' Layer 6 matches layer 1's width: applied flag, area ratio and a
                            ' numeric convection coefficient, with two empty cells when not
                            ' applied.
                            GridString = GridString & Chr(9) & COMMON.GetAppliedYesNo(CTemp.Applied)
                            If CTemp.Applied = 0 Then
                                GridString = GridString & Chr(9) & Chr(9)
                            Else
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(CTemp.HTAreaRatio)
                                GridString = GridString & Chr(9) & CommonStrings.ToSTR(CTemp.ConvectionCoeff)
                            End If
                            CTemp = Nothing

                        Else
                            ' For non-convective models the four header cells become three blanks
                            ' plus the thickness units, so the header columns still line up with
                            ' the convective layout.
                            GridString = GridString & Chr(9)                    'InterfaceResFlag
                            GridString = GridString & Chr(9)                    'HT Area Ratio
                            GridString = GridString & Chr(9)                    'Conductivity
                            GridString = GridString & Chr(9) & Me.ThicknessUnits

                            'Resistance 1 - 2
                            GridString = GridString & New String(Chr(9), 3)
                            ' Together with the line above, two groups of three empty cells stand
                            ' in for layers 1 and 2.
                            GridString = GridString & New String(Chr(9), 3)

                            'Resistance 3 - 5

                            For index = 3 To 5
                                ' Only layer 3 is filled for these models; layers 4 and 5 each
                                ' become five empty cells, matching the five-cell width used in
                                ' the convective branch.
                                If (index = 3) Then

                                    CTemp = Me.mvarHTResistance(index)
                                    GridString = GridString & Chr(9) & COMMON.GetAppliedYesNo(CTemp.Applied)
                                    If CTemp.Applied = 0 Then
                                        GridString = GridString & Chr(9) & Chr(9) & Chr(9) & Chr(9)
                                    Else
                                        If Me.mvarHTResistance(index).InternalResistanceFlag = -1 Then
                                            GridString = GridString & Chr(9) & "Internal"
                                        Else
                                            GridString = GridString & Chr(9) & "External"
                                        End If
                                        ' In this branch the area ratio and thickness are joined
                                        ' as they are, without ToSTR, and a user-specified
                                        ' conductivity shows the text "User Specified" rather than
                                        ' its number.
                                        GridString = GridString & Chr(9) & CTemp.HTAreaRatio
                                        GridString = GridString & Chr(9) & CTemp.Thickness

                                        If CTemp.ConductivitySourceType = 0 Then
                                            GridString = GridString & Chr(9) & "User Specified"
                                        Else
                                            GridString = GridString & Chr(9) & Trim(CTemp.ConductivitySourceName)
                                        End If
                                    End If

                                    CTemp = Nothing

                                Else
                                    ' Five empty cells keep each of layers 4 and 5 aligned with
                                    ' the full layout.
                                    GridString = GridString & New String(Chr(9), 5)
                                End If
                            Next index

                            'Resistance 6
                            GridString = GridString & New String(Chr(9), 3)
                        End If

                    Else
                        ' Without heat transfer modeling the column is shorter: thickness units,
                        ' then layer 3's applied flag, side, thickness and conductivity source.
                        ' There is no area ratio here, and three empty cells are used when the
                        ' layer is not applied.
                        GridString = GridString & Chr(9) & Me.ThicknessUnits

                        index = 3
                        VTempObject = Me.mvarHTResistance(index)
                        GridString = GridString & Chr(9) & COMMON.GetAppliedYesNo(VTempObject.Applied)

                        If VTempObject.Applied = 0 Then
                            GridString = GridString & Chr(9) & Chr(9) & Chr(9)
                        Else
                            If Me.mvarHTResistance(index).InternalResistanceFlag = -1 Then
                                GridString = GridString & Chr(9) & "Internal"
                            Else
                                GridString = GridString & Chr(9) & "External"
                            End If
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(VTempObject.Thickness)

                            If VTempObject.ConductivitySourceType = 0 Then
                                GridString = GridString & Chr(9) & "User Specified"
                            Else
                                GridString = GridString & Chr(9) & Trim(VTempObject.ConductivitySourceName)
                            End If
                        End If
                        VTempObject = Nothing
                    End If

                Case 60     'Viscosity
                    GridString = GridString & Chr(9) & Me.mvarViscosityData.GetViscText(-1)

                Case 61     'Viscosity type (pulp stock type or user specified)
                    ' Viscosity models 1 and 2 name the pulp stock from the model's Duffy and BH
                    ' text tables, indexed by PulpType; any other model leaves the cell empty.
                    TempViscModel = Me.mvarViscosityData
                    With TempViscModel
                        Select Case .ViscosityModel
                            Case 1
                                GridString = GridString & Chr(9) & .StockTextDuffy(.PulpType)
                            Case 2
                                GridString = GridString & Chr(9) & .StockTextBH(.PulpType)
                            Case Else
                                GridString = GridString & Chr(9)
                        End Select
                    End With
                    TempViscModel = Nothing

                Case 62     ' viscosity constant 1 through 9 or 14 - 17
                    ' In the constants cell, model 1 shows the first constant, a comma, and then
                    ' the second constant, or "Automatic" when the second constant equals -1.
                    ' Model 2 shows only the first constant. Models 3 and 4 list every constant,
                    ' and other models leave the cell empty.
                    TempViscModel2 = Me.mvarViscosityData
                    With TempViscModel2
                        Select Case .ViscosityModel
                            Case 1
                                GridString = GridString & Chr(9) & .ViscosityConstant(1) & ","
                                If .ViscosityConstant(2) = -1.0# Then
                                    GridString = GridString & "Automatic"
                                Else
                                    GridString = GridString & CommonStrings.ToSTR(.ViscosityConstant(2))
                                End If
                            Case 2
                                GridString = GridString & Chr(9) & .ViscosityConstant(1)
                            Case 3, 4
                                GridString = GridString & Chr(9)
                                ' Constants from 1 to NumViscosityConstants are joined with ", ".
                                ' A constant whose units exist is followed by a space and its
                                ' units passed through AddParen, so two constants where only the
                                ' second has units read "1.5, 2 " plus that AddParen text.
                                For t2 = 1 To .NumViscosityConstants
                                    If t2 > 1 Then
                                        GridString = GridString & ", "
                                    End If
                                    GridString = GridString & CommonStrings.ToSTR(.ViscosityConstant(t2))
                                    If CommonStrings.UnitsExist(.ViscosityConstantUnits(t2)) Then
                                        GridString = GridString & " " & CommonStrings.AddParen(.ViscosityConstantUnits(t2), False)
                                    End If
                                Next t2
                            Case Else
                                GridString = GridString & Chr(9)
                        End Select
                    End With
                    TempViscModel2 = Nothing

                Case 14     'Fluid Name
                    ' A name with FluidType 0 is labelled "Alias: " before the name; a name with
                    ' any other type is shown as is, and no name gives an empty cell.
                    If Me.FluidType = 0 And Not CommonStrings.EmptyString(Me.FluidName) Then
                        GridString = GridString & Chr(9) & "Alias: " & Me.FluidName
                    ElseIf (Not CommonStrings.EmptyString(Me.FluidName)) Then
                        GridString = GridString & Chr(9) & Me.FluidName
                    Else
                        GridString = GridString & Chr(9)
                    End If

                Case 15     'Fluid Reference Pressure
                    ' Local fluid property values are shown only when the system's
                    ' VariableProperties setting is 1; otherwise both cells stay empty even when
                    ' units exist. The And here evaluates both sides.
                    If CommonStrings.UnitsExist(Me.FluidPressureUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.FluidPressure)
                        GridString = GridString & Chr(9) & Me.FluidPressureUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 16     'Fluid Temperature
                    If CommonStrings.UnitsExist(Me.FluidTemperatureUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.FluidTemperature)
                        GridString = GridString & Chr(9) & Me.FluidTemperatureUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 17     'Fluid Density
                    ' Density also requires that the system is not set to constant density,
                    ' because a pipe-level density value has no effect in that mode.
                    If CommonStrings.UnitsExist(Me.FluidDensityUnits) And COMPDATA.SystemData.VariableProperties = 1 And Not COMPDATA.SystemData.ConstantDensity Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.FluidDensity)
                        GridString = GridString & Chr(9) & Me.FluidDensityUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 18     'Fluid Viscosity
                    If CommonStrings.UnitsExist(Me.FluidViscosityUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.FluidViscosity)
                        GridString = GridString & Chr(9) & Me.FluidViscosityUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 20     'Bulk Modulus
                    If CommonStrings.UnitsExist(Me.FluidBulkModulusUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.FluidBulkModulus)
                        GridString = GridString & Chr(9) & Me.FluidBulkModulusUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 19     'Vapor Pressure
                    If CommonStrings.UnitsExist(Me.FluidVaporPressureUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.FluidVaporPressure)
                        GridString = GridString & Chr(9) & Me.FluidVaporPressureUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 55     'Non-Cylindrical Geometry Dimension 1
                    ' Both non-cylindrical dimension fields are shared by every shape. Each pair
                    ' of columns shows them only for its own Geometry code (1, 4, 2 or 3 in these
                    ' cases), so a pipe of one shape leaves the other shapes' columns empty.
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension1Units) And Me.Geometry = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension1)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension1Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 56     'Non-Cylindrical Geometry Dimension 2
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension2Units) And Me.Geometry = 1 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension2)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension2Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If


                Case 66     'Non-Rectangular Geometry Dimension 1
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension1Units) And Me.Geometry = 4 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension1)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension1Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 67     'Non-Rectangular Geometry Dimension 2
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension2Units) And Me.Geometry = 4 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension2)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension2Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 57     'Non-Triangular Geometry Dimension 1
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension1Units) And Me.Geometry = 2 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension1)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension1Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 58     'Non-Triangular Geometry Dimension 2
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension2Units) And Me.Geometry = 2 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension2)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension2Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 59     'Non-Ellipsoid Geometry Dimension 1
                    If CommonStrings.UnitsExist(Me.NonCylinderDimension1Units) And Me.Geometry = 3 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.NonCylinderDimension1)
                        GridString = GridString & Chr(9) & Me.NonCylinderDimension1Units
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 130    'Wall Thickness
                    ' Wall thickness and modulus of elasticity use the common value-and-units
                    ' pair, with two empty cells when units are missing.
                    If CommonStrings.UnitsExist(Me.WallThicknessUnits) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.WallThickness)
                        GridString = GridString & Chr(9) & Me.WallThicknessUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 131    'Modulus of Elasticity
                    If CommonStrings.UnitsExist(Me.ModulusElasticityUnits) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.ModulusElasticity)
                        GridString = GridString & Chr(9) & Me.ModulusElasticityUnits
                    Else
                        GridString = GridString & Chr(9) & Chr(9)
                    End If

                Case 132    'Poissons Ratio
                    ' Poisson's ratio, like the restraint value below, is shown only when
                    ' positive; zero or less leaves the single cell empty.
                    If Me.PoissonRatio > 0 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.PoissonRatio)
                    Else
                        GridString = GridString & Chr(9)
                    End If

                Case 133    'Restraint Type
                    ' This follows the same pattern as Geometry: RestraintType passes through
                    ' index and is written back, so any by-reference change made by
                    ' GetRestraintText ends up in the property.
                    index = Me.RestraintType
                    GridString = GridString & Chr(9) & PIPEMod.GetRestraintText(index, False)
                    Me.RestraintType = index

                Case 134    'Restraint Value
                    If Me.RestraintValue > 0 Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.RestraintValue)
                    Else
                        GridString = GridString & Chr(9)
                    End If

                Case 3      'Special Condition
                    Select Case Me.SpecialCondition
                        Case 0
                            StateText = "None"
                        Case 1
                            StateText = "Closed"
                        Case 2
                            StateText = "Open"
                    End Select
                    GridString = GridString & Chr(9) & StateText

                Case 139    'Reference Pressure
                    ' Reference pressure fills three cells: the value via ToString, its units, and
                    ' a location where only 1 reads "Upstream" and any other value reads
                    ' "Downstream". Without units the cells read "None" and two blanks.
                    If CommonStrings.UnitsExist(Me.ReferencePressureUnits) Then
                        If Me.ReferencePressureLocation = 1 Then
                            StateText = Me.ReferencePressure.ToString & Chr(9) & ReferencePressureUnits & Chr(9) & "Upstream"
                        Else
                            StateText = Me.ReferencePressure.ToString & Chr(9) & ReferencePressureUnits & Chr(9) & "Downstream"
                        End If
                    Else
                        StateText = "None" & Chr(9) & Chr(9)
                    End If
                    GridString = GridString & Chr(9) & StateText

                Case 52     'No. of Design Alerts
                    ' Design alert count is a single plain number cell.
                    StateText = CommonStrings.ToSTR(Me.NumDesignAlerts)
                    GridString = GridString & Chr(9) & StateText

                Case 2      'Show Number and/or name
                    ' A ShowNameNum of 0 reads "None". Otherwise flags 1, 2, 4 and 8 are tested
                    ' with IsTextShownOnWksp, and the labels found are joined with ", ", so flags
                    ' 1 and 4 give "Number, Size". A non-zero value with none of those flags set
                    ' leaves the cell empty.
                    If Me.ShowNameNum = 0 Then
                        StateText = "None"
                    Else
                        StateText = ""
                        If Me.IsTextShownOnWksp(1) Then StateText = "Number"
                        If Me.IsTextShownOnWksp(2) Then
                            If Len(StateText) > 0 Then
                                StateText = StateText & ", "
                            End If
                            StateText = StateText & "Name"
                        End If
                        If Me.IsTextShownOnWksp(4) Then
                            If Len(StateText) > 0 Then
                                StateText = StateText & ", "
                            End If
                            StateText = StateText & "Size"
                        End If
                        If Me.IsTextShownOnWksp(8) Then
                            If Len(StateText) > 0 Then
                                StateText = StateText & ", "
                            End If
                            StateText = StateText & "Schedule"
                        End If
                    End If
                    GridString = GridString & Chr(9) & StateText

                Case 41     'ShowOnWorkspace
                    ' The "shown" state is stored as 5 for the workspace and as -1 for output, so
                    ' the two columns test different codes.
                    Select Case Me.ShowOnWorkspace
                        Case 0
                            StateText = "Not Shown"
                        Case 5
                            StateText = "Shown"
                    End Select
                    GridString = GridString & Chr(9) & StateText

                Case 42     'Show In Output
                    Select Case Me.ShowInOutput
                        Case 0
                            StateText = "Not Shown"
                        Case -1
                            StateText = "Shown"
                    End Select
                    GridString = GridString & Chr(9) & StateText

                Case 43     'ShowOnVR
                    ' Bits 5, 1, 2 and 4 of ShowOnVR, as GetBit numbers them, add "Pipe",
                    ' "Number", "Name" and "Data" in that order, with commas after the first
                    ' three. Any trailing comma is then removed, so bits 5 and 2 give "Pipe,Name",
                    ' and no bits set gives "None".
                    StateText = ""
                    If CommonNumbers.GetBit(5, Me.ShowOnVR) = 1 Then
                        StateText = StateText & "Pipe,"
                    End If
                    If CommonNumbers.GetBit(1, Me.ShowOnVR) = 1 Then
                        StateText = StateText & "Number,"
                    End If
                    If CommonNumbers.GetBit(2, Me.ShowOnVR) = 1 Then
                        StateText = StateText & "Name,"
                    End If
                    If CommonNumbers.GetBit(4, Me.ShowOnVR) = 1 Then
                        StateText = StateText & "Data"
                    End If
                    If Len(StateText) = 0 Then
                        StateText = "None"
                    ElseIf Right(StateText, 1) = "," Then
                        StateText = Left(StateText, Len(StateText) - 1)
                    End If
                    GridString = GridString & Chr(9) & StateText

                Case 30             'Optimization flag
                    ' The optimization flag codes 5, 3, 2 and 1 each have a label; any other
                    ' value, including 0, reads "None". Several cost columns below test this same
                    ' flag.
                    If Me.mvarOptimizeFlag = 5 Then
                        GridString = GridString & Chr(9) & "Sized"
                    ElseIf Me.mvarOptimizeFlag = 3 Then
                        GridString = GridString & Chr(9) & "Cost in Sizing"
                    ElseIf Me.mvarOptimizeFlag = 2 Then
                        GridString = GridString & Chr(9) & "Cost Report Only"
                    ElseIf Me.mvarOptimizeFlag = 1 Then
                        GridString = GridString & Chr(9) & "Dependent Design Case"
                    Else
                        GridString = GridString & Chr(9) & "None"
                    End If

                Case 33             'Link Data
                    ' Link data applies only to sized pipes (flag 5) and dependent design cases
                    ' (flag 1); every other flag shows "N/A".
                    Select Case Me.mvarOptimizeFlag
                        Case 5

                            ' For sized pipes, 0 means no link and -1 marks this pipe as the link
                            ' basis; any other value is treated as a pipe tag.
                            If Me.LinkData = 0 Then
                                GridString = GridString & Chr(9) & "None"
                            ElseIf Me.LinkData = -1 Then
                                GridString = GridString & Chr(9) & "Link Basis"
                            Else
                                ' The tag is turned into a pipe index. An index from 1 to
                                ' MaxPipeIndex shows that pipe's number and name; an index outside
                                ' that range falls back to "P" plus the raw tag, so an unmatched
                                ' tag 12 reads "P12".
                                index = WORKMOD.PipeIndexFromTag(Me.LinkData)
                                If index > 0 And index <= GlobalMod.MaxPipeIndex Then
                                    GridString = GridString & Chr(9) & GlobalMod.PipeObj(index).NumberAndName(True, 1, False)
                                Else
                                    GridString = GridString & Chr(9) & "P" & CommonStrings.ToSTR(Me.LinkData)
                                End If
                            End If

                        Case 1
                            ' Dependent design cases use the same lookup with "  (d)" appended;
                            ' here -1 has no special meaning and goes through the tag lookup like
                            ' any other non-zero value.
                            If Me.LinkData = 0 Then
                                GridString = GridString & Chr(9) & "None"
                            Else
                                index = WORKMOD.PipeIndexFromTag(Me.LinkData)
                                If index > 0 And index <= GlobalMod.MaxPipeIndex Then
                                    GridString = GridString & Chr(9) & GlobalMod.PipeObj(index).NumberAndName(True, 1, False) & "  (d)"
                                Else
                                    GridString = GridString & Chr(9) & "P" & CommonStrings.ToSTR(Me.LinkData) & "  (d)"
                                End If
                            End If
                        Case Else
                            GridString = GridString & Chr(9) & "N/A"
                    End Select

                Case 31             'Pipe size range name
                    ' The size range name is shown only for discrete or dependent pipes, as
                    ' reported by IsPipeDiscreteOrDependent; all other pipes show "N/A".
                    If Me.IsPipeDiscreteOrDependent Then
                        GridString = GridString & Chr(9) & Me.PipeSizeRangeName
                    Else
                        GridString = GridString & Chr(9) & "N/A"
                    End If

                Case 32             'Makes reference to
                    ' Constraint names are joined with ", " in index order, so two constraints
                    ' named A and B give "A, B"; a count of zero gives "None".
                    If Me.mvarNumConstraints = 0 Then
                        StateText = "None"
                    Else
                        StateText = ""
                        For i = 1 To Me.mvarNumConstraints
                            If i > 1 Then
                                StateText = StateText & ", "
                            End If
                            StateText = StateText & Me.mvarConstraintName(i)
                        Next i
                    End If
                    GridString = GridString & Chr(9) & StateText

                Case 110     ' No Cost if Optimize Pipe is Initially Closed
                    ' Any non-zero setting reads "Yes", so both 1 and -1 count as on.
                    If Me.ZeroCostIfOptIsInitial <> 0 Then
                        GridString = GridString & Chr(9) & "Yes"
                    Else
                        GridString = GridString & Chr(9) & "No"
                    End If

                Case 34             'Cost Databases Used
                    ' Every cost column shows "N/A" when ShowFullCostInfo is false. Otherwise,
                    ' values appear only for optimization flag 2, and other flags show "N/A" here
                    ' and "None" in the multiplier columns.
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag = 2 Then
                        If Me.IsAllCostDBsSelected() Then
                            GridString = GridString & Chr(9) & "All"
                        Else
                            GridString = GridString & Chr(9) & "Selected"
                        End If
                    Else
                        GridString = GridString & Chr(9) & "N/A"
                    End If

                Case 35             'Cost Multiplier for Material
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag = 2 Then
                        ' Option Compare Text at the top of the file makes this comparison ignore
                        ' case, so multiplier units stored as "percent" also get the "%" suffix.
                        If Me.mvarCostMultUnits = "Percent" Then
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(GlobalMod.optobjCostTypeEnum.optobjCostTypeMaterial)) & "%"
                        Else
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(GlobalMod.optobjCostTypeEnum.optobjCostTypeMaterial))
                        End If
                    Else
                        GridString = GridString & Chr(9) & "None"
                    End If

                Case 37             'Cost Multiplier for Installation
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag = 2 Then
                        If Me.mvarCostMultUnits = "Percent" Then
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(GlobalMod.optobjCostTypeEnum.optobjCostTypeInstallation)) & "%"
                        Else
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(GlobalMod.optobjCostTypeEnum.optobjCostTypeInstallation))
                        End If
                    Else
                        GridString = GridString & Chr(9) & "None"
                    End If

                Case 38             'Cost multiplier for maintenance
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag = 2 Then
                        If Me.mvarCostMultUnits = "Percent" Then
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(GlobalMod.optobjCostTypeEnum.optobjCostTypeMaintenance)) & "%"
                        Else
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(GlobalMod.optobjCostTypeEnum.optobjCostTypeMaintenance))
                        End If
                    Else
                        GridString = GridString & Chr(9) & "None"
                    End If

                Case 36         'Cost Multiplier for Universal Cost
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag = 2 Then
                        If Me.mvarCostMultUnits = "Percent" Then
                            ' The universal cost multiplier is fetched by passing enum value 0 to
                            ' GetCostMult, alongside the named material, installation and
                            ' maintenance types used above.
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(CType(0, GlobalMod.optobjCostTypeEnum))) & "%"
                        Else
                            GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.GetCostMult(CType(0, GlobalMod.optobjCostTypeEnum)))
                        End If
                    Else
                        GridString = GridString & Chr(9) & "None"
                    End If

                Case 101        'Start of service life
                    ' Flags below 2 give an empty cell, and a ServiceStart of -9999 marks an unset
                    ' value that is also shown empty. Otherwise the number is followed by a space
                    ' and ServiceUnits.
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag < 2 Then
                        GridString = GridString & Chr(9)
                    ElseIf (Me.ServiceStart <> -9999) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.ServiceStart) & " " & Me.ServiceUnits
                    Else
                        GridString = GridString & Chr(9)
                    End If

                Case 102        'End of service life
                    ' End of service life follows the same rules as the start, using ServiceEnd
                    ' with the same -9999 unset marker and the same ServiceUnits.
                    If Not Optimization.ShowFullCostInfo() Then
                        GridString = GridString & Chr(9) & "N/A"
                    ElseIf Me.mvarOptimizeFlag < 2 Then
                        GridString = GridString & Chr(9)
                    ElseIf (Me.ServiceEnd <> -9999) Then
                        GridString = GridString & Chr(9) & CommonStrings.ToSTR(Me.ServiceEnd) & " " & Me.ServiceUnits
                    Else
                        GridString = GridString & Chr(9)
                    End If
            End Select
        Next j
        ' A GridRow of 0 means append. The row is added at the end, its cell data structure is set
        ' up at index Rows - 1 (the new last row), and RowData keeps PipeIndex so later code can
        ' find the pipe from the row.
        If GridRow = 0 Then     'Adding a new row to the list
            LocalGrid.AddItem(GridString)
            LocalGrid.InitCellDataStructForRow(LocalGrid.Rows - 1)
            LocalGrid.RowData(LocalGrid.Rows - 1) = Me.PipeIndex
        Else                                                            'Editing an existing row in the list
            ' Any other GridRow overwrites that row: the selection spans column 0 to the last
            ' column, and the whole tab-separated string is assigned through Clip over that
            ' selection. GridRow itself is never changed, although it is passed ByRef.
            LocalGrid.RowSel = GridRow
            LocalGrid.Row = GridRow
            LocalGrid.Col = 0
            LocalGrid.ColSel = LocalGrid.Cols - 1
            LocalGrid.Clip = GridString
            LocalGrid.RowData(LocalGrid.Row) = Me.PipeIndex
        End If

    End Sub

#End Region

End Class
