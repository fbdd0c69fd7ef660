' Fills an array with one pipe result per pipe for a chosen numeric output type. Each value comes
' either from the live pipe objects or from stored results returned by
' GetPipeIndexOrValueFromOutFile. The routine first settles whether stored results are read and
' for which time step, then fixes the index range to fill, then runs one loop per output type. In
' each loop, a positive PipeIndex means the value is computed from PipeObj and the solver helpers;
' otherwise the stored TempValue is used. Most branches then scale by a unit factor or call a
' pressure or temperature converter, and many pass through any value at or below the
' GetSpecialOutputFlags(0, True) threshold unchanged, as a flag code rather than a number.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod
	
	''' <summary>
	''' TempArray must be dimensioned at least up to the last index filled: Index itself for a
	''' single pipe, MSPipeOutput.NumItems when Index is -1, or MaxPipeIndex otherwise. OutType
	''' selects the quantity and Units names the target units. ConvertUnits False leaves values in
	''' the routine's base units. TimeStep is ByVal, so the step resolved below stays local to this
	''' call. GetTrueInput only matters to the diameter and area outputs, and PrimaryWindow only
	''' picks which form supplies the current transient step.
	''' </summary>
	Public Sub GetPipeOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = - 1, Optional ByRef UseOutputFile As Boolean = False, Optional ByRef PrimaryWindow As Integer = 3)
		
        ' j holds the use-output-file choice handed to the GetPipeIndexOrValueFromOutFile calls in
        ' the loops. It starts as UseOutputFile and is then overridden by the analysis-type rules
        ' below, so callers cannot rely on their UseOutputFile value being the one actually used.
        Dim j As Boolean
		Dim i, Start, StopIndex As Integer
        ' Value1 and the other Single locals narrow Double values taken from the result store.
        ' Pressure and temperature results that pass through Value1 therefore carry single
        ' precision before conversion, even though TempArray is Double.
        Dim ConversionFactor, Value1, PerCentSub, PressAmbient, ElevVarMin, TwoPhaseFP As Single
        Dim totalInchHg, totalPipeFric, KFactorPressure, KFactor As Single
        Dim PipeIndex, UpNode, DownNode, PipeNumber, OutputParameterOrder As Integer
        ' DummyValue is scratch for pressure drops and heat rates. dim_Renamed holds the
        ' already-scaled resistance of case 74 before it is stored.
        Dim TempC1, TempValue, DummyValue, dim_Renamed, FlowPipe, WallTempIn, WallTempOut As Double
		' These two flags are set right before each MaxMinPipePress call. Only the static pressure
		' cases and the 160 and 161 types set GetPressureAtMin to True.
		Dim GetPressureAtMax, GetPressureAtMin As Boolean

		j = UseOutputFile

		With FORMMDI
            ' For steady and analysisTypeTransientWH runs, the caller's TimeStep is ignored and
            ' replaced here: step 0 when all pipes are read with UseOutputFile set, and -1 in
            ' every other case.
            If .AnalysisType = analysisTypeEnum.analysisTypeSteady Or .AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
				
				' Index = -1 is the only request for which UseOutputFile can still select stored
				' results under these analysis types.
				If Index = - 1 Then
                    If UseOutputFile Then
                        TimeStep = 0
                    Else
                        TimeStep = - 1
                    End If
                Else
                    ' retrieving single pipe
					j = False
					' A single-pipe or series request under these analysis types clears j and
					' resets the step, so the lookup is told not to use the output file, whatever
					' the caller passed.
					TimeStep = - 1
				End If
				
			Else
				
                ' transient
                If TimeStep = -1 And j Then
                    ' get current step
                    If PrimaryWindow = 5 Then
                        ' In a transient run with no explicit step and file use requested, the
                        ' step comes from FORMVisual when PrimaryWindow is 5, and from FORMOutput
                        ' for any other value, including the default 3.
                        TimeStep = FORMVisual.CurrentStep
                    Else
                        TimeStep = FORMOutput.CurrentStep
                    End If
                End If

                ' Any non-negative step, whether passed in or taken from a form, switches file use
                ' on. A step of -1 with j False leaves j False.
                If TimeStep >= 0 Then
                    ' since a timestep was specified, use the output file
                    j = True
                End If

			End If
			
		End With 
		
		' determine the range of pipes to retrieve
		If Index > 0 Then
			' only the value of the specified index
			Start = Index
            ' A positive Index fills only TempArray(Index); every other element of the array is
            ' left exactly as the caller passed it.
            StopIndex = Index
		Else
			If Index = - 1 Then
				' all the values
				Start = 1
				' Index = -1 spans the item count of MSPipeOutput, starting at 1.
				StopIndex = MSPipeOutput.NumItems
			Else
				' in series
				Start = 1
                ' An Index of 0, or any value below -1, lands here and fills 1 through
                ' MaxPipeIndex.
                StopIndex = MaxPipeIndex
            End If
        End If

        If ConvertUnits = False Then
            ' With conversion off, the factor is 1. With conversion on, it stays at its default of
            ' 0 until the chosen case assigns it. A case that multiplies by ConversionFactor must
            ' therefore set it under ConvertUnits before its loop, or it writes zeros.
            ConversionFactor = 1
        End If


        ' Each Case is one output type, and the same number is passed to
        ' GetPipeIndexOrValueFromOutFile. Several cases also request other types to read companion
        ' stored values: 157, 158, 160, 161, 52, 99 and 100.
        Select Case OutType
            Case 3

                ' volumetric flow
                If ConvertUnits Then
                    ' Volumetric flow is mass flow divided by density, so the factor converts from
                    ' cubic feet per second. Example: OutputFlowPipe 62.4 and rho 62.4 give 1
                    ' before scaling.
                    ConversionFactor = Convert_From_CFS(Units)
                End If

                For i = Start To StopIndex

                    ' For each i, the lookup either returns a positive PipeIndex, so the value is
                    ' computed from PipeObj, or returns PipeIndex 0 with the stored result in
                    ' TempValue.
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            TempArray(i) = ConversionFactor * .OutputFlowPipe / .rho
                        End With
                    Else
                        ' PipeIndex = 0 because -1 was an invalid index or there were not results available
                        TempArray(i) = ConversionFactor * TempValue
                    End If

                Next i

            Case 4
                ' flow
                If ConvertUnits Then
                    ' Mass flow is OutputFlowPipe itself, so the factor converts from lbm per
                    ' second.
                    ConversionFactor = Convert_from_lbm_s(Units)
                End If

                ' gets values of pipe flow from output file
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The live branch scales OutputFlowPipe directly, and the stored branch
                        ' scales TempValue by the same factor, so both end up in the same units.
                        TempArray(i) = ConversionFactor * PipeObj(PipeIndex).OutputFlowPipe
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If

                Next i
            Case 7
                ' velocity
                If ConvertUnits Then
                    ' Velocity is mass flow over density times the solver-reduced flow area.
                    ' Example: OutputFlowPipe 31.2, rho 62.4 and Area 0.5 give 31.2 / 31.2 = 1
                    ' before scaling.
                    ConversionFactor = Convert_From_FPS(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            TempArray(i) = ConversionFactor * .OutputFlowPipe / (.Area(diaChangeEnum.diaSolverReduced) * .rho)
                        End With
                    Else
                        ' PipeIndex = 0 because -1 was an invalid index or there were not results available
                        TempArray(i) = ConversionFactor * TempValue
                    End If

                Next

            ' No factor is set here, because pressure results go through ConvertPressure with an
            ' ambient reference instead of a single multiplier.
            Case 8
                ' maximum stagnation pressure
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = False
                        ' Selector 1 chooses the pressure that MaxMinPipePress returns. Case 27
                        ' uses the same selector as the starting pressure for the upstream
                        ' junction head.
                        Value1 = MaxMinPipePress(PipeIndex, 1, GetPressureAtMax, GetPressureAtMin)

                    Else
                        ' A stored value is narrowed to Single through Value1 before any
                        ' conversion.
                        Value1 = CType(TempValue, Single)
                    End If

                    If ConvertUnits Then
                        ' Non-absolute units need an ambient reference. A live pipe uses
                        ' GetPAmbientAt at location 1 of the pipe. A stored pipe rereads type 157,
                        ' which case 157 below produces from that same location-1 ambient call.
                        If Not IsPressAbsolute(Units) Then
                            If PipeIndex > 0 Then
                                ' pipe
                                PressAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1)
                            Else
                                ' Air Lift pipe
                                GetPipeIndexOrValueFromOutFile(Index, i, 157, TimeStep, j, PipeIndex, PressAmbient)
                            End If
                        Else
                            ' Absolute units take no ambient offset.
                            PressAmbient = 0.0#
                        End If
                        ' convert value, if possible
                        TempArray(i) = ConvertPressure(Value1, "", Units, PressAmbient)
                    Else
                        ' Without conversion, the Single value is stored as it stands.
                        TempArray(i) = Value1
                    End If
                Next i

            ' Minimum stagnation pressure mirrors case 8, but with selector 2 and the location-2
            ' ambient: GetPAmbientAt location 2 for live pipes, and stored type 158, which matches
            ' case 158, otherwise.
            Case 9
                ' minimum stagnation pressure
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPressureAtMax = False
                        GetPressureAtMin = False
                        Value1 = MaxMinPipePress(PipeIndex, 2, GetPressureAtMax, GetPressureAtMin)
                    Else
                        ' TempValue is narrowed to Single here by implicit conversion, which
                        ' Option Strict Off allows.
                        Value1 = TempValue
                    End If

                    If ConvertUnits Then
                        If Not IsPressAbsolute(Units) Then
                            If PipeIndex > 0 Then
                                ' pipe
                                PressAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2)
                            Else
                                ' Air Lift Pipe
                                GetPipeIndexOrValueFromOutFile(Index, i, 158, TimeStep, j, PipeIndex, PressAmbient)
                            End If
                        Else
                            PressAmbient = 0.0#
                        End If
                        ' convert value, if possible
                        TempArray(i) = ConvertPressure(Value1, "", Units, PressAmbient)
                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            ' Outlet static pressure uses selector 7. The conversion gets no ambient argument, so
            ' unlike cases 8, 9, 11 and 12 no gauge reference is looked up.
            Case 10
                ' outlet static pressure
                For i = Start To StopIndex
                    ' obtain results from output file

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = False

                        ' Both flags stay False, so MaxMinPipePress is asked only for the
                        ' selector-7 value.
                        Value1 = MaxMinPipePress(PipeIndex, 7, GetPressureAtMax, GetPressureAtMin)
                    Else
                        Value1 = TempValue
                    End If


                    If ConvertUnits Then
                        TempArray(i) = ConvertPressure(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If

                Next i

            ' Inlet stagnation pressure uses selector 3, with the same location-1 ambient handling
            ' as case 8, including the type 157 reread for stored pipes.
            Case 11
                ' inlet stagnation pressure
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = False

                        Value1 = MaxMinPipePress(PipeIndex, 3, GetPressureAtMax, GetPressureAtMin)
                    Else
                        Value1 = TempValue
                    End If

                    If ConvertUnits Then
                        If Not IsPressAbsolute(Units) Then
                            If PipeIndex > 0 Then
                                ' pipe
                                PressAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1)
                            Else
                                ' Air Lift pipe
                                GetPipeIndexOrValueFromOutFile(Index, i, 157, TimeStep, j, PipeIndex, PressAmbient)
                            End If
                        Else
                            PressAmbient = 0.0#
                        End If
                        ' convert value, if possible
                        TempArray(i) = ConvertPressure(Value1, "", Units, PressAmbient)

                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            ' Outlet stagnation pressure uses selector 4, with location-2 ambient handling as in
            ' case 9: GetPAmbientAt location 2 for live pipes and stored type 158 otherwise.
            Case 12
                ' outlet stagnation pressure
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPressureAtMax = False
                        GetPressureAtMin = False

                        Value1 = MaxMinPipePress(PipeIndex, 4, GetPressureAtMax, GetPressureAtMin)
                    Else
                        Value1 = TempValue
                    End If

                    If ConvertUnits Then

                        ' determine if press is abs
                        If Not IsPressAbsolute(Units) Then
                            ' get conversion, if possible
                            If PipeIndex > 0 Then
                                ' pipe
                                PressAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2)
                            Else
                                ' Air Lift pipe
                                GetPipeIndexOrValueFromOutFile(Index, i, 158, TimeStep, j, PipeIndex, PressAmbient)
                            End If
                        Else
                            ' An integer 0 is widened to Single; it has the same effect as the
                            ' 0.0# used in the sibling cases.
                            PressAmbient = 0
                        End If

                        TempArray(i) = ConvertPressure(Value1, "", Units, PressAmbient)

                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            ' Selector 8 is used here and, as in case 10, the conversion takes no ambient
            ' argument.
            Case 13
                ' outlet stagnation pressure
                For i = Start To StopIndex
                    ' obtain results from output file

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPressureAtMax = False
                        GetPressureAtMin = False

                        Value1 = MaxMinPipePress(PipeIndex, 8, GetPressureAtMax, GetPressureAtMin)
                    Else
                        Value1 = TempValue
                    End If
                    If ConvertUnits Then
                        TempArray(i) = ConvertPressure(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If

                Next i

            ' For static pressure, how the live value is fetched depends on the units. The gauge
            ' path for stored pipes converts a companion stored value instead of the main one.
            Case 14
                ' static pressure
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' When UnitsExist does not recognise Units, the plain selector-5 call is
                        ' made with both flags False, the same call as for absolute units.
                        If UnitsExist(Units) = False Then
                            ' old files
                            GetPressureAtMax = False
                            GetPressureAtMin = False
                            Value1 = MaxMinPipePress(PipeIndex, 5, GetPressureAtMax, GetPressureAtMin)
                        Else

                            If IsPressAbsolute(Units) Then
                                ' absolute
                                GetPressureAtMax = False
                                GetPressureAtMin = False
                                Value1 = MaxMinPipePress(PipeIndex, 5, GetPressureAtMax, GetPressureAtMin)
                            Else
                                ' gauge; always get value absolute
                                GetPressureAtMax = False
                                ' For gauge units, GetPressureAtMin is set True on the selector-5
                                ' call. Case 160 makes this identical call without conversion, so
                                ' the live gauge path and the type 160 output agree.
                                GetPressureAtMin = True
                                Value1 = MaxMinPipePress(PipeIndex, 5, GetPressureAtMax, GetPressureAtMin)
                            End If
                        End If
                    Else
                        ' Air Lift pipe
                        Value1 = TempValue

                    End If

                    If ConvertUnits Then
                        ' Absolute units: a value above the GetSpecialOutputFlags(0, True)
                        ' threshold is a real pressure and is converted; a value at or below it is
                        ' a flag code and is kept as is.
                        If IsPressAbsolute(Units) Then
                            ' absolute
                            If Value1 > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvertPressure(Value1, "", Units)
                            Else
                                TempArray(i) = Value1
                            End If
                        Else
                            ' gage
                            If PipeIndex > 0 Then
                                ' Gauge units with a live pipe: the value is passed as psig with
                                ' an ambient argument of 0, unlike the stagnation cases, which
                                ' supply a location ambient.
                                TempArray(i) = ConvertPressure(Value1, "psig", Units, 0)
                            Else

                                ' For stored pipes, the gauge value is reread as type 160 with
                                ' file use forced True. The call overwrites PipeIndex and
                                ' TempValue, and the reread value, not Value1, is what gets
                                ' converted.
                                GetPipeIndexOrValueFromOutFile(Index, i, 160, TimeStep, True, PipeIndex, TempValue)
                                TempArray(i) = ConvertPressure(TempValue, "psig", Units, 0)
                            End If

                        End If

                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            ' Minimum static pressure repeats case 14 with selector 6 and companion stored type
            ' 161, which matches case 161 below.
            Case 15
                ' minimum static pressure
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If UnitsExist(Units) = False Then
                            ' old files
                            GetPressureAtMax = False
                            GetPressureAtMin = False
                            Value1 = MaxMinPipePress(PipeIndex, 6, GetPressureAtMax, GetPressureAtMin)
                        Else
                            If IsPressAbsolute(Units) Then
                                ' absolute
                                GetPressureAtMax = False
                                GetPressureAtMin = False
                                Value1 = MaxMinPipePress(PipeIndex, 6, GetPressureAtMax, GetPressureAtMin)

                            Else
                                ' gauge; always get value absolute
                                GetPressureAtMax = False
                                GetPressureAtMin = True
                                ' The gauge path sets GetPressureAtMin True here, the same call
                                ' case 161 makes.
                                Value1 = MaxMinPipePress(PipeIndex, 6, GetPressureAtMax, GetPressureAtMin)
                            End If

                        End If
                    Else
                        Value1 = TempValue
                    End If

                    If ConvertUnits Then
                        If IsPressAbsolute(Units) Then
                            ' absolute
                            If Value1 > GetSpecialOutputFlags(0, True) Then
                                TempArray(i) = ConvertPressure(Value1, "", Units)
                            Else
                                TempArray(i) = Value1
                            End If
                        Else
                            ' gage
                            If PipeIndex > 0 Then
                                TempArray(i) = ConvertPressure(Value1, "psig", Units, 0)
                            Else
                                GetPipeIndexOrValueFromOutFile(Index, i, 161, TimeStep, True, PipeIndex, TempValue)
                                TempArray(i) = ConvertPressure(TempValue, "psig", Units, 0)
                            End If

                        End If
                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            ' Type 160 returns the selector-5 pressure with GetPressureAtMin True and is never
            ' unit-converted. This is the value that case 14 rereads from stored results for gauge
            ' output.
            Case 160
                ' air lift pipe diagnostic output variables
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = True

                        Value1 = MaxMinPipePress(PipeIndex, 5, GetPressureAtMax, GetPressureAtMin)

                    Else
                        Value1 = TempValue
                    End If
                    'NO Conversion
                    TempArray(i) = Value1
                Next i

            ' Same as case 160 but with selector 6; case 15 rereads it for gauge output.
            Case 161
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = True

                        Value1 = MaxMinPipePress(PipeIndex, 6, GetPressureAtMax, GetPressureAtMin)

                    Else
                        Value1 = TempValue
                    End If

                    TempArray(i) = Value1
                Next i

            ' Velocity pressure is not a MaxMinPipePress selector. It is recomputed from the
            ' pipe's mass flow.
            Case 16
                ' velocity pressure
                For i = Start To StopIndex
                    ' obtain results from output file

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)


                    If PipeIndex > 0 Then

                        FlowPipe = PipeObj(PipeIndex).OutputFlowPipe
                        ' DynPressureInPipe_Fathom is evaluated at the live OutputFlowPipe for
                        ' this pipe.
                        Value1 = DynPressureInPipe_Fathom(FlowPipe, PipeIndex)

                    Else
                        Value1 = TempValue
                    End If


                    If ConvertUnits Then
                        TempArray(i) = ConvertPressure(Value1, "", Units)

                    Else
                        TempArray(i) = Value1
                    End If

                Next i

            Case 17
                ' total pipe pressure drop
                If ConvertUnits Then
                    ' The factor is ConvertPressure applied to 1 psid, so a DP_PipeTotal of 5
                    ' stores 5 times that factor. Case 22 below computes the identical value.
                    ConversionFactor = ConvertPressure(1, "psid", Units)
                End If
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        DummyValue = DP_PipeTotal(PipeIndex)
                        TempArray(i) = ConversionFactor * DummyValue
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If

                Next i

            Case 18
                ' pressure difference common friction
                If ConvertUnits Then
                    ' ConvertPressure of 1 yields a linear factor, which the split friction drops
                    ' below are multiplied by.
                    ConversionFactor = ConvertPressure(1, "", Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' totalInchHg is the friction factor per foot of pipe: f_factor over
                            ' the solver-reduced diameter. Example: f 0.02 and D 0.5 give 0.04 per
                            ' foot, and over LengthTotalFeet 100 totalPipeFric is 4.
                            totalInchHg = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            ' this formula assumes all the losses are calculated at friction factor
                            ' given by the f_factor formula; adds losses from pipe
                            totalPipeFric = totalInchHg * .LengthTotalFeet

                            ' KFactorPressure is the K sum from GetPipeKFactor. Example: with K 1
                            ' and no equivalent-length method, KFactor is 0 and the loss total is
                            ' 4 + 1 + 0 = 5.
                            KFactorPressure = GetPipeKFactor(PipeIndex)
                            ' Under either equivalent-length method, KFactor adds the per-foot
                            ' friction times PipeTotalEquivLengthFeet. Example: 0.04 times 50
                            ' gives 2, making the total 7.
                            If SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                                KFactor = totalInchHg * PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                KFactor = 0
                            End If

                            ' DP_PipeFriction is split in proportion to the straight-pipe share.
                            ' Example: with shares 4 of 5 and a friction drop of 10, this case
                            ' gives 8 and case 19 the remaining 2. A total of 0 or less gives 0
                            ' instead of dividing.
                            If (totalPipeFric + KFactorPressure + KFactor) > 0 Then
                                DummyValue = DP_PipeFriction(PipeIndex) * (totalPipeFric / (totalPipeFric + KFactorPressure + KFactor))
                            Else
                                DummyValue = 0
                            End If
                        End With

                        ' set the result value
                        TempArray(i) = ConversionFactor * DummyValue
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 19
                ' pressure difference piping losses
                If ConvertUnits Then
                    ConversionFactor = ConvertPressure(1, "", Units)
                End If

                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' this formula assumes all the losses are calculated at friction factor
                            ' given by the f_factor formula; adds losses from pipe
                            totalInchHg = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            totalPipeFric = totalInchHg * .LengthTotalFeet

                            KFactorPressure = GetPipeKFactor(PipeIndex)
                            If SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                                KFactor = totalInchHg * PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                KFactor = 0
                            End If

                            If (totalPipeFric + KFactorPressure + KFactor) > 0 Then
                                ' This is the same split as case 18, but it keeps the K and
                                ' equivalent-length share. Cases 18 and 19 therefore add up to
                                ' DP_PipeFriction whenever the total is positive.
                                DummyValue = DP_PipeFriction(PipeIndex) * ((KFactorPressure + KFactor) / (totalPipeFric + KFactorPressure + KFactor))
                            Else
                                DummyValue = 0
                            End If
                        End With

                        ' set the result value
                        TempArray(i) = ConversionFactor * DummyValue
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 21
                ' hydrostatic pressure drop
                If ConvertUnits Then
                    ' Hydrostatic drop uses the psid factor, like the total drop of cases 17 and
                    ' 22.
                    ConversionFactor = ConvertPressure(1, "psid", Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The live value comes straight from DP_PipeHydro, with no splitting.
                        DummyValue = DP_PipeHydro(PipeIndex)
                        TempArray(i) = ConversionFactor * DummyValue
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 142
                ' frictional pressure drop
                If ConvertUnits Then
                    ConversionFactor = ConvertPressure(1, "", Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The unsplit DP_PipeFriction is the sum of what cases 18 and 19 report
                        ' for the same pipe.
                        TempArray(i) = ConversionFactor * DP_PipeFriction(PipeIndex)
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 22
                ' total pressure drop
                If ConvertUnits Then
                    ConversionFactor = ConvertPressure(1, "psid", Units)
                End If

                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' This computes exactly what case 17 does.
                        DummyValue = DP_PipeTotal(PipeIndex)
                        TempArray(i) = ConversionFactor * DummyValue
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 23
                ' frictional pressure gradient
                If ConvertUnits Then
                    ' Gradients divide a drop by LengthTotalFeet and scale from psi per foot.
                    ' Example: a friction drop of 10 over 100 feet gives 0.1.
                    ConversionFactor = Convert_From_psiaPerFt(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Live friction gradient divides the whole DP_PipeFriction by length. Case
                        ' 24 below divides only the straight-pipe share.
                        TempArray(i) = ConversionFactor * DP_PipeFriction(PipeIndex) / PipeObj(PipeIndex).LengthTotalFeet
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 24
                ' pipe friction pressure gradient
                If ConvertUnits Then
                    ConversionFactor = Convert_From_psiaPerFt(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' this formula assumes all the losses are calculated at friction factor
                            ' given by the f_factor formula; adds losses from pipe
                            totalInchHg = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            totalPipeFric = totalInchHg * .LengthTotalFeet

                            KFactorPressure = GetPipeKFactor(PipeIndex)
                            If SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                                KFactor = totalInchHg * PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                KFactor = 0
                            End If

                            If (totalPipeFric + KFactorPressure + KFactor) > 0 Then
                                ' This repeats the case 18 split so the gradient counts only
                                ' straight-pipe friction.
                                DummyValue = DP_PipeFriction(PipeIndex) * (totalPipeFric / (totalPipeFric + KFactorPressure + KFactor))
                            Else
                                DummyValue = 0
                            End If
                        End With
                        ' Example: a straight-pipe share of 8 over 100 feet gives 0.08.
                        TempArray(i) = ConversionFactor * DummyValue / PipeObj(PipeIndex).LengthTotalFeet
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 25
                ' hydrostatic pressure gradient
                If ConvertUnits Then
                    ConversionFactor = Convert_From_psiaPerFt(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Hydrostatic gradient is DP_PipeHydro per foot of pipe length.
                        TempArray(i) = ConversionFactor * DP_PipeHydro(PipeIndex) / PipeObj(PipeIndex).LengthTotalFeet
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 26
                ' pipe friction head gradient
                If ConvertUnits Then
                    ' The factor converts from feet per foot, because the drop is turned into head
                    ' before it is divided by length.
                    ConversionFactor = Convert_From_FtPerFt(Units)
                End If

                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' this formula assumes all the losses are calculated at friction factor
                            ' given by the f_factor formula; adds losses from pipe
                            totalInchHg = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) / .IDFeet(diaChangeEnum.diaSolverReduced)
                            totalPipeFric = totalInchHg * .LengthTotalFeet

                            KFactorPressure = GetPipeKFactor(PipeIndex)

                            If SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                                KFactor = totalInchHg * PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                            Else
                                KFactor = 0
                            End If
                            If (totalPipeFric + KFactorPressure + KFactor) > 0 Then
                                ' This is the same straight-pipe share as case 18, with the same
                                ' guard on a total that is not positive.
                                DummyValue = DP_PipeFriction(PipeIndex) * (totalPipeFric / (totalPipeFric + KFactorPressure + KFactor))
                            Else
                                DummyValue = 0
                            End If

                            ' The share is converted to head by PToH(PipeIndex, G) and then
                            ' divided by length. Example: if PToH returned 2, a share of 8 over
                            ' 100 feet gives 0.16.
                            TempArray(i) = ConversionFactor * (DummyValue * PToH(PipeIndex, G)) / .LengthTotalFeet
                        End With
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 27
                ' head at upstream jct
                If ConvertUnits Then
                    ' Junction heads are scaled from feet.
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    ' obtain results from output file
                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = False
                        ' The head is built from the selector-1 pressure, the same one case 8
                        ' reports. Only values above the flag threshold are turned into a head.
                        Value1 = MaxMinPipePress(PipeIndex, 1, GetPressureAtMax, GetPressureAtMin)
                        If (Value1 > GetSpecialOutputFlags(0, True)) Then
                            ' The junction ends are looked up so the upstream elevation can be
                            ' read. PipeElevationFeet on a junction is indexed by the pipe's
                            ' Number, not its PipeObj index.
                            Call GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                            PipeNumber = PipeObj(PipeIndex).Number
                            ' Subtracting the ambient pressure at that junction elevation leaves a
                            ' gauge pressure before it is turned into head.
                            Value1 -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(UpNode).PipeElevationFeet(PipeNumber))
                            ' Head is that pressure times PToH plus the elevation. Example: a
                            ' pressure of 10 with PToH 2 at elevation 50 gives 70 before scaling.
                            TempArray(i) = ConversionFactor * (Value1 * PToH(PipeIndex, G) + JctObj(UpNode).PipeElevationFeet(PipeNumber))
                        Else
                            ' is one of 'special conditions' flags
                            TempArray(i) = Value1
                        End If
                    Else
                        ' Stored heads above the threshold are scaled; flag codes are kept
                        ' unscaled.
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 28
                ' head at downstream jct
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    ' obtain results from output file
                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = False
                        ' Selector 2, the one case 9 uses, is combined with the downstream
                        ' junction's elevation and ambient.
                        Value1 = MaxMinPipePress(PipeIndex, 2, GetPressureAtMax, GetPressureAtMin)
                        If (Value1 > GetSpecialOutputFlags(0, True)) Then
                            Call GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                            PipeNumber = PipeObj(PipeIndex).Number
                            Value1 -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(DownNode).PipeElevationFeet(PipeNumber))
                            TempArray(i) = ConversionFactor * (Value1 * PToH(PipeIndex, G) + JctObj(DownNode).PipeElevationFeet(PipeNumber))
                        Else
                            ' is one of 'special conditions' flags
                            TempArray(i) = Value1
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 29
                ' head at upstream jct
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    ' obtain results from output file
                    If PipeIndex > 0 Then


                        GetPressureAtMax = False
                        GetPressureAtMin = False
                        ' Selector 3, the one case 11 uses, is combined with the upstream
                        ' junction's elevation and ambient.
                        Value1 = MaxMinPipePress(PipeIndex, 3, GetPressureAtMax, GetPressureAtMin)
                        If (Value1 > GetSpecialOutputFlags(0, True)) Then
                            Call GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                            PipeNumber = PipeObj(PipeIndex).Number
                            Value1 -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(UpNode).PipeElevationFeet(PipeNumber))
                            TempArray(i) = ConversionFactor * (Value1 * PToH(PipeIndex, G) + JctObj(UpNode).PipeElevationFeet(PipeNumber))
                        Else
                            ' is one of 'special conditions' flags
                            TempArray(i) = Value1
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 30
                ' head at downstream jct
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    ' obtain results from output file
                    If PipeIndex > 0 Then

                        GetPressureAtMax = False
                        GetPressureAtMin = False
                        ' Selector 4, the one case 12 uses, is combined with the downstream
                        ' junction's elevation and ambient.
                        Value1 = MaxMinPipePress(PipeIndex, 4, GetPressureAtMax, GetPressureAtMin)
                        If (Value1 > GetSpecialOutputFlags(0, True)) Then
                            Call GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)

                            PipeNumber = PipeObj(PipeIndex).Number
                            Value1 -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(DownNode).PipeElevationFeet(PipeNumber))
                            TempArray(i) = ConversionFactor * (Value1 * PToH(PipeIndex, G) + JctObj(DownNode).PipeElevationFeet(PipeNumber))
                        Else
                            ' is one of 'special conditions' flags
                            TempArray(i) = Value1
                        End If
                    Else
                        ' is result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 31
                ' frictional head loss
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Frictional head loss is the whole DP_PipeFriction turned into head by
                        ' PToH, then scaled from feet.
                        TempArray(i) = ConversionFactor * DP_PipeFriction(PipeIndex) * PToH(PipeIndex, G)
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            ' Temperatures use ConvertTemperature rather than a multiplier, so no factor is set in
            ' these cases.
            Case 35
                ' inlet temperature
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Solution status 8 or 10 replaces the inlet temperature with the
                        ' GetSpecialOutputFlags(4, False) code.
                        If PipeObj(PipeIndex).SolutionStatus = 8 Or PipeObj(PipeIndex).SolutionStatus = 10 Then
                            Value1 = CType(GetSpecialOutputFlags(4, False), Single)
                        Else
                            Value1 = CType(PipeObj(PipeIndex).OutputTemperatureStag(1), Single)
                        End If
                    Else
                        Value1 = CType(TempValue, Single)
                    End If

                    If ConvertUnits Then
                        TempArray(i) = ConvertTemperature(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            Case 36
                ' outlet temperature
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The outlet is blocked by statuses 8 and 9. So status 10 still reports an
                        ' outlet value here, and status 9 still reports an inlet value in case 35.
                        If PipeObj(PipeIndex).SolutionStatus = 8 Or PipeObj(PipeIndex).SolutionStatus = 9 Then
                            Value1 = CType(GetSpecialOutputFlags(4, False), Single)
                        Else
                            Value1 = CType(PipeObj(PipeIndex).OutputTemperatureStag(2), Single)
                        End If
                    Else
                        Value1 = CType(TempValue, Single)
                    End If

                    If ConvertUnits Then
                        TempArray(i) = ConvertTemperature(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            Case 37
                ' average temperature
                ' assumes that average is (in+out)/2.
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The average needs both ends, so any of 8, 9 or 10 blocks it. Example: an
                        ' inlet of 500 and an outlet of 480 give 490.
                        If PipeObj(PipeIndex).SolutionStatus = 8 Or PipeObj(PipeIndex).SolutionStatus = 10 Or PipeObj(PipeIndex).SolutionStatus = 9 Then
                            Value1 = CType(GetSpecialOutputFlags(4, False), Single)
                        Else
                            Value1 = CType(0.5 * (PipeObj(PipeIndex).OutputTemperatureStag(1) + PipeObj(PipeIndex).OutputTemperatureStag(2)), Single)
                        End If
                    Else
                        Value1 = CType(TempValue, Single)
                    End If

                    If ConvertUnits Then
                        TempArray(i) = ConvertTemperature(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If
                Next i

            Case 38
                ' temperature drop
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        ' Result
                        With PipeObj(PipeIndex)
                            If ConvertUnits Then
                                ' convert the dtemp
                                TempC1 = ConvertTemperature(CType(.OutputTemperatureStag(2), Single), "", Units)
                                ' Each end is converted before subtracting, so an offset between
                                ' scales cancels. Example: ends of 540 and 520 differ by 20
                                ' whether or not the same offset is added to both.
                                TempArray(i) = ConvertTemperature(CType(.OutputTemperatureStag(1), Single), "", Units) - TempC1
                            Else
                                ' the dtemp
                                TempArray(i) = .OutputTemperatureStag(1) - .OutputTemperatureStag(2)
                            End If
                        End With
                    Else
                        ' A stored drop is already a difference, so only the delta-Rankine factor
                        ' applies and no offset is involved. With ConvertUnits False the factor is
                        ' still 1.
                        If ConvertUnits Then
                            ' force conversion to deltaF
                            ConversionFactor = Convert_From_DeltaRankine(Units)

                        End If
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 52
                ' density inlet and/or outlet ; each pipe has only one density
                If ConvertUnits Then
                    ' Each pipe holds a single density, rho, scaled from lbm per cubic foot, so
                    ' inlet and outlet requests give the same number.
                    ConversionFactor = Convert_From_lbm_ft3(Units)
                End If
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        TempArray(i) = ConversionFactor * PipeObj(PipeIndex).rho
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 61
                ' viscosity. assumes only one value per pipe
                If ConvertUnits Then
                    ConversionFactor = Convert_From_lbm_p_sec_ft(Units)
                End If

                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' PipeViscosity gives one value per pipe, scaled from lbm per second-foot.
                        TempArray(i) = ConversionFactor * PipeViscosity(PipeIndex)
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 64
                ' thermal conductivity
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Btu_p_hr_ft_R(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Fluid thermal properties are reported only when IsHeatTransferModeled is
                        ' True; otherwise flag code 3 is stored unscaled.
                        If IsHeatTransferModeled() Then
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).FluidThermalConductivity
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' Stored values above the flag threshold are scaled; flag codes pass
                        ' through unchanged.
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 67
                ' specific heat capcity
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Btu_p_lbm_R(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            ' Specific heat follows the same rule as thermal conductivity, read
                            ' from FluidSpecificHeat.
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).FluidSpecificHeat
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 68
                ' minimum vapor pressure
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Vapor pressure needs vapor data for the pipe's fluid; without it, flag
                        ' code 3 is stored.
                        If VaporDataExists(PipeObj(PipeIndex).FluidIndex) Then
                            Value1 = Minimum(PipeObj(PipeIndex).vp(1), PipeObj(PipeIndex).vp(2))
                            ' The smaller end value is kept together with that end's elevation, so
                            ' the gauge reference is the ambient at the same end. On a tie, end 2
                            ' is used.
                            If PipeObj(PipeIndex).vp(1) < PipeObj(PipeIndex).vp(2) Then
                                Value1 = PipeObj(PipeIndex).vp(1)
                                ElevVarMin = PipeObj(PipeIndex).PipeElevationFeet(1)
                            Else
                                Value1 = PipeObj(PipeIndex).vp(2)
                                ElevVarMin = PipeObj(PipeIndex).PipeElevationFeet(2)
                            End If
                            If ConvertUnits Then
                                If Not IsPressAbsolute(Units) Then
                                    ' Non-absolute units subtract the ambient at the chosen end's
                                    ' elevation; absolute units use 0.
                                    PressAmbient = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, ElevVarMin)
                                Else
                                    PressAmbient = 0
                                End If
                                TempArray(i) = ConvertPressure(Value1, "", Units, PressAmbient)
                            Else
                                TempArray(i) = Value1
                            End If
                        Else
                            ' gives user no data
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If

                    Else

                        ' For stored pipes, the gauge ambient is reread as type 157, the
                        ' location-1 ambient of case 157. This happens before ConvertUnits is
                        ' checked, and flag codes are left exactly as read.
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            If Not IsPressAbsolute(Units) Then
                                GetPipeIndexOrValueFromOutFile(Index, i, 157, TimeStep, j, PipeIndex, PressAmbient)
                            Else
                                PressAmbient = 0
                            End If
                            If ConvertUnits Then
                                TempArray(i) = ConvertPressure(CType(TempValue, Single), "", Units, PressAmbient)
                            Else
                                TempArray(i) = TempValue
                            End If
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 69
                ' heat transfer
                If ConvertUnits Then
                    ' The factor converts from Btu per second.
                    ConversionFactor = Convert_From_Btu_p_s(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(PipeIndex)
                                ' The live heat rate is HeatRateSolver, reported only when heat
                                ' transfer is modeled.
                                DummyValue = .HeatRateSolver
                            End With
                            TempArray(i) = ConversionFactor * DummyValue
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 70
                ' pipe heat flux
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Btu_p_s_ft2(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(PipeIndex)
                                ' Flux spreads the rate over the wetted surface, length times
                                ' WettedPerimeter. Example: 100 over 50 feet times 2 feet gives 1.
                                DummyValue = .HeatRateSolver / (.LengthTotalFeet * .WettedPerimeter(diaChangeEnum.diaSolverReduced))

                            End With
                            TempArray(i) = ConversionFactor * DummyValue
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            ' Six types share one loop. Types 71, 72 and 73 pick inlet, outlet and average. Types
            ' 165, 166 and 167 pick the same ends from GetOuterSurfaceTemp when wall temperatures
            ' are modeled. What is actually returned depends on VariableProperties and
            ' HeatTransferModel.
            Case 71, 72, 73, 165, 166, 167
                ' fluid and wall temperatures

                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' VariableProperties values outside 0 to 3 write nothing, leaving
                        ' TempArray(i) as the caller passed it.
                        Select Case SystemData.VariableProperties
                            Case 0, 1
                                Select Case PipeObj(PipeIndex).SolutionStatus
                                    Case 8, 9, 10
                                        ' no temp can be determined (no heat transfer)
                                        TempArray(i) = GetSpecialOutputFlags(4, False)
                                    ' With VariableProperties 0 or 1, all six types return the
                                    ' inlet fluid temperature OutputTemperatureStag(1), whichever
                                    ' end the type names.
                                    Case Else

                                        TempC1 = PipeObj(PipeIndex).OutputTemperatureStag(1)

                                        If ConvertUnits Then
                                            TempArray(i) = ConvertTemperature(TempC1, "", Units)
                                        Else
                                            TempArray(i) = TempC1
                                        End If
                                End Select

                            Case 2, 3
                                With PipeObj(PipeIndex)
                                    ' HeatTransferModel 0 or 1 reports fluid temperatures by end;
                                    ' 2 or 5 reports wall or outer-surface values; 3 or 4 gives
                                    ' flag code 3. Any other model leaves the entry unwritten.
                                    Select Case .HeatTransferModel
                                        Case 0, 1

                                            ' Blocking statuses follow the same per-end rule as
                                            ' cases 35 to 37: 8 and 10 for the inlet, 8 and 9 for
                                            ' the outlet, and all three for the average.
                                            If OutType = 71 Or OutType = 165 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 10
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempC1 = .OutputTemperatureStag(1)
                                                End Select

                                            ElseIf OutType = 72 Or OutType = 166 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempC1 = .OutputTemperatureStag(2)
                                                End Select
                                            ElseIf OutType = 73 Or OutType = 167 Then
                                                ' average
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9, 10
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempC1 = PipeObj(PipeIndex).OutputTemperatureStag(1)
                                                        TempC1 += PipeObj(PipeIndex).OutputTemperatureStag(2)
                                                        ' Example: ends of 500 and 480 give 490 before
                                                        ' conversion.
                                                        TempC1 = 0.5 * TempC1
                                                End Select
                                            End If

                                            ' The fluid path converts without the negative check
                                            ' that the wall path applies below.
                                            If ConvertUnits Then
                                                ' one conversion
                                                TempArray(i) = ConvertTemperature(TempC1, "", Units)
                                            Else
                                                TempArray(i) = TempC1
                                            End If

                                        Case 2, 5
                                            ' heat transfer modeled; use wall temperatures
                                            If OutType = 71 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 10
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        ' PipeWallHT row 1 is read at section 0 for the
                                                        ' inlet end and at NumSections for the outlet end.
                                                        ' The average uses the same two entries.
                                                        TempC1 = .PipeWallHT(1, 0)
                                                End Select
                                            ElseIf OutType = 72 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempC1 = .PipeWallHT(1, .PipeWallHT.NumSections)
                                                End Select
                                            ElseIf OutType = 73 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9, 10
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        WallTempIn = .PipeWallHT(1, 0)
                                                        WallTempOut = .PipeWallHT(1, .PipeWallHT.NumSections)
                                                        TempC1 = 0.5 * (WallTempIn + WallTempOut)
                                                End Select
                                            ElseIf OutType = 165 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 10
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        ' Outer-surface values come from GetOuterSurfaceTemp
                                                        ' at end 1 or 2, and 167 averages both.
                                                        TempC1 = GetOuterSurfaceTemp(PipeIndex, 1)
                                                End Select
                                            ElseIf OutType = 166 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempC1 = GetOuterSurfaceTemp(PipeIndex, 2)
                                                End Select
                                            ElseIf OutType = 167 Then
                                                Select Case PipeObj(PipeIndex).SolutionStatus
                                                    Case 8, 9, 10
                                                        TempC1 = GetSpecialOutputFlags(4, False)
                                                    Case Else
                                                        TempC1 = GetOuterSurfaceTemp(PipeIndex, 1)
                                                        TempC1 += GetOuterSurfaceTemp(PipeIndex, 2)
                                                        TempC1 = 0.5 * TempC1
                                                End Select
                                            End If

                                            ' A negative result becomes flag code 3 instead of
                                            ' being converted.
                                            If TempC1 < 0 Then
                                                TempArray(i) = GetSpecialOutputFlags(3, False)
                                            ElseIf ConvertUnits Then
                                                TempArray(i) = ConvertTemperature(TempC1, "", Units)
                                            Else
                                                TempArray(i) = TempC1
                                            End If

                                        Case 3, 4
                                            TempArray(i) = GetSpecialOutputFlags(3, False)
                                    End Select

                                End With
                        End Select
                    Else
                        ' Stored values above the threshold go through ConvertTemperature; flag
                        ' codes pass through.
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConvertTemperature(CType(TempValue, Single), "", Units)
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If

                Next i

            Case 74
                ' resistance
                If ConvertUnits Then
                    ' The factor converts from seconds squared per foot to the fifth.
                    ConversionFactor = Convert_From_s2_ft5(Units)
                End If
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' Resistance needs flow; with zero flow the result is 0 and no
                            ' friction factor is computed.
                            If .OutputFlowPipe <> 0 Then

                                totalInchHg = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) / .IDFeet(diaChangeEnum.diaSolverReduced)
                                ' this formula assumes all the losses are calculated at friction factor
                                ' given by the f_factor formula; adds losses from pipe
                                totalPipeFric = totalInchHg * .LengthTotalFeet
                                KFactorPressure = GetPipeKFactor(PipeIndex)

                                If SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Or SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                                    KFactor = totalInchHg * PipeObj(PipeIndex).PipeTotalEquivLengthFeet
                                Else
                                    KFactor = 0
                                End If

                                If (totalPipeFric + KFactorPressure + KFactor) > 0 Then
                                    DummyValue = DP_PipeFriction(PipeIndex) * (totalPipeFric / (totalPipeFric + KFactorPressure + KFactor))
                                Else
                                    DummyValue = 0
                                End If

                                ' Resistance is the straight-pipe share from case 18, as head via
                                ' PToH, divided by the squared volumetric flow and made positive.
                                ' Example: a head of 16 at a volumetric flow of 4 gives 1. The
                                ' factor is already applied here, so TempArray takes dim_Renamed
                                ' unchanged.
                                dim_Renamed = ConversionFactor * Math.Abs(DummyValue * PToH(PipeIndex, G) / (.OutputFlowPipe / .rho) ^ 2)

                            Else
                                ' NO FLOW
                                dim_Renamed = 0
                            End If
                        End With

                        TempArray(i) = dim_Renamed
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 80
                ' This quantity seems to have no real meaning and is overlapped by other quantities
                ' Better use a function like Ualpha
                If ConvertUnits Then
                    ' The factor converts from Btu per hour per square foot per degree Rankine.
                    ConversionFactor = Convert_From_Btu_p_hr_ft2_R(Units)
                End If
                ' This variable is not used by any GUI component but might be uses by certain applications

                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If IsHeatTransferModeled() Then
                            With PipeObj(PipeIndex)

                                ' The coefficient is evaluated at the log-mean temperature built
                                ' from the two pipe temperatures and the ambient temperature.
                                TempC1 = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)

                                ' Only HeatTransferModel 2 or 5 calls hc_internal; other models
                                ' get 0, which passes the sign test below as a valid result.
                                If .HeatTransferModel = 2 Or .HeatTransferModel = 5 Then
                                    DummyValue = hc_internal(PipeIndex, .OutputFlowPipe, TempC1)
                                Else
                                    DummyValue = 0
                                End If
                            End With

                            ' A negative value from hc_internal is treated as a failure and
                            ' reported as flag code 3.
                            If DummyValue >= 0 Then
                                TempArray(i) = ConversionFactor * (DummyValue)
                            Else
                                ' a problem occured
                                TempArray(i) = GetSpecialOutputFlags(3, False) ' "Temp Error"
                            End If
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False) ' "Temp Error"
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 81
                ' overall heat transfer coefficents must be reported, if the heat transfer analysis
                ' was not solved, this value is blank

                If ConvertUnits Then
                    ' The Btu per hour factor is multiplied by 3600, the number of seconds in an
                    ' hour. Example: a factor of 1 becomes 3600.
                    ConversionFactor = CType(Convert_From_Btu_p_hr_ft2_R(Units) * 3600, Single)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Without heat transfer modeled, the coefficient is reported as flag code
                        ' 3 for live pipes.
                        If IsHeatTransferModeled() Then
                            ' solved case
                            With PipeObj(PipeIndex)
                                ' gets actual value; no result rounding
                                If TempC1 <> .AmbientTemperatureDegR Then
                                    TempArray(i) = ConversionFactor * .OverallHeatTransferCoefficientSolver
                                Else
                                    TempArray(i) = GetSpecialOutputFlags(3, False)
                                End If
                            End With
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        ' not displayed case
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 86
                ' friction factor
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' With zero flow, the friction factor is reported as 0 and f_factor is not
                        ' called.
                        If PipeObj(PipeIndex).OutputFlowPipe <> 0 Then
                            TempArray(i) = f_factor(PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, , False, , True)
                        Else
                            ' NO FLOW
                            TempArray(i) = 0
                        End If
                    Else
                        ' is results values
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 89
                ' Reynold's Number
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Reynolds number uses the magnitude of the flow, so reversed flow gives
                        ' the same value as forward flow.
                        TempArray(i) = Re_Fathom(PipeIndex, Math.Abs(PipeObj(PipeIndex).OutputFlowPipe), True)

                    Else
                        ' is results values
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 99
                ' fL/D
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            If .OutputFlowPipe <> 0 Then
                                ' fL/D uses the solver-reduced diameter. Example: f 0.02, 100 feet
                                ' and 0.5 feet give 4. Zero flow gives 0.
                                TempArray(i) = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) * (.LengthTotalFeet / .IDFeet(diaChangeEnum.diaSolverReduced))
                            Else
                                TempArray(i) = 0
                            End If
                        End With
                    Else
                        ' is results values
                        TempArray(i) = TempValue
                    End If
                Next i
            Case 100
                ' Kfactor
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If PipeObj(PipeIndex).OutputFlowPipe <> 0 Then
                            ' K is GetPipeKFactor plus, under either equivalent-length method, f/D
                            ' times PipeTotalEquivLengthFeet. Example: K 1 plus 50 feet at 0.04
                            ' per foot gives 3.
                            TempArray(i) = GetPipeKFactor(PipeIndex)
                            Select Case SystemData.AltLossFactorMethod
                                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                                    TempArray(i) += PipeObj(PipeIndex).PipeTotalEquivLengthFeet * f_factor(PipeIndex, PipeObj(PipeIndex).OutputFlowPipe, , False, , True) / PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                            End Select
                        Else
                            TempArray(i) = 0
                        End If
                    Else
                        ' is results values
                        TempArray(i) = TempValue
                    End If
                Next i

            ' Total K is fL/D over the pipe length plus PipeTotalEquivLengthFeet, plus
            ' GetPipeKFactor. Example: f 0.02, lengths 100 and 50, D 0.5 and K 1 give 7. Unlike
            ' case 100, the equivalent length is added whatever loss method is set.
            Case 101
                ' total K factor
                For i = Start To StopIndex
                    ' obtain results from output file
                    GetPipeIndexOrValueFromOutFile(Index, i, 99, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            If .OutputFlowPipe <> 0 Then
                                TempArray(i) = f_factor(PipeIndex, .OutputFlowPipe, , False, , True) * ((.LengthTotalFeet + .PipeTotalEquivLengthFeet) / .IDFeet(diaChangeEnum.diaSolverReduced)) + GetPipeKFactor(PipeIndex)

                            Else
                                ' NO FLOW
                                TempArray(i) = 0
                            End If
                        End With
                    Else
                        ' is results values
                        Value1 = CType(TempValue, Single)
                        ' (K+Kf) only. caution should be observed for special cases as explained in funtion

                        GetPipeIndexOrValueFromOutFile(Index, i, 100, TimeStep, j, PipeIndex, TempValue)
                        ' For stored pipes, the type 99 value was saved in Value1 before the type
                        ' 100 lookup overwrote TempValue. Their sum is reported without scaling.
                        TempArray(i) = Value1 + TempValue
                    End If
                Next i

            Case 102
                ' length
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Length is LengthTotalFeet, scaled from feet.
                        TempArray(i) = ConversionFactor * PipeObj(PipeIndex).LengthTotalFeet
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 103
                ' pipe id
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' GetTrueInput selects the diameter as entered, diaInput, instead of the
                        ' solver-reduced one. Case 104 applies the same switch to area.
                        If GetTrueInput Then
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaInput)
                        Else
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 104
                ' area
                If UnitsExist(Units) = True Then
                    ' ensure conversion is done properly
                    If ConvertUnits Then
                        ConversionFactor = Convert_From_Feet_Squared(Units)
                    End If
                ElseIf ConvertUnits Then
                    ' Units not recognised by UnitsExist are replaced, for the factor only, by the
                    ' preferred units in slot 1 of ParameterData.PreferredUnits.
                    ConversionFactor = Convert_From_Feet_Squared(ParameterData.PreferredUnits(1))
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        If GetTrueInput Then
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).Area(diaChangeEnum.diaInput)
                        Else
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                        End If
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 107
                ' ambient temperature
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Ambient temperature is reported only for HeatTransferModel 2 or 5; other
                        ' models get flag code 3.
                        If (PipeObj(PipeIndex).HeatTransferModel = 2) Or (PipeObj(PipeIndex).HeatTransferModel = 5) Then

                            If ConvertUnits Then
                                TempArray(i) = ConvertTemperature(PipeObj(PipeIndex).AmbientTemperatureDegR, "", Units)
                            Else
                                TempArray(i) = PipeObj(PipeIndex).AmbientTemperatureDegR

                            End If
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' Stored values above the threshold go through ConvertTemperature;
                            ' keycodes are kept.
                            TempArray(i) = ConvertTemperature(TempValue, "", Units)
                        Else
                            ' is important keycode
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 121
                ' cost
                If ConvertUnits Then
                    ' Cost starts with a factor of 1, which stays if CostDataType is neither
                    ' engineering nor monetary.
                    ConversionFactor = 1
                End If
                If CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then
                    If ConvertUnits Then
                        ' Engineering cost data converts using the first entry of
                        ' CostSettings.CostType.
                        ConversionFactor = GetEngUnitConversionFactor(CostSettings.CostType(1), Units)
                    End If
                ElseIf CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then
                    ' Monetary cost needs units in family 20. Otherwise the preferred units in
                    ' slot 20 are used, and the display entry for pipe type 121 in OutputData is
                    ' rewritten to those units. That change to shared state outlasts this call.
                    If IsUnitsInFamily(20, Units) = False Then
                        ' must change units
                        If ConvertUnits Then
                            ConversionFactor = Convert_From_USDollars(ParameterData.PreferredUnits(20))
                        End If

                        ' resets both the printout order and the
                        ' rounding value (to be consistent)
                        OutputParameterOrder = GetOutputParameterOrder(COMPDATA.objtypesEnum.objtypePipe, 121)
                        OutputData.DisplayOrderPipe(OutputParameterOrder).OutputDisplayUnits = ParameterData.PreferredUnits(20)
                    ElseIf ConvertUnits Then
                        ConversionFactor = Convert_From_USDollars(Units)
                    End If
                End If
                For i = Start To StopIndex
                    ' getting values from output file
                    ' do not want to round to cost here
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' result is number
                        If PipeObj(PipeIndex).OptimizeFlag >= 1 Then
                            ' Cost exists only for pipes with OptimizeFlag of 1 or more and is
                            ' read from CostTypeAmount(0); other pipes get flag code 3.
                            TempArray(i) = ConversionFactor * PipeObj(PipeIndex).CostTypeAmount(0) ' cost data only in one section
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 127
                ' velocity head
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Velocity head is the case 16 dynamic pressure turned into head by PToH,
                        ' then scaled from feet.
                        TempArray(i) = ConversionFactor * DynPressureInPipe_Fathom(PipeObj(PipeIndex).OutputFlowPipe, PipeIndex) * PToH(PipeIndex, G)
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 128
                ' residence time
                If ConvertUnits Then
                    ConversionFactor = Convert_From_seconds(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            If .OutputFlowPipe <> 0 Then
                                ' Residence time is the fluid mass in the pipe divided by the
                                ' magnitude of the mass flow. Example: area 0.5, length 100 and
                                ' rho 62.4 hold 3120, and a flow of 31.2 gives 100. Zero flow
                                ' gives 0.
                                TempArray(i) = ConversionFactor * (.Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet * .rho) / Math.Abs(.OutputFlowPipe)
                            Else
                                TempArray(i) = 0
                            End If
                        End With
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 129
                ' length equiv
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' this formula assumes all the losses are calculated at friction factor
                            ' given by the f_factor formula
                            ' length equiv= totLengthFt+k*(id in ft)/friction
                            TwoPhaseFP = f_factor(PipeIndex, .OutputFlowPipe, , False, , True)

                            ' Both the friction factor and the flow must be non-zero; otherwise
                            ' the result is flag code 3.
                            If TwoPhaseFP <> 0 And .OutputFlowPipe <> 0 Then
                                Select Case SystemData.AltLossFactorMethod
                                    Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                                        ' Equivalent-length methods add PipeTotalEquivLengthFeet.
                                        ' Other methods turn K into length as K times D over f.
                                        ' Example: 100 feet plus 1 times 0.5 over 0.02 gives 125.
                                        TempArray(i) = .LengthTotalFeet + .PipeTotalEquivLengthFeet
                                    Case Else
                                        TempArray(i) = .LengthTotalFeet + GetPipeKFactor(PipeIndex) * .IDFeet(diaChangeEnum.diaSolverReduced) / TwoPhaseFP
                                End Select

                                ' Scaling is applied once, after either length formula, so both
                                ' branches share the factor.
                                TempArray(i) = ConversionFactor * TempArray(i)
                            Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        ' result value
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 130
                ' begin elevation
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Begin elevation is BeginElevFeet, scaled from feet.
                        TempArray(i) = ConversionFactor * PipeObj(PipeIndex).BeginElevFeet
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 131
                ' end elevation
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' uses last segmant data, due to pipe segmation
                        With PipeObj(PipeIndex)
                            ' End elevation is the end of the last length segment, index
                            ' NumLengthSegments.
                            TempArray(i) = ConversionFactor * .LengthSegmentEndElevFeet(.NumLengthSegments)
                        End With
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i

            Case 132
                ' design factor
                ' Use solver values so results will reflect changes we make

                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The design factor is read from the diaSolver entry, not from the input.
                        TempArray(i) = PipeObj(PipeIndex).DesignFactor(diaChangeEnum.diaSolver)
                    Else
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 133
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The loss and heat-transfer design factors are reported as stored on the
                        ' pipe, with no unit conversion.
                        TempArray(i) = PipeObj(PipeIndex).DesignFactorLosses
                    Else
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 134
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        TempArray(i) = PipeObj(PipeIndex).DesignFactorHeatTransfer

                    Else
                        TempArray(i) = TempValue

                    End If
                Next i

            Case 137
                ' specific volume
                If ConvertUnits Then
                    ConversionFactor = Convert_From_ft3_lbm(Units)
                End If

                For i = Start To StopIndex

                    ' Specific volume rereads the stored density, type 52, and inverts it.
                    ' Example: a density of 62.4 with a factor of 1 gives about 0.016.
                    GetPipeIndexOrValueFromOutFile(Index, i, 52, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        TempArray(i) = ConversionFactor / PipeObj(PipeIndex).rho
                    Else
                        If TempValue > 0 Then
                            ' A stored density of zero or less gives flag code 3 instead of
                            ' dividing.
                            TempArray(i) = ConversionFactor / TempValue
                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False)
                        End If
                    End If
                Next i

            Case 138
                ' volume
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet_Cubed(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    ' Volume and mass are only reported for non-steady analyses; steady runs get
                    ' flag code 3 whatever was read.
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            ' initial volume is always zero
                            TempArray(i) = 0
                        ElseIf PipeIndex > 0 Then
                            With PipeObj(PipeIndex)
                                ' Volume is accumulated mass flow over density. Example:
                                ' OutputFlowAccPipe 624 with rho 62.4 gives 10.
                                TempArray(i) = ConversionFactor * (.OutputFlowAccPipe / .rho)
                            End With
                        Else
                            ' uses stored results
                            If TempValue > GetSpecialOutputFlags(0, True) Then
                                ' not a special flow code
                                TempArray(i) = ConversionFactor * TempValue
                            Else
                                ' special flow code (such as 'NO FLOW'); leave as is
                                TempArray(i) = TempValue
                            End If
                        End If
                    End If
                Next i

            Case 139
                ' mass
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Lbm(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(i) = GetSpecialOutputFlags(3, False)
                    Else
                        If TimeStep = 0 Then
                            ' initial mass is always zero
                            TempArray(i) = 0
                        ElseIf PipeIndex > 0 Then
                            ' uses accumulate flow for calcultion
                            With PipeObj(PipeIndex)
                                ' Mass is OutputFlowAccPipe itself, scaled from lbm.
                                TempArray(i) = ConversionFactor * .OutputFlowAccPipe
                            End With
                        Else
                            ' uses stored results
                            If TempValue > GetSpecialOutputFlags(0, True) Then
                                ' not a special flow code
                                TempArray(i) = ConversionFactor * TempValue
                            Else
                                ' special flow code (such as 'NO FLOW'); leave as is
                                TempArray(i) = TempValue
                            End If
                        End If
                    End If
                Next i

            Case 143
                ' model status
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Status values are passed through unscaled: ModelStatus, SolutionStatus
                        ' and SpecialConditionSolver.
                        TempArray(i) = PipeObj(PipeIndex).ModelStatus
                    Else
                        TempArray(i) = TempValue
                    End If


                Next i
            Case 144
                ' solution status
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        TempArray(i) = PipeObj(PipeIndex).SolutionStatus
                    Else
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 145
                ' special condition
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        TempArray(i) = PipeObj(PipeIndex).SpecialConditionSolver

                    Else
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 146
                ' submergence
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)

                        ' Minimum submergence from SubmergenceMin applies only when the upstream
                        ' junction type is 2, 3 or 4; other types get flag code 3. Flow and
                        ' diameter are narrowed to Single for the call.
                        Select Case JctObj(UpNode).JctType
                            Case 2, 3, 4
                                TempArray(i) = ConversionFactor * SubmergenceMin(CType(PipeObj(PipeIndex).OutputFlowPipe, Single), PipeObj(PipeIndex).rho, CType(PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced), Single))
                            Case Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select

                    Else
                        ' result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If

                Next i

            Case 147
                ' submergence
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)

                        ' This mirrors case 146, checking the downstream junction type instead.
                        Select Case JctObj(DownNode).JctType
                            Case 2, 3, 4
                                TempArray(i) = ConversionFactor * SubmergenceMin(CType(PipeObj(PipeIndex).OutputFlowPipe, Single), PipeObj(PipeIndex).rho, CType(PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced), Single))
                            Case Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        ' result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i
            Case 148
                ' submergence
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                        ' Junction type 2 is a tank. The depth is JTank.PipeDepthFt for this pipe,
                        ' with a first argument of 0.
                        Select Case JctObj(UpNode).JctType
                            Case 2
                                ' tank
                                TempArray(i) = ConversionFactor * JctObj(UpNode).JTank.PipeDepthFt(0, PipeIndex)
                            Case Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        ' result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 149
                ' submergence
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                        ' This mirrors case 148 using the downstream junction's tank depth.
                        Select Case JctObj(DownNode).JctType
                            Case 2
                                ' tank
                                TempArray(i) = ConversionFactor * JctObj(DownNode).JTank.PipeDepthFt(0, PipeIndex)
                            Case Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        ' result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 150
                ' submergence
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                        Select Case JctObj(UpNode).JctType
                            Case 2
                                ' tank
                                Value1 = JctObj(UpNode).JTank.PipeDepthFt(0, PipeIndex)
                                ' must use the flow in the pipe as this number leaves the tank
                                PerCentSub = SubmergenceMin(CType(PipeObj(PipeIndex).OutputFlowPipe, Single), PipeObj(PipeIndex).rho, CType(PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced), Single))
                                ' The margin is tank depth minus minimum submergence. Example: a
                                ' depth of 10 and a minimum of 4 give 6 before scaling, and a
                                ' negative result means the depth is below the minimum.
                                TempArray(i) = ConversionFactor * (Value1 - PerCentSub)
                            Case Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select
                    Else
                        ' result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i

            Case 151
                ' submergence
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet(Units)
                End If
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, UpNode, DownNode)
                        Select Case JctObj(DownNode).JctType
                            Case 2
                                ' tank
                                Value1 = JctObj(DownNode).JTank.PipeDepthFt(0, PipeIndex)
                                ' must use the flow in the pipe as this number leaves the tank
                                PerCentSub = SubmergenceMin(CType(PipeObj(PipeIndex).OutputFlowPipe, Single), PipeObj(PipeIndex).rho, CType(PipeObj(PipeIndex).IDFeet(diaChangeEnum.diaSolverReduced), Single))
                                ' This mirrors case 150 at the downstream tank.
                                TempArray(i) = ConversionFactor * (Value1 - PerCentSub)
                            Case Else
                                TempArray(i) = GetSpecialOutputFlags(3, False)
                        End Select

                    Else
                        ' result value
                        If TempValue > GetSpecialOutputFlags(0, True) Then
                            ' not a special flow code
                            TempArray(i) = ConversionFactor * TempValue
                        Else
                            ' special flow code (such as 'NO FLOW'); leave as is
                            TempArray(i) = TempValue
                        End If
                    End If
                Next i
            Case 153
                ' scaling factor
                If ConvertUnits Then
                    ' The factor is Convert_From_decimal divided by 100. Example: a stored 80 with
                    ' a Convert_From_decimal result of 1 gives 0.8.
                    ConversionFactor = Convert_From_decimal(Units) / 100
                End If
                ' Conversion only done in advanced because need new term on table.
                ' Therefore convert to percent
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' The scaling factor is read from the diaSolver entry.
                            TempArray(i) = ConversionFactor * .ScalingFactor(diaChangeEnum.diaSolver)
                        End With
                    Else
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i
            Case 154
                ' volume
                If ConvertUnits Then
                    ConversionFactor = Convert_From_Feet_Cubed(Units)
                End If
                For i = Start To StopIndex

                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        With PipeObj(PipeIndex)
                            ' Internal volume is the solver-reduced area times length. Example:
                            ' 0.5 and 100 give 50. Unlike case 138, it is reported in steady runs.
                            TempArray(i) = ConversionFactor * .Area(diaChangeEnum.diaSolverReduced) * .LengthTotalFeet
                        End With
                    Else
                        ' result value
                        TempArray(i) = ConversionFactor * TempValue
                    End If
                Next i
            Case 155
                ' hedstrom
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' The Hedstrom number is returned only for viscosity model 4. With
                        ' VariableProperties 1 the pipe's own ViscosityData decides; with 0 the
                        ' system's decides. Other values write nothing.
                        Select Case SystemData.VariableProperties
                            Case 1
                                If PipeObj(PipeIndex).ViscosityData.ViscosityModel = 4 Then
                                    TempArray(i) = HedstromNumber(PipeIndex)
                                Else
                                    ' does not exist
                                    TempArray(i) = GetSpecialOutputFlags(3, False) ' "Temp Error"
                                End If
                            Case 0
                                If SystemData.ViscosityData.ViscosityModel = 4 Then
                                    TempArray(i) = HedstromNumber(PipeIndex)
                                Else
                                    ' does not exist
                                    TempArray(i) = GetSpecialOutputFlags(3, False) ' "Temp Error"
                                End If
                        End Select

                    Else
                        ' results value
                        TempArray(i) = TempValue
                    End If
                Next i

            Case 157
                ' upstream ambient pressure
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Ambient at location 1 of the pipe. Cases 8, 11 and 68 reread this type
                        ' as their gauge reference for stored pipes.
                        Value1 = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 1)
                    Else
                        Value1 = TempValue
                    End If
                    If ConvertUnits Then
                        TempArray(i) = ConvertPressure(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If
                Next i
            Case 158
                ' downstream ambient pressure
                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then

                        ' Ambient at location 2. Cases 9 and 12 reread this type as their gauge
                        ' reference for stored pipes.
                        Value1 = GetPAmbientAt(PressureAmbientLocationEnum.UsePipeIndex, PipeIndex, 2)
                    Else
                        Value1 = TempValue
                    End If

                    If ConvertUnits Then
                        TempArray(i) = ConvertPressure(Value1, "", Units)
                    Else
                        TempArray(i) = Value1
                    End If
                Next i
            Case 92
                ' pipe heat rate

                For i = Start To StopIndex
                    GetPipeIndexOrValueFromOutFile(Index, i, OutType, TimeStep, j, PipeIndex, TempValue)

                    If PipeIndex > 0 Then
                        ' Without heat transfer modeled, flag code 3 is stored. Models other than
                        ' 2 and 5 report 0.
                        If IsHeatTransferModeled() Then
                            With PipeObj(PipeIndex)

                                TempC1 = GetLogMeanTemperature(.OutputPipeTemperature(1), .OutputPipeTemperature(2), .AmbientTemperatureDegR)
                                If .HeatTransferModel = 2 Or .HeatTransferModel = 5 Then
                                Else
                                    TempArray(i) = 0
                                End If
                            End With

                        Else
                            TempArray(i) = GetSpecialOutputFlags(3, False) ' "Temp Error"
                        End If
                    Else
                        ' is keycode
                        TempArray(i) = TempValue
                    End If

                Next i

            ' Unknown types fill every index in the range with flag code 3, without any result
            ' lookup, so no entry in the range is left unset.
            Case Else
                ' make sure that all values are filled
                For i = Start To StopIndex
                    ' return bad key code
                    TempArray(i) = GetSpecialOutputFlags(3, False) ' "Temp Error"
                Next i

        End Select

    End Sub

End Module
