' Appends the model data grid cells for one pump parameter to a tab-delimited row string.
' FillJctTypeMDGrid takes a numeric parameter code and the row built so far. For that code it
' reads the pump's own settings, its current pump configuration or shared module state (slurry
' mode, transient features, heat transfer, the SSL flag) and adds one or more cells to ClipString.
' Each cell begins with its own tab, so the row grows left to right and text already in ClipString
' is kept. Where a setting does not apply, many branches still append as many tabs as their
' value-writing branch, so later columns keep their positions.
Option Explicit On

Partial Class CJctPump

    ''' <summary>
    ''' ClipString is passed ByRef and extended in place; nothing is returned. ParamNum selects at
    ''' most one Case, and a code with no matching Case leaves ClipString unchanged. ParentObj is
    ''' read only for the elevation units under code 127.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
        ' In EXE_Mode, On Error Resume Next skips a failing statement, such as a bad index into
        ' mvarPumpConfig, and runs the rest of the branch. Outside EXE_Mode, errors propagate to
        ' the caller.
        If GlobalMod.EXE_Mode Then
            On Error Resume Next
        End If
        Dim i As Integer
        Dim ConstraintList As String
        ' Holds a reference to the current configuration while code 120 reads its NPSH fit, and is
        ' cleared afterwards.
        Dim NPSHConfig As CPumpConfiguration

        ' Cases are not in numeric order. VB runs only the first matching Case, so any new code
        ' must differ from every code already listed.
        Select Case ParamNum
            Case 102
                ' PumpType 0 to 5 each map to one label; the 4 and 3 arms are listed out of order
                ' but match by value. Any other PumpType appends no cell.
                Select Case PumpType
                    Case 0
                        ClipString = ClipString & vbTab & "Pump Curve"
                    Case 1
                        ClipString = ClipString & vbTab & "Vol. Flow"
                    Case 2
                        ClipString = ClipString & vbTab & "Mass Flow"
                    Case 4
                        ClipString = ClipString & vbTab & "Fixed Pressure Rise"
                    Case 3
                        ClipString = ClipString & vbTab & "Fixed Head Rise"
                    Case 5
                        ClipString = ClipString & vbTab & "Fixed Compresion Ratio"
                End Select
            Case 105
                ' Code 105 writes the design point value and its trimmed units. In settling slurry
                ' mode it adds a third cell with the slurry flow text.
                If CommonStrings.UnitsExist(DesignFlowHeadUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(DesignFlowHead)
                    ClipString = ClipString & vbTab & Trim(DesignFlowHeadUnits)
                    If WORKMOD.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipString = ClipString & vbTab & JUNCTION.SlurryFlowText(SlurryFlowType)
                    End If
                ElseIf PumpType = 5 Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(DesignFlowHead)
                    ClipString = ClipString & vbTab
                Else
                    ' With no units and no fixed-ratio type, two empty cells are written, plus a
                    ' third in settling mode to match the width of the units branch.
                    ClipString = ClipString & vbTab & vbTab
                    If WORKMOD.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipString = ClipString & vbTab
                    End If
                End If
            Case 103
                ' A CurrentConfig of 0 or less is treated as no configuration. A curve pump then
                ' shows "Undefined", and any other pump type shows "N/A".
                If PumpType = 0 And CurrentConfig > 0 Then
                    ClipString = ClipString & vbTab & mvarPumpConfig(CurrentConfig).ConfigName
                ElseIf PumpType = 0 Then
                    ClipString = ClipString & vbTab & "Undefined"
                Else
                    ClipString = ClipString & vbTab & "N/A"
                End If
            Case 118
                ' Code 118 writes four cells: flow label, flow units, pressure label, pressure
                ' units. A FlowType or PressureType other than 0 or 1 adds no cells for that pair.
                ' Non-curve pumps get four empty cells.
                If PumpType = 0 Then
                    If FlowType = 0 Then
                        ClipString = ClipString & vbTab & "Vol. Flow Rate"
                        ClipString = ClipString & vbTab & Trim(FlowUnits)
                    ElseIf FlowType = 1 Then
                        ClipString = ClipString & vbTab & "Mass Flow Rate"
                        ClipString = ClipString & vbTab & Trim(FlowUnits)
                    End If
                    If PressureType = 0 Then
                        ClipString = ClipString & vbTab & "Head Rise"
                        ClipString = ClipString & vbTab & Trim(PressureUnits)
                    ElseIf PressureType = 1 Then
                        ClipString = ClipString & vbTab & "Pressure Rise"
                        ClipString = ClipString & vbTab & Trim(PressureUnits)
                    End If
                Else
                    ClipString = ClipString & vbTab & vbTab & vbTab & vbTab
                End If
            Case 119
                ' Code 119 writes five cells for the head curve fit of the current configuration;
                ' it needs a curve pump with CurrentConfig above 0.
                If PumpType = 0 And CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        ' Fit type 1 writes constants 0 through 4, padding with "0" past
                        ' NumCurveFitConsts. Because the test is i <= count, a count of 2 writes
                        ' constants 0, 1 and 2, then 0 and 0.
                        If .CurveFitType = 1 Then
                            For i = 0 To 4
                                If i <= .NumCurveFitConsts Then
                                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(.CurveFitConstant(i))
                                Else
                                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(0)
                                End If
                            Next i
                        ' Fit type 2 writes "XY-Data" in all five cells. Any other fit type
                        ' appends nothing.
                        ElseIf .CurveFitType = 2 Then
                            For i = 0 To 4
                                ClipString = ClipString & vbTab & "XY-Data"
                            Next i
                        End If
                    End With
                Else
                    ' Non-curve pumps, or a missing configuration, get five empty cells in place
                    ' of the constants.
                    ClipString = ClipString & vbTab & vbTab & vbTab & vbTab & vbTab
                End If
            Case 120
                ' Code 120 uses the same five-cell layout and zero padding as code 119, but reads
                ' the NPSH fit type, count and constants.
                If PumpType = 0 And CurrentConfig > 0 Then
                    NPSHConfig = mvarPumpConfig(CurrentConfig)
                    If NPSHConfig.NPSHCurveFitType = 1 Then
                        For i = 0 To 4
                            If i <= NPSHConfig.NumNPSHCurveFitConsts Then
                                ClipString = ClipString & vbTab & CommonStrings.ToSTR(NPSHConfig.NPSHCurveFitConstant(i))
                            Else
                                ClipString = ClipString & vbTab & CommonStrings.ToSTR(0)
                            End If
                        Next i
                    ElseIf NPSHConfig.NPSHCurveFitType = 2 Then
                        For i = 0 To 4
                            ClipString = ClipString & vbTab & "XY-Data"
                        Next i
                    End If
                    ' Only the local reference is released; the configuration stays in
                    ' mvarPumpConfig.
                    NPSHConfig = Nothing
                Else
                    ClipString = ClipString & vbTab & vbTab & vbTab & vbTab & vbTab
                End If
            Case 121
                ' Code 121 repeats the five-cell layout for the efficiency curve fit, padding past
                ' NumEffCurveFitConsts with "0".
                If PumpType = 0 And CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)
                        If .EffCurveFitType = 1 Then
                            For i = 0 To 4
                                If i <= .NumEffCurveFitConsts Then
                                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(.EffCurveFitConstant(i))
                                Else
                                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(0)
                                End If
                            Next i
                        ElseIf .EffCurveFitType = 2 Then
                            For i = 0 To 4
                                ClipString = ClipString & vbTab & "XY-Data"
                            Next i
                        End If
                    End With
                Else
                    ClipString = ClipString & vbTab & vbTab & vbTab & vbTab & vbTab
                End If
            Case 114
                ' Code 114 writes two cells: a label with an empty second cell, or the user
                ' density and its units. The user value uses .ToString rather than
                ' CommonStrings.ToSTR, so it takes the framework's default number format.
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        ClipString = ClipString & vbTab & "No Correction" & vbTab
                    Case refdensityEnum.WaterAtSTP
                        ClipString = ClipString & vbTab & "Water @STP" & vbTab
                    Case refdensityEnum.UserSpecified
                        ClipString = ClipString & vbTab & RefDensityUserValue.ToString & vbTab & RefDensityUserUnits
                End Select
            Case 122
                ' Code 122 writes one cell with the NPSH affinity exponent, or an empty cell when
                ' there is no curve configuration.
                If PumpType = 0 And CurrentConfig > 0 Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarPumpConfig(CurrentConfig).NPSHAffinityExponent)
                Else
                    ClipString = ClipString & vbTab
                End If
            Case 151
                ' A Stagnation of 0 reads "Stagnation"; any other value reads "Static".
                If Stagnation = 0 Then
                    ClipString = ClipString & vbTab & "Stagnation"
                Else
                    ClipString = ClipString & vbTab & "Static"
                End If
            Case 123
                ' Code 123 writes runout flow and its units as two cells when the configuration
                ' has units, and two empty cells in every other case.
                If PumpType = 0 And CurrentConfig > 0 Then
                    If CommonStrings.UnitsExist(mvarPumpConfig(CurrentConfig).RunoutFlowUnits) Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarPumpConfig(CurrentConfig).RunoutFlow)
                        ClipString = ClipString & vbTab & mvarPumpConfig(CurrentConfig).RunoutFlowUnits
                    Else
                        ClipString = ClipString & vbTab & vbTab
                    End If
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 106
                ' Code 106 multiplies Speed by 100 for display, so a stored 0.85 appears as 85. It
                ' is written only for a curve pump with ControlType 0.
                If PumpType = 0 And ControlType = 0 Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(Speed * 100)
                Else
                    ClipString = ClipString & vbTab
                End If
            Case 152
                ' Code 152 needs a curve pump, control units and a nonzero ControlType. It then
                ' writes value, units, a pressure location cell and, in settling mode, a slurry
                ' flow cell.
                If PumpType = 0 And CommonStrings.UnitsExist(ControlUnits) And Not (ControlType = 0) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(ControlValue)
                    ClipString = ClipString & vbTab & ControlUnits
                    ' Discharge and suction pressure control each report stagnation or static.
                    ' Other control kinds get an empty cell, so the column count stays the same.
                    If IsControlDischargePressurePump Then
                        If ControlPressureStagnation = 0 Then
                            ClipString = ClipString & vbTab & "Discharge Stagnation"
                        Else
                            ClipString = ClipString & vbTab & "Discharge Static"
                        End If
                    ElseIf IsControlSuctionPressurePump Then
                        If ControlPressureStagnation = 0 Then
                            ClipString = ClipString & vbTab & "Suction Stagnation"
                        Else
                            ClipString = ClipString & vbTab & "Suction Static"
                        End If
                    Else
                        ClipString = ClipString & vbTab
                    End If
                    If WORKMOD.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipString = ClipString & vbTab & JUNCTION.SlurryFlowText(SlurryFlowType)
                    End If
                Else
                    ' Three empty cells plus the optional slurry cell keep this branch as wide as
                    ' the value branch above.
                    ClipString = ClipString & vbTab & vbTab & vbTab
                    If WORKMOD.SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                        ClipString = ClipString & vbTab
                    End If
                End If
            Case 107
                ' Code 107 applies only to pressure-controlled pumps. ControlIfExceeded values
                ' other than 0, 1 or 2 append no cell.
                If IsControlDischargePressurePump Or IsControlSuctionPressurePump Then
                    Select Case ControlIfExceeded
                        Case 0
                            ClipString = ClipString & vbTab & "No"
                        Case 1
                            ClipString = ClipString & vbTab & "Above"
                        Case 2
                            ClipString = ClipString & vbTab & "Below"
                    End Select
                Else
                    ClipString = ClipString & vbTab
                End If
            Case 110
                ' Code 110 writes the thermal percentage and its units as two cells.
                ClipString = ClipString & vbTab & CommonStrings.ToSTR(ThermalPercentage)
                ClipString = ClipString & vbTab & ThermalPercentageUnits
            Case 108
                ' Any nonzero ViscosityCorrection reads "Yes".
                If ViscosityCorrection <> 0 Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case 124
                ' Code 124 shows a ThermalPercentage of zero or below as "Adiabatic" in place of
                ' the number.
                If ThermalPercentage > 0 Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(ThermalPercentage)
                Else
                    ClipString = ClipString & vbTab & "Adiabatic"
                End If
            Case 112
                If CommonStrings.UnitsExist(ShaftSizeUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(ShaftSize)
                    ClipString = ClipString & vbTab & Trim(ShaftSizeUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 113
                ' Code 113 writes three cells, maximum diameter, minimum diameter and shared
                ' units, or three empty cells.
                If CommonStrings.UnitsExist(MaxMinImpellerDiaUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(MaxImpellerDia)
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(MinImpellerDia)
                    ClipString = ClipString & vbTab & Trim(MaxMinImpellerDiaUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab & vbTab
                End If
            Case 111
                ' CurrentSealDrag indexes the SealDrag and SealDragUnits arrays; 0 or below means
                ' no selection. The drag value is concatenated directly rather than through
                ' CommonStrings.ToSTR.
                If CurrentSealDrag > 0 Then
                    If CommonStrings.UnitsExist(SealDragUnits(CurrentSealDrag)) Then
                        ClipString = ClipString & vbTab & SealDrag(CurrentSealDrag)
                        ClipString = ClipString & vbTab & Trim(SealDragUnits(CurrentSealDrag))
                    Else
                        ClipString = ClipString & vbTab & vbTab
                    End If
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 127
                ' Code 127 decides on, and labels, the NPSH reference elevation with the parent
                ' junction's ElevationUnits.
                If CommonStrings.UnitsExist(ParentObj.ElevationUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarNPSHRefElevation)
                    ClipString = ClipString & vbTab & Trim(ParentObj.ElevationUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 140
                ' The first arm takes NumPumps from -1 to 1, so the "Is > 0" arm sees only 2 and
                ' up and the "Is < 0" arm only -2 and below. The shown count comes from
                ' NumberParallelPumps or NumberSeriesPumps, not from NumPumps itself.
                Select Case NumPumps
                    Case -1 To 1
                        ClipString = ClipString & vbTab & "1"
                    Case Is > 0
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(NumberParallelPumps) & " Parallel"
                    Case Is < 0
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(NumberSeriesPumps) & " Series"
                End Select
            Case 141
                If PumpType = 0 Then
                    ' Impeller variation types 0 and 1 show ImpellerRatio as a percentage, so 0.95
                    ' reads "95%". Higher types show ImpellerSize with the current configuration's
                    ' diameter units, which requires CurrentConfig of at least 1.
                    If ImpellerVariationType <= 1 Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(ImpellerRatio * 100) & "%"
                    ElseIf CurrentConfig >= 1 Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(ImpellerSize) & " " & PumpConfig(CurrentConfig).ImpellerDiaUnits
                    Else
                        ClipString = ClipString & vbTab
                    End If
                Else
                    ClipString = ClipString & vbTab
                End If
            Case 142
                ' Codes 142 through 149 append a cell only when COMPDATA.ShowTransientFeatures is
                ' true. Otherwise they add nothing, not even a tab.
                If COMPDATA.ShowTransientFeatures() Then
                    ' Code 142 reads the YDataVaries flag at index 1 of transient data set 0; code
                    ' 143 reads the same flag from set 1.
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 143
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 144
                If COMPDATA.ShowTransientFeatures() Then
                    ' The test is inverted here: a PctDependentValues of 0 reads "Yes" and any
                    ' other value "No".
                    If PctDependentValues = 0 Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 145
                If COMPDATA.ShowTransientFeatures() Then
                    ' Only TransientSpecialCondition 0 and 1 produce text; other values append no
                    ' cell.
                    Select Case TransientSpecialCondition
                        Case 0
                            ClipString = ClipString & vbTab & "None"
                        Case 1
                            ClipString = ClipString & vbTab & "Ignore Transient"
                    End Select
                End If
            Case 146
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) <> 0 Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 147
                If COMPDATA.ShowTransientFeatures() Then
                    ' An AbsoluteTime of 0 reads "Start Time"; any other value reads "Event".
                    If AbsoluteTime = 0 Then
                        ClipString = ClipString & vbTab & "Start Time"
                    Else
                        ClipString = ClipString & vbTab & "Event"
                    End If
                End If
            Case 148
                If COMPDATA.ShowTransientFeatures() Then
                    ' An event parameter of zero or above counts as existing and a negative one as
                    ' absent. Code 148 reads index 0 and code 149 reads index 1.
                    If mvarEventParameter(0) >= 0 Then
                        ClipString = ClipString & vbTab & "Exists"
                    Else
                        ClipString = ClipString & vbTab & "Does Not Exist"
                    End If
                End If
            Case 149
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipString = ClipString & vbTab & "Exists"
                    Else
                        ClipString = ClipString & vbTab & "Does Not Exist"
                    End If
                End If
            Case 115
                ' Only optimize flags 5, 3 and 2 have their own labels; every other value,
                ' including 0, 1 and 4, reads "None".
                If mvarOptimizeFlag = 5 Then
                    ClipString = ClipString & vbTab & "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipString = ClipString & vbTab & "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipString = ClipString & vbTab & "Cost Report Only"
                Else
                    ClipString = ClipString & vbTab & "None"
                End If
            Case 116
                ' The pump list name is shown only for a sized pump (flag 5).
                If mvarOptimizeFlag = 5 Then
                    ClipString = ClipString & vbTab & PumpListName
                Else
                    ClipString = ClipString & vbTab & "N/A"
                End If
            Case 117
                ' Constraint names are read 1-based from mvarConstraintName and joined with ", ",
                ' so two names A and B give "A, B". A negative count skips the loop and writes an
                ' empty cell.
                If mvarNumConstraints = 0 Then
                    ClipString = ClipString & vbTab & "None"
                Else
                    ConstraintList = ""
                    For i = 1 To mvarNumConstraints
                        If i > 1 Then
                            ConstraintList = ConstraintList & ", "
                        End If
                        ConstraintList = ConstraintList & mvarConstraintName(i)
                    Next i
                    ClipString = ClipString & vbTab & ConstraintList
                End If
            Case 128
                ' Codes 128 and 129 each write a nominal value and its trimmed units, or two empty
                ' cells when no units exist.
                If CommonStrings.UnitsExist(NominalEfficiencyUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(NominalEfficiency)
                    ClipString = ClipString & vbTab & Trim(NominalEfficiencyUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 129
                If CommonStrings.UnitsExist(NominalNPSHUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(NominalNPSH)
                    ClipString = ClipString & vbTab & Trim(NominalNPSHUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 156
                ' Code 156 writes four cells: submerged pressure and units, then submerged
                ' temperature and units. The temperature pair also requires
                ' OUTPUT.IsHeatTransferModeled. Each missing pair becomes two empty cells.
                If SubmergedPump And CommonStrings.UnitsExist(SubmergedPumpPressureUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(SubmergedPumpPressure)
                    ClipString = ClipString & vbTab & Trim(SubmergedPumpPressureUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
                If SubmergedPump And OUTPUT.IsHeatTransferModeled() And CommonStrings.UnitsExist(SubmergedPumpTemperatureUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(SubmergedPumpTemperature)
                    ClipString = ClipString & vbTab & Trim(SubmergedPumpTemperatureUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 150
                ' Codes 150 and 165 each write "Yes" or "No" from a Boolean setting.
                If IntegralCheckValve Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case 165
                If BackwardsRotationAllowed Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case 163
                ' Code 163 takes its transient model label from PUMPMod.GetPumpModelText.
                ClipString = ClipString & vbTab & PUMPMod.GetPumpModelText(TransientModel)
            Case 161
                If CommonStrings.UnitsExist(InertiaUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(Inertia)
                    ClipString = ClipString & vbTab & Trim(InertiaUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 162
                ' Code 162 writes the synchronous speed as one cell with no units cell.
                ClipString = ClipString & vbTab & CommonStrings.ToSTR(SynchronousSpeed)
            Case 164
                ' Code 164 writes three cells: four-quadrant source text, the angle increment
                ' count, and the angle ordering, where type 0 reads "v/alpha" and any other value
                ' "alpha/v".
                ClipString = ClipString & vbTab & PUMPMod.GetPumpFourQuadText(FourQuadSource)
                ClipString = ClipString & vbTab & CommonStrings.ToSTR(NumAngleIncr)
                If FourQuadDataAngleType = 0 Then
                    ClipString = ClipString & vbTab & "v/alpha"
                Else
                    ClipString = ClipString & vbTab & "alpha/v"
                End If
            Case 169
                ' Code 169 takes its label for the rated conditions from
                ' PUMPMod.GetSteadyStatePumpCurveText.
                ClipString = ClipString & vbTab & PUMPMod.GetSteadyStatePumpCurveText(FourQuadRatedConditions)
            Case 154
                ' With SSLEnabled, code 154 writes four cells: method, impeller size, units and
                ' percent fines. Without SSLEnabled it writes only the method text, one cell.
                If GlobalMod.SSLEnabled Then
                    ClipString = ClipString & vbTab & PUMPMod.DerateMethodText(SlurryDerateMethod)
                    If SlurryDerateMethod >= 1 Then
                        ' An impeller link of 0 shows "See Configuration" with an empty units
                        ' cell; any other link writes the derate impeller size and units.
                        If SlurryDerateImpellerLink = 0 Then
                            ClipString = ClipString & vbTab & "See Configuration" & vbTab
                        Else
                            ClipString = ClipString & vbTab & CommonStrings.ToSTR(SlurryDerateImpellerSize)
                            ClipString = ClipString & vbTab & Trim(SlurryDerateImpellerSizeUnits)
                        End If
                    Else
                        ClipString = ClipString & vbTab & vbTab
                    End If
                    ' Percent fines applies only to derate method 1; other methods get an empty
                    ' cell.
                    If SlurryDerateMethod = 1 Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(SlurryDeratePercentFines)
                    Else
                        ClipString = ClipString & vbTab
                    End If
                Else
                    ClipString = ClipString & vbTab & PUMPMod.DerateMethodText(SlurryDerateMethod)
                End If
            Case 166
                ' Codes 166 to 168 treat a negative user coefficient as not set and show "N/A";
                ' zero and positive values are printed.
                If UserPumpCH < 0 Then
                    ClipString = ClipString & vbTab & "N/A"
                Else
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(UserPumpCH)
                End If
            Case 167
                If UserPumpCQ < 0 Then
                    ClipString = ClipString & vbTab & "N/A"
                Else
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(UserPumpCQ)
                End If
            Case 168
                If UserPumpCE < 0 Then
                    ClipString = ClipString & vbTab & "N/A"
                Else
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(UserPumpCE)
                End If
            Case 155
                If GlobalMod.SSLEnabled Then
                    ' Code 155 needs SSLEnabled and appends nothing without it. With a derate
                    ' method of 1 or more, efficiency type 0 reads "Same As Head"; any other type
                    ' shows the derating value. A lower method writes one empty cell.
                    If SlurryDerateMethod >= 1 Then
                        If SlurryEffDeratingType = 0 Then
                            ClipString = ClipString & vbTab & "Same As Head"
                        Else
                            ClipString = ClipString & vbTab & CommonStrings.ToSTR(SlurryEffDeratingValue)
                        End If
                    Else
                        ClipString = ClipString & vbTab
                    End If
                End If
        End Select
    End Sub
End Class
