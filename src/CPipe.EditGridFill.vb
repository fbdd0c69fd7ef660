' Builds a property list for one pipe in a C1FlexGridClassic edit grid by clearing the grid and
' adding rows under four sections in a fixed order: General Data, Pipe Model, Fittings & Losses
' and Optional. Each value is checked before it is shown. A quantity with units is shown as its
' value text, a space, then the units. If the units are missing, or the value is not positive, the
' row shows "Unspecified". Which rows appear depends on the material, the geometry code, the
' roughness type, FORMMDI.AnalysisType and COMPDATA.SystemData.AltLossFactorMethod.
Option Compare Text
Option Strict Off
Option Explicit On

#Region "Imports Statements"

Imports C1.Win.C1FlexGrid.Classic

#End Region

Partial Class CPipe

#Region "Public Methods"


    '********************************************************************************
    'Procedure:       FillEditGrid
    'Parameters:      ByRef GEGrid As C1FlexGridClassic
    'Returns:         False if successful, True otherwise
    'Description:     fills the grid
    'Created:         30-May-2008
    Public Function FillEditGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As Boolean

        ' When EXE_Mode is true, a failing statement is skipped and filling goes on with the next
        ' row, so a partly built grid still reaches the False return. Otherwise an error leaves
        ' the function and goes to the caller.
        If EXE_Mode Then On Error Resume Next

        Const ThisProcedure As String = "CPipe::FillEditGrid"
        Dim SectionAdded As Boolean
        Dim RowAdded As Boolean
        Dim FormatString As String
        Dim AttributeText As String
        ' Shared placeholder for any row whose units are missing or whose value counts as not set.
        Dim UnknownText As String = "Unspecified"
        Dim TempString As String
        Dim TempValue As Single

        With GEGrid
            ' Clearing all rows first lets each call rebuild the grid from scratch, so repeated
            ' calls never stack duplicate rows.
            .Rows = 0
            SectionAdded = CommonControls.AddGEGridSection(GEGrid, "General Data")
            RowAdded = CommonControls.AddGEGridRow(GEGrid, "Name", mvarName, , 1)

            SectionAdded = AddGEGridSection(GEGrid, "Pipe Model")

            'set the material cell
            If Not EmptyString(Material) Then
                RowAdded = AddGEGridRow(GEGrid, "Material", Material, , 4)
            Else
                RowAdded = AddGEGridRow(GEGrid, "Material", UnknownText, , 4)
            End If

            ' Size and Type rows appear only when a material is set. With no material, Pipe Model
            ' shows Material as Unspecified, then Geometry and Length.
            If Not EmptyString(Material) Then RowAdded = AddGEGridRow(GEGrid, "Nominal Size", Size, , 5)

            If Not EmptyString(Material) Then RowAdded = AddGEGridRow(GEGrid, "Type", MaterialType, , 6)

            'set the geometry row -------------------------------------------------------------------------------------
            RowAdded = AddGEGridRow(GEGrid, "Geometry", PIPEMod.GeometryText(Geometry) _
                                    , , 8)

            'set the pipe length row ----------------------------------------------------------------------------------
            If UnitsExist(mvarLengthUnits) Then
                RowAdded = AddGEGridRow(GEGrid, "Length", ToSTR(LengthTotal) & " " & _
                                        mvarLengthUnits, , 7)
            Else
                RowAdded = AddGEGridRow(GEGrid, "Length", UnknownText, , 7)
            End If

            'display Diameter, area, and wettedPerimiters ONLY
            If Material = "(User Specified)" Or EmptyString(Material) Then
                ' Dimension rows are listed only for a blank or user-specified material. Option
                ' Compare Text makes the match with "(User Specified)" ignore case. A geometry
                ' code outside 0 to 4 adds no dimension rows.
                Select Case Geometry
                    Case 0
                        'diameter
                        If UnitsExist(mvarIDUnits) Then
                            RowAdded = AddGEGridRow(GEGrid, "Inner Diameter", ToSTR(mvarID) & " " & _
                                                    mvarIDUnits, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Inner Diameter", UnknownText, , 9)
                        End If

                    ' Geometry 1 shows two diameters taken from NonCylinderDimension1 and
                    ' NonCylinderDimension2. Each has its own units check, so one can read
                    ' Unspecified while the other shows a value.
                    Case 1
                        'Outer Diameter
                        If UnitsExist(NonCylinderDimension1Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Outer Pipe ID", ToSTR(NonCylinderDimension1) & " " & _
                                                    NonCylinderDimension1Units, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Outer Pipe ID", UnknownText, , 9)
                        End If

                        'Inner Diameter
                        If UnitsExist(NonCylinderDimension2Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Inner Pipe OD", ToSTR(NonCylinderDimension2) & " " & _
                                                    NonCylinderDimension2Units, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Inner Pipe OD", UnknownText, , 9)
                        End If

                    Case 2
                        'Flow area
                        If UnitsExist(NonCylinderDimension1Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Flow Area", ToSTR(NonCylinderDimension1) & " " & _
                                                    NonCylinderDimension1Units, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Flow Area", UnknownText, , 9)
                        End If

                        'Wetted Perimeter
                        If UnitsExist(NonCylinderDimension2Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Wetted Perimeter", ToSTR(NonCylinderDimension2) & " " & _
                                                    NonCylinderDimension2Units, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Wetted Perimeter", UnknownText, , 9)
                        End If

                    ' Geometry 3 reuses mvarID and its units for the hydraulic diameter, and
                    ' NonCylinderDimension1 for the coil diameter.
                    Case 3

                        'Hydraulic Diamter (use mvarID for now)
                        If UnitsExist(mvarIDUnits) Then
                            RowAdded = AddGEGridRow(GEGrid, "Hydraulic Diameter", ToSTR(mvarID) & " " & _
                                                    mvarIDUnits, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Hydraulic Diameter", UnknownText, , 9)
                        End If

                        'Coil Diamter (use NonCylinderDimensions1 for now)
                        If UnitsExist(NonCylinderDimension1Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Coil Diameter", ToSTR(NonCylinderDimension1) & " " & _
                                                    NonCylinderDimension1Units, , 9)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Coil Diameter", UnknownText, , 9)
                        End If

                    ' The duct rows pass 66 and 67 as their trailing number, while every other
                    ' dimension row passes 9.
                    Case 4
                        'Duct Width (use NonCylinderDimensions1 for now)
                        If UnitsExist(NonCylinderDimension1Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Duct Width", ToSTR(NonCylinderDimension1) & " " & _
                                                    NonCylinderDimension1Units, , 66)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Duct Width", UnknownText, , 66)
                        End If

                        'Duct Height
                        If UnitsExist(NonCylinderDimension2Units) Then
                            RowAdded = AddGEGridRow(GEGrid, "Duct Height", ToSTR(NonCylinderDimension2) & " " & _
                                                    NonCylinderDimension2Units, , 67)
                        Else
                            RowAdded = AddGEGridRow(GEGrid, "Duct Height", UnknownText, , 67)
                        End If

                End Select
            End If


            ' Wall thickness, modulus and Poisson rows are added only when the analysis type is
            ' analysisTypeTransientWH. The wavespeed block further down uses the same test.
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                'Wall Thickness
                If UnitsExist(WallThicknessUnits) Then
                    RowAdded = AddGEGridRow(GEGrid, "Wall Thickness", ToSTR(WallThickness) & " " & _
                                            WallThicknessUnits, , 130)
                Else
                    RowAdded = AddGEGridRow(GEGrid, "Wall Thickness", UnknownText, , 130)
                End If

                'Modulus of Elasticity
                If UnitsExist(ModulusElasticityUnits) Then
                    RowAdded = AddGEGridRow(GEGrid, "Modulus of Elasticity", ToSTR(ModulusElasticity) & _
                                            " " & ModulusElasticityUnits, , 131)
                Else
                    RowAdded = AddGEGridRow(GEGrid, "Modulus of Elasticity", UnknownText, , _
                                            131)
                End If


                'Poisson Ratio
                If PoissonRatio > 0 Then
                    ' A Poisson ratio of zero or below counts as not set and shows Unspecified. No
                    ' units are checked for this ratio.
                    RowAdded = AddGEGridRow(GEGrid, "Poisson Ratio", ToSTR(PoissonRatio), , _
                                            132)
                Else
                    RowAdded = AddGEGridRow(GEGrid, "Poisson Ratio", UnknownText, , 132)
                End If
            End If

            'set the DB set cell
            If EmptyString(RoughnessDB) Then
                ' The data set row and the roughness row that follows both pass 11 as their
                ' trailing number.
                RowAdded = AddGEGridRow(GEGrid, "Friction Data Set", UnknownText, , 11)
            Else
                RowAdded = AddGEGridRow(GEGrid, "Friction Data Set", mvarRoughnessDB, , 11)
            End If

            'set the roughness cell
            Select Case mvarRoughnessType
                ' mvarRoughnessType picks both the label and the text. Types 0 and 10 add units
                ' (or Unspecified without them). Type 1 marks the value as relative. Types 3 and 4
                ' show the bare number under their own labels. Type 7 is fixed text. Types 2, 5, 6
                ' and any unlisted type take their text from PIPEMod.GetRoughText.
                Case 0
                    If UnitsExist(mvarRoughnessUnits) Then
                        RowAdded = AddGEGridRow(GEGrid, "Roughness", ToSTR(mvarRoughness) & " " & mvarRoughnessUnits _
                                       , , 11)
                    Else
                        RowAdded = AddGEGridRow(GEGrid, "Roughness", UnknownText, , 11)
                    End If
                Case 1
                    RowAdded = AddGEGridRow(GEGrid, "Roughness", ToSTR(mvarRoughness) & " (Relative)", , 11)
                Case 2
                    RowAdded = AddGEGridRow(GEGrid, "Roughness", PIPEMod.GetRoughText(mvarRoughnessType), , 11)
                Case 3
                    RowAdded = AddGEGridRow(GEGrid, "C Hazen Williams", ToSTR(mvarRoughness), , 11)
                Case 4
                    RowAdded = AddGEGridRow(GEGrid, "Friction Factor", ToSTR(mvarRoughness), , 11)
                Case 7
                    RowAdded = AddGEGridRow(GEGrid, "Roughness", "Frictionless", , 11)
                Case 5, 6
                    RowAdded = AddGEGridRow(GEGrid, "Roughness", PIPEMod.GetRoughText(mvarRoughnessType), , 11)
                Case 10
                    If UnitsExist(mvarRoughnessUnits) Then
                        RowAdded = AddGEGridRow(GEGrid, "Resistance", ToSTR(mvarRoughness) & " " & mvarRoughnessUnits, , 11)
                    Else
                        RowAdded = AddGEGridRow(GEGrid, "Resistance", UnknownText, , 11)
                    End If
                Case Else
                    RowAdded = AddGEGridRow(GEGrid, "Roughness", PIPEMod.GetRoughText(mvarRoughnessType), , 11)
            End Select
            'END Roughness Cell ----------------------------------------------------------------------------------------


            'set the wave Speed source
            If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
                ' Any nonzero WavespeedSource is labelled Calculated, but the restraint rows below
                ' appear only when it equals exactly 1.
                If WavespeedSource = 0 Then
                    RowAdded = AddGEGridRow(GEGrid, "Wavespeed Source", "User Specified", , 136)
                Else
                    RowAdded = AddGEGridRow(GEGrid, "Wavespeed Source", "Calculated", , 136)
                End If

                'set the wave Speed cell
                If UnitsExist(WavespeedUnits) Then
                    RowAdded = AddGEGridRow(GEGrid, "Wavespeed", ToSTR(Wavespeed) & " " & WavespeedUnits _
                                           , , 135)
                Else
                    RowAdded = AddGEGridRow(GEGrid, "Wavespeed", UnknownText, , 135)
                End If

                'set the restraint rows
                If WavespeedSource = 1 Then
                    ' Restraint Constant is left out unless it is positive. Restraint Type is
                    ' always added for source 1, so it can appear without a constant.
                    If RestraintValue > 0 Then RowAdded = AddGEGridRow(GEGrid, "Restraint Constant", _
                        ToSTR(RestraintValue), , 134)
                    RowAdded = AddGEGridRow(GEGrid, "Restraint Type", PIPEMod.GetRestraintText(RestraintType, True) _
                                       , , 133)
                End If
            End If
            'END set the Wavespeed cells --------------------------------------------------------

            'Fittings & Losses_____________________________________________________________________________________________
            SectionAdded = AddGEGridSection(GEGrid, "Fittings & Losses")

            ' Under either equivalent-length method, the section shows one total-length row
            ' instead of the loss factor row. The total is always stored in feet as
            ' PipeTotalEquivLengthFeet.
            Select Case COMPDATA.SystemData.AltLossFactorMethod
                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, _
                alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                        'Convert feet to meters
                        TempValue = UNITS.Convert_From_Feet("meters") * PipeTotalEquivLengthFeet
                        TempString = "meters"
                    Else
                        TempValue = PipeTotalEquivLengthFeet
                        TempString = "feet"
                    End If

                    'Load combo text for grid row.
                    gePipeLossesComboText = CommonStrings.GetGEPipeGridComboListText(0)

                    ' The combo text set just above is not passed to this row, unlike the loss
                    ' factor row in the other branch.
                    RowAdded = AddGEGridRow(GEGrid, "Equivalent Length", ToSTR(TempValue) & " " & _
                            TempString, , 13)

                ' A negative mvarLosses leaves the section with no rows. A loss factor of zero
                ' still gets a row.
                Case Else
                    'Load optional items section
                    If mvarLosses >= 0 Then
                        'Load combo text for grid row
                        gePipeLossesComboText = CommonStrings.GetGEPipeGridComboListText(0)
                        'Load the single loss factors
                        RowAdded = AddGEGridRow(GEGrid, "Fittings & Losses", ToSTR(mvarLosses), 5, _
                                                13, gePipeLossesComboText)
                    End If
            End Select

            SectionAdded = AddGEGridSection(GEGrid, "Optional")    'load the optional section

            ' The losses, show-on-workspace and initial-flow combo texts all come from list index
            ' 0.
            gePipeShowOnWorkspaceComboText = CommonStrings.GetGEPipeGridComboListText(0)

            'Load ShowNameNum (text shown on workspace).
            'note that all items have the same ShowNameNum, so only need 1st item
            FormatString = ""
            ' Inside this nested With, a leading dot refers to PipeObj(0) instead of the grid.
            ' That is why the AddGEGridRow calls keep passing GEGrid explicitly.
            With PipeObj(0)
                If .ShowNameNum = 0 Then
                    FormatString = FormatString & "No Label Text"
                Else
                    AttributeText = ""
                    'Build name text.  Note that the pipe menu wraps the
                    'check/uncheck procedures for name and number to look
                    'at just the first selected link so checking/unchecking
                    'any will change them all.
                    If .IsTextShownOnWksp(1) Then AttributeText = "Number"

                    ' Labels are added in the fixed order Number, Name, Size, Schedule for flags
                    ' 1, 2, 4 and 8. A comma separator goes in only after the first label found.
                    If .IsTextShownOnWksp(2) Then
                        If Len(AttributeText) > 0 Then AttributeText = AttributeText & ", "
                        AttributeText = AttributeText & "Name"
                    End If

                    If .IsTextShownOnWksp(4) Then
                        If Len(AttributeText) > 0 Then AttributeText = AttributeText & ", "
                        AttributeText = AttributeText & "Size"
                    End If

                    If .IsTextShownOnWksp(8) Then
                        If Len(AttributeText) > 0 Then AttributeText = AttributeText & ", "
                        AttributeText = AttributeText & "Schedule"
                    End If

                    ' With flags 1 and 4 shown this gives "Number, Size". If ShowNameNum is
                    ' nonzero but no flag is set, the row value is empty.
                    FormatString = FormatString & (AttributeText)
                End If
            End With

            ' The row text depends only on the first pipe in PipeObj.
            RowAdded = AddGEGridRow(GEGrid, "Show on Workspace", FormatString, 2, 2, gePipeShowOnWorkspaceComboText)

            'Special Condition row
            Select Case SpecialCondition
                ' Only condition codes 0 and 1 produce a row. Any other value leaves Special
                ' Condition out of the grid.
                Case 0
                    RowAdded = AddGEGridRow(GEGrid, "Special Condition", "None", , 3)
                Case 1
                    RowAdded = AddGEGridRow(GEGrid, "Special Condition", "Closed", , 3)
            End Select

            'set the initial flow cell
            gePipeInitialFlowComboText = CommonStrings.GetGEPipeGridComboListText(0)

            ' The initial flow row keeps its combo text and passes 1 and 28 whether or not units
            ' exist. Only the displayed value changes to Unspecified.
            If UnitsExist(InitialFlowUnits) Then
                RowAdded = AddGEGridRow(GEGrid, "Initial Flow", ToSTR(InitialFlow) & " " & InitialFlowUnits _
                                       , 1, 28, gePipeInitialFlowComboText)
            Else
                RowAdded = AddGEGridRow(GEGrid, "Initial Flow", UnknownText, 1, 28, gePipeInitialFlowComboText)
            End If

            ' Once the inner With has ended, the leading dots refer to GEGrid again. The five
            ' column widths are set after all rows exist.
            .ColWidth(0) = 100   'locks
            .ColWidth(1) = 100   'locks
            .ColWidth(2) = 1700  'names
            .ColWidth(3) = 2500  'names
            .ColWidth(4) = 2000  'values

        End With

        ' False means success. With On Error Resume Next active, this line is reached even after a
        ' skipped failure.
        FillEditGrid = False

ExitProcedure:

    End Function

#End Region

#Region "Private Methods"

#End Region

End Class
