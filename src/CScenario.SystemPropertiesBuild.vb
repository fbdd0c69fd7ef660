' Fills a SystemProperties structure and a list of applied fluid groups from the keyed lines of
' the read module for one scenario. The chosen scenario first pushes its data into READMOD with
' SendDataToReadMod(2). The routine then asks for each key in a fixed order: fluids, phase and
' units settings, value-with-units properties, ambient pressure settings, flow model settings, and
' finally the fluid groups. A value is converted and stored only when its key returns a record, so
' absent keys leave the existing field unchanged. ErrLocation is shared with every READMOD call
' and returns the field name when a value-and-units split fails. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Partial Friend Class CScenario

#Region " BuildSysProps_Fathom "


    ' ************************************************************************************************
    '   Sub:            BuildSysProps_Fathom
    '
    ' ************************************************************************************************
    Private Sub BuildSysProps_Fathom(ByRef ScenarioIndex As Integer, ByRef LocalSysPropUDT As SystemProperties, ByRef LocalFluidGroupApplied As CDynArray, ByRef ErrLocation As String)

        ' In EXE_Mode a runtime error skips the failing statement and execution continues.
        ' Otherwise errors propagate to the caller.
        If EXE_Mode Then
            On Error Resume Next
        End If

        ' ThisAction is only read, in the exit tests and at the end; nothing in this routine
        ' assigns it.
        Dim ThisAction As Integer
        Dim DataStr As String
        Dim WorkStr As String
        Dim IntError As Integer
        Dim DataRead As Integer
        Dim RecordCount As Integer
        Dim ReadLoop As Integer
        Dim NumberOfFluidGroups As Integer
        Dim FirstFluidGroup As Integer
        ' SepType receives the separator found by GetIntegerData and is passed back into each
        ' GetStringData call for the same line.
        Dim SepType As Integer

        ' Cleared at entry so that the Len(ErrLocation) checks below only react to this call's
        ' property splits.
        ErrLocation = ""

        'No Project data for this module

        'Now send the Read Module the data

        If ScenarioIndex = 0 Then
            ' Index 0 means this scenario's own data. Any other index sends the data of that
            ' scenario from the manager. Either way, READMOD must be loaded here before the first
            ' GetInputLine.
            SendDataToReadMod(2)
        Else
            COMPDATA.ScenarioMgr.Scenario(ScenarioIndex).SendDataToReadMod(2)
        End If

        'Now read the Read Module line by line

        READMOD.GetInputLine("Number of Fluids", RecordCount, DataStr, ErrLocation)

        ' RecordCount is what GetInputLine found for the key; the assignments below run only when
        ' it is above zero.
        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then

            ' The count is reset before parsing so that a failed conversion does not keep the
            ' previous count.
            LocalSysPropUDT.NumberOfProjectFluids = 0
            LocalSysPropUDT.NumberOfProjectFluids = CommonNumbers.CInteger(DataStr, False)
            ' ReDim to N gives slots 0..N, and only 1..N are filled. For example "3" gives four
            ' slots, and keys "Fluid 1" to "Fluid 3" fill slots 1 to 3.
            ReDim LocalSysPropUDT.ProjectFluid(LocalSysPropUDT.NumberOfProjectFluids)

            For ReadLoop = 1 To LocalSysPropUDT.NumberOfProjectFluids

                ' Builds the per-fluid key from the loop index, e.g. "Fluid 2".
                WorkStr = "Fluid " & CommonStrings.ToSTR(ReadLoop)

                READMOD.GetInputLine(WorkStr, RecordCount, DataStr, ErrLocation)

                ' A fresh CFluid replaces whatever the slot held, so no data from an earlier build
                ' carries over.
                LocalSysPropUDT.ProjectFluid(ReadLoop) = New CFluid()

                LocalSysPropUDT.ProjectFluid(ReadLoop).ParseData(DataStr, False, False)

                ' FluidType -1 marks a fluid whose data CUSTOM sets up by its name after parsing.
                If LocalSysPropUDT.ProjectFluid(ReadLoop).FluidType = -1 Then
                    WorkStr = LocalSysPropUDT.ProjectFluid(ReadLoop).FluidName
                    CUSTOM.SetUpCustomFluidData(WorkStr, LocalSysPropUDT.ProjectFluid(ReadLoop), 0, IntError)
                End If

                ' Heat transfer availability is taken from the first fluid only; later fluids do
                ' not change it.
                If ReadLoop = 1 Then
                    LocalSysPropUDT.HeatXferAvailable = CUSTOM.HTModel(LocalSysPropUDT.ProjectFluid(ReadLoop))
                End If

            Next ReadLoop
        End If

        READMOD.GetInputLine("ChempakPhase", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.ChempakPhase = CommonNumbers.CInteger(DataStr, False)
        End If


        READMOD.GetInputLine("Fraction Units Type", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.FractionUnitsType = CommonNumbers.CInteger(DataStr, False)
        End If


        READMOD.GetInputLine("Interpolation Type", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.InterpolationAccuracy = CommonNumbers.CInteger(DataStr, False)
        End If


        READMOD.GetInputLine("Temperature", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then

            ' ErrLocation is preset to the field name. The Len test below exits with that name
            ' unless SplitValueAndUnits leaves ErrLocation empty. The same pattern is used for
            ' each value-with-units field below.
            ErrLocation = "Temperature"

            READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.Temperature, LocalSysPropUDT.TemperatureUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then
                Exit Sub
            End If

        End If

        ' This reads ProjectFluid(1) whether or not the fluid count was read. For type 4 the
        ' fluid's temperature units come from the application units for the stmcalc temperature
        ' property, not from the file.
        If LocalSysPropUDT.ProjectFluid(1).FluidType = 4 Then
            LocalSysPropUDT.ProjectFluid(1).TemperatureUnits = FLUID.GetAppUnitsForStmCalc(FLUID.stmcalcPropEnum.stmcalcTemperature)
        End If


        ' Pressure is read only when the first fluid is type 2, 3 or 4. For any other type the
        ' Pressure fields keep their prior values.
        If ((LocalSysPropUDT.ProjectFluid(1).FluidType = 2) Or
            (LocalSysPropUDT.ProjectFluid(1).FluidType = 3) Or
            (LocalSysPropUDT.ProjectFluid(1).FluidType = 4)) Then

            READMOD.GetInputLine("Pressure", RecordCount, DataStr, ErrLocation)

            If (RecordCount = 0) And ThisAction Then
                Exit Sub
            End If

            If RecordCount > 0 Then

                ErrLocation = "Pressure"

                READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.Pressure, LocalSysPropUDT.PressureUnits, ErrLocation)
                If Len(ErrLocation) > 0 Then
                    Exit Sub
                End If

            End If


        End If

        READMOD.GetInputLine("Density", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then

            ErrLocation = "Density"

            READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.Density, LocalSysPropUDT.DensityUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then
                Exit Sub
            End If
        End If


        READMOD.GetInputLine("Viscosity", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then

            ErrLocation = "Viscosity"

            READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.Viscosity, LocalSysPropUDT.ViscosityUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then
                Exit Sub
            End If

        End If


        READMOD.GetInputLine("Vapor Pressure", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then

            ErrLocation = "Vapor Pressure"

            READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.VaporPressure, LocalSysPropUDT.VaporPressureUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then
                Exit Sub
            End If

        End If


        READMOD.GetInputLine("Ambient Pressure", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then

            ErrLocation = "Ambient Pressure"

            READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.AmbientPressure, LocalSysPropUDT.AmbientPressureUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then
                Exit Sub
            End If

            If CommonStrings.UnitsExist(LocalSysPropUDT.AmbientPressureUnits) = True Then
                ' The psia copy is refreshed only when the units string holds units. Otherwise
                ' PAmbientPSIA keeps its earlier value even though AmbientPressure was just read.
                LocalSysPropUDT.PAmbientPSIA = UNITS.ConvertPressure(LocalSysPropUDT.AmbientPressure, LocalSysPropUDT.AmbientPressureUnits, "psia", -1.0F)
            End If

        End If


        READMOD.GetInputLine("Ambient Pressure Variation", RecordCount, DataStr, ErrLocation)


        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            If RecordCount > 0 Then
                ' This value selects among the AmbientPressureVariationEnum cases used at the end
                ' of the routine.
                LocalSysPropUDT.AmbientPressureVariation = CommonNumbers.CInteger(DataStr, True)
            End If
        End If


        READMOD.GetInputLine("Sub-zero Density", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then

            ErrLocation = "Sub-zero Density"

            READMOD.SplitValueAndUnits(DataStr, LocalSysPropUDT.AmbientPressSubZeroDensity, LocalSysPropUDT.AmbientPressSubZeroDensityUnits, ErrLocation)
            If Len(ErrLocation) > 0 Then
                Exit Sub
            End If

            ' The lbm/ft3 copy is the read value times the factor from Convert_To_lbm_ft3 for the
            ' given units. For example, a value of 2 with a factor k stores 2k. It is skipped when
            ' no units were given.
            If CommonStrings.UnitsExist(LocalSysPropUDT.AmbientPressSubZeroDensityUnits) = True Then
                LocalSysPropUDT.AmbientPressSubZeroDenity_Lbm_p_ft3 = LocalSysPropUDT.AmbientPressSubZeroDensity * UNITS.Convert_To_lbm_ft3(LocalSysPropUDT.AmbientPressSubZeroDensityUnits)
            End If
        End If

        READMOD.GetInputLine("Ambient Pressure Table", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            ' The whole line goes to the table's own parser, which fills the AmbientPressureTable
            ' object in place.
            LocalSysPropUDT.AmbientPressureTable.ParseDataSetData(DataStr, 0, True)
        End If


        READMOD.GetInputLine("Gravity", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.Gravity = CommonNumbers.CSingle(DataStr, True, False)
        End If


        READMOD.GetInputLine("Properties", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.VariableProperties = CommonNumbers.CInteger(DataStr, False)
        End If


        READMOD.GetInputLine("Constant Density", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.ConstantDensity = CommonNumbers.CInteger(DataStr, False)
        End If


        READMOD.GetInputLine("Viscosity Model", RecordCount, DataStr, ErrLocation)

        ' This key has no early-exit test. When it is present, a new CViscosityModel replaces the
        ' old one before parsing, so no old model data survives.
        If (RecordCount > 0) Then
            LocalSysPropUDT.ViscosityData = Nothing
            LocalSysPropUDT.ViscosityData = New CViscosityModel()
            ' DataRead is passed with the line to ParseData and set to 1 first, the same way it is
            ' set before the fluid group reads below.
            DataRead = 1
            LocalSysPropUDT.ViscosityData.ParseData(DataStr, DataRead)
        End If



        ' Slurry keys are read only when the work module is in a slurry mode; otherwise SlurryType
        ' and SlurryCalcMethod are left as they were.
        If WORKMOD.SlurryMode() <> slurrymodeEnum.slurrymodeNone Then

            READMOD.GetInputLine("Slurry Type", RecordCount, DataStr, ErrLocation)

            If (RecordCount = 0) And ThisAction Then
                Exit Sub
            End If


            If RecordCount > 0 Then
                LocalSysPropUDT.SlurryType = CommonNumbers.CInteger(DataStr, True)
            End If


            READMOD.GetInputLine("Slurry Calc Method", RecordCount, DataStr, ErrLocation)

            If (RecordCount = 0) And ThisAction Then
                Exit Sub
            End If

            If RecordCount > 0 Then
                LocalSysPropUDT.SlurryCalcMethod = CommonNumbers.CInteger(DataStr, True)
            End If

        End If

        READMOD.GetInputLine("ReTransLam", RecordCount, DataStr, ErrLocation)


        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.ReTransLam = CommonNumbers.CSingle(DataStr, True, False)
        End If


        READMOD.GetInputLine("ReTransTurb", RecordCount, DataStr, ErrLocation)


        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.ReTransTurb = CommonNumbers.CSingle(DataStr, True, False)
        End If


        READMOD.GetInputLine("NonnewtonianCorrect", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If


        If RecordCount > 0 Then
            LocalSysPropUDT.KCorrectForNonnewtonian = CommonNumbers.CInteger(DataStr, False)
        End If


        READMOD.GetInputLine("NonnewtonianCorrectMethod", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then
            LocalSysPropUDT.KCorrectForNonnewtonianMethod = CommonNumbers.CInteger(DataStr, False)
        End If

        ' Methods above 2 are forced to 1, e.g. 3 becomes 1. Values of 2 or less, including 0,
        ' pass through unchanged, whether read from the file or left from before.
        If LocalSysPropUDT.KCorrectForNonnewtonianMethod > 2 Then
            LocalSysPropUDT.KCorrectForNonnewtonianMethod = 1
        End If


        READMOD.GetInputLine("NonnewtonianCorrectJctsUsed", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then
            LocalSysPropUDT.KCorrectForNonnewtonianJctsUsed = CommonNumbers.CInteger(DataStr, False)
        End If

        READMOD.GetInputLine("UseATKFInTurbulent", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then
            ' Converted as a Boolean rather than an integer flag, unlike the other switches around
            ' it.
            LocalSysPropUDT.UseATKFInTurbulent = CommonNumbers.CBoolean(DataStr)
        End If


        READMOD.GetInputLine("AltLossFactorMethod", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then
            LocalSysPropUDT.AltLossFactorMethod = CommonNumbers.CInteger(DataStr, False)
        End If


        '==================================================
        ' Fluid Group Data

        LocalFluidGroupApplied.ClearAllElements()

        ' The applied-groups list was emptied just before this read, so after this call it holds
        ' only the groups found on this line.
        READMOD.GetInputLine("FluidGroupsApplied", RecordCount, DataStr, ErrLocation)

        If (RecordCount = 0) And ThisAction Then
            Exit Sub
        End If

        If RecordCount > 0 Then

            ' DataRead is shared by the count read and every name read, so each call continues
            ' from where the previous one stopped on the same line.
            DataRead = 1
            ' The first integer on the line is the number of group names that follow. If it cannot
            ' be read, no groups are added.
            READMOD.GetIntegerData(DataStr, DataRead, SepType, NumberOfFluidGroups, IntError)

            If IntError = 0 Then

                For FirstFluidGroup = 1 To NumberOfFluidGroups
                    READMOD.GetStringData(DataStr, DataRead, SepType, WorkStr, IntError, True)
                    ' The first failed name read ends the loop, and the names already added stay.
                    ' For example, with a count of 3 and a failure on the second name, only the
                    ' first group is kept.
                    If IntError <> 0 Then
                        Exit For
                    End If
                    ' Each name goes through AddFluidComma before being appended with -1 as the
                    ' second argument.
                    LocalFluidGroupApplied.AddElement(CommonStrings.AddFluidComma(WorkStr, True), -1)
                Next FirstFluidGroup

            End If
        End If

        ' ******************************************************************
        ' Read in other stuff


        Select Case LocalSysPropUDT.AmbientPressureVariation

            Case AmbientPressureVariationEnum.ConstantPressure

            Case AmbientPressureVariationEnum.SubZeroDensity

            Case AmbientPressureVariationEnum.UseTable

        End Select


        ' Do not allow message to show up here -- I do not believe it is correct
        If Not ThisAction Then ErrLocation = ""


    End Sub ' BuildSysProps_Fathom


#End Region


End Class
