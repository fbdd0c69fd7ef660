' Builds display text for pump and heat exchanger summary columns, finds a junction's slot in the
' topping-line arrays, walks the leg network to test whether a pressure junction is isolated,
' prepares solver limits and transient settings before a run, copies output files to new names,
' and tests event trigger conditions. The two text routines share one row-range rule driven by
' Index. For each row they call an outfile lookup that returns a junction index through a ByRef
' argument, then read that junction's pump or heat exchanger data from JctObj.
' SetupInitialSolverData runs SetupTPLimits first, then transient globals, then per-junction and
' per-pipe setup, and decides EventsExist last.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Module SolveMod

    ' ================================================================
    '   MEMBER VARIABLES
    ' ================================================================


#Region " MASS SUMMARY ROUTINES "

    ''' <summary>
    ''' Writes one text value per row into TempStrArray for the pump summary column chosen by
    ''' OutType. Rows outside Startz..Stopz are left untouched. Any row whose lookup returns no
    ''' junction gets the NA text.
    ''' </summary>
    Public Sub GetPumpSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As pumpsumOutputEnum, ByRef Index As Integer)
        Dim Row As Integer
        Dim Startz As Integer, Stopz As Integer
        Dim JctIndex As Integer
        Dim TempValue As Double

        ' Used when the pumpsum dat comes from the actual outfile, rather than directly from
        ' the output objects.


        If Index > 0 Then
            ' A positive Index writes only that single row, for example Index = 3 writes
            ' TempStrArray(3) alone, so the array must already be sized past Index.
            Startz = Index : Stopz = Index
        ElseIf Index = -1 Then
            ' Index = -1 covers every item counted in MSPumpSumOutput rather than the caller's
            ' NumDataObjs.
            Startz = 1 : Stopz = MSPumpSumOutput.NumItems
        Else
            ' Zero and negatives other than -1 fall here and use the caller's row count.
            Startz = 1 : Stopz = NumDataObjs
        End If

        Select Case OutType

            Case pumpsumOutputEnum.pumpsumName ' Junction Name (string comes from jct object!) DEFAULT 

                For Row = Startz To Stopz

                    ' JctIndex comes back through the ByRef argument; a value of zero or less
                    ' means this row has no junction behind it.
                    GetPumpSumJctIndexOrValueFromOutFile(Index, Row, RowPumpIndex, OutType, 0, False, JctIndex, TempValue)
                    ' The name is read from the live junction object, not from the outfile.
                    If JctIndex > 0 Then TempStrArray(Row) = JctObj(JctIndex).Name Else TempStrArray(Row) = GetSpecialOutputTextNA()

                Next Row

            Case pumpsumOutputEnum.pumpsumNumPumps 'num parallel pumps


                For Row = Startz To Stopz

                    GetPumpSumJctIndexOrValueFromOutFile(Index, Row, RowPumpIndex, OutType, 0, False, JctIndex, TempValue)
                    If JctIndex > 0 Then
                        Dim Pump As CJctPump
                        Pump = JctObj(JctIndex).JPump
                        ' Parallel is tested before series, so a pump with both counts above 1
                        ' shows only the parallel count, for example "3 parallel" with the
                        ' localized word.
                        If Pump.NumberParallelPumps > 1 Then
                            TempStrArray(Row) = ToSTR(Pump.NumberParallelPumps) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "parallel", "", "", "", "")
                        ElseIf Pump.NumberSeriesPumps > 1 Then
                            TempStrArray(Row) = ToSTR(Pump.NumberSeriesPumps) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "series", "", "", "", "")
                        Else
                            ' A single pump is shown as a bare "1" with no localized label.
                            TempStrArray(Row) = "1"
                        End If
                        ' Clears only the local reference; the pump stays owned by JctObj.
                        Pump = Nothing
                    Else
                        TempStrArray(Row) = GetSpecialOutputTextNA()
                    End If
                Next Row

            Case pumpsumOutputEnum.pumpsumImpellerInfo

                For Row = Startz To Stopz
                    GetPumpSumJctIndexOrValueFromOutFile(Index, Row, RowPumpIndex, OutType, 0, False, JctIndex, TempValue)
                    If JctIndex > 0 Then
                        Dim Pump As CJctPump
                        Pump = JctObj(JctIndex).JPump
                        ' Only curve-type pumps get impeller text; every other pump type shows the
                        ' not-used text.
                        If Pump.PumpType <> GlobalMod.PumpType.PumpTypeCurve Then
                            TempStrArray(Row) = GetSpecialOutputText(GetSpecialOutputFlags(SpecialOutputType.specialnotUsed, False))
                        Else
                            If Pump.ImpellerVariationType = ImpellerVariationTypeEnum.impellernone Then
                                ' VB And evaluates both sides, and both counts must be at least 1
                                ' before CurrentConfig can index PumpConfig.
                                If (Pump.NumConfigs >= 1) And (Pump.CurrentConfig >= 1) Then
                                    ' The diameter is shown only when its units string exists;
                                    ' otherwise the not-used text is written.
                                    If UnitsExist(Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits) Then
                                        TempStrArray(Row) = ToSTR(Pump.PumpConfig(Pump.CurrentConfig).ImpellerDia) & " " & Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits
                                    Else
                                        TempStrArray(Row) = GetSpecialOutputText(GetSpecialOutputFlags(SpecialOutputType.specialnotUsed, False))
                                    End If
                                Else
                                    TempStrArray(Row) = GetSpecialOutputText(GetSpecialOutputFlags(SpecialOutputType.specialnotUsed, False))
                                End If
                            ElseIf Pump.ImpellerVariationType = ImpellerVariationTypeEnum.impellertrim Then
                                If (Pump.NumConfigs >= 1) And (Pump.CurrentConfig >= 1) Then
                                    If UnitsExist(Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits) Then
                                        TempStrArray(Row) = ToSTR(Pump.PumpConfig(Pump.CurrentConfig).ImpellerDia) & " " & Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits
                                        ' When the ratio is a GSC variable, the solver ratio is
                                        ' scaled by 100 and prefixed, so 0.95 becomes about 95
                                        ' percent "of" the diameter text built on the line above.
                                        If JctObj(JctIndex).IsGSCVariableTypeUsed(SpecialOutputType.specialRatio) Then
                                            TempStrArray(Row) = Format(Pump.ImpellerRatioSolver * 100, "####.#") & "% of " & TempStrArray(Row)
                                        ElseIf Pump.ImpellerRatioSolver <> 1.0! Then
                                            TempStrArray(Row) = Format(Pump.ImpellerRatio * 100, "####.#") & "% of " & TempStrArray(Row)
                                        End If
                                    Else
                                        ' With no diameter units, the trim is shown as a
                                        ' percentage alone.
                                        TempStrArray(Row) = Format(Pump.ImpellerRatioSolver * 100, "####.#") & "%"
                                    End If
                                Else
                                    TempStrArray(Row) = GetSpecialOutputText(GetSpecialOutputFlags(SpecialOutputType.specialnotUsed, False))
                                End If
                            ElseIf Pump.ImpellerVariationType = ImpellerVariationTypeEnum.impellervariabledia Then
                                ' With a GSC speed-or-diameter variable, the solver size is
                                ' converted from feet into the config's diameter units before
                                ' formatting. Otherwise the stored ImpellerSize is shown with the
                                ' localized word for interpolated.
                                If JctObj(JctIndex).IsGSCVariableTypeUsed(SpecialOutputType.specialSpeedOrDia) Then
                                    TempStrArray(Row) = FormatStandard(Pump.ImpellerSizeSolver * Convert_From_Feet(Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits), True) & " " & Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits
                                Else
                                    TempStrArray(Row) = ToSTR(Pump.ImpellerSize) & " " & Pump.PumpConfig(Pump.CurrentConfig).ImpellerDiaUnits & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "interpolated", "", "", "", "")
                                End If
                            End If
                        End If
                        ' Releases the local reference only.
                        Pump = Nothing
                    Else
                        TempStrArray(Row) = GetSpecialOutputTextNA()
                    End If
                Next Row

            Case pumpsumOutputEnum.pumpsumModel

                For Row = Startz To Stopz

                    GetPumpSumJctIndexOrValueFromOutFile(Index, Row, RowPumpIndex, OutType, 0, False, JctIndex, TempValue)
                    If JctIndex > 0 Then
                        ' Maps the pump type to a localized model label; a type not listed here
                        ' leaves whatever text the row already held.
                        Select Case JctObj(JctIndex).JPump.PumpType
                            Case PumpType.PumpTypeCurve
                                TempStrArray(Row) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump Curve", "", "", "", "")
                            Case PumpType.PumpTypeFixedVol
                                TempStrArray(Row) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Vol. Flow", "", "", "", "")
                            Case PumpType.PumpTypeFixedMass
                                TempStrArray(Row) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Mass Flow", "", "", "", "")
                            Case PumpType.PumpTypeFixedHead
                                TempStrArray(Row) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Head Rise", "", "", "", "")
                            Case PumpType.PumpTypeFixedPress
                                TempStrArray(Row) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Pressure Rise", "", "", "", "")
                            Case PumpType.PumpTypeFixedCompRatio
                                TempStrArray(Row) = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Fixed Compression Ratio", "", "", "", "")
                        End Select
                    Else
                        TempStrArray(Row) = GetSpecialOutputTextNA()
                    End If
                Next Row

            ' The steady curve type column is always NA in this text-only path.
            Case pumpsumOutputEnum.pumpsumSteadyCurveType
                For Row = Startz To Stopz
                    TempStrArray(Row) = GetSpecialOutputTextNA()
                Next Row
            ' Every other pump summary column gets the NA text here.
            Case Else
                For Row = Startz To Stopz
                    TempStrArray(Row) = GetSpecialOutputTextNA()
                Next Row
        End Select

    End Sub

    ''' <summary>
    ''' Heat exchanger counterpart of GetPumpSumTextOnlyVars, with the same Index rule for the row
    ''' range. It uses MSHexSumOutput for the -1 case. OutType is a plain Integer matched against
    ''' hexsumOutputEnum values.
    ''' </summary>
    Public Sub GetHexSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As Integer, ByRef Index As Integer)
        Dim Row As Integer
        Dim Startz As Integer, Stopz As Integer
        Dim JctIndex As Integer
        Dim TempValue As Double

        If Index > 0 Then
            Startz = Index : Stopz = Index
        ElseIf Index = -1 Then
            ' Index = -1 covers every item counted in MSHexSumOutput.
            Startz = 1 : Stopz = MSHexSumOutput.NumItems
        Else
            Startz = 1 : Stopz = NumDataObjs
        End If

        Select Case OutType
            Case hexsumOutputEnum.hexsumName ' Junction Name (string comes from jct object!) DEFAULT ' Heater name

                For Row = Startz To Stopz
                    ' As in the pump routine, the ByRef JctIndex is zero or less when the row maps
                    ' to no junction.
                    GetHexSumJctIndexOrValueFromOutFile(Index, Row, RowHexIndex, OutType, 0, False, JctIndex, TempValue)
                    If JctIndex > 0 Then TempStrArray(Row) = JctObj(JctIndex).Name Else TempStrArray(Row) = GetSpecialOutputTextNA()
                Next Row

            Case hexsumOutputEnum.hexsumThermalInNumberAndName
                For Row = Startz To Stopz
                    GetHexSumJctIndexOrValueFromOutFile(Index, Row, RowHexIndex, OutType, 0, False, JctIndex, TempValue)
                    If JctIndex > 0 Then
                        ' A linked thermal exchanger is named only when the link number is
                        ' positive and the junction's special condition is the standard leg
                        ' condition. The text then comes from the linked junction found through
                        ' LinkThermalToHexIndex, not from this one.
                        If (JctObj(JctIndex).JHeatExch.LinkThermalToHexNumber > 0) And (JctObj(JctIndex).SpecialCondition = LegConditionTypeEnum.leg_STD) Then
                            TempStrArray(Row) = JctObj(JctObj(JctIndex).JHeatExch.LinkThermalToHexIndex).NumberAndName(True, 1, True)
                        Else
                            TempStrArray(Row) = GetSpecialOutputText(GetSpecialOutputFlags(SpecialOutputType.specialnotUsed, False))
                        End If
                    Else
                        TempStrArray(Row) = GetSpecialOutputTextNA()
                    End If
                Next Row

            Case hexsumOutputEnum.hexsumModel '18 - returns string only output so can't use Jct.GetVariableFromIndex!

                For Row = Startz To Stopz
                    GetHexSumJctIndexOrValueFromOutFile(Index, Row, RowHexIndex, OutType, 0, False, JctIndex, TempValue)
                    If JctIndex > 0 Then
                        ' The model text depends on a global check that heat transfer is modeled,
                        ' not on the junction; when it is not modeled, every row shows not-used.
                        If IsHeatTransferModeled() Then
                            TempStrArray(Row) = HeatExchTypeText(JctObj(JctIndex).JHeatExch.HexType)
                        Else
                            TempStrArray(Row) = GetSpecialOutputText(GetSpecialOutputFlags(SpecialOutputType.specialnotUsed, False))
                        End If
                    Else
                        TempStrArray(Row) = GetSpecialOutputTextNA()
                    End If
                Next Row

            ' Every other heat exchanger column gets the NA text here.
            Case Else
                For Row = Startz To Stopz
                    TempStrArray(Row) = GetSpecialOutputTextNA()
                Next Row
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Linear search that returns the 1-based position of the first match, or 0 when there is no
    ''' match. Mode 1 searches ToppingJctIndex and mode 2 searches SetToppingJctIndex; any other
    ''' mode also returns 0. Example: ToppingJctIndex = {7, 12}, JctIndex = 12 with mode 1 returns
    ''' 2.
    ''' </summary>
    Public Function GetToppingArrIndex(ByRef JctIndex As Integer, ByRef ActualOrDownstream As Integer) As Integer
        ' For top off lines, updates EndBoundOutputArr...
        ' ActualOrDownstream = 1 for regular or actualpipe output, 2 for SetPipe
        Dim ToppingArrIndex As Integer
        ' Both searches stop at NumToppingJcts, so entries past that count are ignored.
        Dim i As Integer
        ToppingArrIndex = 0

        If ActualOrDownstream = 1 Then
            For i = 1 To NumToppingJcts
                If ToppingJctIndex(i) = JctIndex Then
                    ToppingArrIndex = i : Exit For
                End If
            Next i
        ElseIf ActualOrDownstream = 2 Then
            For i = 1 To NumToppingJcts
                If SetToppingJctIndex(i) = JctIndex Then
                    ToppingArrIndex = i : Exit For
                End If
            Next i
        End If
        GetToppingArrIndex = ToppingArrIndex
    End Function

    ''' <summary>
    ''' Marks the given leg done, steps to the junction at its far end, and recurses through that
    ''' junction's legs that are not yet done. Reaching a boundary marks that junction done and
    ''' returns False right away. True comes back only when every remaining leg was explored without
    ''' reaching a boundary. The done marks persist after the call whichever result is returned.
    ''' </summary>
    Private Function IsPresJctIsolated(ByRef JctIndex As Integer, ByRef LegIndex As Integer) As Boolean
        ' Checks to see if all legs attached to this jct are done...
        ' If done, presjct returned is the boundary.
        ' If not done, your are probably dealing with an open loop...
        ' Need to set DoneBoolean if value solved for, or set a BypassLeg for it...
        ' THIS ROUTINE IS *NOT* VERY ROBUST...
        ' REALLY IT CAN RETURN A TRUE IF THERE IS AN OPEN LOOP
        Dim OtherJctFlag As Boolean
        Dim OtherJctIndex As Integer

        Dim i As Integer
        Dim LegIndex2 As Integer

        ' Set leg done...
        SolverLegObj(LegIndex).LegDoneStatus = legdoneTRUE
        ' Set up next jct
        OtherJctIndex = SolverLegObj(LegIndex).GetOtherJctIndex(JctIndex)
        ' A boundary at the far end ends this branch as not isolated.
        OtherJctFlag = IsJctABoundary(OtherJctIndex)
        If OtherJctFlag = True Then
            JctObj(OtherJctIndex).JctDoneStatus = legdoneTRUE
            IsPresJctIsolated = False
        Else
            ' Legs are marked done before recursing, so a leg already visited is skipped and a
            ' closed loop cannot recurse forever.
            For i = 1 To JctObj(OtherJctIndex).NumLegsAtJct
                LegIndex2 = JctObj(OtherJctIndex).LegsAtJct(i)
                If SolverLegObj(LegIndex2).LegDoneStatus = legdoneFALSE Then
                    ' The first branch that reaches a boundary stops the whole search with False.
                    If IsPresJctIsolated(OtherJctIndex, LegIndex2) = False Then
                        IsPresJctIsolated = False : Exit Function
                    End If
                End If
            Next i
            IsPresJctIsolated = True
        End If
    End Function

    ''' <summary>
    ''' Returns True as soon as the junction appears among the first NumToppingJcts entries of
    ''' SetToppingJctIndex. JctIndex is an Object, so with Option Strict Off the equality test is
    ''' resolved at run time.
    ''' </summary>
    Private Function IsSetToppingJct(ByRef JctIndex As Object) As Boolean
        Dim i As Integer

        IsSetToppingJct = False
        For i = 1 To NumToppingJcts
            If SetToppingJctIndex(i) = JctIndex Then
                IsSetToppingJct = True : Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' LegNumber = 0 prints every solver leg object; any other value prints only that leg.
    ''' </summary>
    Public Sub DbgPrintAllLegObjs(Optional ByRef LegNumber As Integer = 0)
        Dim StartLeg As Integer, EndLeg As Integer
        Dim LegIndex As Integer

        If LegNumber = 0 Then
            StartLeg = 1 : EndLeg = NumSolverLegObjs
        Else
            StartLeg = LegNumber : EndLeg = LegNumber
        End If

        For LegIndex = StartLeg To EndLeg
            SolverLegObj(LegIndex).dbgPrintObjsInLeg()
        Next LegIndex
    End Sub

    Private Sub DbgPrintClosedLegs()
        Dim LegIndex As Integer

        For LegIndex = 1 To NumSolverLegObjs
            If SolverLegObj(LegIndex).LegType = CLegObject.legtypeEnum.legtypeClosed Then

            End If
        Next LegIndex
    End Sub

    ''' <summary>
    ''' Resets solver-wide state before a run. SetupTPLimits runs first, then transient-only
    ''' globals, then each junction and each pipe sets up its own solver data. EventsExist is set
    ''' last. ClearMessagesFlag is passed on to the junction setup and also gates clearing of
    ''' transient messages.
    ''' </summary>
    Private Sub SetupInitialSolverData(ByRef SolverType As GlobalMod.analysisTypeEnum, Optional ByRef ClearMessagesFlag As Boolean = True)

        Dim i As Integer

        SetupTPLimits()

        If SolverType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then

            TransientSolverError = SolveMod.SolverErrorEnum.NO_ERRORS

            DeltaTime = COMPDATA.TransientControl.TimeStepSeconds
            TransientStartTimeSeconds = COMPDATA.TransientControl.StartTimeSeconds
            TransientStopTimeSeconds = COMPDATA.TransientControl.StopTimeSeconds
            ' The absolute tolerance is converted to feet only under the absolute difference
            ' method; otherwise AbsoluteToleranceFt is left as it was.
            If COMPDATA.TransientControl.DifferenceMethod = TransientDifferenceMethodEnum.transientDiffMethodAbsolute Then
                COMPDATA.TransientControl.AbsoluteToleranceFt = COMPDATA.TransientControl.AbsoluteTolerance * Convert_To_Feet(COMPDATA.TransientControl.AbsoluteToleranceUnits)
            End If
            ' Any nonzero ExtrapolateData turns extrapolation on.
            AllowExtrapolation = COMPDATA.GeneralPref.ExtrapolateData <> 0
            If ClearMessagesFlag Then Call ClearTransientMessagesByTime()

            ' TIME STEP FORMATTING - JUST UPDATE EVERYTIME- NEED TO DO FOR REPORTING ANYWAY
            If EmptyString(COMPDATA.OutputData.TimeFormat) Then
                ' The time format is filled only when it is empty; time step units are preferred,
                ' with the general time units as fallback.
                If UnitsExist(COMPDATA.TransientControl.TimeStepUnits) Then
                    COMPDATA.OutputData.TimeFormat = COMPDATA.TransientControl.TimeStepUnits
                Else
                    COMPDATA.OutputData.TimeFormat = COMPDATA.TransientControl.TimeUnits
                End If
            End If
            ' These updates run after the time format is settled, on every transient setup.
            Call UpdateTimeIndex()
            Call UpdateTimeLabelTooltip(CommonStrings.TimeLabelTooltipEnum.Rpt)
            Call UpdateTimeFormatting()
            Call UpdateTimeLabelSize(CommonStrings.TimeLabelTextEnum.Rpt)
            ' Counts tanks whose TankType is 1 or more. The count is rebuilt from zero each time,
            ' so repeated setups do not add up.
            NumFiniteTanks = 0
            For i = 1 To COMPDATA.NumberOfComponentTypes(GlobalMod.ComponentType.Tank)
                With JctTank(i).JTank
                    If .TankType >= 1 Then NumFiniteTanks = NumFiniteTanks + 1
                End With
            Next i
        End If

        ' Junctions are set up before pipes, and only junctions receive ClearMessagesFlag.
        For i = 1 To MaxJctIndex
            Call JctObj(i).SetupInitialSolverData(SolverType, ClearMessagesFlag)
        Next i

        For i = 1 To MaxPipeIndex
            Call PipeObj(i).SetupInitialSolverData(SolverType)
        Next i

        ' Events are checked only for transient runs; every other analysis type forces EventsExist
        ' to False.
        If SolverType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then
            EventsExist = CheckEventsExist()
        Else
            EventsExist = False
        End If

    End Sub

    ''' <summary>
    ''' Sets temperature and pressure limits to fixed defaults, then replaces each one with the
    ''' stored value converted from its stored units. A stored value must be above -10000 to be
    ''' used. No replacement happens when the units string is missing.
    ''' </summary>
    Private Sub SetupTPLimits()

        MaxTemperatureLimit = 10000 ' default limit if NO units
        MinTemperatureLimit = 0.00001

        If UnitsExist(COMPDATA.SolutionData.MaxMinTemperatureLimitUnits) Then
            ' Each limit is tested on its own, so a stored maximum can replace the default while
            ' the minimum keeps its default.
            If COMPDATA.SolutionData.MaxTemperatureLimit > -10000 Then MaxTemperatureLimit = ConvertTemperature(COMPDATA.SolutionData.MaxTemperatureLimit, COMPDATA.SolutionData.MaxMinTemperatureLimitUnits, "") ' Value in DBase is in "native" unit, all units are set...
            If COMPDATA.SolutionData.MinTemperatureLimit > -10000 Then MinTemperatureLimit = ConvertTemperature(COMPDATA.SolutionData.MinTemperatureLimit, COMPDATA.SolutionData.MaxMinTemperatureLimitUnits, "") ' Value in DBase is in "native" unit, all units are set...
        End If

        MaxPressureLimit = 100000 ' default limit if NO units
        MinPressureLimit = 0.001

        If UnitsExist(COMPDATA.SolutionData.MaxMinPressureLimitUnits) Then
            If COMPDATA.SolutionData.MaxPressureLimit > -10000 Then MaxPressureLimit = ConvertPressure(COMPDATA.SolutionData.MaxPressureLimit, COMPDATA.SolutionData.MaxMinPressureLimitUnits, "", -1) ' Value in DBase is in "native" unit, all units are set...
            If COMPDATA.SolutionData.MinPressureLimit > -10000 Then MinPressureLimit = ConvertPressure(COMPDATA.SolutionData.MinPressureLimit, COMPDATA.SolutionData.MaxMinPressureLimitUnits, "", -1) ' Value in DBase is in "native" unit, all units are set...
        End If


        ' Cleared on every setup, so a True left from an earlier run does not carry over.
        IgnoreTPLimits = False '  ' Flag set when extrapolated results are being outputed for special case (see OutputChempakResults)

    End Sub

    Private Sub SetupTransientData_Fathom()
    End Sub

    ''' <summary>
    ''' Copies the existing file to a new available transient output name, built into a path with
    ''' the pump component type. The old file is deleted only after the copy and only when
    ''' KillOldFile is True. Returns the new name, or the old name unchanged when the old file does
    ''' not exist.
    ''' </summary>
    Public Function RenameOutFile(ByRef OldOutFileName As String, ByRef OldOutFileNameFullPath As String, Optional ByRef KillOldFile As Boolean = True) As String

        Dim NewOutfile As String
        Dim NewOutFileFullPath As String
        RenameOutFile = OldOutFileName
        If FileExists(OldOutFileNameFullPath) Then
            NewOutfile = OUTPUT.GetAvailableTransientOutputFilename()
            NewOutFileFullPath = BuildFilePath(NewOutfile, ComponentType.Pump, 0)
            FileCopy(OldOutFileNameFullPath, NewOutFileFullPath)
            If KillOldFile Then Kill(OldOutFileNameFullPath)
            RenameOutFile = NewOutfile
        End If

    End Function

    Public Sub ChempakInitialize(ByRef FluidIndexStart As Integer, ByRef FluidIndexEnd As Integer)

    End Sub
    Public Sub StartNewEvents_Fathom(ByRef JctIndex As Integer, ByVal NextIndex As Integer, ByRef CurrentTime As Single)
    End Sub

    ''' <summary>
    ''' Compares the current value against the threshold with the chosen operator; an operator not
    ''' listed returns False. Sign change uses Math.Sign, which is 0 for zero, so a current value of
    ''' 0 against a threshold of 5 gives signs 0 and 1 and returns True.
    ''' </summary>
    Public Function TestEvent(ByRef CurrentValue As Single, ByRef ThresholdValue As Single, ByRef CurrentOperator As Integer) As Boolean
        ' Returns true only if results changes FROM threshold value and ignores subsequent results with the same value

        TestEvent = False
        Select Case CurrentOperator
            Case EventOperatorEnum.eventTriggerOpGreaterThan ' GT
                If CurrentValue > ThresholdValue Then TestEvent = True
            Case EventOperatorEnum.eventTriggerOpGrThanEqual ' GE
                If CurrentValue >= ThresholdValue Then TestEvent = True
            Case EventOperatorEnum.eventTriggerOpEqual ' EQ
                If CurrentValue = ThresholdValue Then TestEvent = True
            Case EventOperatorEnum.eventTriggerOpLessThanEqual ' LE
                If CurrentValue <= ThresholdValue Then TestEvent = True
            Case EventOperatorEnum.eventTriggerOpLessThan  ' LT
                If CurrentValue < ThresholdValue Then TestEvent = True
            Case EventOperatorEnum.eventTriggerOpChgSign  ' SgnChng
                If Math.Sign(CurrentValue) <> Math.Sign(ThresholdValue) Then TestEvent = True
        End Select

    End Function

    ''' <summary>
    ''' For each junction, derives an event state from TransEventFlag and the junction's
    ''' AbsoluteTime.
    ''' </summary>
    Public Sub UpdateEvents(ByRef CurrentTime As Single)
        ' This routine determines if a event has been set off or ended
        ' At time = T, you compare T-1 value to Threshold. If no event on and change is made,
        ' set event on. If event on and change is made set event off. Note: at T=0, event state
        ' is "no change".
        ' MAXIMUM EVENT SIZES ARE ASSUMED TO ALLOW FOR ONLY ONE EVENT CHANGE AT PIPE OR BOUND.

        Dim i As Integer
        Dim EventState As Integer

        For i = 1 To MaxJctIndex
            With JctObj(i)
                ' Off maps to state 1. Trigger maps to 2 when AbsoluteTime is at or after
                ' isAtBeginning, and to 0 otherwise. Active or alarm maps to 1 only when
                ' AbsoluteTime equals isAtBeginning. Any other flag maps to 0.
                Select Case .TransEventFlag
                    Case EventOnOffEnum.eventIsOff '0
                        EventState = 1
                    Case EventOnOffEnum.eventIsTrigger '1
                        If .AbsoluteTime >= AbsoluteTimeEnum.isAtBeginning Then
                            EventState = 2
                        Else
                            EventState = 0
                        End If
                    Case EventOnOffEnum.eventIsActiveOrAlarm '2
                        If .AbsoluteTime = AbsoluteTimeEnum.isAtBeginning Then
                            EventState = 1
                        Else
                            EventState = 0
                        End If
                    Case Else
                        EventState = 0
                End Select


                If EventState >= 1 Then

                End If

            End With

        Next i


    End Sub

    Public Function ChempakPropertyFromP_Any(ByRef UnknownType As Integer, ByRef KnownType As Integer, ByRef P1 As Double, ByRef Known As Double) As Double

    End Function
    Private Function ChempakTempFromP_Any(ByVal KnownStateType As Integer, ByRef Known As Double, ByVal PKnown As Double) As Double
        ' Given known property of 2-phase fluid, find temperature
        ' Used for T-P

    End Function

End Module
