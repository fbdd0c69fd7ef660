' Fills an array with one junction result per junction, chosen by a numeric output-type code, and
' converts it to the caller's units when asked. For each junction, GetJctIndexOrValueFromOutFile
' decides the source: the live junction and pipe objects, or a value read from the output file.
' Before any values are read, the analysis type, Index and the optional time step settle whether
' the file is used and at which step. Index also fixes which array slots are filled. Values at or
' below the GetSpecialOutputFlags(0, True) threshold are mostly copied unconverted, and outputs
' that do not apply to a junction get the GetSpecialOutputFlags(3, False) value. When file data
' must be shown in gauge units, the pressure cases read ambient pressure through output types 64
' and 65.
Partial Module SolveMod

    ''' <summary>
    ''' Results are written into TempArray at slot numbers StartIndex through MaxIndex, so the
    ''' caller must size the array to reach MaxIndex. OutType selects the quantity. Units is the
    ''' target unit text and only matters when ConvertUnits is True. TimeStep is passed by value, so
    ''' the changes below stay local. UseOutputFile is only copied into LocalUseOutputFile, so the
    ''' caller's flag is never changed. PrimaryWindow chooses which form supplies the current step.
    ''' </summary>
    Public Sub GetJctOutputVars(ByRef TempArray As Double(), ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional ByVal TimeStep As Integer = -1, Optional ByRef UseOutputFile As Boolean = False, Optional ByRef PrimaryWindow As Integer = MainFormEnum.WATHHTransient)

        ' VHold is reused for different things: a restricted flow area in Cases 45 and 49, and a
        ' friction factor in Case 66.
        Dim VHold As Single, DP As Single, DPHydro As Single
        Dim Pressure As Double, Temperature As Double, GradeLine As Double, FileValue As Double, Vel As Double
        Dim I As Integer, StartIndex As Integer, MaxIndex As Integer
        Dim PAMB As Single, JctNum As Integer
        ' FlowConversion is the one multiplier applied in most cases. Each case sets it from its
        ' own unit family, and it stays 1 whenever ConvertUnits is False.
        Dim FlowConversion As Single
        Dim MO As Integer, MP As Integer
        Dim GHold As Single, G2 As Integer
        Dim CP As Single, DT As Double
        ' Working copy of UseOutputFile, so the rules below can switch file reading on or off
        ' without touching the caller's argument.
        Dim LocalUseOutputFile As Boolean = UseOutputFile

        ' For steady and water-hammer transient runs, a request for every output row (Index = -1)
        ' reads step 0 of the file when file data was asked for. Otherwise it runs with no step
        ' and live data.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientWH Then
            If Index = -1 Then
                If UseOutputFile Then
                    TimeStep = 0
                Else
                    TimeStep = -1
                End If
            Else
                ' In these analysis types, a single junction or the full junction range always
                ' uses live objects, even when UseOutputFile is True.
                LocalUseOutputFile = False
                TimeStep = -1
            End If
        Else
            ' For other analysis types, when file data is wanted but no step was given, the
            ' current step comes from the visual form or the output form, chosen by PrimaryWindow.
            If TimeStep = -1 And LocalUseOutputFile = True Then
                If PrimaryWindow = MainFormEnum.WATHHVisual Then
                    TimeStep = FORMVisual.CurrentStep
                Else
                    TimeStep = FORMOutput.CurrentStep
                End If
            End If
            ' Any non-negative step, whether given or derived, turns file reading on, so passing a
            ' TimeStep alone is enough to read the file.
            If TimeStep >= 0 Then
                LocalUseOutputFile = True
            End If
        End If

        ' Index > 0 fills only that slot. Index = -1 walks the MSJctOutput rows. Any other value
        ' (0, or below -1) walks 1 to MaxJctIndex. For example, Index = 7 fills only TempArray(7).
        If Index > 0 Then
            StartIndex = Index
            MaxIndex = Index
        Else
            If Index = -1 Then
                StartIndex = 1
                MaxIndex = MSJctOutput.NumItems
            Else
                StartIndex = 1
                MaxIndex = MaxJctIndex
            End If
        End If

        ' With ConvertUnits False the factor is pinned to 1, so the multiplications below pass
        ' stored values through unchanged.
        If ConvertUnits = False Then FlowConversion = 1.0#

        ' OutType values with an empty Case (12, 13, 17 to 21, 34, 46 to 48, 50) do nothing. A
        ' Visual Basic Select Case never falls through, so TempArray keeps whatever the caller put
        ' in those slots.
        Select Case OutType

            Case 1 'INLET PRESSURE

                For I = StartIndex To MaxIndex
                    ' A positive JctNum from this call means the junction is read from live
                    ' objects. Otherwise FileValue holds the stored result for this row at
                    ' TimeStep. Every loop below starts with this same call.
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Pressure = InOutJctPress(JctNum, 1)
                    Else
                        Pressure = FileValue
                    End If
                    ' Only values above the threshold are converted. Values at or below it are
                    ' copied raw, so their special meaning survives.
                    If Pressure > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        ' Gauge units need local ambient pressure. Live junctions compute it from
                        ' the inlet elevation JctElevation(1). File rows read it as output type
                        ' 64, the quantity Case 64 computes. Absolute units use zero ambient.
                        If Not IsPressAbsolute(Units) Then
                            If JctNum > 0 Then
                                PAMB = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNum).JctElevation(1), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, 64, TimeStep, LocalUseOutputFile, JctNum, PAMB)
                            End If
                        Else
                            PAMB = 0.0#
                        End If
                        TempArray(I) = ConvertPressure(Pressure, "", Units, PAMB)
                    Else
                        TempArray(I) = Pressure
                    End If
                Next I

            ' Works like Case 1 but reads column 2 of InOutJctPress, and takes ambient at
            ' JctElevation(2) or from file output type 65.
            Case 2 'INLET PRESSURE HEAD

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Pressure = InOutJctPress(JctNum, 2)
                    Else
                        Pressure = FileValue
                    End If
                    If Pressure > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        If Not IsPressAbsolute(Units) Then
                            If JctNum > 0 Then
                                PAMB = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNum).JctElevation(2), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, 65, TimeStep, LocalUseOutputFile, JctNum, PAMB)
                            End If
                        Else
                            PAMB = 0.0#
                        End If
                        TempArray(I) = ConvertPressure(Pressure, "", Units, PAMB)
                    Else
                        TempArray(I) = Pressure
                    End If
                Next I

            ' Works like Case 1 but reads column 3 of InOutJctPress, with ambient from
            ' JctElevation(1) or file output type 64.
            Case 3 'OUTLET PRESSURE

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Pressure = InOutJctPress(JctNum, 3)
                    Else
                        Pressure = FileValue
                    End If
                    If Pressure > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        If Not IsPressAbsolute(Units) Then
                            If JctNum > 0 Then
                                PAMB = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNum).JctElevation(1), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, 64, TimeStep, LocalUseOutputFile, JctNum, PAMB)
                            End If
                        Else
                            PAMB = 0.0#
                        End If
                        TempArray(I) = ConvertPressure(Pressure, "", Units, PAMB)
                    Else
                        TempArray(I) = Pressure
                    End If
                Next I

            ' Works like Case 2 but reads column 4 of InOutJctPress, with ambient from
            ' JctElevation(2) or file output type 65.
            Case 4 'OUTLET PRESSURE HEAD

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Pressure = InOutJctPress(JctNum, 4)
                    Else
                        Pressure = FileValue
                    End If
                    If Pressure > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        If Not IsPressAbsolute(Units) Then
                            If JctNum > 0 Then
                                PAMB = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNum).JctElevation(2), 0)
                            Else
                                GetJctIndexOrValueFromOutFile(Index, I, 65, TimeStep, LocalUseOutputFile, JctNum, PAMB)
                            End If
                        Else
                            PAMB = 0.0#
                        End If
                        TempArray(I) = ConvertPressure(Pressure, "", Units, PAMB)
                    Else
                        TempArray(I) = Pressure
                    End If
                Next I

            ' Pressure drop across the junction. For a live junction joining exactly two pipes,
            ' each pipe's dynamic pressure is removed from DP_Jct. Each term is weighted by Sign
            ' of that pipe's PipeIndexSigned entry.
            Case 5 'DP ACROSS JCT

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        DP = DP_Jct(JctNum)
                    Else
                        DP = FileValue
                    End If
                    If DP > GetSpecialOutputFlags(0, True) Then
                        If JctNum > 0 Then
                            With JctObj(JctNum)
                                If .NumberOfPipes = 2 Then
                                    MO = JctObj(JctNum).PipeIndex(1)
                                    DPHydro = DynPressureInPipe_Fathom(PipeObj(MO).OutputFlowPipe, MO)
                                    ' Worked example: DP_Jct is 10, with dynamic pressures of 2 in
                                    ' pipe 1 and 3 in pipe 2. If Sign gives +1 and -1 for the two
                                    ' signed indexes, DP becomes 10 - 2 + 3 = 11.
                                    DP = DP - DPHydro * Sign(JctObj(JctNum).PipeIndexSigned(1), True)
                                    MO = JctObj(JctNum).PipeIndex(2)
                                    DPHydro = DynPressureInPipe_Fathom(PipeObj(MO).OutputFlowPipe, MO)
                                    DP = DP - DPHydro * Sign(JctObj(JctNum).PipeIndexSigned(2), True)
                                End If
                            End With
                        End If
                        If ConvertUnits Then
                            ' For drops, ambient is passed as -1, unlike the 0 or computed ambient
                            ' used by the absolute pressure cases above.
                            TempArray(I) = ConvertPressure(DP, "", Units, -1.0F)
                        Else
                            TempArray(I) = DP
                        End If
                    Else
                        ' Values below the normal threshold but above the GetSpecialOutputFlags(2,
                        ' True) level become the not-applicable value. Lower values pass through
                        ' unchanged.
                        If DP > GetSpecialOutputFlags(2, True) Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        Else
                            TempArray(I) = DP
                        End If
                    End If
                Next I

            ' Same source as Case 5 but with no dynamic-pressure correction. File values take the
            ' same threshold-gated conversion.
            Case 6 'DP HGL

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        DP = DP_Jct(JctNum)
                    Else
                        DP = FileValue
                    End If
                    If DP > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        TempArray(I) = ConvertPressure(DP, "", Units, -1.0F)
                    Else
                        TempArray(I) = DP
                    End If
                Next I

            ' Four grade-line and elevation outputs share one path. GetJctGradeLine receives
            ' OutType itself to choose which value, and results are scaled by the feet-to-Units
            ' factor.
            Case 7 To 10 'INLET GRADELINE-ELEVATION, OUTLET GRADELINE-ELEVATION

                If ConvertUnits Then FlowConversion = Convert_From_Feet(Units)

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        GradeLine = GetJctGradeLine(JctNum, OutType)
                        If GradeLine > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = FlowConversion * GradeLine
                        Else
                            TempArray(I) = GradeLine
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = FlowConversion * FileValue
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            ' Pressure drop with the hydrostatic part removed, expressed as a head. G is used for
            ' the conversion, falling back to 32.17404, standard gravity in ft/s^2, when G is
            ' zero.
            Case 11 'INLET PRESSURE HEAD (UNIFORM)

                GHold = G
                If GHold = 0.0# Then GHold = 32.17404!
                If ConvertUnits Then FlowConversion = Convert_From_Feet(Units)

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        DP = DP_Jct(JctNum) - DP_JctHydro(JctNum)
                        If DP > GetSpecialOutputFlags(0, True) Then
                            ' PToH uses the first connected pipe, so the head reflects that pipe's
                            ' fluid. The threshold test is applied to the corrected difference.
                            ' File rows are only scaled by the same feet factor.
                            TempArray(I) = FlowConversion * DP * PToH(JctObj(JctNum).PipeIndex(1), GHold)
                        Else
                            TempArray(I) = DP
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                            TempArray(I) = FlowConversion * FileValue
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            Case 12
            Case 13
            ' Inlet temperature from InOutJctTemp, converted with ConvertTemperature only when it
            ' is above the threshold.
            Case 14 'TEMPERATURE AT INLET

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Temperature = InOutJctTemp(JctNum, "Inlet", False)
                    Else
                        Temperature = FileValue
                    End If
                    If Temperature > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        TempArray(I) = ConvertTemperature(Temperature, "", Units)
                    Else
                        TempArray(I) = Temperature
                    End If
                Next I

            ' Outlet counterpart of Case 14.
            Case 15 'TEMPERATURE AT OUTLET

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Temperature = InOutJctTemp(JctNum, "Outlet", False)
                    Else
                        Temperature = FileValue
                    End If
                    If Temperature > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                        TempArray(I) = ConvertTemperature(Temperature, "", Units)
                    Else
                        TempArray(I) = Temperature
                    End If
                Next I

            ' Outlet minus inlet temperature. Both are converted to Units before subtracting, so
            ' any offset between scales cancels. For example, inlet 500 R and outlet 520 R become
            ' 40.33 F and 60.33 F, a difference of 20.
            Case 16 'TEMPERATURE DIFFERENCE

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Temperature = InOutJctTemp(JctNum, "Inlet", False)
                        If Temperature > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                Temperature = ConvertTemperature(Temperature, "", Units)
                            End If
                            TempArray(I) = Temperature
                            Temperature = InOutJctTemp(JctNum, "Outlet", False)
                            If Temperature > GetSpecialOutputFlags(0, True) Then
                                If ConvertUnits Then
                                    Temperature = ConvertTemperature(Temperature, "", Units)
                                End If
                                ' Until this line, TempArray(I) holds the converted inlet
                                ' temperature; here it is replaced by the difference.
                                TempArray(I) = Temperature - TempArray(I)
                            Else
                                ' If the outlet value is at or below the threshold, it replaces
                                ' the inlet value. If the inlet is at or below the threshold, the
                                ' outlet is never read (see the outer Else).
                                TempArray(I) = Temperature
                            End If
                        Else
                            TempArray(I) = Temperature
                        End If
                    Else
                        ' The file already holds a difference, so it takes the multiplicative
                        ' delta-Rankine factor, with no threshold test.
                        If ConvertUnits = True Then FlowConversion = Convert_From_DeltaRankine(Units)
                        TempArray(I) = FlowConversion * FileValue
                    End If
                Next I

            Case 17
            Case 18
            Case 19
            Case 20
            Case 21
            ' Net flow imbalance: mass for 27, volume for 28. G2 tells FlowImbalance which flow
            ' type to total. Live values are negated before scaling, while file values are only
            ' scaled, and neither path tests the threshold.
            Case 27, 28 'FLOW IMBALANCE
                Select Case OutType
                    Case 28
                        If ConvertUnits = True Then FlowConversion = Convert_From_CFS(Units)
                        G2 = CInt(GlobalMod.FlowTypeEnum.Volume)
                    Case 27
                        If ConvertUnits = True Then FlowConversion = Convert_from_lbm_s(Units)
                        G2 = CInt(GlobalMod.FlowTypeEnum.Mass)
                End Select
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = -FlowConversion * FlowImbalance(JctNum, G2, False)
                    Else
                        TempArray(I) = FlowConversion * FileValue
                    End If
                Next I

            ' Flow from the first connected pipe, for junctions with at most two pipes. Junctions
            ' with more pipes get the not-applicable value.
            Case 29, 30 'Flux, QVelocity
                If OutType = 30 Then
                    'Both paramaters refer to the same field
                    'in the output file.  Therefore, when we
                    'come in for CFS, we need to get that also
                    'for VELOCITY.
                    If ConvertUnits Then
                        FlowConversion = Convert_From_CFS(Units)
                    End If
                    G2 = CInt(GlobalMod.FlowTypeEnum.Volume)
                Else
                    'This might be changed to allow conversions
                    'to weight flows in the future
                    If ConvertUnits Then
                        FlowConversion = Convert_from_lbm_s(Units)
                    End If
                    G2 = CInt(GlobalMod.FlowTypeEnum.Mass)
                End If
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        With JctObj(JctNum)
                            If .NumberOfPipes <= 2 Then
                                ' Also not-applicable: open or floating open tanks joining two
                                ' pipes, NLTransformer junctions with a positive JctEqnNumber,
                                ' two-pipe flow control valves with a nonzero FlowJct, and
                                ' subsonic relief valves.
                                If (.JctType = CInt(JctTypeEnum.Open) Or .JctType = CInt(JctTypeEnum.FloatOpen)) And .NumberOfPipes = 2 Then
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                ElseIf .JctType = CInt(JctTypeEnum.NLTransformer) And .JctEqnNumber > 0 Then
                                    'N-L FUNCTION TRANSFORMERS NO LONGER DO VELOCITIES
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                ElseIf .JctType = CInt(JctTypeEnum.FlowControlValve) And .NumberOfPipes = 2 And JctObj(JctNum).FlowJct <> 0.0# Then
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                ElseIf ReliefValveType(JctNum) = ReliefValveFlowEnum.subsonic Then
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                Else
                                    MO = JctObj(JctNum).PipeIndex(1)
                                    If G2 = CInt(GlobalMod.FlowTypeEnum.Volume) Then
                                        ' Volume flow is the pipe flow divided by density. For
                                        ' example, 10 at rho 62.4 gives about 0.16 before the
                                        ' Units factor.
                                        TempArray(I) = FlowConversion * PipeObj(MO).OutputFlowPipe / PipeObj(MO).rho
                                    Else
                                        TempArray(I) = FlowConversion * PipeObj(MO).OutputFlowPipe
                                    End If
                                End If
                            Else
                                TempArray(I) = GetSpecialOutputFlags(3, False)
                            End If
                        End With
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                            TempArray(I) = FlowConversion * FileValue
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            Case 35 'HEAT TRANSFER

                ' The factor comes from Btu per second.
                If ConvertUnits Then FlowConversion = Convert_From_Btu_p_s(Units)

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        ' When heat transfer is not modeled, every live junction gets the
                        ' not-applicable value.
                        If IsHeatTransferModeled() = False Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        Else
                            ' Heat rate uses outlet minus inlet temperature times the specific
                            ' heat at the outlet temperature and the flow in the first connected
                            ' pipe. It is computed only when both temperatures are above the
                            ' threshold.
                            If InOutJctTemp(JctNum, "Inlet", False) > GetSpecialOutputFlags(0, True) And InOutJctTemp(JctNum, "Outlet", False) > GetSpecialOutputFlags(0, True) Then
                                MO = JctObj(JctNum).PipeIndex(1)
                                Temperature = InOutJctTemp(JctNum, "Outlet", False)
                                DT = Temperature - InOutJctTemp(JctNum, "Inlet", False)
                                CP = Solver3.CP_Fathom(Temperature, JctObj(JctNum).OutputPressureStag, PipeObj(MO).FluidIndex)
                                ' Example: inlet 60 and outlet 80 give DT 20. With CP 0.5 and a
                                ' flow of 2 this gives 20 × 0.5 × 2 = 20 before the Units factor.
                                TempArray(I) = FlowConversion * DT * CP * PipeObj(MO).OutputFlowPipe
                            Else
                                ' If either temperature fails the threshold, the lower of the two
                                ' is reported. When the other is valid, that is the failing one.
                                TempArray(I) = Minimum(InOutJctTemp(JctNum, "Inlet", False), InOutJctTemp(JctNum, "Outlet", False))
                            End If
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = FlowConversion * FileValue
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            Case 34

            ' Open tanks report their initial liquid elevation instead of the junction elevation.
            ' Other junctions use JctElevation(1). File values are scaled with no threshold check.
            Case 36 'ELEVATION

                If ConvertUnits Then FlowConversion = Convert_From_Feet(Units)

                For I = StartIndex To MaxIndex

                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)

                    If JctNum > 0 Then
                        With JctObj(JctNum)
                            If .JctType = CInt(JctTypeEnum.Open) Then
                                TempArray(I) = FlowConversion * .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                            Else
                                TempArray(I) = FlowConversion * .JctElevation(1)
                            End If
                        End With
                    Else
                        TempArray(I) = FlowConversion * FileValue
                    End If

                Next I

            ' K factor from FinalKFactor.
            Case 38 'JUNCTION K VALUE

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = FinalKFactor(JctNum, False)
                        ' A negative K on a control valve or check sphere becomes the
                        ' not-applicable value. Negative K on other junction types passes through.
                        If (TempArray(I) < 0 And JctObj(JctNum).JctType = CInt(JctTypeEnum.ControlValve)) Or (TempArray(I) < 0 And JctObj(JctNum).JctType = CInt(JctTypeEnum.CheckSphere)) Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            ' Cost output. The factor depends on the optimization cost category. Engineering costs
            ' use the factor for the first cost type, and monetary costs convert from US dollars.
            ' Any other category leaves the factor at 1.
            Case 43

                If ConvertUnits Then FlowConversion = 1.0F

                If Optimization.CostSettings.CostDataType = optobjCategoryEnum.optobjCatEngineering Then

                    'OPTOBJs with engineering category
                    If ConvertUnits Then
                        FlowConversion = GetEngUnitConversionFactor(Optimization.CostSettings.CostType(1), Units)
                    End If
                ElseIf Optimization.CostSettings.CostDataType = optobjCategoryEnum.optobjCatMonetary Then

                    'OPTOBJs with monetary category
                    If Not (IsUnitsInFamily(UnitFamilyEnum.Monetary, Units)) Then
                        If ConvertUnits Then FlowConversion = Convert_From_USDollars(ParameterData.PreferredUnits(UnitFamilyEnum.Monetary))
                        MO = GetOutputParameterOrder(objtypesEnum.objtypeJct, 43)
                        OutputData.DisplayOrderJct(MO).OutputDisplayUnits = ParameterData.PreferredUnits(UnitFamilyEnum.Monetary)
                    Else
                        If ConvertUnits Then FlowConversion = Convert_From_USDollars(Units)
                    End If

                End If

                For I = StartIndex To MaxIndex

                    'Initialize
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)

                    If JctNum > 0 Then
                        'Don't output values for non-costed junctions
                        If JctObj(JctNum).JctOptimizationLevel >= OptimizationLevelEnum.CostFunction Then
                            'Convert Units
                            TempArray(I) = FlowConversion * JctObj(JctNum).CostTypeAmount(0)
                        Else
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = FlowConversion * FileValue
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If

                Next I

            ' Under this label the code reports a static pressure: the stagnation pressure at the
            ' first pipe's end touching the junction, adjusted for flow through the junction's
            ' restricted area. The velocity is used only to decide whether the value is valid.
            Case 45 'VELOCITY

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        MO = JctObj(JctNum).PipeIndex(1)
                        ' FindPipeEndpoint gives which end of pipe MO meets this junction, which
                        ' selects the matching OutputPressureStag entry.
                        MP = FindPipeEndpoint(MO, JctNum)
                        VHold = GetJctRestrictedArea(JctNum)
                        With PipeObj(MO)
                            Vel = Velocity(.OutputFlowPipe, .rho, VHold)
                            ' StaticPress is only called when the area is positive.
                            If VHold > 0.0F Then
                                Pressure = StaticPress(.OutputPressureStag(MP), .OutputFlowPipe, VHold, .rho)
                            End If
                        End With
                        If Vel > GetSpecialOutputFlags(0, True) Then
                            If ConvertUnits Then
                                TempArray(I) = ConvertPressure(Pressure, "", Units, -1.0F)
                            Else
                                TempArray(I) = Pressure
                            End If
                        Else
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                            TempArray(I) = ConvertPressure(FileValue, "", Units, -1.0F)
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            Case 46

            Case 47

            Case 48

            ' Velocity of the first pipe's flow through the junction's restricted area, scaled by
            ' the ft/s factor. A velocity at or below the threshold gives the not-applicable
            ' value.
            Case 49 'INLET VELOCITY

                If ConvertUnits Then FlowConversion = Convert_From_FPS(Units)

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        MO = JctObj(JctNum).PipeIndex(1)
                        VHold = GetJctRestrictedArea(JctNum)
                        With PipeObj(MO)
                            Vel = Velocity(.OutputFlowPipe, .rho, VHold)
                        End With
                        If Vel > GetSpecialOutputFlags(0, True) Then
                            TempArray(I) = FlowConversion * Vel
                        Else
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                            TempArray(I) = FlowConversion * FileValue
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            Case 50

            ' Outlet counterpart of Case 36, using JctElevation(2) for junctions that are not open
            ' tanks.
            Case 51 'OUTLET ELEVATION

                If ConvertUnits Then FlowConversion = Convert_From_Feet(Units)

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        With JctObj(JctNum)
                            If .JctType = CInt(JctTypeEnum.Open) Then
                                TempArray(I) = FlowConversion * .JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                            Else
                                TempArray(I) = FlowConversion * .JctElevation(2)
                            End If
                        End With
                    Else
                        TempArray(I) = FlowConversion * FileValue
                    End If
                Next I

            ' The hydrostatic part is subtracted only after the raw drop passes the threshold, so
            ' special values stay untouched. For example, DP_Jct 12 and DP_JctHydro 5 give 7
            ' before conversion.
            Case 52 'DP ACROSS JCT HYDROSTATIC-CORR

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        DP = DP_Jct(JctNum)
                        If DP > GetSpecialOutputFlags(0, True) Then
                            DP = DP - DP_JctHydro(JctNum)
                            If ConvertUnits = True Then
                                TempArray(I) = ConvertPressure(DP, "", Units, -1.0F)
                            Else
                                TempArray(I) = DP
                            End If
                        Else
                            TempArray(I) = DP
                        End If
                    Else
                        If FileValue > GetSpecialOutputFlags(0, True) And ConvertUnits = True Then
                            TempArray(I) = ConvertPressure(FileValue, "", Units, -1.0F)
                        Else
                            TempArray(I) = FileValue
                        End If
                    End If
                Next I

            Case 53 'DP ACROSS JCT HYDROSTATIC

                ' Converting 1 gives a single multiplier. It is applied to both live and file
                ' values without a threshold test, which holds only while this conversion with
                ' ambient -1 is a pure scale.
                If ConvertUnits Then FlowConversion = ConvertPressure(1.0F, "", Units, -1.0F)

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = FlowConversion * DP_JctHydro(JctNum)
                    Else
                        TempArray(I) = FlowConversion * FileValue
                    End If
                Next I

            ' Design factor, like the status and state outputs in Cases 59 to 62, is copied as
            ' stored, with no conversion.
            Case 54 'DESIGN FACTOR

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = JctObj(JctNum).DesignFactor
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            ' Integrated totals report not-applicable for steady runs and zero at time step 0, for
            ' live and file rows alike. Otherwise the accumulated mass is scaled by the lbm
            ' factor.
            Case 55 'MASS FLOW RATE INTEGRATED

                If ConvertUnits Then FlowConversion = Convert_From_lbm(Units)
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(I) = 0
                    Else
                        If JctNum > 0 Then
                            If JctObj(JctNum).OutputMassFlowAcc > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = JctObj(JctNum).OutputMassFlowAcc
                                TempArray(I) = FlowConversion * TempArray(I)
                            End If
                        Else
                            If FileValue > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = FlowConversion * FileValue
                            Else
                                TempArray(I) = FileValue
                            End If
                        End If
                    End If
                Next I

            ' Same pattern as Case 55, using OutputVolFlowAcc and the cubic-feet factor.
            Case 56 'Net Volume
                If ConvertUnits Then FlowConversion = Convert_From_Feet_Cubed(Units)
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(I) = 0
                    Else
                        If JctNum > 0 Then
                            If JctObj(JctNum).OutputVolFlowAcc > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = JctObj(JctNum).OutputVolFlowAcc
                                TempArray(I) = FlowConversion * TempArray(I)
                            End If
                        Else
                            If FileValue > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = FlowConversion * FileValue
                            Else
                                TempArray(I) = FileValue
                            End If
                        End If
                    End If
                Next I

            ' Same pattern as Case 55, using the through-flow mass total OutputMassFlowThruAcc.
            Case 57 'MASS FLOW RATE THRU INTEGRATED

                If ConvertUnits Then FlowConversion = Convert_From_lbm(Units)
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(I) = 0
                    Else
                        If JctNum > 0 Then
                            If JctObj(JctNum).OutputMassFlowThruAcc > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = JctObj(JctNum).OutputMassFlowThruAcc
                                TempArray(I) = FlowConversion * TempArray(I)
                            End If
                        Else
                            If FileValue > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = FlowConversion * FileValue
                            Else
                                TempArray(I) = FileValue
                            End If
                        End If
                    End If
                Next I

            ' Same pattern as Case 55, using the through-flow volume total and the cubic-feet
            ' factor.
            Case 58 'VOL FLOW RATE THRU INTEGRATED

                If ConvertUnits Then FlowConversion = Convert_From_Feet_Cubed(Units)
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        TempArray(I) = GetSpecialOutputFlags(3, False)
                    ElseIf TimeStep = 0 Then
                        TempArray(I) = 0
                    Else
                        If JctNum > 0 Then
                            If JctObj(JctNum).OutputVolFlowThruAcc > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = JctObj(JctNum).OutputVolFlowThruAcc
                                TempArray(I) = FlowConversion * TempArray(I)
                            End If
                        Else
                            If FileValue > GetSpecialOutputFlags(0, True) Then
                                TempArray(I) = FlowConversion * FileValue
                            Else
                                TempArray(I) = FileValue
                            End If
                        End If
                    End If
                Next I

            Case 59 'MODEL STATUS

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = JctObj(JctNum).ModelStatus
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            Case 60 'SOLUTION STATUS

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = JctObj(JctNum).SolutionStatus
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            Case 61 'SPECIAL CONDITION SOLVER

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = JctObj(JctNum).SpecialConditionSolver
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            Case 62 'JCT STATE

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        TempArray(I) = JctObj(JctNum).GetJctState()
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            ' Valve type exists only for control valves. All other junction types report 0.
            Case 63 'VALVE TYPE

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Select Case JctObj(JctNum).JctType
                            Case CInt(JctTypeEnum.ControlValve)
                                TempArray(I) = JctObj(JctNum).JControlValve.ValveType
                            Case Else
                                TempArray(I) = 0.0#
                        End Select
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            ' Ambient pressure at JctElevation(1). File rows of this type also supply the gauge
            ' offset used in Cases 1 and 3. It is converted whenever ConvertUnits is True, with no
            ' threshold.
            Case 64

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Pressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNum).JctElevation(1), 0)
                    Else
                        Pressure = FileValue
                    End If
                    If ConvertUnits Then
                        TempArray(I) = ConvertPressure(Pressure, "", Units, -1.0F)
                    Else
                        TempArray(I) = Pressure
                    End If

                Next I

            ' Ambient pressure at JctElevation(2), the source read by Cases 2 and 4.
            Case 65

                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then
                        Pressure = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctNum).JctElevation(2), 0)
                    Else
                        Pressure = FileValue
                    End If
                    If ConvertUnits Then
                        TempArray(I) = ConvertPressure(Pressure, "", Units, -1.0F)
                    Else
                        TempArray(I) = Pressure
                    End If

                Next I

            ' Equivalent length: K times the first pipe's reduced diameter, divided by that pipe's
            ' friction factor at its output flow, which is held in VHold. Example: K 0.5, diameter
            ' 0.5 ft and f 0.02 give 0.5 × 0.5 / 0.02 = 12.5.
            Case 66 'FREON ONLY
                For I = StartIndex To MaxIndex
                    GetJctIndexOrValueFromOutFile(Index, I, OutType, TimeStep, LocalUseOutputFile, JctNum, FileValue)
                    If JctNum > 0 Then

                        MO = JctObj(JctNum).PipeIndex(1)

                        If MO > 0 Then
                            With PipeObj(MO)
                                VHold = f_factor(MO, .OutputFlowPipe, -1.0#, False, -1.0F, True)
                            End With
                        End If

                        ' Control valves never report this value. Valves specified by equivalent
                        ' length, and elbowed-leg elbows, report the user's stored LossValueUser2
                        ' directly.
                        If JctObj(JctNum).JctType = CInt(JctTypeEnum.ControlValve) Then
                            TempArray(I) = GetSpecialOutputFlags(3, False)
                        ElseIf JctObj(JctNum).JctType = CInt(JctTypeEnum.Valve) Then
                            If JctObj(JctNum).JValve.ValveSource = valveSourceEnum.valveSourceEquivLength Then
                                TempArray(I) = JctObj(JctNum).JValve.LossValueUser2
                            Else
                                With PipeObj(MO)
                                    ' The division needs a nonzero friction factor and a nonzero
                                    ' flow; otherwise the not-applicable value is written.
                                    If VHold <> 0.0F And .OutputFlowPipe <> 0.0# Then
                                        TempArray(I) = JctConstant(JctNum, 0) * PipeObj(MO).IDFeet(diaChangeEnum.diaSolverReduced) / VHold
                                    Else
                                        TempArray(I) = GetSpecialOutputFlags(3, False)
                                    End If
                                End With
                            End If
                        ElseIf JctObj(JctNum).JctType = CInt(JctTypeEnum.Elbow) Then
                            If JctObj(JctNum).JElbow.ElbowType = CInt(ElbowTypeEnum.ElbedLeg) Then
                                TempArray(I) = JctObj(JctNum).JElbow.LossValueUser2
                            ElseIf JctObj(JctNum).JElbow.ElbowType = CInt(ElbowTypeEnum.UserValue) Then
                                If VHold <> 0.0F And PipeObj(MO).OutputFlowPipe <> 0.0# Then
                                    TempArray(I) = FinalKFactor(JctNum, False) * PipeObj(MO).IDFeet(diaChangeEnum.diaSolverReduced) / VHold
                                Else
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                End If
                            Else
                                With PipeObj(MO)
                                    If VHold <> 0.0F And .OutputFlowPipe <> 0.0# Then
                                        TempArray(I) = JctConstant(JctNum, 0) * PipeObj(MO).IDFeet(diaChangeEnum.diaSolverReduced) / VHold
                                    Else
                                        TempArray(I) = GetSpecialOutputFlags(3, False)
                                    End If
                                End With
                            End If
                        Else
                            With PipeObj(MO)
                                If VHold <> 0.0F And .OutputFlowPipe <> 0.0# Then
                                    TempArray(I) = JctConstant(JctNum, 0) * PipeObj(MO).IDFeet(diaChangeEnum.diaSolverReduced) / VHold
                                Else
                                    TempArray(I) = GetSpecialOutputFlags(3, False)
                                End If
                            End With
                        End If
                    Else
                        TempArray(I) = FileValue
                    End If
                Next I

            ' Unlisted output types fill every slot in range with the not-applicable value.
            Case Else
                For I = StartIndex To MaxIndex
                    TempArray(I) = GetSpecialOutputFlags(3, False)
                Next I

        End Select

    End Sub

End Module
