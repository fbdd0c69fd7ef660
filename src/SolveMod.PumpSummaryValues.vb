' Fills TempArray with one pump-summary quantity, chosen by OutType, for a single row or a range
' of rows. It first decides whether values come from the live junction, pipe and pump objects or
' from the saved output file, by adjusting TimeStep and a local copy of UseOutputFile according to
' the analysis type and Index. For each row, GetPumpSumJctIndexOrValueFromOutFile returns either a
' positive junction index or a stored value in AbsPressure. A positive index means the value is
' computed from JctObj, PipeObj and the junction's JPump data; a stored value is only scaled. The
' NPSH margin and the RFq and RFt reliability outputs get their inputs by calling this same
' routine again with other OutType values. Stored values at or below the GetSpecialOutputFlags(0,
' True) threshold are treated as flags and copied without unit conversion.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module SolveMod
	
	' This is overload version of GetPumpSumOutputVars used to get one output variable
	' at a time
	Public Sub GetPumpSumOutputVars(ByRef NumDataObjs As Integer, ByRef _
			RowPumpIndex() As Integer, ByRef TempArray() As Double, ByRef OutType As pumpsumOutputEnum, ByRef Units As String, ByRef Index As Integer, ByRef ViscDataExist As Boolean, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = - 1, Optional ByRef UseOutputFile As Boolean = False)
		
		Dim i As Integer
		Dim RowJctIndex As Integer
		Dim JctIndex As Integer
		' Holds the scale from solver units to Units. It stays 0, as declared, until the Not
		' ConvertUnits step or a case assigns it. It is Single, so the factor itself carries only
		' single precision.
		Dim TempConvFact As Single
		Dim FluidIndex As Integer
		' Holds the result of NPSHDataExists and is tested only as a truth value.
		Dim NPSHDataExist As Integer
		Dim Speed As Single
		Dim AbsPressure As Double
		Dim PipeIndex As Integer
		Dim MaxPipeElev As Single
		' Single-precision copy of the InOutJctPress column chosen for a pressure output.
		Dim AbsJctPress As Single
		Dim JctPressLoc As Integer
		Dim StartIndex As Integer
		Dim EndIndex As Integer
		Dim JctDP As Double
		Dim PumpDeltaP As Double
		' Scratch arrays used only by the two NPSH margin cases, which resize them and fill them
		' through recursive calls.
		Dim NPSHA() As Double
		Dim NPSHR() As Double

        ' Local copy, so the mode logic can change the file choice without touching the caller's
        ' ByRef UseOutputFile. The unchanged original is what the recursive calls receive.
        Dim tmpUseOutputFile As Boolean
        tmpUseOutputFile = UseOutputFile

        'If analysis is steady, we need to use the output file if it exists
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then

            'Steady-State should always read from the output file.  If the index is greater then zero
            'then the calling routine wants a current value
            'If a current value is requested (from GetPumpsumResultsForGrid),
            'use TimeStep = -1 and tmpUseOutputFile = false indicating we'd like to use the 
            'current results
            If Index = -1 Then

                ' With Index = -1 the whole output list is wanted. Step 0 selects the saved steady
                ' result in the file and -1 selects current values, while tmpUseOutputFile keeps
                ' the caller's choice.
                If UseOutputFile Then TimeStep = 0 Else TimeStep = -1

            Else 'Index is greater than 0 (show current values)

                ' This branch runs for every Index other than -1, including 0, so in these
                ' analysis types such requests read the live objects whatever UseOutputFile says.
                tmpUseOutputFile = False

                'Set the TimeStep to -1
                'This should get current values from PumpSum object
                TimeStep = -1

            End If

            'Only use the output file if it is requested
            'in the arguments.  The assumption is that the
            'current values are stored in the pumpsum object
        Else 'this happens if analysis is NOT steady state.

            'Trap FORMOutput.CurrentStep indices
            If TimeStep = -1 And tmpUseOutputFile Then
                ' A file read requested without an explicit step uses the step currently selected
                ' in FORMOutput.
                TimeStep = FORMOutput.CurrentStep
            End If

            'If the TimeStep >= 0 then
            'indicates that the output file should be used
            If TimeStep >= 0 Then
                ' Any non-negative step, passed in or taken from CurrentStep, forces a file read.
                ' For example, TimeStep = 5 with UseOutputFile False still reads step 5 from the
                ' file.
                tmpUseOutputFile = True
            End If

        End If

		' Determine the range of rows to fill
		If Index > 0 Then
			' A positive Index fills only that one slot, so TempArray must have an upper bound of
			' at least Index.
			StartIndex = Index
			EndIndex = Index
		ElseIf Index = -1 Then
			StartIndex = 1
			' Index = -1 covers every entry of MSPumpSumOutput, so TempArray must reach at least
			' NumItems.
			EndIndex = MSPumpSumOutput.NumItems
		Else
			StartIndex = 1
			' Index 0, or any value below -1, falls back to the caller's row count NumDataObjs.
			EndIndex = NumDataObjs
		End If

		' With no conversion the factor is 1, so stored values pass through at face value. Cases
		' that scale set the factor themselves only when ConvertUnits is True.
		If Not ConvertUnits Then TempConvFact = 1
		
		Select Case OutType
			
			' Every case below follows one pattern. It fetches the row's junction index or stored
			' value, computes from the live objects when JctIndex is positive, and otherwise
			' scales the stored value only when it is above the flag threshold.
			Case pumpsumOutputEnum.pumpsumVolumeFlow  ' Volume Flow rate from pump to next element in Network
				If ConvertUnits Then TempConvFact = Convert_From_CFS(Units)
				For i = StartIndex To EndIndex
					
					' Implementation note: Give the Actual Index and the Row number, and the Index into RowPumpIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					
					' AbsPressure carries the row's stored value for every output type, here a
					' volume flow, not only for the pressure outputs.
					If JctIndex > 0 Then
						' A junction under special condition 1, or with any text in JctClosedBy,
						' reports zero flow instead of the pipe's residual value.
						If (JctObj(JctIndex).SpecialConditionSolver = 1) Or Len(JctObj(JctIndex).JctClosedBy) > 0 Then
							TempArray(i) = 0
						Else
							PipeIndex = JctObj(JctIndex).PipeIndex(1)
							' Volume flow is the first connected pipe's mass flow divided by that
							' pipe's density. For example, OutputFlowPipe 124.8 with rho 62.4
							' gives 2.0 before TempConvFact is applied.
							TempArray(i) = TempConvFact * PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
						End If
					Else
						' Only values above the threshold are real results to convert. Flag values
						' are copied unchanged so later code can still recognise them.
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumMassFlow 
				If ConvertUnits Then TempConvFact = Convert_from_lbm_s(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					
					If JctIndex > 0 Then
						If (JctObj(JctIndex).SpecialConditionSolver = 1) Or Len(JctObj(JctIndex).JctClosedBy) > 0 Then
							TempArray(i) = 0
						Else
							PipeIndex = JctObj(JctIndex).PipeIndex(1)
							' Mass flow is taken straight from the first connected pipe, with no
							' density division.
							TempArray(i) = TempConvFact * PipeObj(PipeIndex).OutputFlowPipe
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumDP  ' Pressure rise across the pump
				' TempConvFact applies here only to stored values. Live pressure rises go through
				' ConvertPressure instead.
				If ConvertUnits Then TempConvFact = Convert_From_psid(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						With JctObj(JctIndex)
							' Special condition 1 has no meaningful rise, so the flag value from
							' GetSpecialOutputFlags(3) is shown.
							If .SpecialConditionSolver = 1 Then
								TempArray(i) = GetSpecialOutputFlags(3)
							ElseIf .SpecialConditionSolver = 2 Then
								JctDP = DP_Jct(JctIndex)
								If JctDP > GetSpecialOutputFlags(0, True) Then
									' The pump rise is the junction's pressure change with the
									' hydrostatic part removed and the sign flipped. For example,
									' DP_Jct -50 and DP_JctHydro -5 give 45.
									PumpDeltaP = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
									If ConvertUnits Then
										TempArray(i) = ConvertPressure(PumpDeltaP, "", Units)
									Else
										TempArray(i) = PumpDeltaP
									End If
								Else
									' A DP_Jct at or below the threshold is itself a flag, so it
									' is passed on unconverted.
									TempArray(i) = JctDP
								End If
							' Fixed-flow and controlled-flow pumps take their rise from the solved
							' junction change, like condition 2, rather than from the pump curve.
							ElseIf .JPump.IsFixedFlowPump Or .JPump.IsControlFlowPump Then
								JctDP = DP_Jct(JctIndex)
								If JctDP > GetSpecialOutputFlags(0, True) Then
									PumpDeltaP = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
									If ConvertUnits Then
										TempArray(i) = ConvertPressure(PumpDeltaP, "", Units)
									Else
										TempArray(i) = PumpDeltaP
									End If
								Else
									TempArray(i) = JctDP
								End If
							Else
								PipeIndex = JctObj(JctIndex).PipeIndex(1)
								' Curve pumps evaluate PumpDP at the solved flow of the first
								' connected pipe. The remaining arguments are fixed as shown.
								PumpDeltaP = PumpDP(JctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False, -1)
								If ConvertUnits Then
									TempArray(i) = ConvertPressure(PumpDeltaP, "", Units)
								Else
									TempArray(i) = PumpDeltaP
								End If
							End If
						End With
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			' The head case needs its factor per row, so nothing is set before the loop.
			Case pumpsumOutputEnum.pumpsumDH  ' Head rise across the pump
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						PipeIndex = JctObj(JctIndex).PipeIndex(1)
						If ConvertUnits Then
							' The factor is rebuilt for each row because PToH takes the pump's own
							' pipe. It turns a pressure rise into head, and then into Units when
							' converting.
							TempConvFact = Convert_From_Feet(Units) * PToH(PipeIndex, G)
						Else
							TempConvFact = PToH(PipeIndex, G)
						End If
						
						With JctObj(JctIndex)
							If .SpecialConditionSolver = 1 Then
								TempArray(i) = GetSpecialOutputFlags(3)
							ElseIf .SpecialConditionSolver = 2 Then
								JctDP = DP_Jct(JctIndex)
								If JctDP > GetSpecialOutputFlags(0, True) Then
									' This is the same rise as in the pressure case, multiplied by
									' this row's head factor.
									TempArray(i) = TempConvFact * -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
								Else
									TempArray(i) = JctDP
								End If
							ElseIf .JPump.IsFixedFlowPump Or .JPump.IsControlFlowPump Then
								JctDP = DP_Jct(JctIndex)
								If JctDP > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
								Else
									TempArray(i) = JctDP
								End If
							Else
								TempArray(i) = TempConvFact * PumpDP(JctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False, -1)
							End If
						End With
					Else
						' Stored head values are scaled with the length conversion alone, since no
						' pipe is known for them.
						If ConvertUnits Then TempConvFact = Convert_From_Feet(Units)
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			' All four efficiencies are dimensionless, so they use the decimal converter.
			Case pumpsumOutputEnum.pumpsumOverallEff, pumpsumOutputEnum.pumpsumPumpEff, pumpsumOutputEnum.pumpsumMotorEff, pumpsumOutputEnum.pumpsumVFDEff  ' This case have to be handled differently
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				For i = StartIndex To EndIndex
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						PipeIndex = JctObj(JctIndex).PipeIndex(1)
						
						With JctObj(JctIndex)
							' Special conditions 1 and 2 and closed junctions have no operating
							' point to evaluate, so they get the flag value.
							If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								' Speed is read first so that UpdatePumpCurveData can rescale the
								' impeller and viscosity-corrected curves to it before any value
								' is taken from them.
								Speed = GetPumpSpeed(JctIndex, False)
								
								' Update Pump Curves for required speed
								.JPump.UpdatePumpCurveData(.JPump.ImpellerSizeSolver, .JPump.ImpellerRatioSolver, Speed, .JPump.PumpCH, .JPump.PumpCQ, .JPump.PumpCE)
								
								' OutType is passed through, so one call serves every efficiency
								' kind. The trailing arguments are True, True here and False,
								' False in the power case.
								TempArray(i) = .JPump.GetPowerEffValueAt(OutType, PipeIndex, ViscDataExist, False, True, True)
								If TempArray(i) > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * TempArray(i)
								End If
							End If
							If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3) ' if output is negative set this to 3 (-1234-)
						End With
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							'' If output is > 1 this value is -1234 or 9999 and we should not convert it.
							'' If the value is >= 0 and <= 1, the value is probably zero.
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			' Speed is scaled with the decimal converter, like the efficiencies.
			Case pumpsumOutputEnum.pumpsumSpeed  ' Pump Speed
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						' Unlike flow, closure alone does not zero the speed; only special
						' conditions 1 and 2 do.
						If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).SpecialConditionSolver = 2 Then
							TempArray(i) = 0
						Else
							' Only PumpType 0 shows a speed. Any other type gets the flag value.
							If JctObj(JctIndex).JPump.PumpType = 0 Then
								TempArray(i) = TempConvFact * GetPumpSpeed(JctIndex, False)
							Else
								TempArray(i) = GetSpecialOutputFlags(3) ' Pressure valve have no need to display Speed
							End If
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
					
				Next 
				
			' The four power outputs share one path, and OutType picks which one
			' GetPowerEffValueAt returns.
			Case pumpsumOutputEnum.pumpsumOverallPower, pumpsumOutputEnum.pumpsumIdealPower, pumpsumOutputEnum.pumpsumMotorPower, pumpsumOutputEnum.pumpsumShaftPower
				If ConvertUnits Then TempConvFact = Convert_From_Btu_p_s(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						PipeIndex = JctObj(JctIndex).PipeIndex(1)
						
						With JctObj(JctIndex)
							
							' Closed junctions are not excluded here, unlike in the efficiency
							' case, so a closed pump is still evaluated on its rescaled curve.
							If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								Speed = GetPumpSpeed(JctIndex, False)
								
								' Update Pump Curves for required speed
								.JPump.UpdatePumpCurveData(.JPump.ImpellerSizeSolver, .JPump.ImpellerRatioSolver, Speed, .JPump.PumpCH, .JPump.PumpCQ, .JPump.PumpCE)
								
								TempArray(i) = .JPump.GetPowerEffValueAt(OutType, PipeIndex, ViscDataExist, False, False, False)
								If TempArray(i) > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * TempArray(i)
								End If
							End If
							If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3) ' if output is negative set this to 3 (-1234-)
						End With
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumBEP  ' show BEP
				' BEP is a flow, so it uses the volume-flow converter.
				If ConvertUnits Then TempConvFact = Convert_From_CFS(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						PipeIndex = JctObj(JctIndex).PipeIndex(1)
						
						With JctObj(JctIndex)
							
							If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								If .JPump.PumpType <> 0 Then
									TempArray(i) = GetSpecialOutputFlags(3) ' Pressure valve have no need to BEP
								Else
									' GetBEP(False) is read from the pump data as currently held.
									' A negative result becomes the flag value just below.
									TempArray(i) = .JPump.GetBEP(False)
									If TempArray(i) > GetSpecialOutputFlags(0, True) Then
										TempArray(i) = TempConvFact * TempArray(i)
									End If
								End If
							End If
							If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3) ' if output is negative set this to 3 (-1234-)
						End With
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
				
			Case pumpsumOutputEnum.pumpsumPctBEP  ' show percent BEP
				' Percent of BEP is the first pipe's volume flow divided by the BEP flow. For
				' example, flow 1.5 and BEP 2.0 give 0.75 before the decimal conversion.
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						PipeIndex = JctObj(JctIndex).PipeIndex(1)
						
						With JctObj(JctIndex)
							
							If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								If .JPump.PumpType <> 0 Then
									TempArray(i) = GetSpecialOutputFlags(3) ' Pressure valve have no need to show % BEP
								Else
									Dim Flow As Double
									Flow = PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho
									TempArray(i) = .JPump.GetBEP(False)
									' Requiring a value above the threshold and not zero avoids
									' dividing by a flag or by zero.
									If (TempArray(i) > GetSpecialOutputFlags(0, True)) And TempArray(i) <> 0 Then
										TempArray(i) = TempConvFact * Flow / TempArray(i)
									Else
										TempArray(i) = GetSpecialOutputFlags(3) '-1234
									End If
								End If
							End If
							If TempArray(i) < 0 Then TempArray(i) = GetSpecialOutputFlags(3) ' if output is negative set this to 3 (-1234-)
						End With
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumNPSHA  ' printing NPSHA
				If ConvertUnits Then TempConvFact = Convert_From_Feet(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						' NPSHA needs vapor pressure data for the junction's fluid. Without it the
						' flag value is shown.
						FluidIndex = JctObj(JctIndex).FluidIndex
						
						If VaporDataExists(FluidIndex) Then
							With JctObj(JctIndex) ' Extract relevant Info from Network
								If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2) Then
									TempArray(i) = GetSpecialOutputFlags(3)
								Else
									' The conversion below branches on G. A non-zero G means the
									' result is a head in feet, and zero means a pressure.
									TempArray(i) = CalcNPSHA(JctIndex, False)
									If ConvertUnits Then
										If G <> 0 Then ' Solve in Feet
											TempArray(i) = Convert_From_Feet(Units) * TempArray(i)
										Else ' else in psid
											TempArray(i) = ConvertPressure(TempArray(i), "", Units)
										End If
									End If
								End If
							End With
						Else
							TempArray(i) = GetSpecialOutputFlags(3)
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
						
					End If
				Next i
				
			Case pumpsumOutputEnum.pumpsumNPSHR  ' print NPSHR
				If ConvertUnits Then TempConvFact = Convert_From_Feet(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						With JctObj(JctIndex) ' Extract relevant Info from Network
							
							If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								' A nominal NPSH with units set takes precedence over curve data.
								' It is stored in feet, so the length factor applies.
								If CommonStrings.UnitsExist(.JPump.NominalNPSHUnits) Then
									If ConvertUnits Then TempConvFact = Convert_From_Feet(Units)
									TempArray(i) = TempConvFact * .JPump.NominalNPSHFeet
								Else ' Get NPSHR from pump's Net+ Data
									' Otherwise NPSHR comes from the pump's NPSH data when
									' NPSHDataExists reports some, and is flagged when it reports
									' none.
									NPSHDataExist = NPSHDataExists(JctIndex)
									If NPSHDataExist Then
										TempArray(i) = CalcNPSHR(JctIndex)
										
										If ConvertUnits Then
											If G <> 0 Then ' solved in feet
												TempArray(i) = Convert_From_Feet(Units) * TempArray(i)
											Else ' solved in psid
												TempArray(i) = ConvertPressure(TempArray(i), "", Units)
											End If
										End If
									Else
										TempArray(i) = GetSpecialOutputFlags(3)
									End If
								End If
							End If
						End With
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next i
				
			Case pumpsumOutputEnum.pumpsumCH  ' Print CH
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						' These factors are shown only when the caller reports viscosity data
						' through ViscDataExist. Otherwise every live row gets the flag value.
						If ViscDataExist Then
							With JctObj(JctIndex) ' Extract relevant Info from Network
								If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
									TempArray(i) = GetSpecialOutputFlags(3)
								Else
									TempArray(i) = .JPump.PumpCH
								End If
							End With
						Else
							TempArray(i) = GetSpecialOutputFlags(3)
						End If
					Else ' solved in % Ch above BEP
						' Stored values are copied without scaling, since no conversion factor is
						' set in this case.
						TempArray(i) = AbsPressure
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumCQ  ' Print CQ
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					
					If JctIndex > 0 Then
						
						If ViscDataExist Then
							With JctObj(JctIndex) ' Extract relevant Info from Network
								If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
									TempArray(i) = GetSpecialOutputFlags(3)
								Else
									TempArray(i) = .JPump.PumpCQ
								End If
							End With
						Else
							TempArray(i) = GetSpecialOutputFlags(3)
						End If
					Else ' solved in % CQ above BEP
						TempArray(i) = AbsPressure
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumCE  ' Print CE
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						If ViscDataExist Then
							With JctObj(JctIndex) ' Extract relevant Info from Network
								If (.SpecialConditionSolver = 1 Or .SpecialConditionSolver = 2 Or Len(.JctClosedBy) > 0) Then
									TempArray(i) = GetSpecialOutputFlags(3)
								Else
									TempArray(i) = .JPump.PumpCE
								End If
							End With
						Else
							TempArray(i) = GetSpecialOutputFlags(3)
						End If
					Else ' solved in % CE above BEP
						TempArray(i) = AbsPressure
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumVolumeFlowAcc  ' IN # Volume GPM Accumulated
				' Accumulated totals exist only for non-steady analysis, so steady runs get the
				' flag value for every row, whether the row is live or stored.
				If ConvertUnits Then TempConvFact = Convert_From_Feet_Cubed(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
						TempArray(i) = GetSpecialOutputFlags(3)
						
					Else
						' At step 0 nothing has accumulated yet, so 0 is shown without reading the
						' object or the file.
						If TimeStep = 0 Then
							TempArray(i) = 0
						Else
							' With TimeStep -1 in a transient run this reads the running total
							' held on JPump.
							If JctIndex > 0 Then
								
								TempArray(i) = JctObj(JctIndex).JPump.OutputVolFlowAcc
								If TempArray(i) > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * TempArray(i)
								End If
								
							Else
								If AbsPressure > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * AbsPressure
								Else
									TempArray(i) = AbsPressure
								End If
							End If
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumMassFlowAcc  ' IN # Mass GPM Accumulated
				' Accumulated mass uses the mass converter rather than the mass-flow one.
				If ConvertUnits Then TempConvFact = Convert_From_lbm(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
						TempArray(i) = GetSpecialOutputFlags(3)
						
					Else
						If TimeStep = 0 Then
							TempArray(i) = 0
						Else
							
							If JctIndex > 0 Then
								
								TempArray(i) = JctObj(JctIndex).JPump.OutputMassFlowAcc
								If TempArray(i) > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * TempArray(i)
								End If
							Else
								If AbsPressure > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * AbsPressure
								Else
									TempArray(i) = AbsPressure
								End If
							End If
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumOverallPowerAcc  ' OUT # Overall Power Accumulated
				' Accumulated power is an energy, hence the kW-hr converter.
				If ConvertUnits Then TempConvFact = Convert_From_kW_hr(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
						TempArray(i) = GetSpecialOutputFlags(3)
						
					Else
						If TimeStep = 0 Then
							TempArray(i) = 0
						Else
							If JctIndex > 0 Then


                                TempArray(i) = JctObj(JctIndex).JPump.OutputOverallPowerAcc
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = TempConvFact * TempArray(i)
                                End If
							Else
								If AbsPressure > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * AbsPressure
								Else
									TempArray(i) = AbsPressure
								End If
							End If
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumIdealPowerAcc  ' OUT # Ideal Power Accumulated
				' This follows the overall-power pattern but reads the ideal power total.
				If ConvertUnits Then TempConvFact = Convert_From_kW_hr(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
						TempArray(i) = GetSpecialOutputFlags(3)
						
					Else
						If TimeStep = 0 Then
							TempArray(i) = 0
						Else
							If JctIndex > 0 Then


                                TempArray(i) = JctObj(JctIndex).JPump.OutputIdealPowerAcc
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = TempConvFact * TempArray(i)
                                End If
							Else
								If AbsPressure > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * AbsPressure
								Else
									TempArray(i) = AbsPressure
								End If
							End If
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumShaftPowerAcc  ' OUT # Shaft Power Accumulated
				' This follows the overall-power pattern but reads the shaft power total.
				If ConvertUnits Then TempConvFact = Convert_From_kW_hr(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
						TempArray(i) = GetSpecialOutputFlags(3)
						
					Else
						If TimeStep = 0 Then
							TempArray(i) = 0
						Else
							If JctIndex > 0 Then


                                TempArray(i) = JctObj(JctIndex).JPump.OutputShaftPowerAcc
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = TempConvFact * TempArray(i)
                                End If
							Else
								If AbsPressure > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * AbsPressure
								Else
									TempArray(i) = AbsPressure
								End If
							End If
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumMotorPowerAcc  ' OUT # Motor Power Accumulated
				' This follows the overall-power pattern but reads the motor power total.
				If ConvertUnits Then TempConvFact = Convert_From_kW_hr(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
						TempArray(i) = GetSpecialOutputFlags(3)
						
					Else
						If TimeStep = 0 Then
							TempArray(i) = 0
						Else
							If JctIndex > 0 Then


                                TempArray(i) = JctObj(JctIndex).JPump.OutputMotorPowerAcc
                                If TempArray(i) > GetSpecialOutputFlags(0, True) Then
                                    TempArray(i) = TempConvFact * TempArray(i)
                                End If
							Else
								If AbsPressure > GetSpecialOutputFlags(0, True) Then
									TempArray(i) = TempConvFact * AbsPressure
								Else
									TempArray(i) = AbsPressure
								End If
							End If
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumNPSHMarginAbsolute  ' NPSH M absolute
				
				' PERFORM store of NPSHA / NPSHR in temp arrays
				ReDim NPSHA(NumDataObjs)
				' Both scratch arrays have upper bound NumDataObjs, so EndIndex must not exceed it
				' here.
				ReDim NPSHR(NumDataObjs)
				
				' The recursive calls fill NPSHA and NPSHR over the same rows, with the same
				' source and units, so both terms share Units before the subtraction.
				GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,NPSHA, pumpsumOutputEnum.pumpsumNPSHA, Units, Index, ViscDataExist, ConvertUnits, TimeStep, UseOutputFile)
				
				GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,NPSHR, pumpsumOutputEnum.pumpsumNPSHR, Units, Index, ViscDataExist, ConvertUnits, TimeStep, UseOutputFile)
				
				For i = StartIndex To EndIndex
					' If either term is a flag the margin is a flag. For example, NPSHA 12 and
					' NPSHR 8 give a margin of 4 in Units.
					If (NPSHA(i) > GetSpecialOutputFlags(0, True)) And (NPSHR(i) > GetSpecialOutputFlags(0, True)) Then
						TempArray(i) = NPSHA(i) - NPSHR(i)
						
					Else
						TempArray(i) = GetSpecialOutputFlags(3)
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumEnergyCost  ' Energy Costs
				' Operating cost is given only for steady analysis. Transient runs get the flag
				' value.
				If ConvertUnits Then TempConvFact = Convert_From_USDollars(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
							TempArray(i) = JctObj(JctIndex).GetCostForType(optobjCostTypeEnum.optobjCostTypeOperation) * TempConvFact
						Else
							TempArray(i) = GetSpecialOutputFlags(3)
							
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
				
			Case pumpsumOutputEnum.pumpsumNPSHMarginRatio  ' NPSH M - ratio
				
				' PERFORM store of NPSHA / NPSHR in temp arrays
				ReDim NPSHA(NumDataObjs)
				ReDim NPSHR(NumDataObjs)
				
				' Both terms stay unconverted because a ratio cancels the units. For example, 12
				' over 8 gives 1.5.
				GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,NPSHA, pumpsumOutputEnum.pumpsumNPSHA, Units, Index, ViscDataExist, False, TimeStep, UseOutputFile)
				
				GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,NPSHR, pumpsumOutputEnum.pumpsumNPSHR, Units, Index, ViscDataExist, False, TimeStep, UseOutputFile)
				
				
				For i = StartIndex To EndIndex
					' A zero NPSHR would divide by zero, so it yields the flag value too.
					If (NPSHA(i) > GetSpecialOutputFlags(0, True)) And (NPSHR(i) > GetSpecialOutputFlags(0, True)) And (NPSHR(i) <> 0) Then
						TempArray(i) = NPSHA(i) / NPSHR(i)
						
					Else
						TempArray(i) = GetSpecialOutputFlags(3)
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumRFr
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).SpecialConditionSolver = 2 Or Len(JctObj(JctIndex).JctClosedBy) > 0 Then
							TempArray(i) = GetSpecialOutputFlags(3)
						Else
							' Pumps that fail IsPumpOKForReliability get the flag value instead of
							' a factor. The same rule holds for RFq, RFd and RFt.
							If Not IsPumpOKForReliability(JctIndex) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								' RFr depends only on the pump's speed ratio.
								TempArray(i) = TempConvFact * CalcRFr(JctObj(JctIndex).JPump.GetSpeedRatio)
							End If
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
				
			Case pumpsumOutputEnum.pumpsumRFq
				
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				Dim PercentBEP As Double
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).SpecialConditionSolver = 2 Or Len(JctObj(JctIndex).JctClosedBy) > 0 Then
							TempArray(i) = GetSpecialOutputFlags(3)
						Else
							If Not IsPumpOKForReliability(JctIndex) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								' This recursive call, with Index = i and Units "decimal", writes
								' this row's fraction of BEP into TempArray(i). The slot is used
								' as scratch and overwritten below. In steady and water-hammer
								' runs a positive Index makes that call read live values.
								GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,TempArray, pumpsumOutputEnum.pumpsumPctBEP, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
								
								PipeIndex = JctObj(JctIndex).PipeIndex(1)
								
								' PercentBEP holds the first pipe's volume flow converted to
								' gal/min, not a percentage. It is passed to CalcRFq as the second
								' argument.
								PercentBEP = PipeObj(PipeIndex).OutputFlowPipe / PipeObj(PipeIndex).rho * Convert_From_CFS("gal/min")
								
								
								' The fraction of BEP just written into TempArray(i) is read back
								' before the slot is overwritten with the factor.
								TempArray(i) = TempConvFact * CalcRFq(TempArray(i), PercentBEP)
							End If
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
			Case pumpsumOutputEnum.pumpsumRFd
				
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).SpecialConditionSolver = 2 Or Len(JctObj(JctIndex).JctClosedBy) > 0 Then
							TempArray(i) = GetSpecialOutputFlags(3)
						Else
							If Not IsPumpOKForReliability(JctIndex) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								' RFd combines the speed ratio with the impeller diameter ratio.
								TempArray(i) = TempConvFact * CalcRFd(JctObj(JctIndex).JPump.GetSpeedRatio, JctObj(JctIndex).JPump.GetImpellerDiameterRatio)
							End If
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
				
			Case pumpsumOutputEnum.pumpsumRFt
				
				If ConvertUnits Then TempConvFact = Convert_From_decimal(Units)
				Dim RFr As Double
				For i = StartIndex To EndIndex
					
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,CInteger(CStr(CInt(OutType))),TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					If JctIndex > 0 Then
						
						If JctObj(JctIndex).SpecialConditionSolver = 1 Or JctObj(JctIndex).SpecialConditionSolver = 2 Or Len(JctObj(JctIndex).JctClosedBy) > 0 Then
							TempArray(i) = GetSpecialOutputFlags(3)
						Else
							If Not IsPumpOKForReliability(JctIndex) Then
								TempArray(i) = GetSpecialOutputFlags(3)
							Else
								' RFt is RFr × RFq × RFd, each computed by recursion for row i
								' into TempArray(i) and read back at once, for example 0.9 × 0.8 ×
								' 1.0 = 0.72. Each value must be read before the next call
								' overwrites the slot.
								GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,TempArray, pumpsumOutputEnum.pumpsumRFr, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
								RFr = TempArray(i)
								
								GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,TempArray, pumpsumOutputEnum.pumpsumRFq, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
								RFr = RFr * TempArray(i)
								
								GetPumpSumOutputVars(NumDataObjs,RowPumpIndex,TempArray, pumpsumOutputEnum.pumpsumRFd, "decimal", i, ViscDataExist, True, TimeStep, UseOutputFile)
								RFr = RFr * TempArray(i)
								
								' Each factor comes back in decimal, so the caller's Units are
								' applied only once, to the product.
								TempArray(i) = TempConvFact * RFr
							End If
						End If
					Else
						If AbsPressure > GetSpecialOutputFlags(0, True) Then
							TempArray(i) = TempConvFact * AbsPressure
						Else
							TempArray(i) = AbsPressure
						End If
					End If
				Next 
				
				
			Case pumpsumOutputEnum.pumpsumPStaticIn, pumpsumOutputEnum.pumpsumPStaticOut, pumpsumOutputEnum.pumpsumPStagIn, pumpsumOutputEnum.pumpsumPStagOut  ' Get Pump Pressure and pass it to
				
				For i = StartIndex To EndIndex
					
					' Here OutType is passed directly rather than through the CInt, CStr and
					' CInteger chain used by the other cases.
					GetPumpSumJctIndexOrValueFromOutFile(Index,i,RowPumpIndex,OutType,TimeStep,tmpUseOutputFile,JctIndex,AbsPressure)
					
					If JctIndex > 0 Then
						
						' Columns 1 to 4 of InOutJctPress follow the case order: static in, static
						' out, stagnation in, stagnation out. JctPressLoc records whether the
						' inlet (1) or outlet (2) elevation applies.
						Select Case OutType
							Case pumpsumOutputEnum.pumpsumPStaticIn
								AbsJctPress = InOutJctPress(JctIndex, 1)
								JctPressLoc = 1
							Case pumpsumOutputEnum.pumpsumPStaticOut
								AbsJctPress = InOutJctPress(JctIndex, 2)
								JctPressLoc = 2
							Case pumpsumOutputEnum.pumpsumPStagIn
								AbsJctPress = InOutJctPress(JctIndex, 3)
								JctPressLoc = 1
							Case pumpsumOutputEnum.pumpsumPStagOut
								AbsJctPress = InOutJctPress(JctIndex, 4)
								JctPressLoc = 2
						End Select
						
						
						' Check if any error
						If (AbsJctPress > GetSpecialOutputFlags(0, True)) Then
							If ConvertUnits Then
								
								If Not IsPressAbsolute(Units) Then
									' Gauge units need the ambient pressure at the junction's
									' inlet or outlet elevation. It is kept in MaxPipeElev and
									' handed to ConvertPressure, while absolute units pass 0.
									MaxPipeElev = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(JctPressLoc), 0)
								Else
									MaxPipeElev = 0
								End If
								
								' Pump pressures are held as psia, so conversion starts from psia.
								TempArray(i) = ConvertPressure(AbsJctPress, "psia", Units, MaxPipeElev)
							Else
								TempArray(i) = AbsJctPress
							End If
							
						Else
							' A failed pressure shows flag 4 when ModelStatus is 8 or more and
							' flag 3 otherwise.
							If JctObj(JctIndex).ModelStatus >= 8 Then
								TempArray(i) = GetSpecialOutputFlags(4)
							Else
								TempArray(i) = GetSpecialOutputFlags(3)
							End If
						End If
						
					Else
						' Check if any error
						If (AbsPressure > GetSpecialOutputFlags(0, True)) Then
							If ConvertUnits Then
								
								If Not IsPressAbsolute(Units) Then
									' Without a junction object, the side is recovered from
									' OutType alone.
									Select Case OutType
										Case pumpsumOutputEnum.pumpsumPStaticIn
											JctPressLoc = 1
										Case pumpsumOutputEnum.pumpsumPStaticOut
											JctPressLoc = 2
										Case pumpsumOutputEnum.pumpsumPStagIn
											JctPressLoc = 1
										Case pumpsumOutputEnum.pumpsumPStagOut
											JctPressLoc = 2
									End Select
									
									' Rows of a full list map through MSPumpSumOutput, and other
									' requests map through RowPumpIndex. The result is the
									' junction row to read from the file.
									If Index = -1 Then
										RowJctIndex = MSPumpSumOutput(i)
									Else
										RowJctIndex = RowPumpIndex(i)
									End If
									
									If JctPressLoc = 1 Then
										' The file item for the chosen side is read into
										' MaxPipeElev and used as the ambient term in
										' ConvertPressure. JctIndex is overwritten, but this row
										' does not use it afterwards.
										GetJctIndexOrValueFromOutFile(Index, RowJctIndex, 64, TimeStep, tmpUseOutputFile, JctIndex, MaxPipeElev)
									Else
										GetJctIndexOrValueFromOutFile(0, RowJctIndex, 65, TimeStep, tmpUseOutputFile, JctIndex, MaxPipeElev)
									End If
									
									
								Else
									MaxPipeElev = 0
								End If
								
								TempArray(i) = ConvertPressure(AbsPressure, "psia", Units, MaxPipeElev)
							Else
								TempArray(i) = AbsPressure
							End If
						Else
							' Flagged stored pressures are copied unchanged.
							TempArray(i) = AbsPressure
						End If
					End If
				Next i
				
			Case Else
				For i = StartIndex To EndIndex
					' An output type with no case fills every row in the range with the flag
					' value.
					TempArray(i) = CDbl(GetSpecialOutputFlags(3))
					
				Next 
				
		End Select
	End Sub
	
	
	
End Module
