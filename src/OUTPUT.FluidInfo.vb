' Builds a readable summary of the model's fluid settings and adds it line by line to a ListBox,
' reading from the shared SystemData object and getting each label from LanguageObj.GetLangString.
' The lines follow a fixed order: property model, each project fluid, density, viscosity and vapor
' pressure, water-only thermal properties, viscosity model constants, laminar and non-Newtonian
' corrections, then the alternate loss method. The property-model step sets sIndent, and that
' prefix carries into the later property lines. sText is reused as a scratch buffer by several
' sections, so each section resets it before building its line. Option Compare Text makes string
' comparisons in this file case-insensitive, and that affects the alias check on fluid names.
Option Compare Text

Imports System.Math
Imports ProgramFileNameSpace.Constants.Math
Imports ProgramFileNameSpace.Constants.Files
Imports DevExpress
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Native


Partial Module OUTPUT

''' <summary>
''' Adds to List1 and never clears it, so anything the caller put there stays above this block. The
''' output depends entirely on the current SystemData state and on LanguageObj translations.
''' </summary>
Public Sub GeneralFluidInfo_FathomImpulse(ByRef List1 As ListBox)

    Dim ii As Integer
    Dim sText As String
    Dim sIndent As String
    Dim n As Integer
    Dim FluidNumber As Integer
    Dim ConvertedTemp As Single

    Dim CurFluid As CFluid

    ' A blank first line separates this block from whatever the caller has already added to the
    ' list.
    List1.Items.Add(" ")

    '** System Properties**
    Select Case SystemData.VariableProperties
        ' With the constant property model no prefix is used, so values are listed without any
        ' qualifier.
        Case SystemPropertiesEnum.basic
            sIndent = ""
            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Constant Fluid Property Model", "", "", "", ""))             'Constant Fluid Property Model
        Case SystemPropertiesEnum.variable
            ' In variable mode, constant density keeps the prefix empty. Without constant density,
            ' later lines are labelled "Default ". For example, the density line becomes "Default
            ' Density= ...".
            If SystemData.ConstantDensity = True Then
                sIndent = ""
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Variable Fluid Property Model", "", "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "with Constant Density", "", "", "", "") & ")")           'Variable Fluid Property Model
            Else
                ' This prefix is reused for the temperature, density, viscosity, vapor pressure
                ' and water property lines further down. If VariableProperties matches none of
                ' these cases, sIndent stays Nothing, and VB concatenation treats Nothing as an
                ' empty string.
                sIndent = "Default "
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Variable Fluid Property Model", "", "", "", ""))           'Variable Fluid Property Model
            End If
        Case SystemPropertiesEnum.heat_transfer
            ' The heat transfer model follows the same rule as the variable model: constant
            ' density means no "Default " prefix.
            If SystemData.ConstantDensity = True Then
                sIndent = ""
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance", "", "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "with Constant Density", "", "", "", "") & ")")          'Heat Transfer with Energy Balance
            Else
                sIndent = "Default "
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance", "", "", "", ""))          'Heat Transfer with Energy Balance
            End If
        ' The multiple fluids model never uses the "Default " prefix.
        Case SystemPropertiesEnum.multiple_fluids
            sIndent = ""
            List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Heat Transfer with Energy Balance and Multiple Fluids", "", "", "", ""))
    End Select

    '** Project Fluid & Independent Variables for each fluid**
    For FluidNumber = 1 To SystemData.NumberOfProjectFluids

        ' Fluids are numbered from 1. If NumberOfProjectFluids is zero, the loop body never runs
        ' and no fluid lines are written.
        CurFluid = SystemData.ProjectFluid(FluidNumber)
        ' The number suffix is added only when there are several fluids. With two fluids the AFT
        ' labels read "Fluid 1: ..." and "Fluid 2: ...", while a single fluid reads "Fluid: ...".
        If SystemData.NumberOfProjectFluids = 1 Then
            sText = ""
        Else
            sText = " " & ToSTR(FluidNumber)
        End If
        ' Only the user-specified and AFT database types add lines here. Any other fluid type,
        ' pure water included, adds nothing in this loop.
        Select Case CurFluid.FluidType
            Case FluidTypeEnum.user_sp
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database", "", "", "", "") & ": " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "User Specified", "", "", "", ""))    'Fluid Database / User Specified
                ' The user-specified branch prints the alias trimmed, with no fluid number and no
                ' independent-variable or temperature lines.
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid", "", "", "", "") & "= " & Trim(CurFluid.FluidNameAlias))          'Fluid
            Case FluidTypeEnum.aft

                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid Database", "", "", "", "") & ": AFT Standard")
                ' The alias is shown with the real name in parentheses only when the alias is
                ' non-empty and differs from the name. Because comparisons here ignore case, an
                ' alias that differs from the name only in capitalisation prints the name alone.
                If CurFluid.FluidNameAlias <> CurFluid.FluidName And Not EmptyString(CurFluid.FluidNameAlias) Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid", "", "", "", "") & sText & ": " & CurFluid.FluidNameAlias & " (" & CurFluid.FluidName & ")")
                Else
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fluid", "", "", "", "") & sText & ": " & CurFluid.FluidName)
                End If

                'Independent Variables
                Select Case CurFluid.IndependentVariableType

                    ' The fluid's data temperature range is listed only for temperature-based
                    ' fluids. Solids-based fluids get no range lines.
                    Case IndVarEnum.temperature_based
                        List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Max Fluid Temperature Data", "", "", "", "") & "= " & ToSTR((CurFluid.MaxTemp)) & " " & CurFluid.TemperatureUnits)
                        List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Min Fluid Temperature Data", "", "", "", "") & "= " & ToSTR((CurFluid.MinTemp)) & " " & CurFluid.TemperatureUnits)


                End Select


                'Temperature - only want to list the first fluid's Indep. Variables
                If FluidNumber = 1 Then
                    ' This runs only for the first fluid and only inside the AFT branch, so a
                    ' user-specified first fluid gets no temperature line. If no temperature units
                    ' are set, the label is printed with an empty value.
                    If UnitsExist(SystemData.TemperatureUnits) Then
                        Select Case SystemData.ProjectFluid(FluidNumber).IndependentVariableType
                            Case IndVarEnum.temperature_based
                                List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature", "", "", "", "") & "= " & ToSTR((SystemData.Temperature)) & " " & SystemData.TemperatureUnits)
                            Case IndVarEnum.solids, IndVarEnum.solids_by_volume
                                ' For solids-based fluids the value and units still come from
                                ' SystemData.Temperature and TemperatureUnits, shown under the
                                ' Solids label.
                                List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Solids", "", "", "", "") & "= " & ToSTR((SystemData.Temperature)) & " " & SystemData.TemperatureUnits)
                        End Select
                    Else
                        List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Temperature", "", "", "", "") & "= ")
                    End If
                End If

        End Select
        ' The reference is cleared at the end of each pass. Code after the loop reaches fluids
        ' through SystemData.ProjectFluid instead of CurFluid.
        CurFluid = Nothing
    Next FluidNumber

    'Density
    If DemoType <> 2 Then
        ' Outside demo option 2, density is printed only when its units exist; otherwise the line
        ' shows "Unspecified". Demo option 2 always prints the value and units without the prefix
        ' and adds the fixed-density note.
        If UnitsExist(SystemData.DensityUnits) Then
            List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density", "", "", "", "") & "= " & ToSTR((SystemData.Density)) & " " & SystemData.DensityUnits)
        Else
            List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified", "", "", "", ""))          'Unspecified
        End If
    Else
        List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Density", "", "", "", "") & "= " & ToSTR((SystemData.Density)) & " " & SystemData.DensityUnits & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Fixed for Demo Option 2", "", "", "", "") & ")")    '(Fixed for Demo Option 2)
    End If


    'Viscosity
    If UnitsExist(SystemData.ViscosityUnits) Then
        ' Viscosity shows its value when units exist and "Unspecified" otherwise, using the same
        ' prefix as density.
        List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity", "", "", "", "") & "= " & ToSTR((SystemData.Viscosity)) & " " & SystemData.ViscosityUnits)
    Else
        List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified", "", "", "", ""))         'Unspecified
    End If


    'Vapor Pressure
    If UnitsExist(SystemData.VaporPressureUnits) Then
        ' Vapor pressure follows the same units-present test, so a model with no vapor pressure
        ' units shows "Unspecified" rather than a number.
        List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure", "", "", "", "") & "= " & ToSTR((SystemData.VaporPressure)) & " " & SystemData.VaporPressureUnits)
    Else
        List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Vapor Pressure", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified", "", "", "", ""))            'Unspecified
    End If

    'Physical Properties
    If SystemData.NumberOfProjectFluids = 1 Then
        ' Specific heat and thermal conductivity are listed only for a single project fluid that
        ' is pure water. The Nothing check keeps an unset first fluid from failing on the
        ' FluidType read.
        If Not (SystemData.ProjectFluid(1) Is Nothing) Then
            If SystemData.ProjectFluid(1).FluidType = FluidTypeEnum.purewater Then
                If UnitsExist(SystemData.TemperatureUnits) Then
                    ' The system temperature is converted to deg. C before the property lookups,
                    ' whatever units the user entered. For example, 68 deg. F becomes 20 before it
                    ' is passed to the getters.
                    ConvertedTemp = UNITS.ConvertTemperature(SystemData.Temperature, SystemData.TemperatureUnits, "deg. C")
                    List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Specific Heat", "", "", "", "") & "= " & ToSTR(SystemData.ProjectFluid(1).GetSpecificHeatValue(ConvertedTemp, True)) & " " & SystemData.ProjectFluid(1).SpecificHeatUnits)         'Specific Heat
                    List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Thermal Conductivity", "", "", "", "") & "= " & ToSTR(SystemData.ProjectFluid(1).GetThermalConductivityValue(ConvertedTemp, True)) & " " & SystemData.ProjectFluid(1).ThermalConductivityUnits)      'Thermal Conductivity
                Else
                    ' Without temperature units there is no temperature to look up from, so both
                    ' properties are reported as unspecified.
                    List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Specific Heat", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified", "", "", "", ""))          'Specific Heat / Unspecified
                    List1.Items.Add(sIndent & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Thermal Conductivity", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Unspecified", "", "", "", ""))          'Thermal Conductivity / Unspecified
                End If
            End If
        End If
    End If


    'Viscosity Model List
    With SystemData.ViscosityData
        ' Each model case prints the model name from GetViscText, and some also print model
        ' constants from ViscosityConstant. A model value with no matching case adds no line.
        Select Case .ViscosityModel          'Viscosity Model
            Case ViscosityModelEnum.bingham_plastic
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.bingham_plastic))         'Viscosity Model
            Case ViscosityModelEnum.duffy
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.duffy))              'Viscosity Model
                ' The pulp type text for Duffy comes from StockTextDuffy, while Brecher-Hayashi
                ' below uses StockTextBH for the same PulpType index.
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Type", "", "", "", "") & "= " & .StockTextDuffy(.PulpType))           'Pulp Type
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Consistency (% oven dried)", "", "", "", "") & "= " & ToSTR(.ViscosityConstant(1)))         'Pulp Consistency (% oven dried)
                ' A negative second constant means the correction factor is chosen automatically
                ' from temperature. For example, -1 prints the automatic text, while 1.2 prints
                ' "1.2".
                If .ViscosityConstant(2) < 0 Then
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Correction Saftey Factor", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Automatic based on temperature", "", "", "", ""))     'Correction Saftey Factor / Automatic based on temperature
                Else
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Correction Saftey Factor", "", "", "", "") & "= " & ToSTR(.ViscosityConstant(2)))          'Correction Saftey Factor
                End If
            Case ViscosityModelEnum.brecher_hayashi
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.brecher_hayashi))            'Viscosity Model
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Type", "", "", "", "") & "= " & .StockTextBH(.PulpType))           'Pulp Type
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pulp Consistency (% oven dried)", "", "", "", "") & "= " & ToSTR(.ViscosityConstant(1)))          'Pulp Consistency (% oven dried)
            Case ViscosityModelEnum.power_law             'Viscosity Model
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.power_law))
                ' The power law lines are unlabelled symbols. K carries its units from
                ' ViscosityConstantUnits(1), and n is printed without units.
                List1.Items.Add("K= " & ToSTR(.ViscosityConstant(1)) & " " & .ViscosityConstantUnits(1))
                List1.Items.Add("n= " & ToSTR(.ViscosityConstant(2)))
            Case ViscosityModelEnum.bingham          'Viscosity Model
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.bingham))
                ' Bingham uses both constants, each with its own units entry: index 1 for the
                ' coefficient of rigidity and index 2 for the yield stress.
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Coefficient of Rigidity (Rc)", "", "", "", "") & "= " & ToSTR(.ViscosityConstant(1)) & " " & .ViscosityConstantUnits(1))           'Coefficient of Rigidity (Rc)
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Yield Stress (Sy)", "", "", "", "") & "= " & ToSTR(.ViscosityConstant(2)) & " " & .ViscosityConstantUnits(2))           'Yield Stress (Sy)
            Case ViscosityModelEnum.turton_levenspiel             'Viscosity Model
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.turton_levenspiel))
            Case ViscosityModelEnum.suspension_slurry
                List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Viscosity Model", "", "", "", "") & "= " & .GetViscText(ViscosityModelEnum.suspension_slurry))
        End Select
    End With

    'Correction for Laminar non-Newtonian Factor Method
    If SystemData.KCorrectForNonnewtonianMethod <> KCorrectMethodsEnum.No_Correction Then
        ' The whole correction section, including the two lists below, is written only when a
        ' correction method other than none is selected.
        Select Case SystemData.KCorrectForNonnewtonianMethod
            Case KCorrectMethodsEnum.adjusted_turbulent_k
                sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar and non-Newtonian corection method", "", "", "", "") & ": " 'Laminar & non-Newtonian corection method
                ' UseATKFInTurbulent decides whether the ATKF description covers both flow regions
                ' or only the laminar one.
                If SystemData.UseATKFInTurbulent Then
                    sText = sText & "Adjusted Turbulent K Factor Method (ATKF) in both Laminar and Turbulent Regions"
                Else
                    sText = sText & "Adjusted Turbulent K Factor Method (ATKF) in the Laminar Region"
                End If
                List1.Items.Add(sText)

            Case KCorrectMethodsEnum.constant_ratio
                sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar and non-Newtonian corection method", "", "", "", "") & ": " 'Laminar & non-Newtonian corection method
                sText = sText & "Non-Newtonian to Newtonian Pipe Friction Ratio Multiplier"
                List1.Items.Add(sText)
            Case KCorrectMethodsEnum.No_Correction

        End Select

        'Apply laminar and non-Newtonian  correction to
        sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Apply laminar and non-Newtonian correction to", "", "", "", "") & ": "     'Apply laminar and non-Newtonian correction to
        ' Bits 1 to 4 of KCorrectForNonnewtonian choose the categories the correction applies to.
        ' n counts the matches so that a comma goes before every item after the first. For
        ' example, if bits 1 and 3 are set, the result is "Pipe Fittings & Losses, Junction
        ' Special Losses".
        n = 0
        For ii = 1 To 4
            If GetBit(ii, SystemData.KCorrectForNonnewtonian) Then
                n = n + 1
                If n > 1 Then sText = sText & ", "
                Select Case ii
                    Case 1
                        sText = sText & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Pipe Fittings & Losses", "", "", "", "") 'Pipe Fittings & Losses
                    Case 2
                        sText = sText & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Junction K factors", "", "", "", "") 'Junction K factors
                    Case 3
                        sText = sText & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Junction Special Losses", "", "", "", "")  'Junction Special Losses
                    Case 4
                        sText = sText & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Junction Polynomials", "", "", "", "") 'Junction Polynomials
                End Select
            End If
        Next ii

        ' When no category bit is set, the label is completed with "None" so the line never ends
        ' after the colon.
        If n = 0 Then
            List1.Items.Add(sText & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None", "", "", "", ""))


        Else
            List1.Items.Add(sText)
        End If

        'Corrections applied to the following junctions
        sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Corrections applied to the following junctions", "", "", "", "") & ": "
        n = 0
        ' Junction types 1 to 29 are tested against the KCorrectForNonnewtonianJctsUsed bitmask.
        ' Here only a GetBit result equal to 1 counts, and names come from JunctionTypeText in
        ' index order.
        For ii = 1 To 29
            If GetBit(ii, SystemData.KCorrectForNonnewtonianJctsUsed) = 1 Then
                n = n + 1
                If n > 1 Then sText = sText & ", "
                sText = sText & JunctionTypeText(ii)
            End If
        Next ii
        ' As with the categories, an empty junction selection prints "None" instead of a bare
        ' label.
        If n = 0 Then
            List1.Items.Add(sText & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "None", "", "", "", ""))
        Else
            List1.Items.Add(sText)
        End If
    End If

    'Alt Method for Determining Losses
    Select Case SystemData.AltLossFactorMethod
        ' Only the 3K method and the two equivalent-length methods add a line. Any other
        ' AltLossFactorMethod value leaves the summary ending with the correction or viscosity
        ' lines.
        Case alternateLossMethodEnum.alternateLossMethod3K
            sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "3K Method is activated", "", "", "", "") '3K Method is activated
            List1.Items.Add(sText)

        Case alternateLossMethodEnum.alternateLossMethodEquivLength_English
            sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Equivalent Length Method (English) is activated", "", "", "", "") 'Equivalent Length Method (English) is activated
            List1.Items.Add(sText)

        Case alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
            sText = LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Equivalent Length Method (Metric) is activated", "", "", "", "") 'Equivalent Length Method (Metric) is activated
            List1.Items.Add(sText)
    End Select


End Sub

End Module
