' Builds the read-only property summary for a pump junction by appending rows to the given grid,
' one per setting, under section headers for pump model, variable speed, thermal, slurry
' de-rating, transient and optional data. Each row goes through AddGEGridRow with a label, display
' text and a numeric code, and each section through AddGEGridSection, so rows appear in the order
' the calls run. Values come from this pump's own fields, while elevation units, the special
' condition and the shared junction rows come from the Parent object. The thermal, slurry and
' transient sections appear only when their global switches are on.
Option Compare Text

Partial Friend Class CJctPump

    Public Function FillJctTypeGrid(ByRef GEGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Parent As CJctCommon) As Boolean

        ' In EXE mode a runtime error skips to the next statement instead of aborting, so a bad
        ' value loses at most its own row and the rest of the grid is still built.
        If EXE_Mode Then
            On Error Resume Next
        End If

        Dim ControlValueStr As String
        Dim Success, Result As Boolean
        ' Placeholder text shown whenever a value's units are empty or a value is unset, so the
        ' row still appears instead of being dropped.
        Dim NoData As String = "Unspecified"

        'Fill in the NPSH Reference Elevation field.
        If UnitsExist(Parent.ElevationUnits) And Parent.SecondElevationUsed Then
            ' Shown only when elevation units exist and the junction uses a second elevation; the
            ' value is paired with the parent's elevation units, not with units stored on the
            ' pump.
            Success = AddGEGridRow(GEGrid, "NPSH Reference Elevation", ToSTR(mvarNPSHRefElevation) & " " & Parent.ElevationUnits, 0, 127, "")
        End If

        'Fill in the pump model section.
        Result = AddGEGridSection(GEGrid, "Pump Model", 0, 0)

        'Fill in all pump configuration data
        Select Case PumpType
            ' Pump type 0 is the curve-based pump; a configuration exists only when CurrentConfig
            ' is above zero, otherwise the row says none is defined.
            Case 0
                If CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        Success = AddGEGridRow(GEGrid, "All Configuration Data", "Pump Curve Data", 0, 104, "")
                    End With
                Else
                    Success = AddGEGridRow(GEGrid, "All Configuration Data", "No Configurations Defined", 0, 104, "")
                End If


                'Fill in the reference density correction type
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        Success = AddGEGridRow(GEGrid, "Reference Density", "No Correction", 0, 114, "")
                    Case refdensityEnum.WaterAtSTP
                        Success = AddGEGridRow(GEGrid, "Reference Density", "Water @STP", 0, 114, "")
                    Case refdensityEnum.UserSpecified
                        Success = AddGEGridRow(GEGrid, "Reference Density", "User Specified (" & RefDensityUserValue.ToString & " " & RefDensityUserUnits & ")", 0, 114, "")
                End Select

            ' Types 1 and 2 share the fixed-flow row; in settling slurry mode the label gains the
            ' slurry flow text so the user can tell which flow basis the value uses.
            Case 1, 2
                If UnitsExist(DesignFlowHeadUnits) Then
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        Success = AddGEGridRow(GEGrid, "Fixed Flow " & JUNCTION.SlurryFlowText(SlurryFlowType), ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits, 0, 102, "")
                    Else
                        Success = AddGEGridRow(GEGrid, "Fixed Flow", ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits, 0, 102, "")
                    End If
                Else
                    Success = AddGEGridRow(GEGrid, "Fixed Flow", NoData, 0, 102, "")
                End If

            Case 4
                If UnitsExist(DesignFlowHeadUnits) Then
                    Success = AddGEGridRow(GEGrid, "Fixed Pressure Rise", ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits, 0, 102, "")
                Else
                    Success = AddGEGridRow(GEGrid, "Fixed Pressure Rise", NoData, 0, 102, "")
                End If

            ' Types 3, 4 and 5 all show DesignFlowHead under code 102, and only the label changes;
            ' a PumpType outside 0 to 5 adds no row in this block.
            Case 3
                If UnitsExist(DesignFlowHeadUnits) Then
                    Success = AddGEGridRow(GEGrid, "Fixed Head Rise", ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits, 0, 102, "")
                Else
                    Success = AddGEGridRow(GEGrid, "Fixed Head Rise", NoData, 0, 102, "")
                End If

            Case 5
                If UnitsExist(DesignFlowHeadUnits) Then
                    ' The compression ratio is shown bare: its units decide only between the value
                    ' and the placeholder and are not appended.
                    Success = AddGEGridRow(GEGrid, "Fixed Compression Ratio", ToSTR(DesignFlowHead), 0, 102, "")
                Else
                    Success = AddGEGridRow(GEGrid, "Fixed Compression Ratio", NoData, 0, 102, "")
                End If

        End Select

        'Fill in the efficiency and NPSH curve data
        If PumpType <> 0 Then
            If UnitsExist(NominalEfficiencyUnits) Then
                Success = AddGEGridRow(GEGrid, "Nominal Efficiency", ToSTR(NominalEfficiency) & " " & NominalEfficiencyUnits, 0, 128, "")
            Else
                Success = AddGEGridRow(GEGrid, "Nominal Efficiency", NoData, 0, 128, "")
            End If

            If UnitsExist(NominalNPSHUnits) Then
                Success = AddGEGridRow(GEGrid, "Nominal NPSH", ToSTR(NominalNPSH) & " " & NominalNPSHUnits, 0, 129, "")
            Else
                Success = AddGEGridRow(GEGrid, "Nominal NPSH", NoData, 0, 129, "")
            End If
        End If

        'Fill in the Design Flow
        If mvarOptimizeFlag = 5 And PumpType = 0 Then
            If UnitsExist(DesignFlowHeadUnits) Then
                Success = AddGEGridRow(GEGrid, "Design Flow Rate", ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits, 0, 105, "")
            Else
                Success = AddGEGridRow(GEGrid, "Design Flow Rate", NoData, 0, 105, "")
            End If
        End If

        'Fill in the impeller modification
        Select Case ImpellerVariationType
            Case 0
                Success = AddGEGridRow(GEGrid, "Impeller Modification", "None", 0, 141, "")
            Case 1
                ' The ratio is kept as a fraction and scaled for display, so 0.95 is shown as "95
                ' percent".
                Success = AddGEGridRow(GEGrid, "Impeller Ratio", ToSTR(100 * ImpellerRatio) & " percent", 0, 141, "")
            Case 2
                ' The impeller size carries no units of its own; it borrows the diameter units of
                ' the current configuration, and with no configuration the placeholder takes the
                ' place of the units after the number.
                If CurrentConfig > 0 Then
                    Success = AddGEGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & PumpConfig(CurrentConfig).ImpellerDiaUnits, 0, 141, "")
                Else
                    Success = AddGEGridRow(GEGrid, "Impeller Size", ToSTR(ImpellerSize) & " " & NoData, 0, 141, "")
                End If
        End Select


        'Fill in the variable speed pump data
        Result = AddGEGridSection(GEGrid, "Variable Speed", 0, 0)
        ' Control type 0 means a fixed speed stored as a fraction, so 0.8 shows as "80%"; a speed
        ' of zero or less counts as unset.
        If ControlType = 0 Then
            If Speed > 0 Then
                Success = AddGEGridRow(GEGrid, "Speed", ToSTR(100 * Speed) & "%", 0, 106, "")
            Else
                Success = AddGEGridRow(GEGrid, "Speed", NoData, 0, 106, "")
            End If
        Else

            If UnitsExist(ControlUnits) Then
                ' Built once and reused by every control branch below, each of which adds only a
                ' suffix or a label change.
                ControlValueStr = ToSTR(ControlValue) & " " & ControlUnits

                If IsControlDischargePressurePump Then
                    ' For a discharge pressure control, type 3 selects the EGL/HGL wording and any
                    ' other type the stagnation/static wording; in both, a stagnation flag of 0
                    ' picks the first word.
                    If ControlType = 3 Then
                        If ControlPressureStagnation = 0 Then
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Discharge EGL)", 0, 152, "")
                        Else
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Discharge HGL)", 0, 152, "")
                        End If
                    Else
                        If ControlPressureStagnation = 0 Then
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Discharge Stagnation)", 0, 152, "")
                        Else
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Discharge Static)", 0, 152, "")
                        End If
                    End If

                ElseIf IsControlSuctionPressurePump Then
                    ' Mirrors the discharge logic for suction control, with type 5 selecting the
                    ' EGL/HGL wording.
                    If ControlType = 5 Then
                        If ControlPressureStagnation = 0 Then
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Suction EGL)", 0, 152, "")
                        Else
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Suction HGL)", 0, 152, "")
                        End If
                    Else
                        If ControlPressureStagnation = 0 Then
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Suction Stagnation)", 0, 152, "")
                        Else
                            Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr & " (Suction Static)", 0, 152, "")
                        End If
                    End If

                Else
                    ' Only a flow control in settling slurry mode gets the slurry flow text in its
                    ' label; other control kinds use the plain label.
                    If SlurryMode() = slurrymodeEnum.slurrymodeSettling And IsControlFlowPump Then
                        Success = AddGEGridRow(GEGrid, "Pump Control " & JUNCTION.SlurryFlowText(SlurryFlowType), ControlValueStr, 0, 152, "")
                    Else
                        Success = AddGEGridRow(GEGrid, "Pump Control", ControlValueStr, 0, 152, "")
                    End If
                End If

            Else
                Success = AddGEGridRow(GEGrid, "Pump Control", NoData, 0, 152, "")
            End If

            'Fill in the control type if needed
            If (IsControlDischargePressurePump Or IsControlSuctionPressurePump) And (ControlType <> 0) Then
                Select Case ControlIfExceeded
                    Case 1
                        Success = AddGEGridRow(GEGrid, "Control Type", "Only if value above", 0, 107, "")
                    Case 2
                        Success = AddGEGridRow(GEGrid, "Control Type", "Only if value below", 0, 107, "")
                    Case 0
                        Success = AddGEGridRow(GEGrid, "Control Type", "Always", 0, 107, "")
                End Select
            End If

        End If

        'Fill in the thermal data
        If OUTPUT.IsHeatTransferModeled() Then
            Result = AddGEGridSection(GEGrid, "Thermal", 0, 0)
            If Not UnitsExist(ThermalPercentageUnits) Then
                Success = AddGEGridRow(GEGrid, "Thermal Energy Transfer", NoData, 0, 110, "")
            Else
                ' Types 0 and 1 show a percentage against ideal efficiency or inefficiency, while
                ' type 2 shows a direct heat input with its units.
                Select Case ThermalEffType
                    Case 0
                        Success = AddGEGridRow(GEGrid, "Thermal Energy Transfer", ToSTR(ThermalPercentage) & "% of ideal efficiency", 0, 110, "")
                    Case 1
                        Success = AddGEGridRow(GEGrid, "Thermal Energy Transfer", ToSTR(ThermalPercentage) & "% of inefficiency", 0, 110, "")
                    Case 2
                        Success = AddGEGridRow(GEGrid, "User Specified Heat Input", ToSTR(ThermalPercentage) & " " & ThermalPercentageUnits, 0, 110, "")
                End Select
            End If
        End If

        'Fill in the slurry de-rating data
        If SSLEnabled Then

            Result = AddGEGridSection(GEGrid, "Slurry De-Rating", 0, 0)
            ' Only method 3 has per-pump coefficients to show; any other method collapses the
            ' section to a single placeholder row.
            If SlurryDerateMethod <> 3 Then
                Success = AddGEGridRow(GEGrid, "All Slurry De-Rating Data", NoData, 0, 154, "")
            Else
                ' Each coefficient of zero or less is treated as unset and shown as the
                ' placeholder, checked one by one, so a partly filled set shows mixed rows.
                If UserPumpCH <= 0 Then
                    Success = AddGEGridRow(GEGrid, "User CH", NoData, 0, 166, "")
                Else
                    Success = AddGEGridRow(GEGrid, "User CH", ToSTR(UserPumpCH), 0, 166, "")
                End If
                If UserPumpCQ <= 0 Then
                    Success = AddGEGridRow(GEGrid, "User CQ", NoData, 0, 167, "")
                Else
                    Success = AddGEGridRow(GEGrid, "User CQ", ToSTR(UserPumpCQ), 0, 167, "")
                End If
                If UserPumpCE <= 0 Then
                    Success = AddGEGridRow(GEGrid, "User CE", NoData, 0, 168, "")
                Else
                    Success = AddGEGridRow(GEGrid, "User CE", ToSTR(UserPumpCE), 0, 168, "")
                End If
            End If

        End If

        'Fill in the transient stuff
        If ShowTransientFeatures() Then

            Result = AddGEGridSection(GEGrid, "Transient Data", 0, 0)

            'First Event
            If mvarEventParameter(0) < 0 Then
                Success = AddGEGridRow(GEGrid, "First Event", "Undefined", 0, 148, "")
            Else
                Success = AddGEGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, 148, "")
            End If

            'Second event
            If mvarEventParameter(1) < 0 Then
                Success = AddGEGridRow(GEGrid, "Second Event", "Undefined", 0, 149, "")
            Else
                Success = AddGEGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, 149, "")
            End If

            'Transient initiation
            Select Case AbsoluteTime
                Case 0
                    Success = AddGEGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 147, "")
                Case 1
                    Success = AddGEGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 147, "")
                Case 2
                    Success = AddGEGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 147, "")
                Case 3
                    Success = AddGEGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 147, "")
            End Select

            'First transient data
            If mvarTransientData(0).YDataVaries(1) Then
                Success = AddGEGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 142, "")
            Else
                Success = AddGEGridRow(GEGrid, "First Transient Data", "None", 0, 142, "")
            End If

            'Second transient data
            If mvarTransientData(1).YDataVaries(1) Then
                Success = AddGEGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 143, "")
            Else
                Success = AddGEGridRow(GEGrid, "Second Transient Data", "None", 0, 143, "")
            End If

            'Repeat Transient
            If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) <> 0 Then
                Success = AddGEGridRow(GEGrid, "Repeat Transient", "Yes", 0, 146, "")
            Else
                Success = AddGEGridRow(GEGrid, "Repeat Transient", "No", 0, 146, "")
            End If

            'Special Condition
            Select Case TransientSpecialCondition
                Case 0
                    Success = AddGEGridRow(GEGrid, "Transient Special Condition", "None", 0, 145, "")
                Case 1
                    Success = AddGEGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 145, "")
            End Select

        End If


        'Fill in the optional section
        Result = AddGEGridSection(GEGrid, "Optional", 0, 0)
        ' Common junction rows are inserted right after the Optional header and before the
        ' pump-specific special condition row, so they sit at the top of that section.
        Parent.FillEditGridJctCommon(GEGrid, Parent, False)

        'Special Condition
        Select Case Parent.SpecialCondition
            Case 0
                Success = AddGEGridRow(GEGrid, "Special Condition", "None", 0, 101, "")
            Case 1
                Success = AddGEGridRow(GEGrid, "Special Condition", "Off", 0, 101, "")
            Case 2
                Success = AddGEGridRow(GEGrid, "Special Condition", "Off With Flow Through", 0, 101, "")
        End Select

        'Viscosity correction
        If ViscosityCorrection <> 0 Then
            Success = AddGEGridRow(GEGrid, "Viscosity Correction", "On", 0, 108, "")

            ' With viscosity correction on, MaxEfficiencyType 0 means the calculated flow is taken
            ' as the best-efficiency point, -1 switches the label to the Warman derating method,
            ' and any other value shows the user's flow with its units.
            If MaxEfficiencyType = 0 Then
                Success = AddGEGridRow(GEGrid, "Max. Efficiency Point", "Calculated Flow is at Max. Efficiency", 0, 109, "")
            ElseIf MaxEfficiencyType = -1 Then
                Success = AddGEGridRow(GEGrid, "Pump Derating", "Warman Method", 0, 109, "")
            Else
                Success = AddGEGridRow(GEGrid, "Max. Efficiency Point", ToSTR(MaxEfficiencyFlow) & " " & MaxEfficiencyFlowUnits, 0, 109, "")
            End If

            'Rated Pump Speed in RPM
            Success = AddGEGridRow(GEGrid, "Rated Pump Speed in RPM", ToSTR(RatedPumpSpeedRPM), 0, 153, "")
        Else
            Success = AddGEGridRow(GEGrid, "Viscosity Correction", "Off", 0, 108, "")
        End If

        ' NumPumps picks the label and which count to show: 0 or 1 shows the parallel count as a
        ' plain number of pumps, above 1 the parallel count, below -1 the series count; for
        ' example -3 shows NumberSeriesPumps, while exactly -1 matches no branch and adds no row.
        If NumPumps = 0 Or NumPumps = 1 Then
            Success = AddGEGridRow(GEGrid, "Number of Pumps", ToSTR(NumberParallelPumps), 0, 140, "")
        ElseIf NumPumps > 1 Then
            Success = AddGEGridRow(GEGrid, "Number of Parallel Pumps", ToSTR(NumberParallelPumps), 0, 140, "")
        ElseIf NumPumps < -1 Then
            Success = AddGEGridRow(GEGrid, "Number of Series Pumps", ToSTR(NumberSeriesPumps), 0, 140, "")
        End If


        'Fill the motor and VFD efficiency data
        Success = AddGEGridRow(GEGrid, "Motor and VFD Efficiencies", "Apply New Efficiencies", 0, 139, "")

    End Function

End Class
