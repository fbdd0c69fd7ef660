Option Compare Text

Partial Module OUTPUT

#Region "Data Structures for Output"
    ''' <summary>
    ''' Builds eight output catalogues one after another: pipe, junction, pump, valve, heat
    ''' exchanger, reservoir, cost report and slurry. Each is a 1-based array of COutputParam filled
    ''' by its own loop, and every loop runs the same steps. It creates the entry, sets the
    ''' catalogue defaults, lets a Select Case on the index override them, then copies the final
    ''' texts into the English fields. Default-column ranks are written after or inside each loop,
    ''' and one language pass runs at the end. Visibility reads XTSEnabled and ComplexityLevel
    ''' during the call, so both must be set before it runs.
    ''' </summary>
    Public Sub SetUpOutputParamObjects()

        ' Loop counter and array index; it also becomes the entry's ID.
        Dim I As Integer
        ' Alias for the element being filled; every property write in the loops goes through it.
        Dim C As COutputParam
        ' Used only to pass the Undefined header text in the Case Else branches.
        Dim Desc As String

        'Set up the sytem formatting parameter objects
        If EXE_Mode Then
            ' In EXE mode a failing assignment is skipped and setup carries on with the next
            ' statement. One bad entry is then left partly configured instead of stopping the
            ' whole catalogue. Outside EXE mode the same error goes to the caller and setup stops
            ' at that point.
            On Error Resume Next
        End If

#Region "Set up Output Parameters Arrays"

        'THIS ARRAY MUST REMAIN IN THE SAME 1-BASED ORDER OR APPSTAT ARRAY CAN GET SCRAMBLED
        'PIPE
        ReDim PipeOutputParams(167)
        ' The loop bound must equal the ReDim bound just above. A larger bound fails on the first
        ' index past the end. A smaller one leaves the last elements as Nothing for any code that
        ' indexes them.
        For I = 1 To 167
            ' ReDim without Preserve discards any earlier array, so a repeat call rebuilds every
            ' entry from new objects instead of editing old ones. Index 0 exists, but the loop
            ' starts at 1, so PipeOutputParams(0) stays Nothing. Any code that reaches index 0
            ' gets no object; the same holds for index 0 of every catalogue below.
            PipeOutputParams(I) = New COutputParam
            C = PipeOutputParams(I)
            ' The array position is the identity of the output. The header rule says this array
            ' must keep its 1-based order, so an existing number must not be reused for a
            ' different quantity. A new output takes a free placeholder number or a new number at
            ' the end, with the bounds raised to match.
            C.ID = I
            ' The object type is stored next to the ID, so a single entry names both its catalogue
            ' and its position. Each of the later loops writes its own ObjectEnum value at this
            ' point.
            C.ObjType = ObjectEnum.objectPipe
            ' Defaults shared by every pipe entry; each case below overrides only what differs.
            ' These lines must stay before the Select, otherwise they would undo the per-case
            ' settings.
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            ' Every entry starts at 0, and the ranks set after the loop are the only non-zero pipe
            ' values. The ranks must be assigned after the loop because this line would reset
            ' them.
            C.AppDefault = 0

            ' These three flags describe a sortable, computed, numeric column. Text and input
            ' entries below switch them themselves, and any case that sets none of them keeps this
            ' combination, including the cases that only hide an entry.
            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            ' Archive level starts at archivelevelAlways. Heat-transfer, XTS, static-area and text
            ' entries below replace it with their own level.
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways


            ' Numbers with no Case of their own (1, 2, 5, 6, 20, 32 to 34 and others) fall to Case
            ' Else and become hidden Undefined placeholders. They fill the gaps so every later ID
            ' keeps its position.
            Select Case I
                ' Flow entries 3, 4, 7, 138 and 139 share OutputGroup 2. Across this catalogue the
                ' groups used are 1 for pressures, heads and gradients, 2 for flows and velocity,
                ' 3 for temperatures, 5 for density and specific volume, 7 for viscosity and 8 for
                ' the fluid name. Group 9 holds geometry, loss factors and inputs, 10 holds heat
                ' and 12 holds the rest.
                Case 3
                    C.OutputCtrlName = "Volumetric Flow Rate"
                    ' Each numeric entry gets four texts: a control name, a header passed through
                    ' SetHeaderText and read back later as HeaderNoUnits, a short VRText label
                    ' ending in "=", and a long description. All four are copied to the English
                    ' fields after the Select, so a case that leaves one out copies that field
                    ' unchanged.
                    C.SetHeaderText("Vol. Flow Rate")
                    C.VRText = "Q="
                    C.Description = "Volumetric flow rate in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                    C.OutputGroup = 2
                ' Mass and volumetric flow differ by the fluid density. For example, 0.01 m³/s of
                ' a fluid at 1000 kg/m³ is 10 kg/s. Each has its own unit type, so the two convert
                ' independently when the unit set changes.
                Case 4
                    C.OutputCtrlName = "Mass Flow Rate"
                    C.SetHeaderText("Mass Flow Rate")
                    C.VRText = "m'="
                    C.Description = "Mass flow rate in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                    C.OutputGroup = 2
                ' Average velocity is volumetric flow divided by flow area: 0.01 m³/s through
                ' 0.005 m² gives 2 m/s. Velocity is grouped with the flows in group 2 and takes
                ' default rank 3, right after volumetric flow at rank 2.
                Case 7
                    C.OutputCtrlName = "Velocity"
                    C.SetHeaderText("Velocity")
                    C.VRText = "V="
                    C.Description = "Average velocity in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                    C.OutputGroup = 2
                ' Inlet and outlet static pressures, 8 and 9, hold default ranks 12 and 13. Their
                ' stagnation counterparts, 11 and 12, hold ranks 14 and 15, so these four pressure
                ' columns sit together near the end of the default layout.
                Case 8
                    C.OutputCtrlName = "Pressure Static Inlet"
                    C.SetHeaderText("P Static In")
                    C.VRText = "P In="
                    C.Description = "Static pressure at pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 9
                    C.OutputCtrlName = "Pressure Static Outlet"
                    C.SetHeaderText("P Static Out")
                    C.VRText = "P Out="
                    C.Description = "Static pressure at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 10
                    ' Hidden entries are still fully labelled and keep the default archive level;
                    ' only the visibility differs from a selectable entry.
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Pressure Static Average"
                    C.SetHeaderText("P Static Avg")
                    C.VRText = "P Avg="
                    C.Description = "Average static pressure in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                ' Stagnation pressure adds the dynamic part to the static one. A static 300 kPa
                ' with a dynamic pressure of 2 kPa gives 302 kPa, so the static and stagnation
                ' entries at the same end differ by the dynamic pressure of entry 16.
                Case 11
                    C.OutputCtrlName = "Pressure Stagnation Inlet"
                    C.SetHeaderText("P Stag. In")
                    C.VRText = "Po In="
                    C.Description = "Stagnation (total) pressure at pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 12
                    C.OutputCtrlName = "Pressure Stagnation Outlet"
                    C.SetHeaderText("P Stag. Out")
                    C.VRText = "Po Out="
                    C.Description = "Stagnation (total) pressure at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 13
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Pressure Stagnation Average"
                    C.SetHeaderText("P Stag. Avg")
                    C.VRText = "Po Avg="
                    C.Description = "Average (total) stagnation pressure in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                ' Maximum and minimum static pressure, 14 and 15, take default ranks 4 and 5. The
                ' pressure range therefore follows flow and velocity directly in the default
                ' layout, ahead of the elevations at ranks 6 and 7.
                Case 14
                    C.OutputCtrlName = "Pressure Static Maximum"
                    C.SetHeaderText("P Static Max")
                    C.VRText = "P Max="
                    C.Description = "Maximum static pressure in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 15
                    C.OutputCtrlName = "Pressure Static Minimum"
                    C.SetHeaderText("P Static Min")
                    C.VRText = "P Min="
                    C.Description = "Minimum static pressure in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                ' Dynamic pressure is half the density times the velocity squared: 1000 kg/m³ at 2
                ' m/s gives 0.5 × 1000 × 4 = 2000 Pa. It uses UnitType_PressureLoss like the
                ' differences 17 to 22, not UnitType_Pressure like the point pressures 8 to 15, so
                ' it converts together with the loss entries.
                Case 16
                    C.OutputCtrlName = "Pressure Dynamic"
                    C.SetHeaderText("Dyn. Pres.")
                    C.VRText = "P Dyn="
                    C.Description = "Dynamic pressure in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                ' The total static difference is inlet minus outlet: 500 kPa in and 420 kPa out
                ' give 80 kPa. It holds default rank 9, between the stagnation total at rank 8 and
                ' the gravity loss at rank 10.
                Case 17
                    C.OutputCtrlName = "Pressure Loss Static Total"
                    C.SetHeaderText("dP Static Total")
                    C.VRText = "dPtot="
                    C.Description = "Static pressure difference from pipe inlet to outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                ' Entries 18 and 19 split the friction loss into a wall part and a component part.
                ' Entry 142 describes their combined value: 30 kPa of wall friction with 10 kPa
                ' from fittings gives 40 kPa there.
                Case 18
                    C.OutputCtrlName = "Pressure Loss Static Friction Wall"
                    C.SetHeaderText("dP Static Friction Wall")
                    C.VRText = "dPfctw="
                    C.Description = "Static pressure drop along pipe due to pipe wall friction but not components in the pipe (e.g. fittings). Equal to stagnation loss due to pipe wall friction because velocity is constant."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                Case 19
                    C.OutputCtrlName = "Pressure Loss Static Friction Component"
                    C.SetHeaderText("dP Static Component")
                    C.VRText = "dPcom="
                    C.Description = "Static pressure drop of components (fittings & losses) in the pipe. Excludes pipe wall friction."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                ' Gravity loss is density times gravity times elevation rise. A pipe that rises 5
                ' m between its inlet and outlet elevations (130 and 131) carrying fluid at 1000
                ' kg/m³ loses 1000 × 9.81 × 5, about 49 kPa.
                Case 21
                    C.OutputCtrlName = "Pressure Loss Gravity"
                    C.SetHeaderText("dP Gravity")
                    C.VRText = "dPgrv="
                    C.Description = "Pressure drop along pipe due to gravity (pipe elevation changes)"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                ' The stagnation total difference takes default rank 8, ahead of the static total
                ' at rank 9. With constant velocity along a pipe the two are equal, as the
                ' descriptions of entries 18 and 142 state for the friction parts.
                Case 22
                    C.OutputCtrlName = "Pressure Loss Stag. Total"
                    C.SetHeaderText("dP Stag. Total")
                    C.VRText = "dPo="
                    C.Description = "Stagnation pressure difference from pipe inlet to outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                ' A gradient is a loss per unit length: 80 kPa of stagnation loss over 100 m of
                ' pipe gives 0.8 kPa/m. Entries 23 to 25 share UnitType_PressureGradient, while
                ' the head gradient in entry 26 uses a different unit type.
                Case 23
                    C.OutputCtrlName = "Pressure Gradient Stag. Total"
                    C.SetHeaderText("dP/dx")
                    C.VRText = "dP/dx="
                    C.Description = "Stagnation (total) pressure drop per unit length along pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureGradient
                    C.OutputGroup = 1
                Case 24
                    C.OutputCtrlName = "Pressure Gradient Friction Wall"
                    C.SetHeaderText("dPfw/dx")
                    C.VRText = "dPfw/dx="
                    C.Description = "Pressure drop per unit length along pipe due to wall friction only but not components in the pipe (e.g. fittings)."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureGradient
                    C.OutputGroup = 1
                Case 25
                    C.OutputCtrlName = "Pressure Gradient Gravity"
                    C.SetHeaderText("dPg/dx")
                    C.VRText = "dPg/dx="
                    C.Description = "Pressure drop per unit length along pipe due to gravity only"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureGradient
                    C.OutputGroup = 1
                ' UnitType_LossGradient is also the unit type of the slurry gradients Iw, Im, Jm
                ' and the two Im and Jm reference points. The pipe head gradient therefore
                ' converts the same way as those slurry entries, not like the pressure gradients
                ' 23 to 25 above it.
                Case 26        'Head loss per unit length
                    C.OutputCtrlName = "Head Gradient"
                    C.SetHeaderText("dH/dx")
                    C.VRText = "dH/dx="
                    C.Description = "Head loss per unit length along pipe due to pipe wall friction only but not components in the pipe (e.g. fittings)."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_LossGradient
                    C.OutputGroup = 1
                ' Gradelines are lengths. The energy gradeline sits above the hydraulic one by the
                ' velocity head V²/2g; at 2 m/s that is 4 / 19.62, about 0.20 m, the same value
                ' the dynamic head in entry 127 describes.
                Case 27
                    C.OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                    C.SetHeaderText("HGL Inlet")
                    C.Description = "Hydraulic gradeline (HGL) at pipe inlet"
                    C.VRText = "HGL In="
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 28
                    C.OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                    C.SetHeaderText("HGL Outlet")
                    C.VRText = "HGL Out="
                    C.Description = "Hydraulic gradeline (HGL) at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 29
                    C.OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                    C.SetHeaderText("EGL Inlet")
                    C.VRText = "EGL In="
                    C.Description = "Energy gradeline (EGL) at pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 30
                    C.OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                    C.SetHeaderText("EGL Outlet")
                    C.VRText = "EGL Out="
                    C.Description = "Energy gradeline (EGL) at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                ' Head loss takes default rank 11. Its description covers both wall friction and
                ' fittings, the same scope that entry 142 covers in pressure terms, and it shares
                ' UnitType_Length with the gradelines 27 to 30.
                Case 31
                    C.OutputCtrlName = "Head Loss (dH)"
                    C.SetHeaderText("dH")
                    C.VRText = "dH="
                    C.Description = "Head loss in pipe. Includes losses due to friction and fittings & losses."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                ' The fluid temperatures 35 to 37 are hidden but set no archive level, so they
                ' keep archivelevelAlways from the loop defaults. The wall temperatures 71 to 73
                ' and the outer surface temperatures 165 to 167 in the same group 3 switch to
                ' archivelevelHeatTransfer instead.
                Case 35
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Inlet"
                    C.SetHeaderText("T Inlet")
                    C.VRText = "Tin="
                    C.Description = "Stagnation (total) temperature at pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                Case 36
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Outlet"
                    C.SetHeaderText("T Outlet")
                    C.VRText = "Tout="
                    C.Description = "Stagnation (total) temperature at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                Case 37
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Stagnation Average"
                    C.SetHeaderText("T Stag. Avg")
                    C.VRText = "To Avg="
                    C.Description = "Average stagnation (total) temperature in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                Case 38
                    ' Only visibility changes here. No name, header, description or unit is
                    ' assigned, unlike the Case Else placeholders, and the archive level stays
                    ' archivelevelAlways from the defaults.
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Density and specific volume (137) both sit in group 5 and are reciprocals of
                ' each other: 1000 kg/m³ corresponds to 0.001 m³/kg. Only the specific volume is
                ' set to archivelevelNever; density keeps the default level.
                Case 52
                    C.OutputCtrlName = "Density of Fluid Average"
                    C.SetHeaderText("Density Avg")
                    C.VRText = "Rho Avg="
                    C.Description = "Average static density of fluid in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Density
                    C.OutputGroup = 5
                ' Viscosity is the only pipe entry in group 7. Its description states that a
                ' non-Newtonian model reports an apparent, Newtonian-equivalent viscosity here, so
                ' one column serves both kinds of model.
                Case 61
                    C.OutputCtrlName = "Viscosity of Fluid Average"
                    C.SetHeaderText("Viscosity Avg")
                    C.VRText = "Mu Avg="
                    C.Description = "Average dynamic viscosity of fluid in pipe. If a non-Netownian model is used, this is the apparent, Newtonian viscosity."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Viscosity
                    C.OutputGroup = 7
                ' Like 38, entries 64 and 67 only hide themselves. Their flags stay at the loop
                ' defaults, so they remain sortable numeric entries archived at
                ' archivelevelAlways. A Case Else placeholder, by contrast, becomes an unsortable
                ' text entry that is never archived.
                Case 64     'not used
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 67   'not used
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Vapor pressure uses UnitType_Pressure, the same unit type as the minimum static
                ' pressure in entry 15, so both columns show in one unit and can be read side by
                ' side. A minimum static pressure close to the vapor pressure is the usual sign of
                ' cavitation risk.
                Case 68
                    C.OutputCtrlName = "Vapor Pressure Minimum"
                    C.SetHeaderText("Vapor Pressure Min")
                    C.VRText = "Pv Min="
                    C.Description = "Minimum fluid vapor pressure in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 69
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Heat Rate"
                    C.SetHeaderText("Heat Rate")
                    C.VRText = "q="
                    C.Description = "Rate of heat flow into pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatRate
                    C.OutputGroup = 10
                    ' Heat entries archive at the heat-transfer level rather than always, like the
                    ' other heat-transfer outputs (69 to 81, 107 and 165 to 167).
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                ' Heat flux is heat rate per inner wall area: 5000 W over 2.5 m² gives 2000 W/m².
                ' Entries 69 and 70 share group 10 with the convection coefficients 80 and 81.
                Case 70
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Heat Flux"
                    C.SetHeaderText("Heat Flux")
                    C.VRText = "q'="
                    C.Description = "Heat flux into pipe based on the pipe inner wall area"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatFlux
                    C.OutputGroup = 10
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                ' The inner wall temperatures 71 to 73 pair with the outer surface temperatures
                ' 165 to 167. With no insulation the outer surface is the pipe wall itself, as the
                ' descriptions of 165 to 167 say.
                Case 71
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Wall Inlet"
                    C.SetHeaderText("Twall In")
                    C.VRText = "Tw In="
                    C.Description = "Inside wall temperature at pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                Case 72
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Wall Outlet"
                    C.SetHeaderText("Twall Out")
                    C.VRText = "Tw Out="
                    C.Description = "Inside wall temperature at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                Case 73
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Wall Average"
                    C.SetHeaderText("Twall Avg")
                    C.VRText = "Tw Avg="
                    C.Description = "Average inside wall temperature along pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    ' This test changes nothing: the first line of the case already hid the entry,
                    ' whatever ComplexityLevel is. The same applies in entries 78, 79, 108 and
                    ' 134, which also start hidden.
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 74
                    ' Worked example of the stated formula: dH = 8 and Q = 2 give R = 8 / 2^2 = 2,
                    ' in the active units.
                    C.OutputCtrlName = "Resistance Hydraulic"
                    C.SetHeaderText("Resistance")
                    C.VRText = "R="
                    C.Description = "Total hydraulic resistance along pipe (= DH/Q^2)"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Resistance
                    C.OutputGroup = 12
                ' Flow energy is mass flow times stagnation enthalpy: 2 kg/s at 150 kJ/kg gives
                ' 300 kW, held in the heat-rate unit type. The difference between the outlet value
                ' (79) and this inlet value is the change in flow energy along the pipe.
                Case 78
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Flow Energy Inlet"
                    C.SetHeaderText("Energy In")
                    C.VRText = "E In="
                    C.Description = "Flow energy at pipe inlet (mass flow rate times inlet stagnation enthalpy)"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatRate
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 79
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Flow Energy Outlet"
                    C.SetHeaderText("Energy Out")
                    C.VRText = "E Out="
                    C.Description = "Flow energy at pipe outlet (mass flow rate times outlet stagnation enthalpy)"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatRate
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Both coefficients are referenced to the inner wall area. With an overall
                ' coefficient of 50 W/m²K, 2 m² of wall and a 10 K difference to ambient, the heat
                ' rate is 50 × 2 × 10 = 1000 W, a rate of the kind shown in entry 69.
                Case 80
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Convection Coef. Internal"
                    C.SetHeaderText("Int. Conv. Coef.")
                    C.VRText = "h Int.="
                    C.Description = "Average heat transfer convection coefficient between the fluid and the inner pipe wall referenced to pipe inner wall area"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatTransferCoeff
                    C.OutputGroup = 10
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                Case 81
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Convection Coef. Overall"
                    C.SetHeaderText("Overall Conv. Coef.")
                    C.VRText = "U="
                    C.Description = "Average heat transfer convection coefficient between the fluid and the ambient temperature referenced to pipe inner wall area"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatTransferCoeff
                    C.OutputGroup = 10
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                ' Dimensionless results such as f and Re set UsesUnits False with UnitTypeNone.
                ' The placeholders and status entries use the raw value -1 instead, and the code
                ' keeps those two values distinct.
                Case 86
                    C.OutputCtrlName = "Friction Factor"
                    C.SetHeaderText("f")
                    C.VRText = "f="
                    C.Description = "Average friction factor in pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.OutputGroup = 12
                ' The Reynolds number is density × velocity × diameter / viscosity: 1000 × 2 × 0.1
                ' / 0.001 gives 200000. Like the friction factor, it is grouped in 12, stays
                ' sortable and keeps the default archive level.
                Case 89
                    C.OutputCtrlName = "Reynolds Number"
                    C.SetHeaderText("Reynolds No.")
                    C.VRText = "Re="
                    C.Description = "Average Reynolds number in pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.OutputGroup = 12
                Case 92   'not used currently
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Loss factors 99 to 101 are dimensionless results but sit in group 9 next to the
                ' geometry inputs. Unlike those inputs they leave InputType False, so they count
                ' as computed outputs.
                Case 99
                    C.OutputCtrlName = "Loss Factor Friction (fL/D)"
                    C.SetHeaderText("fL/D")
                    C.VRText = "Kf="
                    C.Description = "Friction factor times length divided by diameter"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.OutputGroup = 9
                Case 100
                    C.OutputCtrlName = "Loss Factor Components (K)"
                    C.SetHeaderText("K")
                    C.VRText = "Kc="
                    C.Description = "K loss factor in pipe due to fittings (additional losses)"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.OutputGroup = 9
                Case 101
                    ' Sum of entries 99 and 100. For example f = 0.02, L = 100 and D = 0.5 give
                    ' fL/D = 4, and with K = 1.5 this entry shows 5.5. Unlike its two parts, it is
                    ' set to archivelevelNever.
                    C.OutputCtrlName = "Loss Factor Total (fL/D + K)"
                    C.SetHeaderText("fL/D + K")
                    C.VRText = "Kt="
                    C.Description = "Total pipe friction and K factor due to fittings"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 102     'not used
                    C.OutputCtrlName = "Length"
                    C.SetHeaderText("Length")
                    C.VRText = "L="
                    C.Description = "Pipe length"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    ' Geometry inputs echoed as output are flagged InputType and archived at
                    ' archivelevelStaticArea, not the per-step default.
                    C.InputType = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                ' Hydraulic diameter is four times the flow area over the wetted perimeter; for a
                ' round pipe it equals the inner diameter, for example 4 × 0.00785 / 0.314 = 0.1
                ' m. It uses UnitType_Diameter, not the UnitType_Length of entry 102, so diameter
                ' and length can show in different units.
                Case 103     'not used
                    C.OutputCtrlName = "Diameter Hydraulic"
                    C.SetHeaderText("Hyd. Diameter")
                    C.VRText = "Dh="
                    C.Description = "Pipe hydraulic diameter"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Diameter
                    C.InputType = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                ' Flow area for a round pipe is πD²/4, so a 0.1 m diameter gives about 0.00785 m².
                ' Entries 102 to 104 are geometry values flagged as inputs and repeated as
                ' outputs, all archived at archivelevelStaticArea.
                Case 104     'not used
                    C.OutputCtrlName = "Area Flow"
                    C.SetHeaderText("Flow Area")
                    C.VRText = "A="
                    C.Description = "Pipe cross-sectional flow area"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Area
                    C.InputType = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                Case 105
                    C.OutputCtrlName = "Roughness Parameter"
                    C.SetHeaderText("Roughness")
                    C.VRText = "eps="
                    C.Description = "Roughness parameter for friction model"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    ' Text-only input columns turn sorting off, set TextOnlyOutput and never
                    ' archive. The same pattern repeats for 108 to 115 and for the name and type
                    ' entries of the other catalogues.
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Ambient temperature is an input, but unlike the geometry inputs it archives at
                ' archivelevelHeatTransfer together with the other heat entries. It stays hidden
                ' and sits in group 3 with the temperatures.
                Case 107
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Ambient"
                    C.SetHeaderText("T Ambient")
                    C.VRText = "T Amb="
                    C.Description = "Ambient temperature outside of pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.InputType = True
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                ' The heat transfer model is a text input that is hidden from its first line. The
                ' closing ComplexityLevel test gives the same result it already has.
                Case 108
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Heat Transfer Model"
                    C.SetHeaderText("Heat Transfer Model")
                    C.VRText = "HT Model="
                    C.Description = "Heat transfer model in pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' The fluid name is the only pipe entry in group 8. Otherwise it follows the
                ' text-input pattern: unsortable, text-only, flagged as input and never archived.
                Case 109
                    C.OutputCtrlName = "Fluid Name"
                    C.SetHeaderText("Fluid")
                    C.VRText = "Fluid="
                    C.Description = "Name of fluid in pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 8
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' The header names an upstream and a downstream junction, so the value is one text
                ' holding both IDs. A combined text like that cannot sort as a number, and sorting
                ' is off for it.
                Case 110
                    C.OutputCtrlName = "Junctions Connected"
                    C.SetHeaderText("Junctions (Up, Down)")
                    C.VRText = "Jct="
                    C.Description = "ID Numbers of junctions connected to pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 111
                    ' Material, nominal size, schedule and name set VRText to an empty string,
                    ' while the status entry 115 and the computed entries carry a label ending in
                    ' "=". The empty label is copied to VRTextENGLISH like any other text.
                    C.OutputCtrlName = "Material"
                    C.SetHeaderText("Pipe Material")
                    C.VRText = ""
                    C.Description = "Material of pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 112
                    C.OutputCtrlName = "Nominal Size"
                    C.SetHeaderText("Pipe Nominal Size")
                    C.VRText = ""
                    C.Description = "Nominal size of pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 113
                    C.OutputCtrlName = "Schedule/Type"
                    C.SetHeaderText("Pipe Type-Schedule")
                    C.VRText = ""
                    C.Description = "Schedule or type of material for pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 114
                    C.OutputCtrlName = "Name of Pipe"
                    C.SetHeaderText("Name")
                    C.VRText = ""
                    C.Description = "User assigned name for pipe"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    ' Name is the only text-only pipe column that stays sortable, and it is
                    ' default column 1.
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Status closes the run of text inputs 108 to 115. It reports open or closed and
                ' keeps the text-only pattern with sorting off and no archiving.
                Case 115
                    C.OutputCtrlName = "Status of Pipe"
                    C.SetHeaderText("Status")
                    C.VRText = "Status="
                    C.Description = "Indicator of whether the pipe is open or closed"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 121
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Dynamic head is the length form of dynamic pressure: velocity squared over twice
                ' gravity. At 2 m/s that is 4 / 19.62, about 0.204 m, which matches 2000 Pa of
                ' dynamic pressure in a fluid at 1000 kg/m³.
                Case 127
                    C.OutputCtrlName = "Head Dynamic"
                    C.SetHeaderText("Dyn. Head")
                    C.VRText = "H Dyn="
                    C.Description = "Dynamic head in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 128
                    ' Worked example of the stated rule: a 50 m pipe with 2 m/s velocity gives a
                    ' residence time of 25 s.
                    C.OutputCtrlName = "Residence Time"
                    C.SetHeaderText("Res. Time")
                    C.VRText = "R Time="
                    C.Description = "Residence time of fluid in pipe - equal to pipe length divided by fluid velocity"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Time
                    C.OutputGroup = 12
                ' Equivalent length sits in group 12 with residence time (128). The junction
                ' catalogue has its own Equivalent Length at number 66, so the same control name
                ' appears in two catalogues under different IDs.
                Case 129
                    C.OutputCtrlName = "Equivalent Length"
                    C.SetHeaderText("Equiv. Length")
                    C.VRText = "Eq. Len.="
                    C.Description = "Equivalent length of pipe which includes fitting losses"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                ' Inlet and outlet elevations hold default ranks 6 and 7 and are inputs archived
                ' at archivelevelStaticArea. For example, 10 m in and 15 m out is a 5 m rise, the
                ' kind of change that entry 21 reports as a gravity loss.
                Case 130
                    C.OutputCtrlName = "Elevation Inlet"
                    C.SetHeaderText("Elevation Inlet")
                    C.VRText = "El_in="
                    C.Description = "Elevation at the pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.InputType = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                Case 131
                    C.OutputCtrlName = "Elevation Outlet"
                    C.SetHeaderText("Elevation Outlet")
                    C.VRText = "El_out="
                    C.Description = "Elevation at the pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.InputType = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                ' Design factors 132 to 134 are dimensionless, hidden inputs in group 12 archived
                ' at archivelevelStaticArea. They cover friction, fittings and heat transfer, and
                ' only the heat transfer one carries a ComplexityLevel test.
                Case 132
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Design Factor"
                    C.SetHeaderText("Design Factor")
                    C.VRText = "Dsgn Fct="
                    C.Description = "Design Factor for the pipe friction loss"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.InputType = True
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                Case 133
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Design Factor Fittings & Losses"
                    C.SetHeaderText("Dsgn Fct Fitting Loss")
                    C.VRText = "Dsgn Fct Ftg="
                    C.Description = "Design Factor for the pipe fittings & losses"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.InputType = True
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                Case 134
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Design Factor Heat Transfer"
                    C.SetHeaderText("Dsgn Fct Heat Xfer")
                    C.VRText = "Dsgn Fct HT="
                    C.Description = "Design Factor for the pipe heat transfer"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.InputType = True
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 137
                    C.OutputCtrlName = "Specific Volume Average"
                    C.SetHeaderText("Spec. Vol. Avg")
                    C.VRText = "s.v. Avg="
                    C.Description = "Average static specific volume in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_SpecVolume
                    C.OutputGroup = 5
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Accumulated volume is the flow summed over time: a steady 0.01 m³/s for 600 s
                ' gives 6 m³. Its unit type, UnitType_VolumeFlowAcc, is separate from the
                ' UnitType_VolumeFlow of the rate in entry 3.
                Case 138
                    C.OutputCtrlName = "Volumetric Flow Rate Accumulated"
                    C.SetHeaderText("Vol. Flow Rate Acc.")
                    C.VRText = "QAcc="
                    C.Description = "Cumulative volumetric flow rate in a pipe up to current time"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlowAcc
                    C.OutputGroup = 2
                    ' Accumulated values depend on XTS: when it is off the entry is hidden. The
                    ' archive level is still set to archivelevelXTS on the next line, so
                    ' visibility and archiving are decided separately.
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                Case 139
                    C.OutputCtrlName = "Mass Flow Rate Accumulated"
                    C.SetHeaderText("Mass Flow Rate Acc.")
                    C.VRText = "m'Acc="
                    C.Description = "Cumulative mass flow rate in a pipe up to current time"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.OutputGroup = 2
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                ' Average EGL and HGL (140 and 141) carry real control names and descriptions but
                ' keep "Undefined" as header and VR text. Their English header copy is therefore
                ' also "Undefined". Both are hidden and never archived.
                Case 140
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "EGL Average"
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "Average EGL in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 141
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "HGL Average"
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "Average HGL in pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 142
                    C.OutputCtrlName = "Pressure Loss Static Friction Total"
                    C.SetHeaderText("dP Static Friction Total")
                    C.VRText = "dPftot="
                    C.Description = "Overall static pressure drop due to wall friction and components (fittings & losses) in the pipe. Equal to stagnation loss due to friction because velocity is constant."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                Case 143
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    ' Status numbers have a blank control name, are hidden and text-only, and use
                    ' the raw UnitType -1 (the same value as the placeholders) instead of
                    ' UnitTypeNone.
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the model status"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                Case 144
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the solution status"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                Case 145
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the special condition"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                ' The submergence entries turn sorting off even though they are numeric. Entries
                ' 146 and 150 hold default ranks 16 and 17, so when ComplexityLevel is 100 or more
                ' those two default columns are hidden like the rest of the group.
                Case 146
                    C.OutputCtrlName = "Submergence Inlet"
                    C.SetHeaderText("Submergence In")
                    C.VRText = "Submg In="
                    C.Description = "The minimum required distance of the pipe inlet centerline below a liquid surface to prevent vortexing (HI Standard 9.8.7 1998)"
                    C.UsesUnits = True
                    C.CanBeSorted = False
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                    ' Submergence, depth and margin outputs (146 to 151) and the scale factor
                    ' (153) are offered only while ComplexityLevel is below 100. This check runs
                    ' after the userSelectable default, so at 100 or above the entry is hidden.
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 147
                    C.OutputCtrlName = "Submergence Outlet"
                    C.SetHeaderText("Submergence Out")
                    C.VRText = "Submg Out="
                    C.Description = "The minimum required distance of the pipe outlet centerline below a liquid surface to prevent vortexing (HI Standard 9.8.7 1998)"
                    C.UsesUnits = True
                    C.CanBeSorted = False
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 148
                    C.OutputCtrlName = "Depth Inlet"
                    C.SetHeaderText("Depth In")
                    C.VRText = "Dpth In="
                    C.Description = "The distance of the pipe inlet centerline below the liquid surface if connected to a reservoir junction"
                    C.UsesUnits = True
                    C.CanBeSorted = False
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 149
                    C.OutputCtrlName = "Depth Outlet"
                    C.SetHeaderText("Depth Out")
                    C.VRText = "Dpth Out="
                    C.Description = "The distance of the pipe outlet centerline below the liquid surface if connected to a reservoir junction"
                    C.UsesUnits = True
                    C.CanBeSorted = False
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' The margin compares required and actual submergence: a requirement of 1.2 m
                ' against an actual depth of 2.0 m differs by 0.8 m. The sign convention is not
                ' fixed in this setup code. As the descriptions say, both margins apply only with
                ' a connected reservoir junction.
                Case 150
                    C.OutputCtrlName = "Submergence Inlet Margin"
                    C.SetHeaderText("Submergence In Margin")
                    C.VRText = "Submg In Mgn="
                    C.Description = "The difference between the minimum required submergence and the actual submergence at the pipe inlet if connected to a reservoir junction"
                    C.UsesUnits = True
                    C.CanBeSorted = False
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 151
                    C.OutputCtrlName = "Submergence Outlet Margin"
                    C.SetHeaderText("Submergence Out Margin")
                    C.VRText = "Submg Out Mgn="
                    C.Description = "The difference between the minimum required submergence and the actual submergence at the pipe outlet if connected to a reservoir junction"
                    C.UsesUnits = True
                    C.CanBeSorted = False
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' The scale factor, a percentage of diameter, is grouped in 9 with the geometry
                ' entries. Unlike them, it is not flagged as an input and keeps the default
                ' archive level.
                Case 153
                    C.OutputCtrlName = "Scale Factor"
                    C.SetHeaderText("Scale Factor")
                    C.VRText = "Scl Fct="
                    C.Description = "Scaling factor applied to the pipe as a percentage of diameter. This is also referred to as the ID reduction."
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                    C.OutputGroup = 9
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 154
                    C.OutputCtrlName = "Volume Fluid"
                    C.SetHeaderText("Fluid Volume")
                    C.VRText = "Fluid Vol="
                    C.Description = "The total volume of the fluid in the pipe"
                    C.UsesUnits = True
                    C.CanBeSorted = True
                    ' Fluid volume is an amount, not a rate, so it uses the accumulated-volume
                    ' unit type rather than the volume-flow one.
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlowAcc
                    C.OutputGroup = 12
                ' Gage pressure extremes 160 and 161 follow the status-entry form: blank control
                ' name, Undefined header and VR text, hidden, group 12. Unlike status entries 143
                ' to 145, they keep a pressure unit type rather than -1.
                Case 160
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The maximum gage pressure"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 12
                Case 161
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The minimum gage pressure"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 12
                ' Outer surface temperatures mirror the wall temperatures 71 to 73 as inlet,
                ' outlet and average. They are hidden, in group 3 and archived at
                ' archivelevelHeatTransfer.
                Case 165
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Outer Surface Inlet"
                    C.SetHeaderText("T Outer Surf In")
                    C.VRText = "Ts In="
                    C.Description = "Temperature of the outer-most surface (pipe wall if no insulation)e at pipe inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                Case 166
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Outer Surface Outlet"
                    C.SetHeaderText("T Outer Surf Out")
                    C.VRText = "Ts Out="
                    C.Description = "Temperature of the outer-most surface (pipe wall if no insulation) at pipe outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                Case 167
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Temperature Outer Surface Average"
                    C.SetHeaderText("T Outer Surf Avg")
                    C.VRText = "Ts Avg="
                    C.Description = "Average temperature of the outer-most surface (pipe wall if no insulation) along pipe"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.OutputGroup = 3
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                ' Placeholders are marked InputType True and TextOnlyOutput True as well as
                ' hidden. They therefore share the flags of the text inputs while never being
                ' offered to the user. Desc only carries the Undefined text into SetHeaderText.
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.Description = "Undefined"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
            End Select

            ' The English copies are taken after the Select, so they hold each entry's final text,
            ' including the Undefined placeholder text. Placed before the Select they would miss
            ' every per-case label. The header copy reads HeaderNoUnits back after SetHeaderText
            ' has run.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            ' Only clears the alias; the object stays referenced from the array.
            C = Nothing

        Next

        'Set Default Pipe App Stat Outputs
        PipeOutputParams(114).AppDefault = 1
        ' Pipe default columns by rank, with Name already at rank 1 above: flow, velocity, max/min
        ' pressure, elevations, losses, gradelines, inlet/outlet pressures and submergence. Ranks
        ' run 1 to 17 with no gap or repeat, and a new default column takes the next free rank.
        PipeOutputParams(3).AppDefault = 2
        PipeOutputParams(7).AppDefault = 3
        PipeOutputParams(14).AppDefault = 4
        PipeOutputParams(15).AppDefault = 5
        PipeOutputParams(130).AppDefault = 6
        PipeOutputParams(131).AppDefault = 7
        PipeOutputParams(22).AppDefault = 8
        PipeOutputParams(17).AppDefault = 9
        PipeOutputParams(21).AppDefault = 10
        PipeOutputParams(31).AppDefault = 11
        PipeOutputParams(8).AppDefault = 12
        PipeOutputParams(9).AppDefault = 13
        PipeOutputParams(11).AppDefault = 14
        PipeOutputParams(12).AppDefault = 15
        PipeOutputParams(146).AppDefault = 16
        PipeOutputParams(150).AppDefault = 17


        'JUNCTION
        ReDim JctOutputParams(66)
        ' The bound must match ReDim JctOutputParams(66), for the same reason as the pipe loop.
        For I = 1 To 66
            ' The junction loop repeats the pipe pattern over its own 66 entries.
            ' JctOutputParams(0) is left Nothing, like index 0 of the pipe array.
            JctOutputParams(I) = New COutputParam
            C = JctOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectJunction
            ' Junction defaults mirror the pipe defaults and must come before the Select for the
            ' same reason.
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways


            ' As with pipes, numbers without a Case become hidden Undefined placeholders, which
            ' keeps every junction ID at its position.
            Select Case I
                ' Junction pressures 1 to 4 mirror pipe entries 8, 9, 11 and 12, with the same
                ' headers and unit types but different IDs. A pipe ID therefore cannot be reused
                ' to look up the matching junction entry.
                Case 1
                    C.OutputCtrlName = "Pressure Static Inlet"
                    C.SetHeaderText("P Static In")
                    C.VRText = "P In="
                    C.Description = "Static pressure at junction inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 2
                    C.OutputCtrlName = "Pressure Static Outlet"
                    C.SetHeaderText("P Static Out")
                    C.VRText = "P Out="
                    C.Description = "Static pressure at junction outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 3
                    C.OutputCtrlName = "Pressure Stagnation Inlet"
                    C.SetHeaderText("P Stag. In")
                    C.VRText = "Po In="
                    C.Description = "Stagnation (total) pressure at junction inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 4
                    C.OutputCtrlName = "Pressure Stagnation Outlet"
                    C.SetHeaderText("P Stag. Out")
                    C.VRText = "Po Out="
                    C.Description = "Stagnation (total) pressure at junction outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                ' The loss across the junction is inlet minus outlet: 300 kPa in and 290 kPa out
                ' give 10 kPa. Here OutputGroup is set before UnitType; the order does not matter
                ' because the two are independent assignments.
                Case 5
                    C.OutputCtrlName = "Pressure Loss Static Total"
                    C.SetHeaderText("dP Static Total")
                    C.VRText = "dP="
                    C.Description = "Total static pressure loss across junction"
                    C.UsesUnits = True
                    C.OutputGroup = 1
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                Case 6
                    C.OutputCtrlName = "Pressure Loss Stagnation Total"
                    C.SetHeaderText("dP Stag. Total")
                    C.VRText = "dPo="
                    C.Description = "Total stagnation pressure loss across junction"
                    C.UsesUnits = True
                    C.OutputGroup = 1
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                Case 7
                    C.OutputCtrlName = "Gradeline Hydraulic Inlet (HGL)"
                    C.SetHeaderText("HGL Inlet")
                    C.VRText = "HGL_in="
                    C.Description = "Hydraulic gradeline (HGL) at junction inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 8
                    C.OutputCtrlName = "Gradeline Hydraulic Outlet (HGL)"
                    C.SetHeaderText("HGL Outlet")
                    C.VRText = "HGL_out="
                    C.Description = "Hydraulic gradeline (HGL) at junction outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 9
                    C.OutputCtrlName = "Gradeline Energy Inlet (EGL)"
                    C.SetHeaderText("EGL Inlet")
                    C.VRText = "EGL_in="
                    C.Description = "Energy gradeline (EGL) at junction inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                Case 10
                    C.OutputCtrlName = "Gradeline Energy Outlet (EGL)"
                    C.SetHeaderText("EGL Outlet")
                    C.VRText = "EGL_out="
                    C.Description = "Energy gradeline (EGL) at junction outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 1
                ' Head loss across a junction is the length form of its pressure loss: 10 kPa in a
                ' fluid at 1000 kg/m³ is 10000 / 9810, about 1.02 m.
                Case 11
                    C.OutputCtrlName = "Head Loss Across Junction"
                    C.SetHeaderText("dH")
                    C.VRText = "dH="
                    C.Description = "Head loss across junction due to friction"
                    C.UsesUnits = True
                    C.OutputGroup = 1
                    C.UnitType = UnitTypeEnum.UnitType_Length
                ' Entries 14 to 16 only hide themselves and keep every other loop default,
                ' including archivelevelAlways and sortability, with no labels of their own.
                Case 14
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 15 'not used
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 16
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Net flow counts what enters the junction less what leaves it, while through flow
                ' counts what passes it. One pipe bringing 3 kg/s in and another carrying 3 kg/s
                ' out give a net flow of 0 and a through flow of 3 kg/s.
                Case 27
                    C.OutputCtrlName = "Mass Flow Rate Net At Junction"
                    C.SetHeaderText("Mass Flow Rate Jct Net")
                    C.VRText = "m'net="
                    C.Description = "Net mass flow rate into the junction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                    C.OutputGroup = 2
                Case 28
                    C.OutputCtrlName = "Vol. Flow Rate Net At Junction"
                    C.SetHeaderText("Vol. Flow Rate Jct Net")
                    C.VRText = "Qnet="
                    C.Description = "Net volumetric flow rate into the junction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                    C.OutputGroup = 2
                Case 29
                    C.OutputCtrlName = "Mass Flow Rate Through Junction"
                    C.SetHeaderText("Mass Flow Rate Thru Jct")
                    C.VRText = "m'thru="
                    C.Description = "Mass flow rate through the junction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                    C.OutputGroup = 2
                Case 30
                    C.OutputCtrlName = "Vol. Flow Rate Through Junction"
                    C.SetHeaderText("Vol. Flow Rate Thru Jct")
                    C.VRText = "Qthru="
                    C.Description = "Volumetric flow rate through the junction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                    C.OutputGroup = 2
                ' The junction heat rate is hidden and archived at archivelevelHeatTransfer,
                ' matching the pipe heat entries in group 10.
                Case 35
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Heat Rate Net Into System"
                    C.SetHeaderText("Heat Rate Net Into System")
                    C.VRText = "Heat in net="
                    C.Description = "Net heat that enters the system at the junction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_HeatRate
                    C.OutputGroup = 10
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                ' Junction elevations 36 and 51 are inputs in group 9 but set no archive level, so
                ' they keep archivelevelAlways. The pipe elevations 130 and 131 use
                ' archivelevelStaticArea instead.
                Case 36
                    C.OutputCtrlName = "Elevation Inlet"
                    C.SetHeaderText("Elevation Inlet")
                    C.VRText = "El_in="
                    C.Description = "Elevation at junction inlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.InputType = True
                    C.OutputGroup = 9
                Case 37
                    C.OutputCtrlName = "Type of Junction"
                    C.SetHeaderText("Junction Type")
                    C.VRText = ""
                    C.Description = "Type of junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' With K = 2, a fluid at 1000 kg/m³ and 2 m/s upstream velocity, the loss is K ×
                ' ½ρV² = 2 × 2000 = 4000 Pa. K is a numeric result but unsortable, and it takes
                ' default rank 8.
                Case 38
                    C.OutputCtrlName = "Loss Factor (K)"
                    C.SetHeaderText("Loss Factor (K)")
                    C.VRText = "K="
                    ' K here is tied to the upstream pipe area after scaling or insulation
                    ' reductions, so it is not comparable with a K based on the nominal area.
                    C.Description = "Loss factor (K) at junction referenced to upstream pipe area. Area is that after reductions due to scaling or internal insulation are applied."
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.TextOnlyOutput = False
                    C.OutputGroup = 9
                ' The connected pipe IDs come as one text value, like the pipe's junction list
                ' (110). Sorting is therefore off, and the entry is never archived.
                Case 39
                    C.OutputCtrlName = "Pipes Connected"
                    C.SetHeaderText("Pipes")
                    C.VRText = "Pipes="
                    C.Description = "ID Numbers of pipes connected to junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' The junction name is sortable and takes default rank 1, the same rule the pipe
                ' name (114) follows.
                Case 40
                    C.OutputCtrlName = "Name of Junction"
                    C.SetHeaderText("Name")
                    C.VRText = ""
                    C.Description = "User assigned name for junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Junction status, unlike pipe status (115), has an empty VRText and sets no
                ' archive level, so it keeps archivelevelAlways from the loop defaults.
                Case 41
                    C.OutputCtrlName = "Status of Junction"
                    C.SetHeaderText("Status")
                    C.VRText = ""
                    C.Description = "Indicator of junction status with respect to open, closure or special state by user"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.OutputGroup = 9
                ' Restriction pressure is a point pressure, so it uses UnitType_Pressure like
                ' entries 1 to 4 and not the loss unit type.
                Case 45
                    C.OutputCtrlName = "Pressure Static Restriction"
                    C.SetHeaderText("P Static Rest.")
                    C.VRText = "Prest="
                    C.Description = "Static pressure at junction restriction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                    C.OutputGroup = 1
                Case 51
                    C.OutputCtrlName = "Elevation Outlet"
                    C.SetHeaderText("Elevation Outlet")
                    C.VRText = "El_out="
                    C.Description = "Elevation at junction outlet"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.InputType = True
                    C.OutputGroup = 9
                ' Friction (52) and gravity (53) split the junction loss the same way pipe entries
                ' 18 and 21 split a pipe's loss. Both use UnitType_PressureLoss.
                Case 52
                    C.OutputCtrlName = "Pressure Loss Friction"
                    C.SetHeaderText("dP Static Friction")
                    C.VRText = "dPfct="
                    C.Description = "Pressure drop through junction due to friction"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                Case 53
                    C.OutputCtrlName = "Pressure Loss Gravity"
                    C.SetHeaderText("dP Gravity")
                    C.VRText = "dPgrv="
                    C.Description = "Pressure drop through junction due to gravity (jct elevation changes)"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.OutputGroup = 1
                ' Select Case matches by value, so this case sitting after 53 changes nothing. The
                ' same holds for the unordered cases in the valve and heat exchanger catalogues.
                Case 43 'not used
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' The junction design factor matches pipe entry 132: hidden, dimensionless, an
                ' input, group 12 and archivelevelStaticArea.
                Case 54
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Design Factor"
                    C.SetHeaderText("Design Factor")
                    C.VRText = "Dsgn Fct="
                    C.Description = "Design Factor for the junction friction loss"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.InputType = True
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                ' Entries 55 to 58 accumulate the net flows 27 and 28 and the through flows 29 and
                ' 30 over time. Each uses the accumulated unit type that matches its rate.
                Case 55
                    C.OutputCtrlName = "Mass Flow Net At Junction Accumulated"
                    C.SetHeaderText("Mass Flow Jct Net Acc.")
                    C.VRText = "m'in Acc="
                    C.Description = "Net cumulative mass flow that enters the junction up to current time"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.OutputGroup = 2
                    ' Same rule as the pipe accumulations: hidden without XTS, but archived at
                    ' archivelevelXTS either way.
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                Case 56
                    C.OutputCtrlName = "Vol. Flow Net At Junction Accumulated"
                    C.SetHeaderText("Vol. Flow Into System Acc.")
                    C.VRText = "Qin Acc="
                    C.Description = "Cumulative volumetric flow that enters the system at the junction up to current time"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlowAcc
                    C.OutputGroup = 2
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                Case 57
                    C.OutputCtrlName = "Mass Flow Thru Junction Accumulated"
                    C.SetHeaderText("Mass Flow Thru Junction Acc.")
                    C.VRText = "Mthru Acc="
                    C.Description = "Cumulative mass in the system flowing through the junction up to current time"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.OutputGroup = 2
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                Case 58
                    C.OutputCtrlName = "Vol. Flow Thru Junction Accumulated"
                    C.SetHeaderText("Vol. Flow Thru Junction Acc.")
                    C.VRText = "Qthru Acc="
                    C.Description = "Cumulative volumetric flow in the system flowing through the junction up to current time"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlowAcc
                    C.OutputGroup = 2
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                Case 59
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the model status"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                Case 60
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the solution status"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                Case 61
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the special condition"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                ' Entries 62 and 63 extend the status form with the junction state and the
                ' junction sub type. Of the status entries 59 to 63, only 63 changes the archive
                ' level, to archivelevelStaticArea.
                Case 62
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the junction state (only for pumps and valves)"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                Case 63
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = ""
                    C.SetHeaderText("Undefined")
                    C.VRText = "Undefined="
                    C.Description = "The numerical value of the sub type of the junction (like PRV for control valves) this is junction type specific"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.OutputGroup = 12
                    C.ArchiveTransient = archivelevelEnum.archivelevelStaticArea
                ' Equivalent length turns the junction K factor into a length of pipe. With K = 2,
                ' D = 0.1 m and f = 0.02, the usual relation K·D/f gives 10 m.
                Case 66
                    C.OutputCtrlName = "Equivalent Length"
                    C.SetHeaderText("Equivalent Length")
                    C.VRText = "Eq Ln="
                    C.Description = "Equivalent length of junction K factor"
                    C.UsesUnits = True
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.OutputGroup = 12
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
            End Select

            ' Same English snapshot as the pipe catalogue; it must stay after the Select.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next

        'Set Default Jct App Stat Outputs
        JctOutputParams(40).AppDefault = 1
        ' Junction default columns, with Name (40) at rank 1 above: static and stagnation
        ' pressures, then volume flow (30) before mass flow (29), then K. Ranks run 1 to 8 with no
        ' gap.
        JctOutputParams(1).AppDefault = 2
        JctOutputParams(2).AppDefault = 3
        JctOutputParams(3).AppDefault = 4
        JctOutputParams(4).AppDefault = 5
        JctOutputParams(30).AppDefault = 6
        JctOutputParams(29).AppDefault = 7
        JctOutputParams(38).AppDefault = 8

        'PUMP SUM
        Dim ObjName As String
        ' The pump catalogue is sized to 46. Numbers without a Case, 32 to 35 and 38 to 41, become
        ' Undefined placeholders so that later IDs keep their positions.
        ReDim PumpSumOutputParams(46)
        ' ObjName is used only in the descriptions of entries 1, 2, 5 and 6; the other entries
        ' spell the word out, so changing it does not rename every entry.
        ObjName = "pump"
        For I = 1 To 46
            PumpSumOutputParams(I) = New COutputParam
            C = PumpSumOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectPumpsum
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            ' Unlike the pipe and junction loops, UsesUnits starts as True and VRText as empty, so
            ' unitless entries must turn UsesUnits off themselves. No pump entry sets OutputGroup.
            C.UsesUnits = True
            C.VRText = ""
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways

            Select Case I
                Case 1
                    C.OutputCtrlName = "Volumetric Flow Rate"
                    C.SetHeaderText("Vol. Flow")
                    C.Description = "Volumetric flow rate through " & ObjName
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 2
                    C.OutputCtrlName = "Mass Flow Rate"
                    C.SetHeaderText("Mass Flow")
                    C.Description = "Mass flow rate through " & ObjName
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                ' Pressure rise and head rise are linked by density and gravity: 30 m of head in a
                ' fluid at 1000 kg/m³ is 1000 × 9.81 × 30, about 294 kPa. Head uses
                ' UnitType_Length, while the pressure rise uses UnitType_PressureLoss.
                Case 3
                    C.OutputCtrlName = "Pressure Rise Stagnation"
                    C.SetHeaderText("dP")
                    C.Description = "Stagnation pressure rise generated by the pump"
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                Case 4
                    C.OutputCtrlName = "Head Rise"
                    C.SetHeaderText("dH")
                    C.Description = "Head rise generated by the pump"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                ' Overall efficiency covers the pump, motor and VFD together. With component
                ' efficiencies of 80%, 95% and 97%, the product is about 73.7%.
                Case 5
                    C.OutputCtrlName = "Overall Efficiency"
                    C.SetHeaderText("Overall Efficiency")
                    C.Description = "Overall " & ObjName & " efficiency, including any motor and VFD efficiencies"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                Case 6
                    C.OutputCtrlName = "Speed"
                    C.SetHeaderText("Speed")
                    ' The first letter comes from Left(ObjName, 1) passed through ToUpperAFT, so
                    ' this description changes with ObjName.
                    C.Description = ToUpperAFT(Left(ObjName, 1)) & RightX(ObjName, 1) & " speed"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                ' Ideal power is ρgQH: 1000 × 9.81 × 0.05 m³/s × 30 m is about 14.7 kW. Dividing
                ' by a 73.7% overall efficiency gives about 20 kW of overall power, the quantity
                ' in this entry.
                Case 7
                    C.OutputCtrlName = "Overall Power"
                    C.SetHeaderText("Overall Power")
                    C.Description = "Overall power, including any motor and VFD power requirements"
                    C.UnitType = UnitTypeEnum.UnitType_Power
                ' BEP is a flow rate, so it uses UnitType_VolumeFlow. Percent of BEP (9) compares
                ' the operating flow with it: 80 m³/h at a BEP of 100 m³/h is 80%.
                Case 8
                    C.OutputCtrlName = "Best Efficiency Point (BEP)"
                    C.SetHeaderText("BEP")
                    C.Description = "Pump best efficiency point"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 9
                    C.OutputCtrlName = "Percent of BEP"
                    C.SetHeaderText("% of BEP")
                    C.Description = "Percent of the best efficiency point"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                ' NPSHA (10) and NPSHR (11) are lengths and hold default ranks 11 and 12. The
                ' absolute margin (28) and the ratio (37) both compare these two values.
                Case 10
                    C.OutputCtrlName = "NPSHA"
                    C.SetHeaderText("NPSHA")
                    C.Description = "Net positive suction head available"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 11
                    C.OutputCtrlName = "NPSHR"
                    C.SetHeaderText("NPSHR")
                    C.Description = "Net positive suction head required"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 12
                    ' The viscosity correction factors CH, CQ and CE are unitless (UnitType -1)
                    ' and are offered only while ComplexityLevel is below 100.
                    C.OutputCtrlName = "CH"
                    C.SetHeaderText("CH")
                    C.Description = "Viscosity correction/pump de-rating factor on head"
                    C.UsesUnits = False
                    C.UnitType = -1
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 13
                    C.OutputCtrlName = "CQ"
                    C.SetHeaderText("CQ")
                    C.Description = "Viscosity correction on flow rate"
                    C.UsesUnits = False
                    C.UnitType = -1
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 14
                    C.OutputCtrlName = "CE"
                    C.SetHeaderText("CE")
                    C.Description = "Viscosity correction/pump de-rating factor on efficiency"
                    C.UsesUnits = False
                    C.UnitType = -1
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' The pump name is entry 15 and rank 1. It is the only pump text entry that stays
                ' sortable; entries 29 to 31 turn sorting off.
                Case 15
                    C.OutputCtrlName = "Junction Name"
                    C.SetHeaderText("Name")
                    C.VRText = ""
                    C.Description = "User assigned name for junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 16
                    ' The power and efficiency breakdown entries (16 to 21) are offered only while
                    ' ComplexityLevel is below 100, while overall power and efficiency (5 and 7)
                    ' stay selectable.
                    C.OutputCtrlName = "Power Ideal"
                    C.SetHeaderText("Ideal Power")
                    C.Description = "Ideal power"
                    C.UnitType = UnitTypeEnum.UnitType_Power
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Shaft power is ideal power over pump efficiency: 14.7 kW at 80% is about 18.4
                ' kW. Motor input (18) then divides by the motor efficiency: 18.4 kW at 95% is
                ' about 19.3 kW.
                Case 17
                    C.OutputCtrlName = "Power Shaft"
                    C.SetHeaderText("Shaft Power")
                    C.Description = "Power delivered to the motor shaft (also referred to as Brake Horsepower)"
                    C.UnitType = UnitTypeEnum.UnitType_Power
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 18
                    C.OutputCtrlName = "Power Motor Input"
                    C.SetHeaderText("Motor Input Power")
                    C.Description = "Electrical power required for the motor"
                    C.UnitType = UnitTypeEnum.UnitType_Power
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 19
                    C.OutputCtrlName = "Efficiency Pump"
                    C.SetHeaderText("Pump Efficiency")
                    C.Description = "The efficiency of the pump only"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 20
                    C.OutputCtrlName = "Efficiency Motor"
                    C.SetHeaderText("Motor Efficiency")
                    C.Description = "The efficiency of the motor only"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 21
                    C.OutputCtrlName = "Efficiency VFD"
                    C.SetHeaderText("VFD Efficiency")
                    C.Description = "The efficiency of the variable frequency drive only"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 22
                    C.OutputCtrlName = "Volumetric Flow Rate Accumulated"
                    C.SetHeaderText("Vol. Flow Acc.")
                    C.Description = "Cumulative volumetric flow rate through pump up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlowAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    ' Same XTS rule as the pipe accumulations; this applies to all pump entries 22
                    ' to 27.
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 23
                    C.OutputCtrlName = "Mass Flow Rate Accumulated"
                    C.SetHeaderText("Mass Flow Acc.")
                    C.Description = "Cumulative mass flow rate through pump up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 24
                    ' Accumulated power uses UnitType_PowerAcc, a total over time: 20 kW held for
                    ' 3600 s amounts to 20 kWh.
                    C.OutputCtrlName = "Overall Power Accumulated"
                    C.SetHeaderText("Overall Power Acc.")
                    C.Description = "Cumulative overall power, including any motor and VFD power requirements, up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_PowerAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 25
                    C.OutputCtrlName = "Power Ideal Accumulated"
                    C.SetHeaderText("Ideal Power Acc.")
                    C.Description = "Cumulative ideal power up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_PowerAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 26
                    C.OutputCtrlName = "Power Shaft Accumulated"
                    C.SetHeaderText("Shaft Power Acc.")
                    C.Description = "Cumulative power delivered to the motor shaft (also referred to as Brake Horsepower) up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_PowerAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 27
                    C.OutputCtrlName = "Power Motor Input Accumulated"
                    C.SetHeaderText("Motor Input Power Acc.")
                    C.Description = "Cumulative electrical power required for the motor up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_PowerAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 28
                    C.OutputCtrlName = "NPSH Margin Absolute"
                    C.SetHeaderText("NPSH Margin")
                    C.Description = "Difference between NPSHA and NPSHR"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 29
                    ' The number of pumps is a text input. Its ComplexityLevel test sits before
                    ' the flag assignments, which has no effect on the result because none of
                    ' those lines touch DisplayStatus.
                    C.OutputCtrlName = "Number of Pumps"
                    C.SetHeaderText("Number of Pumps")
                    C.VRText = ""
                    C.Description = "Number of parallel or series pumps represented by this junction"
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 30
                    ' Impeller information and pump model (31) are both text inputs that are never
                    ' archived. Of the two, only the impeller entry is hidden when ComplexityLevel
                    ' is 100 or more.
                    C.OutputCtrlName = "Impeller Information"
                    C.SetHeaderText("Impeller Info")
                    C.VRText = ""
                    C.Description = "Information on impeller size or ratio"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 31
                    C.OutputCtrlName = "Pump Model"
                    C.SetHeaderText("Model")
                    C.VRText = ""
                    C.Description = "Pump model (e.g. pump curve or fixed flow or fixed head)."
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Energy cost uses UnitType_Cost and takes default rank 13, the last pump default
                ' column.
                Case 36
                    C.OutputCtrlName = "Energy Cost"
                    C.SetHeaderText("Energy Cost")
                    C.Description = "Total energy cost of operation"
                    C.UnitType = UnitTypeEnum.UnitType_Cost
                Case 37
                    C.OutputCtrlName = "NPSH Margin Ratio"
                    C.SetHeaderText("NPSH Margin Ratio")
                    ' A worked example for the ratio: NPSHA 12 with NPSHR 8 gives 1.5, while the
                    ' absolute margin (entry 28) gives 4 in length units.
                    C.Description = "The ratio of NPSHA to NPSHR"
                    C.UsesUnits = False
                    C.UnitType = -1
                ' Suction and discharge pressures 42 to 45 bracket the pump. A stagnation
                ' discharge of 450 kPa less a stagnation suction of 150 kPa gives a 300 kPa rise,
                ' the kind of value shown in entry 3.
                Case 42
                    C.OutputCtrlName = "Pressure Suction Static"
                    C.SetHeaderText("P Static Suction")
                    C.Description = "Pump suction (inlet) static pressure"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                Case 43
                    C.OutputCtrlName = "Pressure Discharge Static"
                    C.SetHeaderText("P Static Disc.")
                    C.Description = "Pump discharge (outlet) static pressure"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                Case 44
                    C.OutputCtrlName = "Pressure Suction Stagnation"
                    C.SetHeaderText("P Stag. Suction")
                    C.Description = "Pump suction (inlet) stagnation pressure"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                Case 45
                    C.OutputCtrlName = "Pressure Discharge Stagnation"
                    C.SetHeaderText("P Stag. Disc.")
                    C.Description = "Pump discharge (outlet) stagnation pressure"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                ' Entry 46 only hides itself and keeps the loop defaults. Unlike a placeholder, it
                ' stays a sortable numeric entry with UsesUnits True.
                Case 46
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever

            End Select

            ' English snapshot for pump entries; it must follow the Select.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next

        'Set Default App Stat Outputs
        PumpSumOutputParams(15).AppDefault = 1
        ' Pump default columns after Name (15) at rank 1: flows, pressure and head rise,
        ' efficiency, speed, power, BEP and % of BEP, NPSHA/NPSHR, then energy cost (36) at rank
        ' 13.
        PumpSumOutputParams(1).AppDefault = 2
        PumpSumOutputParams(2).AppDefault = 3
        PumpSumOutputParams(3).AppDefault = 4
        PumpSumOutputParams(4).AppDefault = 5
        PumpSumOutputParams(5).AppDefault = 6
        PumpSumOutputParams(6).AppDefault = 7
        PumpSumOutputParams(7).AppDefault = 8
        PumpSumOutputParams(8).AppDefault = 9
        PumpSumOutputParams(9).AppDefault = 10
        PumpSumOutputParams(10).AppDefault = 11
        PumpSumOutputParams(11).AppDefault = 12
        PumpSumOutputParams(36).AppDefault = 13

        'VALVE SUM
        ReDim ValveSumOutputParams(24)
        ' The bound must match ReDim ValveSumOutputParams(24). Entries 18 to 22 and 24 have no
        ' Case and become placeholders.
        For I = 1 To 24
            ValveSumOutputParams(I) = New COutputParam
            C = ValveSumOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectValveSum
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            ' Same defaults as the pump summary: UsesUnits True and VRText empty, with unitless
            ' entries switching UsesUnits off themselves.
            C.UsesUnits = True
            C.VRText = ""
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways

            Select Case I
                ' Valve type is a text-only column. Unlike the pipe text entries it leaves
                ' InputType False, and it holds default rank 2.
                Case 1
                    C.OutputCtrlName = "Valve Type"
                    C.SetHeaderText("Valve Type")
                    C.Description = "Type of valve"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' Valve flows, stagnation loss, head loss and inlet static pressure (2 to 6) take
                ' default ranks 3 to 7 in number order.
                Case 2
                    C.OutputCtrlName = "Volumetric Flow Rate"
                    C.SetHeaderText("Vol. Flow")
                    C.Description = "Volumetric flow rate through valve"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 3
                    C.OutputCtrlName = "Mass Flow Rate"
                    C.SetHeaderText("Mass Flow")
                    C.Description = "Mass flow rate through valve"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                Case 4
                    C.OutputCtrlName = "Pressure Drop Stagnation"
                    C.SetHeaderText("dP Stag.")
                    C.Description = "Stagnation pressure drop across valve due to friction"
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                Case 5
                    C.OutputCtrlName = "Head Loss"
                    C.SetHeaderText("dH")
                    C.Description = "Head loss across valve due to friction"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 6
                    C.OutputCtrlName = "Pressure Inlet Static"
                    C.SetHeaderText("P Static In")
                    C.Description = "Valve inlet static pressure"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                ' Outlet static pressure uses number 17 and Kv uses 23, next to their related
                ' entries in the listing but not in sequence. The IDs, not the order in this
                ' Select, decide the position.
                Case 17
                    C.OutputCtrlName = "Pressure Outlet Static"
                    C.SetHeaderText("P Static Out")
                    C.Description = "Valve outlet static pressure"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                ' Cv and Kv (23) express the same flow capacity on two unit bases; Kv is about
                ' 0.865 × Cv, so a Cv of 100 corresponds to a Kv near 86.5. Both are stored as
                ' unitless with UnitType -1.
                Case 7
                    C.OutputCtrlName = "Cv"
                    C.SetHeaderText("Cv")
                    C.Description = "Valve Cv"
                    C.UsesUnits = False
                    C.UnitType = -1
                Case 23
                    C.OutputCtrlName = "Kv"
                    C.SetHeaderText("Kv")
                    C.Description = "Valve Kv"
                    C.UsesUnits = False
                    C.UnitType = -1
                ' K uses the same upstream-area basis as the junction K (entry 38). With 2000 Pa
                ' of dynamic pressure upstream, K = 3 corresponds to a 6000 Pa loss.
                Case 8
                    C.OutputCtrlName = "K"
                    C.SetHeaderText("K")
                    C.Description = "Valve K factor referenced to upstream pipe area. Area is that after reductions due to scaling or internal insulation are applied."
                    C.UsesUnits = False
                    C.UnitType = -1
                ' Open percentage uses UnitType_Percent, and flow area (10) uses UnitType_Area.
                ' Both descriptions limit these entries to valves and control valves and derive
                ' them from the operating Cv.
                Case 9
                    C.OutputCtrlName = "Open Percentage"
                    C.SetHeaderText("Open Percentage")
                    C.Description = "For Valves and Control Valves only. The percentage the valve is open based on the operating CV and the data entered."
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                Case 10
                    C.OutputCtrlName = "Flow Area"
                    C.SetHeaderText("Flow Area")
                    C.Description = "For Valves and Control Valves only. The flow area based on the operating CV and the data entered."
                    C.UnitType = UnitTypeEnum.UnitType_Area
                Case 11
                    C.OutputCtrlName = "Valve State"
                    C.SetHeaderText("Valve State")
                    C.Description = "Open/Closed/Failed state of the valve"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.TextOnlyOutput = True
                    ' The valve state is text-only, never archived and not sortable, like the
                    ' valve type (1).
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 12
                    ' The valve name is number 12 but rank 1, so the default layout does not
                    ' follow the ID order.
                    C.OutputCtrlName = "Junction Name"
                    C.SetHeaderText("Name")
                    C.VRText = ""
                    C.Description = "User assigned name for junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                ' The orifice equivalents assume Cd = 0.6, as their descriptions state. Area and
                ' diameter are linked by A = πD²/4, so 0.00785 m² matches a 0.1 m diameter.
                Case 13
                    C.OutputCtrlName = "Equivalent Orifice Area"
                    C.SetHeaderText("Eq. Orifice Area")
                    C.Description = "Equivalent area for sharp-edged orifice with Cd = 0.6"
                    C.UnitType = UnitTypeEnum.UnitType_Area
                Case 14
                    C.OutputCtrlName = "Equivalent Orifice Diameter"
                    C.SetHeaderText("Eq. Orifice Diameter")
                    C.Description = "Equivalent diameter for sharp-edged orifice with Cd = 0.6"
                    C.UnitType = UnitTypeEnum.UnitType_Diameter
                Case 15
                    C.OutputCtrlName = "Volumetric Flow Rate Accumulated"
                    C.SetHeaderText("Vol. Flow Acc.")
                    C.Description = "Cumulative volumetric flow rate through valve up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlowAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    ' Same XTS rule as the other accumulations.
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 16
                    C.OutputCtrlName = "Mass Flow Rate Accumulated"
                    C.SetHeaderText("Mass Flow Acc.")
                    C.Description = "Cumulative mass flow rate through valve up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever

            End Select

            ' English snapshot for valve entries; it must follow the Select.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next


        'Set Default App Stat Outputs
        ValveSumOutputParams(12).AppDefault = 1
        ' Valve default columns after Name (12) at rank 1: type, flows, stagnation drop, head loss
        ' and inlet pressure.
        ValveSumOutputParams(1).AppDefault = 2
        ValveSumOutputParams(2).AppDefault = 3
        ValveSumOutputParams(3).AppDefault = 4
        ValveSumOutputParams(4).AppDefault = 5
        ValveSumOutputParams(5).AppDefault = 6
        ValveSumOutputParams(6).AppDefault = 7
        If ParameterData.UnitSystem = ValveSumOutputParams(7).AppDefault = 8 Then
        Else
            ValveSumOutputParams(7).AppDefault = 8
        End If
        ' K and state take ranks 9 and 10, after Cv at rank 8.
        ValveSumOutputParams(8).AppDefault = 9
        ValveSumOutputParams(11).AppDefault = 10

        'HEAT EXCHANGER SUM
        ReDim HexSumOutputParams(22)
        ' The bound must match ReDim HexSumOutputParams(22).
        For I = 1 To 22
            ' The heat exchanger loop uses the summary defaults of UsesUnits True and an empty
            ' VRText, and index 0 is left Nothing.
            HexSumOutputParams(I) = New COutputParam
            C = HexSumOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectHexSum
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            C.UsesUnits = True
            C.VRText = ""
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways

            Select Case I
                ' Heat exchanger flows and losses 1 to 4 mirror valve entries 2 to 5 in text and
                ' unit type, under their own IDs.
                Case 1
                    C.OutputCtrlName = "Volumetric Flow Rate"
                    C.SetHeaderText("Vol. Flow")
                    C.Description = "Volumetric flow rate through heat exchanger"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 2
                    C.OutputCtrlName = "Mass Flow Rate"
                    C.SetHeaderText("Mass Flow")
                    C.Description = "Mass flow rate through heat exchanger"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                Case 3
                    C.OutputCtrlName = "Pressure Drop Stagnation"
                    C.SetHeaderText("dP Stag.")
                    C.Description = "Stagnation pressure drop across heat exchanger due to friction"
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                Case 4
                    C.OutputCtrlName = "Head Loss"
                    C.SetHeaderText("dH")
                    C.Description = "Head loss across heat exchanger due to friction"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 5
                    ' Entries 5, 6, 10, 14 and 15 only change visibility, so they keep the loop
                    ' defaults and no labels of their own.
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 14
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 6
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 7
                    ' The heat rate is hidden and archived at archivelevelHeatTransfer. Its
                    ' accumulated form (13) is hidden too but never archived.
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Heat Rate"
                    C.SetHeaderText("Heat Rate In")
                    C.Description = "Heat rate into heat exchanger"
                    C.UnitType = UnitTypeEnum.UnitType_HeatRate
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                Case 8
                    ' The name is number 8 and rank 1, and it stays sortable like the other name
                    ' entries.
                    C.OutputCtrlName = "Junction Name"
                    C.SetHeaderText("Name")
                    C.VRText = ""
                    C.Description = "User assigned name for junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 12
                    ' Accumulated mass flow is the only heat exchanger entry whose visibility
                    ' follows XTSEnabled.
                    C.OutputCtrlName = "Mass Flow Rate Accumulated"
                    C.SetHeaderText("Mass Flow Acc.")
                    C.Description = "Cumulative mass flow rate through heat exchanger up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 13
                    C.OutputCtrlName = "Heat Rate In Accumulated"
                    C.SetHeaderText("Heat Rate Acc.")
                    C.Description = "Cumulative heat rate into heat exchanger up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_PowerAcc
                    ' Accumulated heat is hidden unconditionally and never archived, unlike the
                    ' XTS-gated mass accumulation (12).
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 15
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 10
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 16
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    ' The thermal link names the other junction as text. It is hidden from its
                    ' first line, so the ComplexityLevel test at the end of the case has no
                    ' further effect.
                    C.OutputCtrlName = "Thermal Link Junction"
                    C.SetHeaderText("Thermal Link")
                    C.Description = "Heat exchanger junction to which this heat exchanger is thermally linked"
                    C.InputType = True
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 17
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    ' Worked example of a log mean difference: end differences of 20 and 10 give
                    ' (20 - 10) / ln(20 / 10), about 14.4.
                    C.OutputCtrlName = "Log Mean Temperature Difference"
                    C.SetHeaderText("LMTD")
                    C.Description = "Log Mean Temperature Difference between two sides of heat exchanger"
                    C.UnitType = UnitTypeEnum.UnitType_Temperature
                    C.ArchiveTransient = archivelevelEnum.archivelevelHeatTransfer
                    ' This check changes nothing when the entry is already hidden by the first
                    ' line of the case.
                    If ComplexityLevel >= 100 Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 18
                    ' The heat exchanger type sets its hidden status last, after the flags. The
                    ' order makes no difference here because no later line in the case changes
                    ' DisplayStatus.
                    C.OutputCtrlName = "Type of Heat Exchanger"
                    C.SetHeaderText("Type")
                    C.VRText = ""
                    C.Description = "Type of heat exchanger thermal model"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
            End Select

            ' English snapshot for heat exchanger entries; it must follow the Select.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next


        'Set Default App Stat Outputs
        HexSumOutputParams(8).AppDefault = 1
        ' Heat exchanger default columns, with Name (8) at rank 1 above; ranks 2 to 11 follow in
        ' the order listed.
        HexSumOutputParams(1).AppDefault = 2
        HexSumOutputParams(2).AppDefault = 3
        HexSumOutputParams(3).AppDefault = 4
        HexSumOutputParams(4).AppDefault = 5
        HexSumOutputParams(5).AppDefault = 6
        HexSumOutputParams(7).AppDefault = 7
        HexSumOutputParams(14).AppDefault = 8
        HexSumOutputParams(6).AppDefault = 9
        HexSumOutputParams(15).AppDefault = 10
        HexSumOutputParams(10).AppDefault = 11

        'TANK SUM
        ReDim TankSumOutputParams(14)
        ' The bound must match ReDim TankSumOutputParams(14). Numbers without a Case, such as 6 to
        ' 9, 11, 13 and 14, become placeholders.
        For I = 1 To 14
            ' The reservoir loop is sized to 14, and index 0 stays Nothing.
            TankSumOutputParams(I) = New COutputParam
            C = TankSumOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectTanksum
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            C.UsesUnits = True
            C.VRText = ""
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways

            Select Case I
                ' Entry 1 is the name, with rank 1, in the same form as the other summary name
                ' entries.
                Case 1
                    C.OutputCtrlName = "Junction Name"
                    C.SetHeaderText("Name")
                    C.VRText = ""
                    C.Description = "User assigned name for junction"
                    C.UsesUnits = False
                    C.UnitType = UnitTypeEnum.UnitTypeNone
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 2
                    C.OutputCtrlName = "Reservoir Type"
                    C.SetHeaderText("Type")
                    C.VRText = ""
                    C.Description = "Type of the reservoir"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = True
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                    ' The reservoir type is sortable text, unlike most text-only entries, but it
                    ' is hidden.
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 3
                    ' Liquid height is measured from the reservoir bottom, while surface elevation
                    ' (4) is an elevation. A bottom at 10 m with 3 m of liquid gives a surface at
                    ' 13 m.
                    C.OutputCtrlName = "Liquid Height"
                    C.SetHeaderText("Liq. Height")
                    C.Description = "Height of the liquid from the bottom in the reservoir"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 4
                    C.OutputCtrlName = "Liquid Surface Elevation"
                    C.SetHeaderText("Liq. Elevation")
                    C.Description = "Surface elevation of the liquid in the reservoir"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 5
                    ' Surface pressure uses UnitType_Pressure, like the pipe point pressures.
                    C.OutputCtrlName = "Surface Pressure"
                    C.SetHeaderText("Surface Pressure")
                    C.Description = "Surface pressure above the liquid in the reservoir"
                    C.UnitType = UnitTypeEnum.UnitType_Pressure
                Case 10
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 12
                    C.OutputCtrlName = "Mass Flow Rate Accumulated"
                    C.SetHeaderText("Mass Flow Acc.")
                    C.Description = "Cumulative mass flow rate into reservoir up to current time"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
            End Select

            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next


        'Set Default App Stat Outputs
        TankSumOutputParams(1).AppDefault = 1
        ' Reservoir default columns in the order listed, starting with Name at rank 1.
        TankSumOutputParams(2).AppDefault = 2
        TankSumOutputParams(3).AppDefault = 3
        TankSumOutputParams(4).AppDefault = 4
        TankSumOutputParams(5).AppDefault = 5
        TankSumOutputParams(7).AppDefault = 6
        TankSumOutputParams(8).AppDefault = 7
        TankSumOutputParams(9).AppDefault = 8
        TankSumOutputParams(10).AppDefault = 9

        'PSIM COST REPORT
        ReDim CostReportOutputParams(23)
        ' The bound must match ReDim CostReportOutputParams(23).
        For I = 1 To 23
            ' The cost loop fills 23 entries. Numbers without a Case, 3 to 9, 18 and 19, become
            ' placeholders in OPNoChartSupport.
            CostReportOutputParams(I) = New COutputParam
            C = CostReportOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectCostsum
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            ' Cost columns start unsortable, and this loop does not assign ArchiveTransient.
            C.CanBeSorted = False
            C.InputType = False
            C.TextOnlyOutput = False
            C.UsesUnits = True
            C.VRText = ""

            Select Case I

                'Group not set
                Case 1
                    ' Cost entries carry an OPGroupEnum group: OPNotset for the identity columns,
                    ' OPCosts for amounts, and OPNoChartSupport for placeholders.
                    C.OutputGroup = OPGroupEnum.OPNotset
                    ' Object type and name are texts with UnitType -1 in OPNotset, and like every
                    ' cost entry they stay unsortable.
                    C.OutputCtrlName = "Object Type"
                    C.SetHeaderText("Type")
                    C.Description = "Type of object (e.g. Pipe, Valve, Pump, etc.)"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    ' Here the default-column rank is set inside the case instead of after the
                    ' loop; the loop's reset to 0 happens before the Select, so it does not undo
                    ' it.
                    C.AppDefault = 1
                Case 2
                    C.OutputGroup = OPGroupEnum.OPNotset
                    C.OutputCtrlName = "Object Name"
                    C.SetHeaderText("Name")
                    C.Description = "Name of the object"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.TextOnlyOutput = True
                    C.AppDefault = 2

                Case 10
                    ' Entries 10 to 14, 16 and 20 to 23 only change visibility and keep the loop
                    ' defaults.
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 11
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 12
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 13
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 14
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' Operation costs (15) and total cost (17) use UnitType_Cost in the OPCosts group.
                ' They hold ranks 7 and 9, and sorting stays off from the loop default.
                Case 15
                    C.OutputGroup = OPGroupEnum.OPCosts
                    C.OutputCtrlName = "Operation Costs"
                    C.SetHeaderText("Operation")
                    C.Description = "Cost defined as operation"
                    C.UnitType = UnitTypeEnum.UnitType_Cost
                    ' Ranks used in this catalogue are 1, 2, 7 and 9.
                    C.AppDefault = 7
                Case 16
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                ' For example, if operation costs of 500 are the only cost column shown, the total
                ' reads 500; showing another cost column worth 200 raises it to 700.
                Case 17
                    C.OutputGroup = OPGroupEnum.OPCosts
                    C.OutputCtrlName = "Total Cost for Object"
                    C.SetHeaderText("Total Cost")
                    ' The total covers only the costs shown for the object, as its description
                    ' says.
                    C.Description = "Total DISPLAYED costs for the object"
                    C.UnitType = UnitTypeEnum.UnitType_Cost
                    C.AppDefault = 9

                Case 20
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 21
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 22
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                Case 23
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden


                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    ' Cost placeholders also take the OPNoChartSupport group, which other
                    ' catalogues do not assign.
                    C.OutputGroup = OPGroupEnum.OPNoChartSupport
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
            End Select

            ' English snapshot for cost entries; it must follow the Select.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next

        'SLURRY CALCULATIONS

        ReDim SlurryOutputParams(52)
        ' The bound must match ReDim SlurryOutputParams(52). Entries 21 and 50 to 52 have no Case
        ' and become placeholders.
        For I = 1 To 52
            ' The slurry loop fills 52 entries with the summary defaults, and index 0 stays
            ' Nothing.
            SlurryOutputParams(I) = New COutputParam
            C = SlurryOutputParams(I)
            C.ID = I
            C.ObjType = ObjectEnum.objectSlurry
            C.DisplayStatus = DisplayStatusEnum.userSelectable
            C.AppDefault = 0

            C.CanBeSorted = True
            C.InputType = False
            C.TextOnlyOutput = False
            ' Same defaults as the summary catalogues: UsesUnits True and VRText empty.
            C.UsesUnits = True
            C.VRText = ""
            C.ArchiveTransient = archivelevelEnum.archivelevelAlways

            Select Case I
                ' Slurry ranks set inside the cases run from 1 to 12 with no gap: name 1, Im 2, Jm
                ' 3, velocity 4, Vsm 5, Vm/Vsm 6, slurry head loss 7, pressure drop 8, mass flow
                ' 9, slurry volume flow 10, relative excess gradient 11 and volumetric
                ' concentration 12.
                Case 1
                    C.OutputCtrlName = "Pipe Name"
                    C.SetHeaderText("Name")
                    C.Description = "User assigned name for pipe"
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.InputType = True
                    C.TextOnlyOutput = True
                    ' Slurry default ranks are assigned inside the cases, as in the cost report.
                    C.AppDefault = 1
                    C.ArchiveTransient = archivelevelEnum.archivelevelNever
                Case 2
                    C.OutputCtrlName = "Concentration Volumetric"
                    C.SetHeaderText("Cv")
                    C.Description = "Volumetric concentration of slurry in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                    C.AppDefault = 12
                ' Mass concentration follows from volumetric concentration and the densities.
                ' Solids at 20% by volume and 2650 kg/m³ in a fluid at 1000 kg/m³ give a mixture
                ' of 1330 kg/m³ and a mass share of 0.2 × 2650 / 1330, about 39.8%.
                Case 3
                    C.OutputCtrlName = "Concentration Mass"
                    C.SetHeaderText("Cm")
                    C.Description = "Mass concentration of slurry in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Percent
                Case 4
                    ' Slurry density mixes the solid (5) and clear fluid (6) densities by volume
                    ' fraction: 1000 + 0.2 × (2650 − 1000) = 1330 kg/m³.
                    C.OutputCtrlName = "Density Slurry"
                    C.SetHeaderText("Density Slurry")
                    C.Description = "Density of slurry mixture in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Density
                Case 5
                    C.OutputCtrlName = "Density Solid"
                    C.SetHeaderText("Density Solid")
                    C.Description = "Density of solids in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Density
                Case 6
                    C.OutputCtrlName = "Density Clear Fluid"
                    C.SetHeaderText("Density Fluid")
                    C.Description = "Density of clear fluid in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Density
                Case 7
                    C.OutputCtrlName = "Iw"
                    C.SetHeaderText("Iw")
                    ' Iw is the clear-water gradient. Im (8) and Jm (9) add the slurry effect, on
                    ' a water basis and a mixture-density basis.
                    C.Description = "Head loss of clear water only per length of pipe - does not include the added head gradient due to slurry"
                    C.UnitType = UnitTypeEnum.UnitType_LossGradient
                Case 8
                    C.OutputCtrlName = "Im"
                    C.SetHeaderText("Im")
                    C.Description = "Head loss of slurry mixture per length of pipe. Based on clear water. This includes frictional losses only"
                    C.UnitType = UnitTypeEnum.UnitType_LossGradient
                    C.AppDefault = 2
                Case 9
                    C.OutputCtrlName = "Jm"
                    C.SetHeaderText("Jm")
                    C.Description = "Head loss of slurry mixture per length of pipe. Based on slurry mixture density. This includes frictional losses only"
                    C.UnitType = UnitTypeEnum.UnitType_LossGradient
                    C.AppDefault = 3
                ' Slurry viscosity is an effective value for the mixture, and the slurry Reynolds
                ' number in entry 32 is based on it, as that entry's description says.
                Case 10
                    C.OutputCtrlName = "Viscosity Slurry"
                    C.SetHeaderText("Viscosity Slurry")
                    C.Description = "Effective viscosity of slurry mixture in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Viscosity
                Case 11
                    C.OutputCtrlName = "Viscosity Clear Fluid"
                    C.SetHeaderText("Viscosity Fluid")
                    C.Description = "Viscosity of clear fluid in the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Viscosity
                ' V50, terminal velocity and both settling velocities are UnitType_Velocity, so
                ' they convert together with the mean velocity in entry 23.
                Case 12
                    C.OutputCtrlName = "V50"
                    C.SetHeaderText("V50")
                    C.Description = "Value of mean velocity at which 50% of solids are suspended by fluid"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                Case 13
                    C.OutputCtrlName = "Terminal Velocity"
                    C.SetHeaderText("Vt")
                    C.Description = "Terminal velocity of the solids (Vt)"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                Case 14
                    C.OutputCtrlName = "Velocity Settling Maximum (Vsm)"
                    C.SetHeaderText("Settling Velocity Maximum")
                    C.Description = "Settling or deposition velocity (Vsm), the maximum of Vs"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                    C.AppDefault = 5
                Case 15
                    C.OutputCtrlName = "M"
                    C.SetHeaderText("M")
                    ' The coefficient relates the relative excess gradient shown in entry 36 to
                    ' the mean velocity and V50 (12).
                    C.Description = "Coefficient relating relative excess pressure gradient (im-if)/(Sm-Sf) to mean velocity and V50"
                    C.UsesUnits = False
                ' d50 and d85 use UnitType_Diameter like the pipe diameter (18), so particle sizes
                ' and pipe size share one diameter unit.
                Case 16
                    C.OutputCtrlName = "d50"
                    C.SetHeaderText("d50")
                    C.Description = "Mass-median particle diameter"
                    C.UnitType = UnitTypeEnum.UnitType_Diameter
                Case 17
                    C.OutputCtrlName = "d85"
                    C.SetHeaderText("d85")
                    C.Description = "Diameter for which 85% (by mass) of the particles are finer"
                    C.UnitType = UnitTypeEnum.UnitType_Diameter
                Case 18
                    C.OutputCtrlName = "Pipe Diameter"
                    C.SetHeaderText("Pipe Diameter")
                    C.Description = "Inside diameter of the pipe"
                    C.UnitType = UnitTypeEnum.UnitType_Diameter
                Case 19
                    C.OutputCtrlName = "Head Loss - Clear Fluid"
                    C.SetHeaderText("dH Fluid")
                    ' Worked example of the stated product: Im = 0.05 over 200 m of pipe gives a
                    ' head loss of 10 in length units.
                    C.Description = "Total head loss based on clear fluid density (Im * Length)"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                Case 20
                    C.OutputCtrlName = "Head Loss - Slurry"
                    C.SetHeaderText("dH Slurry")
                    ' Worked example: Jm = 0.04 over 200 m gives 8. The mixture-density basis is
                    ' why it differs from entry 19.
                    C.Description = "Total head loss based on slurry mixture density (Jm * Length)"
                    C.UnitType = UnitTypeEnum.UnitType_Length
                    C.AppDefault = 7
                Case 22
                    C.OutputCtrlName = "Pressure Drop Total"
                    C.SetHeaderText("dP")
                    C.Description = "Total pressure loss based on slurry mixture density"
                    C.UnitType = UnitTypeEnum.UnitType_PressureLoss
                    C.AppDefault = 8
                Case 23
                    C.OutputCtrlName = "Velocity"
                    C.SetHeaderText("Velocity")
                    C.Description = "Mean velocity of slurry based on entire pipe diameter"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                    C.AppDefault = 4
                ' Slurry mass flow splits into solids (25) and liquid (26). At 0.1 m³/s and 1330
                ' kg/m³ the total is 133 kg/s, of which 0.02 × 2650 = 53 kg/s is solids and 80
                ' kg/s is liquid.
                Case 24
                    C.OutputCtrlName = "Mass Flow Rate"
                    C.SetHeaderText("Mass Flow Rate")
                    C.Description = "Mass Flow Rate"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                    C.AppDefault = 9
                Case 25
                    C.OutputCtrlName = "Mass Flow Rate Solids"
                    C.SetHeaderText("Mass Flow Solids")
                    C.Description = "Mass flow rate of solids in slurry"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                Case 26
                    C.OutputCtrlName = "Mass Flow Rate Liquid"
                    C.SetHeaderText("Mass Flow Liquid")
                    C.Description = "Mass flow rate of liquid in slurry"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                ' Slurry volume flow is solids plus liquid: 0.02 + 0.08 = 0.1 m³/s, which is a 20%
                ' volumetric concentration.
                Case 27
                    C.OutputCtrlName = "Volumetric Flow Rate Slurry"
                    C.SetHeaderText("Vol Flow Slurry")
                    C.Description = "Volumetric flow rate of slurry mixture"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                    C.AppDefault = 10
                Case 28
                    C.OutputCtrlName = "Volumetric Flow Rate Solids"
                    C.SetHeaderText("Vol Flow Solids")
                    C.Description = "Volumetric flow rate of solids in slurry"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 29
                    C.OutputCtrlName = "Volumetric Flow Rate Liquid"
                    C.SetHeaderText("Vol Flow Liquid")
                    C.Description = "Volumetric flow rate of liquid in slurry"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                ' Chw, Re, M, the friction factors, the ratios 36 to 38 and entry 49 turn
                ' UsesUnits off but assign no UnitType in their cases.
                Case 30
                    C.OutputCtrlName = "Chw"
                    C.SetHeaderText("Chw")
                    C.Description = "Effective Hazen Williams factor"
                    C.UsesUnits = False
                ' Pipe angle uses UnitType_Angle and is taken in the positive flow direction,
                ' according to its description.
                Case 31
                    C.OutputCtrlName = "Pipe Angle"
                    C.SetHeaderText("Pipe Angle")
                    C.Description = "Angle of the pipe in the positive flow direction"
                    C.UnitType = UnitTypeEnum.UnitType_Angle
                Case 32
                    C.OutputCtrlName = "Reynolds Number"
                    C.SetHeaderText("Re")
                    C.Description = "Reynolds number of slurry based on effective slurry viscosity"
                    C.UsesUnits = False
                ' Delivered solids is a cumulative mass in UnitType_MassFlowAcc: 53 kg/s of solids
                ' over 60 s delivers 3180 kg.
                Case 33
                    C.OutputCtrlName = "Delivered Solids"
                    C.SetHeaderText("Delivered Solids")
                    C.Description = "Delivered Solids"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlowAcc
                    ' Same XTS rule as the other accumulations: hidden without XTS, archived at
                    ' archivelevelXTS either way.
                    If Not XTSEnabled Then C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.ArchiveTransient = archivelevelEnum.archivelevelXTS
                Case 34
                    ' The slurry and clear-fluid friction factors (34 and 35) are dimensionless
                    ' and stay sortable from the loop default.
                    C.OutputCtrlName = "Friction Factor Slurry"
                    C.SetHeaderText("Friction Factor Slurry")
                    C.Description = "Effective friction factor of slurry"
                    C.UsesUnits = False
                Case 35
                    C.OutputCtrlName = "Friction Factor Clear Fluid"
                    C.SetHeaderText("Friction Factor Fluid")
                    C.Description = "Effective friction factor of fluid part of slurry"
                    C.UsesUnits = False
                Case 36
                    C.OutputCtrlName = "Im - Iw / Sm - Sw"
                    ' Worked example: Im = 0.06, Iw = 0.04, Sm = 1.3 and Sw = 1.0 give 0.02 / 0.3,
                    ' about 0.067.
                    C.SetHeaderText("(Im - Iw) / (Sm - Sw)")
                    C.Description = "Relative excess pressure gradient"
                    C.UsesUnits = False
                    C.AppDefault = 11
                Case 37
                    ' Im − Iw is the numerator of entry 36: with Im = 0.06 and Iw = 0.04 it is
                    ' 0.02.
                    C.OutputCtrlName = "Im - Iw"
                    C.SetHeaderText("Im - Iw")
                    C.Description = "Solids effect pressure gradient"
                    C.UsesUnits = False
                Case 38
                    ' Worked example: a mean velocity of 3 m/s with Vsm = 2.5 m/s gives 1.2.
                    ' Values below 1 mean the flow is under the maximum settling velocity.
                    C.OutputCtrlName = "Velocity Ratio (Vm/Vsm)"
                    C.SetHeaderText("Vm/Vsm")
                    C.Description = "Ratio of mean velocity to maximum settling velocity"
                    C.UsesUnits = False
                    C.AppDefault = 6
                ' SEC has its own unit type, UnitType_SpecificEnergyConsumption, and it is the
                ' only slurry entry that uses it.
                Case 39
                    C.OutputCtrlName = "Specific Energy Consumption (SEC)"
                    C.SetHeaderText("SEC")
                    C.Description = "Specific Energy Consumption required by a pump"
                    C.UnitType = UnitTypeEnum.UnitType_SpecificEnergyConsumption
                Case 40
                    C.OutputCtrlName = "Velocity at Minimum Im"
                    C.SetHeaderText("V at Min Im")
                    ' Entries 40 to 43 describe the minimum-Im point for horizontal orientation,
                    ' and 44 to 47 the point where Jm equals If.
                    C.Description = "Mean velocity of slurry based on entire pipe diameter at minimum Im and horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                Case 41
                    ' Im Minimum is the lowest point of the Im curve for horizontal flow. Entries
                    ' 40, 42 and 43 give the velocity, volume flow and mass flow at that same
                    ' point.
                    C.OutputCtrlName = "Im Minimum"
                    C.SetHeaderText("Im Min")
                    C.Description = "Minimum value of head loss of slurry mixture per length of pipe. Based on clear water for horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_LossGradient
                Case 42
                    C.OutputCtrlName = "Volumetric Flow at Minimum Im"
                    C.SetHeaderText("Vol Flow at Min Im")
                    C.Description = "Volumetric flow rate of slurry at minimum Im and horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 43
                    C.OutputCtrlName = "Mass Flow at Minimum Im"
                    C.SetHeaderText("Mass Flow at Min Im")
                    C.Description = "Mass flow rate of slurry at minimum Im and horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                Case 44
                    ' Entries 44 to 47 describe the standard point where Jm equals If, for
                    ' horizontal orientation, giving its velocity, gradient, volume flow and mass
                    ' flow.
                    C.OutputCtrlName = "Velocity Standard (at Jm equals If)"
                    C.SetHeaderText("V Standard")
                    C.Description = "Mean velocity of slurry based on entire pipe diameter when Jm = If with horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                Case 45
                    C.OutputCtrlName = "Jm Standard (at Jm equals If)"
                    C.SetHeaderText("Jm Standard")
                    C.Description = "Value of head loss of slurry mixture per length of pipe which equals If with horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_LossGradient
                Case 46
                    C.OutputCtrlName = "Volumetric Flow Standard (at Jm equals If)"
                    C.SetHeaderText("Vol Flow Standard")
                    C.Description = "Volumetric flow rate of slurry when Jm = If with horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_VolumeFlow
                Case 47
                    C.OutputCtrlName = "Mass Flow Standard (at Jm equals If)"
                    C.SetHeaderText("Mass Flow Standard")
                    C.Description = "Mass flow rate of slurry when Jm = If with horizontal orientation"
                    C.UnitType = UnitTypeEnum.UnitType_MassFlow
                Case 48
                    ' Vs (48) is the settling velocity and Vsm (14) its maximum. Entry 49 divides
                    ' the mean velocity by Vs, where entry 38 divides it by Vsm.
                    C.OutputCtrlName = "Velocity Settling (Vs)"
                    C.SetHeaderText("Settling Velocity")
                    C.Description = "Settling or deposition velocity (Vs)"
                    C.UnitType = UnitTypeEnum.UnitType_Velocity
                Case 49
                    C.OutputCtrlName = "Velocity Ratio (Vm/Vs)"
                    C.SetHeaderText("Vm/Vs")
                    ' Same ratio as entry 38, but against Vs (48) instead of the maximum Vsm (14).
                    C.Description = "Ratio of mean velocity to settling velocity (Vs)"
                    C.UsesUnits = False
                ' The slurry placeholders (21 and 50 to 52) set no archive level, so they keep
                ' archivelevelAlways from the loop default. The pipe, junction, pump, valve, heat
                ' exchanger and reservoir placeholders are set to archivelevelNever instead.
                Case Else
                    C.DisplayStatus = DisplayStatusEnum.alwaysHidden
                    C.OutputCtrlName = "Undefined"
                    Desc = "Undefined"
                    C.SetHeaderText(Desc)
                    C.VRText = "Undefined="
                    C.UsesUnits = False
                    C.UnitType = -1
                    C.CanBeSorted = False
                    C.InputType = True
                    C.TextOnlyOutput = True
            End Select

            ' English snapshot for slurry entries; it must follow the Select.
            C.OutputCtrlNameENGLISH = C.OutputCtrlName
            C.HeaderTextENGLISH = C.HeaderNoUnits
            C.VRTextENGLISH = C.VRText
            C.DescriptionTextENGLISH = C.Description
            C = Nothing

        Next


#End Region 'Set Output Params

        ' Runs once, after every catalogue is built, so a single language pass covers all of them.
        ' With no language object the English text assigned above is left as the display text.
        If LanguageObj IsNot Nothing Then LanguageObj.UpdateLanguage(True)

    End Sub
#End Region

End Module
