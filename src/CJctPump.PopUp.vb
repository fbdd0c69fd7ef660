' Builds the text lines of a pump junction's pop-up summary, one string per line, by walking the
' pump's settings in a fixed order and appending a line whenever a setting applies. TypeFlag sets
' how much is shown: with 2 nearly every setting gets a line, even when it is reported as
' Unspecified, while 0 mostly lists values that are set or differ from their defaults. Lines
' collect in a 70-slot array starting at index 1, and NumDisItems is the shared cursor that the
' blocks advance before writing. Most lines also get a numeric code at the same index in
' DisPointer. Parent supplies the special condition and elevation settings, the pump's own fields
' supply the rest, and the final count is stored in NumJctTypePopUpLines next to the returned
' array.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctPump

	'----------------------------------------------
	'Variables associated with the junction object
	'----------------------------------------------
	
	'--------------------------------------------------------------
	'Variables associated with all multi-configuration data arrays
	'--------------------------------------------------------------

	'----------------------------------------
	'Variables associated with jct pop-ups
	'----------------------------------------
	
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
		
        ' In EXE_Mode a runtime error skips only the failing statement and execution carries on,
        ' so a line whose text could not be built keeps whatever that slot already held rather
        ' than aborting the whole pop-up.
        If EXE_Mode Then On Error Resume Next
		' The decimal separator is fetched first so the character that separates curve-fit
		' constants can be chosen so it does not clash with it.
		Dim JctNamesBuf As String = DecimalSymbol
		Dim TempList() As String
		Dim DisPointer() As Integer
		Dim MaxItems, j, NumDisItems As Integer
		Dim ConfigSeparator, UnSpecifiedString As String
		
		' When the decimal symbol is a period, constants are joined by commas; when it is a comma,
		' a colon is used, so 1,5 and 2,25 come out as 1,5:2,25 instead of the ambiguous 1,5,2,25.
		If JctNamesBuf <> CStr(GetSepTypeCharacter(sepTypeEnum.SepTypeComma)) Then
			ConfigSeparator = CStr(GetSepTypeCharacter(sepTypeEnum.SepTypeComma))
		Else
			ConfigSeparator = CStr(GetSepTypeCharacter(sepTypeEnum.septypeColon))
		End If
		
		UnSpecifiedString = "Unspecified"

        ' ReDim to 70 gives indices 0 through 70; slot 0 stays unused because the counter is
        ' incremented before each write, so at most 70 lines fit.
        MaxItems = 70
        ReDim TempList(MaxItems)
        ReDim DisPointer(MaxItems)
		NumDisItems = 0

        ' The junction's special condition always comes first; condition 0, meaning none, is
        ' listed only when TypeFlag is 2, while the off conditions are always listed.
        Select Case Parent.SpecialCondition

            Case 0
                If TypeFlag = 2 Then
                    NumDisItems = NumDisItems + 1
                    DisPointer(NumDisItems) = 101
                    TempList(NumDisItems) = "Special Condition: None"
                End If

            Case 1
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 101
                TempList(NumDisItems) = "Special Condition: Off With No Flow"

            Case 2
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 101
                TempList(NumDisItems) = "Special Condition: Off With Flow Through"

        End Select

		' The pump type picks the block that describes performance: type 0 uses configuration
		' curves, and types 1 through 5 each report one fixed design value held in DesignFlowHead.
		Select Case PumpType
			Case 0
                ' The configuration block is skipped entirely when CurrentConfig is 0 or negative,
                ' since mvarPumpConfig is only read at a positive index.
                If CurrentConfig > 0 Then
                    With mvarPumpConfig(CurrentConfig)

                        ' The branch order matters: with TypeFlag 0 and several configurations
                        ' only the current-configuration label is shown, and the pressure, flow
                        ' and curve-fit lines appear only when there is a single configuration;
                        ' other TypeFlag values add nothing here.
                        If TypeFlag = 0 And mvarNumConfigs > 1 Then
                            NumDisItems = NumDisItems + 1
                            DisPointer(NumDisItems) = 103
                            ' The label falls back step by step: the configuration name, else its
                            ' number when RPM is negative, else RPM alone when the diameter is
                            ' negative or has no units, else RPM and diameter, e.g. 1750 RPM with
                            ' a 10 in impeller gives "Current Config. = 1750 RPM, 10 in".
                            If Not EmptyString(.ConfigName) Then
                                TempList(NumDisItems) = "Current Config. = " & .ConfigName
                            ElseIf .RPM < 0 Then
                                TempList(NumDisItems) = "Current Config. # = " & ToSTR(CurrentConfig)
                            ElseIf .ImpellerDia < 0 Or Not UnitsExist(.ImpellerDiaUnits) Then
                                ' Str, unlike ToSTR, puts a leading space before a non-negative
                                ' number, so this form reads with two spaces after the equals
                                ' sign.
                                TempList(NumDisItems) = "Current Config. = " & Str(.RPM) & " RPM"
                            Else
                                TempList(NumDisItems) = "Current Config. = " & ToSTR(.RPM) & " RPM, " & ToSTR(.ImpellerDia) & " " & .ImpellerDiaUnits
                            End If
                        ElseIf TypeFlag = 2 Then
                            NumDisItems = NumDisItems + 1
                            DisPointer(NumDisItems) = 104
                            ' The full-mode line opens a parenthesis that each of the four
                            ' branches below closes, using the same fallback order as the TypeFlag
                            ' 0 label.
                            TempList(NumDisItems) = "All Config. Data (Current="

                            If Not EmptyString(.ConfigName) Then
                                TempList(NumDisItems) = TempList(NumDisItems) & .ConfigName & ")"
                            ElseIf .RPM < 0 Then
                                TempList(NumDisItems) = TempList(NumDisItems) & " # = " & ToSTR(CurrentConfig) & ")"
                            ElseIf .ImpellerDia < 0 Or Not UnitsExist(.ImpellerDiaUnits) Then
                                TempList(NumDisItems) = TempList(NumDisItems) & " = " & Str(.RPM) & " RPM)"
                            Else
                                TempList(NumDisItems) = TempList(NumDisItems) & " = " & ToSTR(.RPM) & " RPM, " & ToSTR(.ImpellerDia) & " " & .ImpellerDiaUnits & ")"
                            End If
                        ElseIf TypeFlag = 0 Then

                            'Read the pressure and flow types
                            NumDisItems = NumDisItems + 1
                            TempList(NumDisItems) = PopupCommonString(3, PressureType, FlowType, PressureUnits, FlowUnits)
                            DisPointer(NumDisItems) = 102

                            'Info on the curve fit type and the pump constants
                            NumDisItems = NumDisItems + 1
                            DisPointer(NumDisItems) = 119
                            ' Curve-fit type 1 lists the stored constants and type 2 only names
                            ' the X-Y interpolation; for example NumCurveFitConsts = 3 writes
                            ' constant 0, then the loop appends constants 1 and 2, each preceded
                            ' by ConfigSeparator.
                            If .CurveFitType = 1 Then
                                If .NumCurveFitConsts = 0 Then
                                    TempList(NumDisItems) = "Pump Constants= " & UnSpecifiedString
                                Else
                                    TempList(NumDisItems) = "Pump Constants= " & ToSTR(.CurveFitConstant(0))
                                    For j = 1 To .NumCurveFitConsts - 1
                                        TempList(NumDisItems) = TempList(NumDisItems) & ConfigSeparator & ToSTR(.CurveFitConstant(j))
                                    Next j
                                End If
                            ElseIf .CurveFitType = 2 Then

                                TempList(NumDisItems) = "Pump Data: X-Y Interpolated"

                            End If
                        End If


                    End With
                End If

                'Reference density
				Select Case RefDensityType
					
					' Reference density is reported only for curve pumps, and the no-correction
					' case is suppressed when TypeFlag is 0.
					Case refdensityEnum.NoCorrection
                        If TypeFlag <> 0 Then
                            NumDisItems = NumDisItems + 1
                            TempList(NumDisItems) = "Reference Density= No Correction"
                        End If
					
					Case refdensityEnum.WaterAtSTP
                        NumDisItems = NumDisItems + 1
                        TempList(NumDisItems) = "Reference Density= Water @STP"

                    Case refdensityEnum.UserSpecified
                        NumDisItems = NumDisItems + 1
                        ' RefDensityUserValue is formatted with ToString rather than ToSTR, so it
                        ' is not passed through the same number formatting as the other values.
                        TempList(NumDisItems) = "Reference Density= " & RefDensityUserValue.ToString & " " & RefDensityUserUnits

                End Select

            ' Types 1 and 2 both show a fixed flow; in settling slurry mode the slurry flow type
            ' is appended in parentheses so the reader knows which flow basis the number uses.
            Case 1, 2
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 102

                TempList(NumDisItems) = "Fixed Flow= " & ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits

                If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                    TempList(NumDisItems) = TempList(NumDisItems) & " " & AddParen(JUNCTION.SlurryFlowText(SlurryFlowType), False)
                End If

			Case 4
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 102

                TempList(NumDisItems) = "Fixed Pressure Rise= " & ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits
			
			Case 3 
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 102

                TempList(NumDisItems) = "Fixed Head Rise= " & ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits
            Case 5
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 102

                ' A Stagnation value of 0 marks the ratio as stagnation-based; any other value is
                ' reported as static.
                If Stagnation = 0 Then
                    TempList(NumDisItems) = "Fixed Stagnation Compression Ratio= " & ToSTR(DesignFlowHead)
                Else
                    TempList(NumDisItems) = "Fixed Static Compression Ratio= " & ToSTR(DesignFlowHead)
                End If
		End Select

        If TypeFlag = 2 Then
            ' SubmergedPump is compared with -1, the integer value of True, so any other nonzero
            ' value counts as not submerged; the temperature line is added only when heat transfer
            ' is modeled.
            If SubmergedPump = -1 Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 156
                TempList(NumDisItems) = "Submerged Pump= True"

                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 170
                TempList(NumDisItems) = "Submerged Pump Pressure= " & ToSTR(SubmergedPumpPressure) & " " & SubmergedPumpPressureUnits

                If IsHeatTransferModeled() Then
                    NumDisItems = NumDisItems + 1
                    DisPointer(NumDisItems) = 171
                    TempList(NumDisItems) = "Submerged Pump Temperature= " & ToSTR(SubmergedPumpTemperature) & " " & SubmergedPumpTemperatureUnits
                End If
            End If
        End If

		' The design flowrate appears only for curve pumps with optimize flag 5: with units it
		' shows the value, and without units it shows Unspecified only when TypeFlag is 2.
		If (mvarOptimizeFlag = 5 And PumpType = 0) Then
            If UnitsExist(DesignFlowHeadUnits) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 105
                TempList(NumDisItems) = "Design Flowrate= " & ToSTR(DesignFlowHead) & " " & DesignFlowHeadUnits
            ElseIf TypeFlag = 2 Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 105
                TempList(NumDisItems) = "Design Flowrate= " & UnSpecifiedString
            End If
        End If

        ' Fixed-value pumps have no curve, so in full mode their nominal efficiency and NPSH are
        ' listed, each falling back to Unspecified when its units are missing.
        If TypeFlag = 2 And Not PumpType = 0 Then

            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 128
            If UnitsExist(NominalEfficiencyUnits) Then
                TempList(NumDisItems) = "Nominal Efficiency= " & ToSTR(NominalEfficiency) & " " & NominalEfficiencyUnits
            Else
                TempList(NumDisItems) = "Nominal Efficiency= " & UnSpecifiedString
            End If

            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 129
            If UnitsExist(NominalNPSHUnits) Then
                TempList(NumDisItems) = "Nominal NPSH= " & ToSTR(NominalNPSH) & " " & NominalNPSHUnits
            Else
                TempList(NumDisItems) = "Nominal NPSH= " & UnSpecifiedString
            End If
        End If

        ' Speed is stored as a fraction of full speed, so 1 means 100 percent and is hidden
        ' outside full mode; a speed of 0.85 shows as "Speed= 85%".
        If TypeFlag = 2 Or (Speed <> 1 And Speed > 0) Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 106
            If Speed > 0 Then
                TempList(NumDisItems) = "Speed= " & ToSTR(100 * Speed) & "%"
            Else
                TempList(NumDisItems) = "Speed= " & UnSpecifiedString
            End If
        End If

        ' ImpellerVariationType selects the wording: 0 unmodified, 1 a percentage ratio (0.9 shows
        ' as 90%), 2 an absolute size whose units come from the current configuration, and any
        ' other case, including type 2 without a valid configuration, shows Unspecified.
        If TypeFlag = 2 Or (ImpellerRatio <> 1 Or ImpellerSize > 0) Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 141
            If ImpellerVariationType = 0 Then
                TempList(NumDisItems) = "Impeller" & " = Unmodified"
            ElseIf ImpellerVariationType = 1 Then
                TempList(NumDisItems) = "Impeller Ratio" & "= " & ToSTR(100 * ImpellerRatio) & "%"
            ElseIf ImpellerVariationType = 2 And CurrentConfig >= 1 Then
                TempList(NumDisItems) = "Impeller Size" & "= " & ToSTR(ImpellerSize) & " " & PumpConfig(CurrentConfig).ImpellerDiaUnits
            Else
                TempList(NumDisItems) = "Impeller Ratio" & "= " & UnSpecifiedString
            End If
        End If

        ' Control lines depend on the control units being present: a value line and a control-type
        ' line are added, and both share code 107.
        If UnitsExist(ControlUnits) Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 107

            TempList(NumDisItems) = "Pump Control= " & ToSTR(ControlValue) & " " & ControlUnits

            ' Suffixes show what is being controlled: a slurry flow basis for flow-controlled
            ' pumps in settling mode, and the discharge or suction side for pressure control, with
            ' ControlPressureStagnation 0 meaning stagnation pressure.
            If SlurryMode() = slurrymodeEnum.slurrymodeSettling And IsControlFlowPump Then
                TempList(NumDisItems) = TempList(NumDisItems) & " " & AddParen(JUNCTION.SlurryFlowText(SlurryFlowType), False)
            End If

            If IsControlDischargePressurePump Then
                If ControlPressureStagnation = 0 Then
                    TempList(NumDisItems) = TempList(NumDisItems) & " " & "(Discharge Stagnation)"
                Else
                    TempList(NumDisItems) = TempList(NumDisItems) & " " & "(Discharge Static)"
                End If
            ElseIf IsControlSuctionPressurePump Then
                If ControlPressureStagnation = 0 Then
                    TempList(NumDisItems) = TempList(NumDisItems) & " " & "(Suction Stagnation)"
                Else
                    TempList(NumDisItems) = TempList(NumDisItems) & " " & "(Suction Static)"
                End If
            End If

            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 107

            ' ControlIfExceeded 1 and 2 restrict control to values above or below the setpoint,
            ' and 0 applies it always.
            Select Case ControlIfExceeded
                Case 1
                    TempList(NumDisItems) = "Control Type: Only if value above"
                Case 2
                    TempList(NumDisItems) = "Control Type: Only if value below"
                Case 0
                    TempList(NumDisItems) = "Control Type: Always"
            End Select

        ElseIf TypeFlag = 2 Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 107
            TempList(NumDisItems) = "Pump Control= " & UnSpecifiedString
        End If

        ' These operating-region limits are listed only in full mode with the feature switch on,
        ' and each one only when it is positive; percentages and flows are formatted with ToString
        ' and, for flows, AORFlowUnits.
        If TypeFlag = 2 And EnableMisaVoFeatures Then

            If (PORUpper > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 173
                TempList(NumDisItems) = "POR Upper Limit= " & PORUpper.ToString & "%"
            End If

            If (PORLower > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 174
                TempList(NumDisItems) = "POR Lower Limit= " & PORLower.ToString & "%"
            End If

            If (AORLowFlowFullSpeed > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 175
                TempList(NumDisItems) = "AOR Low Flow Full Speed= " & AORLowFlowFullSpeed.ToString & " " & AORFlowUnits
            End If

            If (AORLowFlowMinSpeed > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 176
                TempList(NumDisItems) = "AOR Low Flow Min Speed= " & AORLowFlowMinSpeed.ToString & " " & AORFlowUnits
            End If

            If (AORHighFlowFullSpeed > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 177
                TempList(NumDisItems) = "AOR High Flow Full Speed= " & AORHighFlowFullSpeed.ToString & " " & AORFlowUnits
            End If

            If (AORHighFlowMinSpeed > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 178
                TempList(NumDisItems) = "AOR High Flow Min Speed= " & AORHighFlowMinSpeed.ToString & " " & AORFlowUnits
            End If

            If (TypeFlag = 2 And MinPumpSpeed > 0) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 180
                If MinPumpSpeed > 0 Then
                    TempList(NumDisItems) = "Minimum Speed= " & ToSTR(100 * MinPumpSpeed) & "%"
                Else
                    TempList(NumDisItems) = "Minimum Speed= " & UnSpecifiedString
                End If
            End If

        End If

        ' With viscosity correction on, three lines follow: the on flag, how the max-efficiency
        ' flow is obtained (-1 Warman derating, 0 calculated flow, 1 a user flow, anything else
        ' derived from efficiency data), and the rated speed in RPM.
        If ViscosityCorrection Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 108
            TempList(NumDisItems) = "Viscosity Correction= On"

            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 109

            If MaxEfficiencyType = 0 Then
                TempList(NumDisItems) = "Calculated Flow is at Max. Efficiency"
            ElseIf MaxEfficiencyType = -1 Then
                TempList(NumDisItems) = "Warman Pump Derating"
            ElseIf MaxEfficiencyType = 1 Then
                TempList(NumDisItems) = "Max. Efficiency at: " & ToSTR(MaxEfficiencyFlow) & " " & MaxEfficiencyFlowUnits
            Else
                TempList(NumDisItems) = "Max. Efficiency Flow Calculated from Efficiency Data"
            End If

            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 153
            TempList(NumDisItems) = "Rated Pump Speed in RPM: " & ToSTR(RatedPumpSpeedRPM)

        ElseIf TypeFlag = 2 Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 108
            TempList(NumDisItems) = "Viscosity Correction= Off"
        End If

        ' A slurry derate line is added when SSLEnabled is set; method 3 also lists the three user
        ' coefficients CH, CQ and CE, with codes 166 to 168.
        If SSLEnabled Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 154
            TempList(NumDisItems) = "Derate Method = " & PUMPMod.DerateMethodText(SlurryDerateMethod)
            If SlurryDerateMethod = 3 Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 166
                TempList(NumDisItems) = "CH= " & ToSTR(UserPumpCH)
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 167
                TempList(NumDisItems) = "CQ= " & ToSTR(UserPumpCQ)
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 168
                TempList(NumDisItems) = "CE= " & ToSTR(UserPumpCE)
            End If
        End If

        ' With TypeFlag 0 the thermal line is hidden unless units exist and heat transfer is
        ' modeled; full mode shows Unspecified when units are missing; every other case shows the
        ' value according to ThermalEffType.
        If TypeFlag = 0 And (Not UnitsExist(ThermalPercentageUnits) Or Not IsHeatTransferModeled()) Then
            'do nothing
        ElseIf TypeFlag = 2 And Not UnitsExist(ThermalPercentageUnits) Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 110
            TempList(NumDisItems) = "Thermal Energy Transfer= " & UnSpecifiedString
        Else
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 110

            Select Case ThermalEffType
                Case 0
                    TempList(NumDisItems) = "Thermal Energy Transfer= " & ToSTR(ThermalPercentage) & "% of ideal efficiency"
                Case 1
                    TempList(NumDisItems) = "Thermal Energy Transfer= " & ToSTR(ThermalPercentage) & "% of inefficiency"
                Case 2
                    TempList(NumDisItems) = "User Specified Heat Input= " & ToSTR(ThermalPercentage) & " " & ThermalPercentageUnits
            End Select
        End If

        If TypeFlag = 2 Then
            ' The NPSH reference elevation is shown only in full mode, and only when the parent
            ' junction has elevation units and uses a second elevation.
            If (UnitsExist(Parent.ElevationUnits) And Parent.SecondElevationUsed) Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 127

                TempList(NumDisItems) = "NPSH Reference Elev." & "= " & ToSTR(mvarNPSHRefElevation) & " " & Parent.ElevationUnits
            End If
        End If

		' NumPumps 0 shows the parallel count only in full mode. Full mode takes the parallel
		' branch below for a positive NumPumps and the series branch for a negative one; other
		' modes show the series line only with NumPumps below -1.
		If NumPumps = 0 Then
			' Whichever branch runs, the number shown comes from NumberParallelPumps or
			' NumberSeriesPumps, not from NumPumps itself.
			If TypeFlag = 2 Then
                NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 140

                TempList(NumDisItems) = "Number Of Parallel Pumps= " & ToSTR(NumberParallelPumps)
			End If
		ElseIf NumPumps > 1 Or (TypeFlag = 2 And NumPumps > 0) Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 140

            TempList(NumDisItems) = "Number Of Parallel Pumps= " & ToSTR(NumberParallelPumps)
		ElseIf NumPumps < -1 Or TypeFlag = 2 Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 140

            TempList(NumDisItems) = "Number Of Series Pumps= " & ToSTR(NumberSeriesPumps)
		End If
		
		' Event lines outside full mode need a time mode of 1 or more and at least one event
		' parameter of 0 or more; a negative parameter means the event is undefined.
		If TypeFlag = 2 Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
			If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then
				NumDisItems = NumDisItems + 1
				DisPointer(NumDisItems) = 148
			End If
			
			If mvarEventParameter(0) < 0 Then
				If TypeFlag = 2 Then
					TempList(NumDisItems) = "First Event Undefined"
				End If
			Else
                TempList(NumDisItems) = "First Event Defined " & AddParen(GetEventText(EventParameter(0), False), False)
			End If
			
			' The second event applies only to the dual-event time modes, AbsoluteTime 2 and
			' above, so it is skipped in single-event mode unless TypeFlag is 2.
			If AbsoluteTime >= 2 Or TypeFlag = 2 Then
				If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then
					NumDisItems = NumDisItems + 1
					DisPointer(NumDisItems) = 149
				End If
				
				If mvarEventParameter(1) < 0 Then
					If TypeFlag = 2 Then
						TempList(NumDisItems) = "Second Event Undefined"
					End If
				Else
                    TempList(NumDisItems) = "Second Event Defined " & AddParen(GetEventText(EventParameter(1), False), False)
				End If
			End If
			
		End If
		
        ' Transient lines appear when either transient data set has varying Y values, or in full
        ' mode regardless.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or TypeFlag = 2 Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 147
			
			' AbsoluteTime maps to the initiation mode: 0 start time, 1 single event, 2 cyclic
			' dual events, 3 sequential dual events.
			Select Case AbsoluteTime
				Case 0
					TempList(NumDisItems) = "Transient Initiation: Start Time"
				Case 1
					TempList(NumDisItems) = "Transient Initiation: Single Event"
				Case 2
					TempList(NumDisItems) = "Transient Initiation: Cyclic Dual Events"
				Case 3
					TempList(NumDisItems) = "Transient Initiation: Sequential Dual Events"
			End Select
			
			NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 142
			
			TempList(NumDisItems) = "First Transient Data"
            ' A data set whose Y values do not vary is marked None so that the line still appears,
            ' with the absence made clear.
            If Not mvarTransientData(0).YDataVaries(1) Then
                TempList(NumDisItems) = TempList(NumDisItems) & " = None"
            End If
			
			' As with the events, the second transient data line applies only to the dual-event
			' modes or to full mode.
			If AbsoluteTime >= 2 Or TypeFlag = 2 Then
				NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 143
				
				TempList(NumDisItems) = "Second Transient Data"
                If Not mvarTransientData(1).YDataVaries(1) Then
                    TempList(NumDisItems) = TempList(NumDisItems) & " = None"
                End If
			End If

			'Information about repeating transient cycles
			
			If TypeFlag = 2 Then
				NumDisItems = NumDisItems + 1
                DisPointer(NumDisItems) = 146
                TempList(NumDisItems) = "Repeat Transient= "
				' The repeat line reads Yes when either of the two transient data sets is set to
				' repeat.
				If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                    TempList(NumDisItems) = TempList(NumDisItems) & "Yes"
				Else
                    TempList(NumDisItems) = TempList(NumDisItems) & "No"
				End If
			End If
			
			' Transient special condition 1 is always listed, and condition 0, meaning none, only
			' in full mode.
			Select Case TransientSpecialCondition
				
				Case 0
					If TypeFlag = 2 Then
						NumDisItems = NumDisItems + 1
                        DisPointer(NumDisItems) = 145
                        TempList(NumDisItems) = "Transient Special Condition: None"
					End If
				Case 1 ' Ignore Data - Do nothing with the junction
					NumDisItems = NumDisItems + 1
                    DisPointer(NumDisItems) = 145
                    TempList(NumDisItems) = "Transient Special Condition: Ignore Data"

			End Select
			
		End If
		
		' With TypeFlag 0 the check valve line appears only when one is present; in full mode
		' there is always a line, whose wording depends on whether check valve data exists.
		If IntegralCheckValve And TypeFlag = 0 Then
			NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 150
            TempList(NumDisItems) = "Check Valve= Yes"
        ElseIf TypeFlag = 2 Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 150
			If IntegralCheckValve Then
                TempList(NumDisItems) = "Check Valve Data"
			Else
                TempList(NumDisItems) = "Check Valve - Clear Data"
			End If
		End If
		
		' The motor and VFD efficiency entry is always the last line in full mode.
		If TypeFlag = 2 Then
            NumDisItems = NumDisItems + 1
            DisPointer(NumDisItems) = 139
            TempList(NumDisItems) = "Motor and VFD Efficiencies"
		End If

        'Return the number of lines to display
        NumJctTypePopUpLines = NumDisItems

        ' Text sits at indices 1 through the count stored in NumJctTypePopUpLines; slot 0 and the
        ' slots after the count stay empty, and the array is returned as Object.
        FillJctTypePopUp = TempList

    End Function

End Class
