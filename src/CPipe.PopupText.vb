' Builds the pipe's popup text as a 1-based string array, with a numeric code for each line
' written at the same index of the class array ListItemData, and keeps the pipe's list of
' constraint names and error strings. FillPopUp walks the pipe's properties in a fixed order, adds
' one counter step per line, and stores the final count in NumPopUpLines so callers know how many
' slots hold lines. FindConstraint returns the 1-based position of a name, which is the index
' RemoveConstraint takes to shift later names down. Option Compare Text makes every string "="
' here case-insensitive, including the material, cost-unit and constraint-name tests.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CPipe

#Region "Pipe Property Variables"
    'For Optimization...
#End Region

    ''' <summary>
    ''' Returns the filled string array; with no As clause it is typed Object under Option Strict
    ''' Off. TypeFlag 0 gives the shortest list: many lines appear only when TypeFlag &gt;= 1, or
    ''' when a value differs from its neutral setting. Only TypeFlag = popupAllData forces the
    ''' geometry dimensions. Under On Error Resume Next, a statement that raises is skipped and the
    ''' next one runs, so one bad property never stops the list.
    ''' </summary>
    Public Function FillPopUp(ByVal TypeFlag As PopUpConstants)
        'Assigns text to popup controls to display
        'popupAllData(=2) -- all data
        'popupSummaryData(=1) -- some data -- just tells what type of object it is
        'popupErrorMessages(=0) -- just error messages
        'Revised 1/06 for string arrays and consolidation
        On Error Resume Next
        Dim PopUpItems() As String
        Dim TotalPopUpItems As Integer
        Dim PipeNum As Integer
        Dim j As Integer
        Dim StrTxt As String
        Dim ConstValue As Single
        Dim ConstUnits As String
        Dim NoDataText As String

        ' Both arrays run from 0 to 100. Index 0 is never written, because the counter is
        ' incremented before each line is stored.
        TotalPopUpItems = 100
        ReDim PopUpItems(TotalPopUpItems)
        ' ListItemData is rebuilt without Preserve, so codes from an earlier call are cleared and
        ' every code matches the text at the same index. Codes can repeat; for example, both
        ' annulus dimensions use 9.
        ReDim ListItemData(TotalPopUpItems)
        NoDataText = "Unspecified"

        ' PipeNum is both the running line count and the index of the last line written.
        PipeNum = 0

        ' The name line is added only for a non-empty name, so the first line can be any later
        ' item.
        If Len(Me.mvarName) > 0 Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Name: " & Me.mvarName
            ListItemData(PipeNum) = 1
        End If

        ' IsTextShownOnWksp is queried with 1, 2, 4 and 8, and each true result adds one word. For
        ' example, if only 2 and 8 are true, the line reads "Show on Workspace: Name, Schedule".
        If TypeFlag >= 1 Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Show on Workspace: "
            ListItemData(PipeNum) = 2
            If ShowNameNum = 0 Then
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & "No Label Text"
            Else
                StrTxt = ""
                If Me.IsTextShownOnWksp(1) Then StrTxt = "Number"
                If Me.IsTextShownOnWksp(2) Then
                    ' A separator is added only after a word already present, so the list never
                    ' starts with a comma.
                    If Len(StrTxt) > 0 Then StrTxt = StrTxt & ", "
                    StrTxt = StrTxt & "Name"
                End If
                If Me.IsTextShownOnWksp(4) Then
                    If Len(StrTxt) > 0 Then StrTxt = StrTxt & ", "
                    StrTxt = StrTxt & "Size"
                End If
                If Me.IsTextShownOnWksp(8) Then
                    If Len(StrTxt) > 0 Then StrTxt = StrTxt & ", "
                    StrTxt = StrTxt & "Schedule"
                End If
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & StrTxt
            End If
        End If

        ' The slot is claimed before the condition is known. For no special condition at TypeFlag
        ' 0, the counter is stepped back so the Material line overwrites this text and its code 3.
        ' Any condition value not listed keeps the bare "Special Condition: " label.
        PipeNum = PipeNum + 1
        PopUpItems(PipeNum) = "Special Condition: "
        ListItemData(PipeNum) = 3
        Select Case Me.SpecialCondition
            Case PIPEMod.CrackConstants.pipeSpecCondNone
                If TypeFlag >= 1 Then PopUpItems(PipeNum) = PopUpItems(PipeNum) & " None" Else PipeNum = PipeNum - 1
            Case PIPEMod.CrackConstants.pipeCrackInput
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & " Closed"
        End Select

        PipeNum = PipeNum + 1
        PopUpItems(PipeNum) = "Material: "
        ListItemData(PipeNum) = 4
        ' Material, Length and Geometry lines are always present; "Unspecified" stands in when
        ' material or length units are missing.
        If Not CommonStrings.EmptyString(Me.Material) Then
            PopUpItems(PipeNum) = PopUpItems(PipeNum) & Material
        Else
            PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
        End If

        ' Size and type lines appear only when they hold text, so they take no slot otherwise.
        If Not CommonStrings.EmptyString(Size) Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Nominal Size: " & Size
            ListItemData(PipeNum) = 5
        End If

        If Not CommonStrings.EmptyString(Me.MaterialType) Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Type: " & MaterialType
            ListItemData(PipeNum) = 6
        End If

        PipeNum = PipeNum + 1
        PopUpItems(PipeNum) = "Length= "
        ListItemData(PipeNum) = 7
        ' A numeric value is shown only when its units string exists; otherwise the label gets
        ' "Unspecified" instead of a number.
        If UnitsExist(Me.mvarLengthUnits) Then
            PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.LengthTotal) & " " & mvarLengthUnits
        Else
            PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
        End If

        PipeNum = PipeNum + 1
        PopUpItems(PipeNum) = "Geometry: "
        ListItemData(PipeNum) = 8
        PopUpItems(PipeNum) = PopUpItems(PipeNum) & PIPEMod.GeometryText(Me.Geometry)

        ' Dimensions are listed for a user-specified or empty material, or at popupAllData. A
        ' catalogue material at TypeFlag 1 therefore shows no diameter.
        If Me.Material = "(User Specified)" Or CommonStrings.EmptyString(Me.Material) Or TypeFlag = PopUpConstants.popupAllData Then
            PipeNum = PipeNum + 1
            Select Case Me.Geometry
                Case PIPEMod.GeometryConstants.pipeCylinderical
                    ListItemData(PipeNum) = 9
                    PopUpItems(PipeNum) = "Inner Diameter= "
                    If UnitsExist(Me.mvarIDUnits) Then
                        PopUpItems(PipeNum) = "Inner Diameter= " & ToSTR(mvarID) & " " & mvarIDUnits
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If
                ' The annulus, arbitrary and duct shapes each write two lines: the second is taken
                ' by a further counter step inside the case. Cylinder and coil write one.
                Case PIPEMod.GeometryConstants.pipeAnnulus
                    PopUpItems(PipeNum) = "Outer Pipe ID= "
                    ListItemData(PipeNum) = 9
                    If UnitsExist(Me.NonCylinderDimension1Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension1) & " " & Me.NonCylinderDimension1Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Inner Pipe OD= "
                    ListItemData(PipeNum) = 9
                    If UnitsExist(Me.NonCylinderDimension2Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension2) & " " & Me.NonCylinderDimension2Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If

                Case PIPEMod.GeometryConstants.pipeArbitrary
                    ListItemData(PipeNum) = 9
                    PopUpItems(PipeNum) = "Flow Area= "
                    If UnitsExist(Me.NonCylinderDimension1Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension1) & " " & Me.NonCylinderDimension1Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Wetted Perimeter= "
                    ListItemData(PipeNum) = 9
                    If UnitsExist(Me.NonCylinderDimension2Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension2) & " " & Me.NonCylinderDimension2Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If

                Case PIPEMod.GeometryConstants.pipeCoil
                    ListItemData(PipeNum) = 9
                    PopUpItems(PipeNum) = "Coil Diameter= "
                    If UnitsExist(Me.NonCylinderDimension1Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension1) & " " & Me.NonCylinderDimension1Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If

                ' Duct dimensions use their own codes, 66 and 67, where the other shapes use 9.
                Case PIPEMod.GeometryConstants.pipeDuct
                    PopUpItems(PipeNum) = "Duct Width= "
                    ListItemData(PipeNum) = 66
                    If UnitsExist(Me.NonCylinderDimension1Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension1) & " " & Me.NonCylinderDimension1Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Duct Height= "
                    ListItemData(PipeNum) = 67
                    If UnitsExist(Me.NonCylinderDimension2Units) Then
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.NonCylinderDimension2) & " " & Me.NonCylinderDimension2Units
                    Else
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                    End If

            End Select
        End If


        ' The parallel-pipe count is shown at TypeFlag 0 only when it exceeds 1. For example, 3
        ' parallel pipes gives "Number of Parallel Pipes= 3".
        If Me.NumParallelPipes > 1 Or TypeFlag >= 1 Then
            PipeNum = PipeNum + 1
            ListItemData(PipeNum) = 12
            PopUpItems(PipeNum) = "Number of Parallel Pipes= " & ToSTR(Me.mvarNumParallelPipes)
        End If

        'Friction data set, roughness
        PipeNum = PipeNum + 1
        ListItemData(PipeNum) = 11 'Roughness

        ' The friction data set line is always written. The Select below may add a second line,
        ' also coded 11, for the roughness value.
        If CommonStrings.EmptyString(Me.RoughnessDB) Then
            PopUpItems(PipeNum) = "Friction Data Set= Unspecified"
        Else
            PopUpItems(PipeNum) = "Friction Data Set= " & mvarRoughnessDB
        End If

        ' Only the absolute roughness and resistance types carry stored units. Relative roughness,
        ' Hazen-Williams C and the exact friction factor print the bare number. The Colebrook and
        ' CV/ENG types print the text from GetRoughText. A roughness type outside these cases adds
        ' no second line.
        Select Case mvarRoughnessType
            Case PIPEMod.FrictionDataDatabase.cABS_Feet
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Roughness= "
                ListItemData(PipeNum) = 11
                If UnitsExist(Me.mvarRoughnessUnits) Then
                    PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.mvarRoughness) & " " & Me.mvarRoughnessUnits
                Else
                    PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                End If
            Case PIPEMod.FrictionDataDatabase.cAbs_k_feet
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Resistance= "
                ListItemData(PipeNum) = 11
                If UnitsExist(Me.mvarRoughnessUnits) Then
                    PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.mvarRoughness) & " " & Me.mvarRoughnessUnits
                Else
                    PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
                End If
            Case PIPEMod.FrictionDataDatabase.cREL
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Roughness (e/D)= " & ToSTR(Me.mvarRoughness) & " (Relative)"
                ListItemData(PipeNum) = 11
            Case PIPEMod.FrictionDataDatabase.cCOLEBROOK
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Roughness= " & PIPEMod.GetRoughText(Me.mvarRoughnessType)
                ListItemData(PipeNum) = 11
            Case PIPEMod.FrictionDataDatabase.cCW
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "C Hazen Williams= " & ToSTR(Me.mvarRoughness)
                ListItemData(PipeNum) = 11
            Case PIPEMod.FrictionDataDatabase.cF_EXACT
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Friction Factor= " & ToSTR(Me.mvarRoughness)
                ListItemData(PipeNum) = 11
            Case PIPEMod.FrictionDataDatabase.cFRICTIONLESS
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Roughness= Frictionless"
                ListItemData(PipeNum) = 11
            Case PIPEMod.FrictionDataDatabase.cCV_IN_BASED, PIPEMod.FrictionDataDatabase.cCV_METRIC_BASED, PIPEMod.FrictionDataDatabase.cENG_FT2_PER_S, PIPEMod.FrictionDataDatabase.cENG_M2_PER_S
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Roughness= " & PIPEMod.GetRoughText(Me.mvarRoughnessType)
                ListItemData(PipeNum) = 11
        End Select

        ' Viscosity model lines are built only when SystemData.VariableProperties is 1. The
        ' ViscosityConstant indices mean different things per model: for power law, 1 is K and 2
        ' is n; for the Sherwood model, 1 is rigidity and 2 is yield stress.
        If COMPDATA.SystemData.VariableProperties = 1 Then
            With Me.mvarViscosityData
                Select Case .ViscosityModel
                    Case optPropertyModel.modConst, optPropertyModel.modFiber1, optPropertyModel.modFiber2, optPropertyModel.modFiber3
                        ' Constant and fiber models add only the model name, and only at TypeFlag
                        ' >= 1. The slurry and rheology models always add their parameter lines.
                        If TypeFlag >= 1 Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = .GetViscText(-1) 'Viscosity Model
                            ListItemData(PipeNum) = 60
                        End If

                    Case optPropertyModel.modPulp
                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = .GetViscText(-1) 'Viscosity= Pulp Slurry (Duffy Model)
                        ListItemData(PipeNum) = 60

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = .StockTextDuffy(.PulpType)
                        ListItemData(PipeNum) = 61

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "Dryness %= " & ToSTR(.ViscosityConstant(1))
                        ListItemData(PipeNum) = 62

                        ' The safety factor line is added only when the second constant is
                        ' positive; zero or a negative value hides it.
                        If .ViscosityConstant(2) > 0 Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = "Safety Factor= " & ToSTR(.ViscosityConstant(2))
                            ListItemData(PipeNum) = 63
                        End If

                    Case optPropertyModel.modPulpBH
                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = .GetViscText(-1) 'Viscosity= Pulp Slurry (Bingham/Herschel Model)
                        ListItemData(PipeNum) = 60

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = .StockTextBH(.PulpType)
                        ListItemData(PipeNum) = 61

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "Dryness %= " & ToSTR(.ViscosityConstant(1))
                        ListItemData(PipeNum) = 62

                    Case optPropertyModel.modPowerLaw
                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = .GetViscText(-1) 'Viscosity= Power Law
                        ListItemData(PipeNum) = 60

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "K= " & ToSTR(.ViscosityConstant(1)) & " " & .ViscosityConstantUnits(1)
                        ListItemData(PipeNum) = 62

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "n= " & ToSTR(.ViscosityConstant(2))
                        ListItemData(PipeNum) = 63

                    Case optPropertyModel.modSherwood
                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = .GetViscText(-1) 'Viscosity= Sherwood Model
                        ListItemData(PipeNum) = 60

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "Coefficient of Rigidity= " & ToSTR(.ViscosityConstant(1)) & " " & .ViscosityConstantUnits(1)
                        ListItemData(PipeNum) = 62

                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "Yield Stress= " & ToSTR(.ViscosityConstant(2)) & " " & .ViscosityConstantUnits(2)
                        ListItemData(PipeNum) = 63

                End Select
            End With

        End If

        If TypeFlag >= 1 Then
            PipeNum = PipeNum + 1
            ' Color.Empty and a thickness of -1 both mark the workspace default rather than a user
            ' value.
            If Me.PipeColor = Color.Empty Then
                PopUpItems(PipeNum) = "Pipe Color = Workspace default"
            Else
                PopUpItems(PipeNum) = "Pipe Color = User defined"
            End If
            ListItemData(PipeNum) = 75
            PipeNum = PipeNum + 1
            If Me.PipeThickness = -1 Then
                PopUpItems(PipeNum) = "Pipe Thickness = Workspace default"
            Else
                PopUpItems(PipeNum) = "Pipe Thickness = " & ToSTR(Me.PipeThickness)
            End If
            ListItemData(PipeNum) = 77
        End If

        'is there pipe equivalent length...display if is for the pipe
        Select Case COMPDATA.SystemData.AltLossFactorMethod
            ' Under an equivalent-length method, the stored length in feet is shown only when
            ' positive. For the metric method it is multiplied by the factor from
            ' Convert_From_Feet("meters") and labelled in meters; otherwise it is printed
            ' unchanged as feet.
            Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, _
                 alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                If Me.PipeTotalEquivLengthFeet > 0 Then
                    If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                        ConstValue = UNITS.Convert_From_Feet("meters") * Me.PipeTotalEquivLengthFeet
                        ConstUnits = "meters"
                    Else
                        ConstValue = Me.PipeTotalEquivLengthFeet
                        ConstUnits = "feet"
                    End If
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Total Added Equivalent Length= " & ToSTR(ConstValue) & " " & ConstUnits
                    ListItemData(PipeNum) = 13
                End If
            Case Else
                ' Under any other loss method, the K line appears when mvarLosses >= 0, so a
                ' negative value hides it. Dynamic losses print "Variable" instead of a single
                ' stored K.
                If Me.mvarLosses >= 0 Then 'display losses
                    PipeNum = PipeNum + 1
                    'if it's dynamic, use variable K else might be using a fitting at a lower quality point...
                    If Me.PipeHasDynamicLosses() Then
                        PopUpItems(PipeNum) = "Fittings/Losses K= Variable"
                    Else
                        PopUpItems(PipeNum) = "Fittings/Losses K= " & ToSTR(mvarLosses)
                    End If
                    ListItemData(PipeNum) = 13
                End If
        End Select

        ' Design factors have a neutral value of 1 and the scaling factor has 0. A non-neutral
        ' value is shown even at TypeFlag 0; for example, a design factor of 1.2 always adds
        ' "Design Factor= 1.2".
        If TypeFlag >= 1 Or Not (Me.DesignFactor(diaChangeEnum.diaInput) = 1) Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Design Factor= " & ToSTR(Me.DesignFactor(diaChangeEnum.diaInput))
            ListItemData(PipeNum) = 53
        End If

        If TypeFlag >= 1 Or Not (Me.DesignFactorLosses = 1) Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Design Factor For Losses= " & ToSTR(Me.DesignFactorLosses)
            ListItemData(PipeNum) = 54
        End If


        ' The heat transfer design factor is considered only when heat transfer is modeled at all.
        If OUTPUT.IsHeatTransferModeled() Then
            If TypeFlag >= 1 Or Not (Me.DesignFactorHeatTransfer = 1) Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Design Factor Heat Transfer= " & ToSTR(Me.DesignFactorHeatTransfer)
                ListItemData(PipeNum) = 51
            End If
        End If

        If TypeFlag >= 1 Or Not (Me.ScalingFactor(diaChangeEnum.diaInput) = 0) Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Scaling Factor= " & ToSTR(Me.ScalingFactor(diaChangeEnum.diaInput)) & "%"
            ListItemData(PipeNum) = 104
        End If

        ' The fluid block appears only with variable properties. With other settings the heat
        ' transfer model block in the Else branch is built instead, so one call never lists both.
        If COMPDATA.SystemData.VariableProperties = 1 Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Fluid= "
            ListItemData(PipeNum) = 14

            ' A FluidType of 0 with a name relabels the line as an alias. With no name at all the
            ' line reads "Fluid= Unspecified".
            If Me.FluidType = 0 And Not CommonStrings.EmptyString(Me.FluidName) Then
                PopUpItems(PipeNum) = "Fluid Alias= " & Me.FluidName
            ElseIf Not CommonStrings.EmptyString(Me.FluidName) Then
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & Me.FluidName
            Else
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
            End If

            ' Fluid pressure is listed only for fluid types 2, 3 and 4, and only when its units
            ' exist.
            Select Case Me.FluidType
                Case 2, 3, 4
                    If UnitsExist(Me.FluidPressureUnits) Then
                        PipeNum = PipeNum + 1
                        PopUpItems(PipeNum) = "Pressure = " & ToSTR(Me.FluidPressure) & " " & Me.FluidPressureUnits
                        ListItemData(PipeNum) = 15
                    End If
            End Select
            If UnitsExist(Me.FluidTemperatureUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Temperature = " & ToSTR(Me.FluidTemperature) & " " & Me.FluidTemperatureUnits
                ListItemData(PipeNum) = 16
            End If
            ' Density is also hidden when the system uses constant density, even if density units
            ' exist.
            If UnitsExist(Me.FluidDensityUnits) And COMPDATA.SystemData.VariableProperties = 1 And Not COMPDATA.SystemData.ConstantDensity Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Density = " & ToSTR(Me.FluidDensity) & " " & Me.FluidDensityUnits
                ListItemData(PipeNum) = 17
            End If
            If UnitsExist(Me.FluidViscosityUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Viscosity = " & ToSTR(Me.FluidViscosity) & " " & Me.FluidViscosityUnits 'Not in units file, but in fluid file
                ListItemData(PipeNum) = 18
            End If
            If UnitsExist(Me.FluidVaporPressureUnits) And COMPDATA.SystemData.VariableProperties = 1 Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Vapor Pressure = " & ToSTR(Me.FluidVaporPressure) & " " & Me.FluidVaporPressureUnits 'Not in units file, but in fluid file
                ListItemData(PipeNum) = 19
            End If
        Else
            ' The model line is written first; parameter lines follow only when their units exist.
            ' Several of them share code 25 with the model line.
            If OUTPUT.IsHeatTransferModeled() Then   'Don't show with variable properties
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Heat Transfer Model: "
                ListItemData(PipeNum) = 25
                Select Case Me.HeatTransferModel
                    Case HeatTransferModelEnum.heatTransferIsothermal
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Isothermal"
                        If UnitsExist(Me.mvarAmbientTemperatureUnits) Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = "Ambient Temperature= " & ToSTR(Me.mvarAmbientTemperature) & " " & Me.mvarAmbientTemperatureUnits
                            ListItemData(PipeNum) = 25
                        End If
                    Case HeatTransferModelEnum.heatTransferAdiabatic
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Adiabatic"
                    Case HeatTransferModelEnum.heatTransferHeatFluxInput
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Constant Heat Flux"
                        If UnitsExist(Me.mvarU_Units) Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = "Heat Flux= " & ToSTR(Me.U) & " " & Me.mvarU_Units
                            ListItemData(PipeNum) = 21
                        End If
                    Case HeatTransferModelEnum.heatTransferHeatRateInput
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Constant Heat Rate"
                        If UnitsExist(Me.mvarU_Units) Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = "Heat Rate= " & ToSTR(Me.U) & " " & Me.mvarU_Units
                            ListItemData(PipeNum) = 21
                        End If
                    Case HeatTransferModelEnum.heatTransferConvective
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Convective Heat Transfer"
                        If UnitsExist(Me.mvarAmbientTemperatureUnits) Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = "Ambient Temperature= " & ToSTR(Me.mvarAmbientTemperature) & " " & Me.mvarAmbientTemperatureUnits
                            ListItemData(PipeNum) = 25
                        End If
                    Case HeatTransferModelEnum.heatTransferConvectiveAndFluxInput
                        PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Convective Heat Transfer and Heat Flux"
                        If UnitsExist(Me.mvarAmbientTemperatureUnits) Then
                            PipeNum = PipeNum + 1
                            ' These two values are joined by VB's default conversion rather than
                            ' ToSTR, so their number format can differ from the other lines.
                            PopUpItems(PipeNum) = "Ambient Temperature= " & Me.mvarAmbientTemperature & " " & Me.mvarAmbientTemperatureUnits
                            ListItemData(PipeNum) = 25
                        End If
                        If UnitsExist(Me.mvarHeatFluxWithConvectionUnits) Then
                            PipeNum = PipeNum + 1
                            PopUpItems(PipeNum) = "Heat Flux= " & Me.mvarHeatFluxWithConvection & " " & Me.mvarHeatFluxWithConvectionUnits
                            ListItemData(PipeNum) = 25
                        End If
                End Select
            End If
        End If

        'Heat transfer resistance data:
        If TypeFlag >= 1 And OUTPUT.IsHeatTransferModeled() Then
            ' This line is a header only and carries no value; code 70 lets the entry refer to the
            ' resistance data.
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Heat Transfer Resistance Data"
            ListItemData(PipeNum) = 70
        End If


        ' Wavespeed lines appear only for the transient water hammer analysis. A source of 0 means
        ' user specified; any other value is shown as calculated.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            PipeNum = PipeNum + 1
            If Me.WavespeedSource = 0 Then
                PopUpItems(PipeNum) = "Wavespeed: User Specified"
            Else
                PopUpItems(PipeNum) = "Wavespeed: Calculated"
            End If
            ListItemData(PipeNum) = 136
            ' The wavespeed value needs both units and a positive number. Zero, or missing units,
            ' gives "Wavespeed= Unspecified".
            If UnitsExist(Me.WavespeedUnits) And Me.Wavespeed > 0 Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Wavespeed= " & ToSTR(Me.Wavespeed) & " " & Me.WavespeedUnits
                ListItemData(PipeNum) = 135
            Else
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Wavespeed= " & NoDataText
                ListItemData(PipeNum) = 135
            End If
            ' Wall and elastic properties are listed for a user-specified material, or at TypeFlag
            ' >= 1. Each one always takes a slot, falling back to "Unspecified".
            If Me.Material = "(User Specified)" Or TypeFlag >= 1 Then
                If UnitsExist(Me.WallThicknessUnits) Then
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Wall Thickness= " & ToSTR(Me.WallThickness) & " " & Me.WallThicknessUnits
                    ListItemData(PipeNum) = 130
                Else
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Wall Thickness= " & NoDataText
                    ListItemData(PipeNum) = 130
                End If
                If UnitsExist(Me.ModulusElasticityUnits) Then
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Modulus of Elasticity= " & ToSTR(Me.ModulusElasticity) & " " & Me.ModulusElasticityUnits
                    ListItemData(PipeNum) = 131
                Else
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = "Modulus of Elasticity= " & NoDataText
                    ListItemData(PipeNum) = 131
                End If

                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Poisson Ratio= " & ToSTR(Me.PoissonRatio)
                ListItemData(PipeNum) = 132

            End If
            ' Restraint lines are added only when WavespeedSource is 1. The slot was just claimed
            ' and is still empty, so concatenating onto it yields only the new text.
            If Me.WavespeedSource = 1 Then
                If Me.RestraintValue > 0 Then
                    PipeNum = PipeNum + 1
                    PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Restraint Constant= " & ToSTR(Me.RestraintValue)
                    ListItemData(PipeNum) = 134
                End If
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & "Restraint Type= " & PIPEMod.GetRestraintText(Me.RestraintType, True)
                ListItemData(PipeNum) = 133
            End If
        End If


        If TypeFlag >= 1 Then
            PipeNum = PipeNum + 1
            PopUpItems(PipeNum) = "Initial Flow= "
            ListItemData(PipeNum) = 28
            If UnitsExist(InitialFlowUnits) Then
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & ToSTR(Me.InitialFlow) & " " & Me.InitialFlowUnits
            Else
                PopUpItems(PipeNum) = PopUpItems(PipeNum) & NoDataText
            End If
        End If


        ' Cost lines need full cost info to be enabled and an optimize flag of at least 2.
        If Optimization.ShowFullCostInfo() And mvarOptimizeFlag >= 2 Then
            PipeNum = PipeNum + 1
            ListItemData(PipeNum) = 34
            If Me.IsAllCostDBsSelected() Then
                PopUpItems(PipeNum) = "Cost Database= All Connected"
            ElseIf mvarNumCostDBsUsed > 0 Then
                PopUpItems(PipeNum) = "Cost Database= " & ToSTR(Me.mvarNumCostDBsUsed) & " Selected"
            Else
                PopUpItems(PipeNum) = "Cost Database= None"
            End If

            ' The neutral multiplier is 100 for percent units and 1 otherwise. For example, a
            ' percent multiplier of 120 is listed as "...= 120%" even at TypeFlag 0, while 100 is
            ' listed only at TypeFlag >= 1.
            If mvarCostMultUnits = "Percent" Then
                ConstValue = 100
                ConstUnits = "%"
            Else
                ConstValue = 1
                ConstUnits = ""
            End If

            For j = 1 To mvarNumCostMults
                If mvarCostMultValue(j) <> ConstValue Or TypeFlag >= 1 Then
                    PipeNum = PipeNum + 1
                    ' Type 0 is the fittings/losses multiplier. Other types are named by
                    ' GetObjectiveCostTypeName. A type outside material, installation and
                    ' maintenance keeps code 0 from the cleared array.
                    If mvarCostMultType(j) = 0 Then
                        PopUpItems(PipeNum) = "Fittings/Losses Cost Multiplier= " & ToSTR(Me.mvarCostMultValue(j)) & ConstUnits
                        ListItemData(PipeNum) = 36
                    Else
                        PopUpItems(PipeNum) = Optimization.GetObjectiveCostTypeName(Me.mvarCostMultType(j), False) & " Cost Multiplier= " & ToSTR(Me.mvarCostMultValue(j)) & ConstUnits
                        Select Case Me.mvarCostMultType(j)
                            Case optobjCostTypeEnum.optobjCostTypeMaterial
                                ListItemData(PipeNum) = 35
                            Case optobjCostTypeEnum.optobjCostTypeInstallation
                                ListItemData(PipeNum) = 37
                            Case optobjCostTypeEnum.optobjCostTypeMaintenance
                                ListItemData(PipeNum) = 38
                        End Select
                    End If
                End If
            Next

            ' -9999 marks an unset service time. It is shown as "None" only at TypeFlag >= 1 and
            ' is otherwise omitted.
            If Me.ServiceStart <> -9999 Then
                PipeNum = PipeNum + 1
                ListItemData(PipeNum) = 101
                PopUpItems(PipeNum) = "Service Duration Start= " & ToSTR(Me.ServiceStart) & " " & Me.ServiceUnits
            ElseIf TypeFlag >= 1 Then
                PipeNum = PipeNum + 1
                ListItemData(PipeNum) = 101
                PopUpItems(PipeNum) = "Service Duration Start= None"
            End If
            If Me.ServiceEnd <> -9999 Then
                PipeNum = PipeNum + 1
                ListItemData(PipeNum) = 102
                PopUpItems(PipeNum) = "Service Duration End= " & ToSTR(Me.ServiceEnd) & " " & Me.ServiceUnits
            ElseIf TypeFlag >= 1 Then
                PipeNum = PipeNum + 1
                ListItemData(PipeNum) = 102
                PopUpItems(PipeNum) = "Service Duration End= None"
            End If
        End If

        If TypeFlag >= 1 Then
            PipeNum = PipeNum + 1
            If Me.NumDesignAlerts = 0 Then
                PopUpItems(PipeNum) = "Design Alerts (none)"
            Else
                PopUpItems(PipeNum) = "Design Alerts (" & ToSTR(Me.NumDesignAlerts) & " defined)"
            End If
            ListItemData(PipeNum) = 52
        End If

        If TypeFlag >= 1 Then
            ' Only a "Notes" header is listed, never the note text itself.
            If Not CommonStrings.EmptyString(Me.Notes) Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = "Notes"
                ListItemData(PipeNum) = 98
            End If
        End If

        ' The closed-by text is added only outside EXE_Mode, and only when non-empty.
        If Not EXE_Mode Then
            If Len(Me.PipeClosedBy) > 0 Then
                PipeNum = PipeNum + 1
                PopUpItems(PipeNum) = Me.PipeClosedBy
                ListItemData(PipeNum) = 99
            End If
        End If

        ' The array length is always 101, so NumPopUpLines is the only record of how many slots,
        ' from 1 up, hold lines.
        Me.NumPopUpLines = PipeNum

        Return PopUpItems
    End Function

#Region "Pipe Constraint Properties and Methods"

    ''' <summary>
    ''' Removes the name at a 1-based ConstraintIndex and returns True when it completes. Outside
    ''' EXE_Mode there is no error handler, so a bad index raises to the caller. For example, with 4
    ''' names and index 2, names 3 and 4 move to slots 2 and 3, slot 4 is cleared, the count becomes
    ''' 3, and the array shrinks to 0..3.
    ''' </summary>
    Public Function RemoveConstraint(ByRef ConstraintName As String, ByRef ConstraintIndex As Integer) As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        'MOVES all constraints above THIS ONE down one number
        'AND resets the total number of constraints
        Dim i As Integer

        ' The shift runs only when names exist above the removed index.
        If ConstraintIndex < mvarNumConstraints Then
            For i = ConstraintIndex To mvarNumConstraints - 1
                mvarConstraintName(i) = mvarConstraintName(i + 1)
            Next i
        End If

        ' After a completed For loop, i equals mvarNumConstraints, so this clears the last slot,
        ' which still holds a copy of the shifted name.
        mvarConstraintName(i) = ""

        mvarNumConstraints = mvarNumConstraints - 1
        ' Preserve keeps slots 0 to the new count and drops the old last slot.
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        RemoveConstraint = True
    End Function

    ''' <summary>
    ''' Linear search from 1 to mvarNumConstraints that stops at the first match. Under Option
    ''' Compare Text, matching ignores case. ConstraintIndex is written only on a match; otherwise
    ''' it keeps the caller's value and the result is False.
    ''' </summary>
    Public Function FindConstraint(ByRef ConstraintName As String, Optional ByRef ConstraintIndex As Integer = 0) As Boolean
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim i As Integer
        FindConstraint = False

        For i = 1 To mvarNumConstraints
            If mvarConstraintName(i) = ConstraintName Then
                FindConstraint = True
                ConstraintIndex = i
                Exit Function
            End If
        Next i
    End Function

#End Region

#Region "Error Array"
    ''' <summary>
    ''' Grows mvarErrorArray by one slot with Preserve and stores the new string at the new count.
    ''' Entries therefore occupy 1..mvarNumErrorArray, and index 0 is never written here.
    ''' </summary>
    Private Function AddStringToErrorArray(ByRef NewErrorString As Object) As String
        'Revised 02/09/98

        mvarNumErrorArray = mvarNumErrorArray + 1
        ReDim Preserve mvarErrorArray(mvarNumErrorArray)
        mvarErrorArray(mvarNumErrorArray) = NewErrorString
    End Function
#End Region

End Class
