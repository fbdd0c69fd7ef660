Option Compare Text

Imports System.Math
Imports DevExpress.XtraCharts.Native
Imports DevExpress.XtraCharts.Wizard
Imports C1.Win.C1Chart

Partial Module SolveMod

    Public Function GetNumberOfPureChempakFluids() As Integer


    End Function

    ''' <summary>
    ''' Function to return the minimum submergence distance to prevent bulk swirl.
    ''' </summary>
    Private Function SubmergenceMin(ByRef MassFlowRate As Single, ByRef Density As Single, ByRef PipeID As Single) As Single

        Dim Velocity As Single
        Dim Area As Single
        Dim Fraction As Single
        Dim FDash As Single

        ' With zero or negative gravity the Froude term below would need the root of a
        ' non-positive number, so -1 is returned as a flag.
        If SolveMod.G <= 0 Then
            SubmergenceMin = -1
        Else

            ' Mass flow over density is a volume flow. Dividing it by the area on the next lines
            ' gives the velocity held in Fraction.
            Velocity = MassFlowRate / Density
            ' 0.785398175 is pi/4, so this is the circular area from the diameter.
            Area = 0.785398175 * PipeID ^ 2
            Fraction = Velocity / Area
            ' FDash is velocity over the square root of (diameter * G), a Froude number. The
            ' result scales the diameter. For example, PipeID 1 and FDash 1 give 1 * (1 + 2.3 * 1)
            ' = 3.3.
            FDash = Fraction / (PipeID * G) ^ (0.5)
            SubmergenceMin = PipeID * (1 + 2.3 * FDash)
        End If
    End Function

    ''' <summary>
    ''' Function GetPAmbientAt: Function used to get the ambient pressure
    ''' of a pipe in oder to calculate the suction head for a pump.
    ''' In case of Constant pressure the pressure is returned. In case of
    ''' sub-zero density from the equivalent liquid column linearly added or
    ''' taken out from the ambient pressure. Getting a value form interpolation
    ''' table solving is implemented.
    ''' </summary>
    ''' <param name="RefLocation">RefLocation: shows the type of variation
    ''' whether: Constant Pressure, use of pipe elevation and a table.</param>
    ''' <param name="PipeIndex">PipeIndex: value showing reference
    ''' location of pipe index parameter used to calculate ambient pressure.</param>
    ''' <param name="UpOrDown">UpOrDown: Variable used to choose to use up
    ''' stream or downstream elevation for subzero ambient pressure variation.</param>
    ''' <param name="ElevationFT">ElevationFT: Variable used to get the Jct/Pipe elevation in Ft.</param>
    ''' <param name="UseOutputFromScenario">UseOutputFromScenario: Not active.It is
    ''' used to get the ambient pressure form the scenario. Not active at the moment.</param>
    ''' <returns>The function return a Single type variable and is expressed in PSIA units.</returns>
    Public Function GetPAmbientAt(ByVal RefLocation As PressureAmbientLocationEnum, Optional ByVal PipeIndex As Integer = 0, Optional ByVal UpOrDown As Integer = 0, Optional ByVal ElevationFT As Single = 0, Optional ByVal UseOutputFromScenario As Integer = 0) As Single

        Dim ElevationFeet As Single
        Dim PAmbientNonConst As Single


        ' This is a shortcut for the usual case. With a nonzero UseOutputFromScenario a
        ' constant-pressure system still returns the same value through the Select below.
        If (COMPDATA.SystemData.AmbientPressureVariation = GlobalMod.AmbientPressureVariationEnum.ConstantPressure) And (UseOutputFromScenario = 0) Then
            GetPAmbientAt = COMPDATA.SystemData.PAmbientPSIA
            Exit Function
        End If

        ' For a Single, Nothing is 0. A RefLocation that matches neither case is therefore treated
        ' as elevation 0.
        ElevationFeet = Nothing

        Select Case RefLocation
            Case PressureAmbientLocationEnum.UsePipeIndex
                ' A pipe index of 0 or less uses elevation 0, which in sub-zero density mode gives
                ' the plain ambient pressure.
                If PipeIndex > 0 Then
                    ElevationFeet = PipeObj(PipeIndex).PipeElevationFeet(UpOrDown)
                Else
                    ElevationFeet = 0
                End If
            Case PressureAmbientLocationEnum.UseElevation
                ElevationFeet = ElevationFT
        End Select

        Select Case COMPDATA.SystemData.AmbientPressureVariation

            Case GlobalMod.AmbientPressureVariationEnum.ConstantPressure
                Return COMPDATA.SystemData.PAmbientPSIA

            Case GlobalMod.AmbientPressureVariationEnum.SubZeroDensity
                If ElevationFeet >= 0 Then
                    ' When UseOutputFromScenario is nonzero nothing is assigned in this case, so
                    ' the function returns 0.
                    If UseOutputFromScenario = 0 Then
                        PAmbientNonConst = COMPDATA.SystemData.PAmbientPSIA
                    End If
                Else
                    If UseOutputFromScenario = 0 Then
                        ' Below zero elevation the ambient rises by the weight of an air column of
                        ' the given density. pCon * 32.17404 is about 0.0069444, the same factor
                        ' HToP uses for free fall. At 0.075 lbm/ft3 and -1000 ft this adds about
                        ' 0.52 psi.
                        PAmbientNonConst = -1 * COMPDATA.SystemData.AmbientPressSubZeroDenity_Lbm_p_ft3 * 32.17404 * pCon * ElevationFeet
                        PAmbientNonConst = PAmbientNonConst + COMPDATA.SystemData.PAmbientPSIA
                    End If
                End If

            Case GlobalMod.AmbientPressureVariationEnum.UseTable
                PAmbientNonConst = COMPDATA.SystemData.AmbientPressureTable.GetInterpolatedValueSolverUnits(ElevationFeet, _
                                                                                                    1, _
                                                                                                    True, _
                                                                                                    0, _
                                                                                                    False, _
                                                                                                    True, _
                                                                                                    True)

        End Select

        Return PAmbientNonConst

    End Function

    ''' <summary>
    ''' Sub used to get the Up and Down Jct index of a pipe
    ''' </summary>
    ''' <param name="PipeIndex">Pipe Index</param>
    ''' <param name="UpJct">Upjct</param>
    ''' <param name="DownJct"> Down Jct</param>
    Public Sub GetPipeUpDownJcts(ByRef PipeIndex As Integer, ByRef UpJct As Integer, ByRef DownJct As Integer)
        With PipeObj(PipeIndex)
            ' When the upstream index is 0 or less the two are swapped. The downstream junction is
            ' then reported as UpJct and the non-positive index as DownJct.
            If .UpstreamJctIndex > 0 Then
                UpJct = .UpstreamJctIndex
                DownJct = .DownstreamJctIndex
            Else
                UpJct = .DownstreamJctIndex
                DownJct = .UpstreamJctIndex
            End If
        End With
    End Sub


    ''' <summary>
    ''' Function GetTemperatureForProperty: Function which returns 
    ''' the value of the temperature converted for property lookup.
    ''' </summary>
    ''' <param name="Temperature">Temperature parameter in a given temperature units.</param>
    ''' <param name="TempType">Tempe Type variable which stores the temperature type.
    ''' Pass the units as an enumeration expression.</param>
    ''' <returns>The function returns a float type variable.</returns>
    Public Function GetTemperatureForProperty(ByVal Temperature As Single, ByRef TempType As Integer) As Single

        Select Case TempType
            Case 4 ' tempeRatureUnits.tempCelsius
                GetTemperatureForProperty = Temperature
            Case 2 'tempeRatureUnits.tempFahrenheit
                GetTemperatureForProperty = Temperature - 459.67
            Case 1 'temperatureUnits.tempKelvin
                GetTemperatureForProperty = Temperature / 1.8 - 273.15
            Case 3 'temperatureUnits.tempRankine
                GetTemperatureForProperty = Temperature / 1.8

        End Select

    End Function

    ''' <summary>
    ''' Get static pressure on pump's suction regardless of type of pump
    ''' </summary>
    Public Function GetPumpSuctionPressure(ByRef jct As Integer, Optional ByRef ReturnStaticPressure As Boolean = False) As Single

        ' Only junction type 17 is handled. For any other type the function returns the default 0.
        If JctObj(jct).JctType <> 17 Then Exit Function
        ' Junctions without exactly two pipes return the stored pressure without refreshing it.
        If JctObj(jct).NumberOfPipes <> 2 Then
            GetPumpSuctionPressure = CSng(JctObj(jct).OutputPressureStag)
            Exit Function
        End If

        ' Static pressure at suction

        Dim PipeIndex As Integer
        Dim PipeLeg As Integer

        PipeIndex = JctObj(jct).PipeIndex(1)
        PipeLeg = PipeObj(PipeIndex).PipeInWhichLeg

        ' The stored junction pressure is refreshed from the leg holding the first pipe before it
        ' is read.
        XferSolutionVars(PipeLeg, True, True, False, 0)

        GetPumpSuctionPressure = CSng(JctObj(jct).OutputPressureStag)

    End Function

    ''' <summary>
    ''' Runout flow for a pump operating at a given speed.  If zero speed, return
    ''' shut off flow.
    ''' </summary>
    Public Function GetRunoutFlow(ByRef JctIndex As Integer, Optional ByRef SpeedDecimal As Single = -1001) As Single
        Dim RunOutFlow As Single
        Dim PipeIndex As Integer
        Dim Speed As Single

        ' This stays 1.0E+30 when the current configuration has no runout flow units. Callers see
        ' it as an effectively unlimited runout.
        RunOutFlow = 1.0E+30
        PipeIndex = JctObj(JctIndex).PipeIndex(1)

        With JctObj(JctIndex).JPump
            ' -1001 is the "not passed" marker. Any value below -1000 makes the pump's own speed
            ' apply, so real negative speeds above -1000 are used as given.
            If SpeedDecimal < -1000 Then
                'speed not passed get speed from pump
                Speed = GetPumpSpeed(JctIndex, False)
            Else
                'SpeedDecimal passed get from argument list
                Speed = SpeedDecimal
            End If

            With .PumpConfig(.CurrentConfig)
                If UnitsExist(.RunoutFlowUnits) Then
                    If .RunoutFlowType = runoutFlowTypeEnum.runoutFlowTypeVolumetricFlow Then
                        ' Volumetric runout is converted to mass flow using the density of the
                        ' junction's first pipe. With speed 1, 2 cfs, rho 62.4 and impeller ratio
                        ' 1 the result is 124.8. A speed of 0 gives 0.
                        RunOutFlow = Speed * (.RunoutFlow * PipeObj(PipeIndex).rho * Convert_To_CFS(.RunoutFlowUnits)) * JctObj(JctIndex).JPump.ImpellerRatio
                    Else
                        RunOutFlow = Speed * (.RunoutFlow * Convert_To_lbm_s(.RunoutFlowUnits)) * JctObj(JctIndex).JPump.ImpellerRatio
                    End If
                End If
            End With
        End With

        Return RunOutFlow

    End Function

    ''' <summary>
    ''' Function GetStatusFromClosedBy: function which returns
    ''' the status of a junction or pipe based on 
    ''' a given ClosedBy tag.
    ''' </summary>
    ''' <param name="ClosedByTag">ClosedByTag: Variable of type String which can be passed
    ''' to set the status of pipe or Jct.</param>
    ''' <returns>The function return an Integer type Variable depending on the value of
    ''' the ClosedByTag parameter.</returns>
    Public Function GetStatusFromClosedBy(ByRef ClosedByTag As String) As Integer

        ' An empty tag means open. Len of Nothing is also 0, so a Nothing tag is open too.
        If Len(ClosedByTag) = 0 Then
            GetStatusFromClosedBy = modelStatusEnum.modelstatusOPEN
            Exit Function
        End If

        Dim PtrPos As Integer
        ' Both searches start at character 2, so a J or P in the first position does not count.
        ' "J5" is INVALID while "xJ5" is CLOSED. The match is case-insensitive.
        PtrPos = InStr(2, ClosedByTag, "J", CompareMethod.Text)
        If PtrPos = 0 Then
            PtrPos = InStr(2, ClosedByTag, "P", CompareMethod.Text)
        End If

        If PtrPos = 0 Then
            GetStatusFromClosedBy = modelStatusEnum.modelstatusINVALID
            Exit Function
        End If

        GetStatusFromClosedBy = modelStatusEnum.modelstatusCLOSED

    End Function

    Private Function hc_correlation_Gnielski(ByVal ReynoldsNumber As Single, _
                                                ByVal Visc As Single, _
                                                ByVal SpecHeat As Single, _
                                                ByVal TCond As Single, _
                                                ByVal diameter As Single, _
                                                ByVal FricFactor As Single) As Single


    End Function

    ''' <summary>
    ''' Function hc_internal: heat transfer coefficient of the fluid in a pipe.
    ''' </summary>
    ''' <param name="Pipe">Pipe: Integer variable or constant which refers to Pipe 
    ''' Number which has to be analyzed.</param>
    ''' <param name="mdot1">mdot1:Double variable or constant related to the mass flow 
    ''' rate of the fluid.</param>
    Public Function hc_internal(ByRef Pipe As Integer, ByVal mdot1 As Double, ByVal T1 As Double, Optional ByVal P1 As Double = 0) As Single


    End Function ' end hc_internal

    Private Function hc_correlation(ByRef ReynoldsNumber As Single, ByRef Visc As Single, ByRef SpecHeat As Single, ByRef TCond As Single, ByRef diameter As Single, ByRef PrExponent As Single, ByRef ReExponent As Single, ByRef NuConstant As Single) As Single


    End Function

    ''' <summary>
    ''' Function HToP: Function which converts a height into a pressure
    ''' using the density of the fluid in a pipe.
    ''' </summary>
    ''' <param name="PipeIndex">PipeIndex: it accepts the Pipe Index to use in order to 
    ''' evaluate the pressure </param>
    ''' <param name="GPipe">GPipe : gravity value used to calculate the pressure.</param>
    ''' <returns>The function returns a single type value.</returns>
    Friend Function HToP(ByRef PipeIndex As Integer, ByVal GPipe As Single, Optional ByRef OKZero As Boolean = True, _
                                  Optional ByRef UsePartialPipe As Boolean = False) As Single

        'This function will calculate pressure based on a given height using the
        'rho of the fluid in the pipe.

        If GPipe = 0 And Not OKZero Then
            'If OKZero=true, then we allow this routine to calculate when G=0
            'If OKZero=false, then we don't allow, and return 
            'homogeneous flow density*g (i.e., freefall assumption)
            HToP = PipeObj(PipeIndex).rho * 0.0069444438888889
        Else
            ' This is the pressure of a unit height of fluid at the given gravity. With OKZero
            ' True, a zero GPipe gives 0.
            HToP = PipeObj(PipeIndex).rho * GPipe * pCon
        End If

    End Function ' end HToP:converts height to pressure

    ''' <summary>
    ''' Routine to calculate initial conditions, like setting pump discharge pressures.
    ''' Also calculates initial estimate of pressure for network solution
    ''' </summary>
    ''' <param name="ShowFormIterateMessages">Show the progress message on the iteration form.</param>
    Private Sub InitialGuess(Optional ByRef ShowFormIterateMessages As Boolean = False)


        Dim JctIndex As Integer
        Dim dTempValue As Single
        Dim NumPressureSolverJcts As Integer
        Dim dSumOfHeightAverage As Single
        Dim PresOutputStat As Single
        Dim dFlow As Single
        Dim PresAtm As Single
        Dim idealCreep As Double
        Dim PrintMessage As String
        Dim PipeIndex As Integer
        Dim LegIndex As Integer
        Dim SignFactor As Integer
        Dim i As Integer
        Dim dTemp As Single

        ' The counters restart on every initialization, so totals cover one run of the system
        ' only.
        TotalTHIterations = 0
        TotalFlowIterations = 0
        TotalPIterations = 0
        TotalOptimizationCalls = 0
        HistoryNumber = 0   'to reset history number to 0 on first iteration of new system


        If ErrorTrap Then
            ' With ErrorTrap off, runtime errors are raised to the caller instead of reaching L2.
            On Error GoTo L2
        End If

        If ShowFormIterateMessages Then
            PrintMessage = "Initializing model..."
            AddMessageToIterateForm(PrintMessage)
            ' This scrolls the list to the newest message, and DoEvents lets the form repaint
            ' before the long work begins.
            FORMIterate.LST_Message.TopIndex = FORMIterate.LST_Message.Items.Count - 1
            System.Windows.Forms.Application.DoEvents()
        End If

        SetNEQNS()
        ' This must run before the leg flow loop below, because summed legs get their starting
        ' flow here and are not assigned there.
        CalcLegHydroPress() 											'set hstream (head) and pstream (pressure) terms 

        'The Newton-Raphson equations require an initial guess for
        'the pressures at each node. This initial guess is obtained by averaging
        'the heights of those Jcts that have a fixed pressure.

        ' Now loop over all Jcts and:
        ' (a) for each Jct that is a pressure solver Jct, set the pressure for that J to the estimated value
        ' (b) during this process, accumulate the sum of the heights
        dSumOfHeightAverage = 0 'sum of elevation for all known press Jct 

        For JctIndex = 1 To MaxJctIndex

            Select Case JctObj(JctIndex).JctType

                Case JctTypeEnum.jcttypeTank
                    With JctObj(JctIndex).JTank

                        If .IsReferencePressure And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                            JctObj(JctIndex).OutputPressureStag = .SurfacePressureSolver
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial), 0)

                            ' A reference tank contributes its initial liquid surface elevation
                            ' plus its surface gauge pressure expressed as head.
                            dSumOfHeightAverage = dSumOfHeightAverage + JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial) + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G)

                            NumPressureSolverJcts = NumPressureSolverJcts + 1
                        End If
                    End With

                Case JctTypeEnum.jcttypeInsulation
                    Exit Select

                Case JctTypeEnum.jcttypeKnownPressure

                    JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JPresKnown.PressureSolver
                    PipeIndex = JctObj(JctIndex).PipeIndex(1)
                    PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                    dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                    NumPressureSolverJcts = NumPressureSolverJcts + 1

                Case JctTypeEnum.jcttypeValve
                    If Is_Exit_Type(JctIndex) Then
                        PresAtm = CSng(JctObj(JctIndex).OutputPressureStag - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0))
                        With JctObj(JctIndex).JValve
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)

                            PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            If .BackPressureType = PressureTypeEnum1.PressureTypeEnumHead Then
                                ' The back pressure head is measured from the datum. Subtracting
                                ' the junction elevation leaves the liquid column above the
                                ' junction. A 50 ft head at 10 ft elevation gives HToP * 40 +
                                ' ambient.
                                JctObj(JctIndex).OutputPressureStag = HToP(PipeIndex, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(JctIndex).JctElevation(1)) + PresAtm
                            Else
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                            End If

                            dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                        End With
                        NumPressureSolverJcts = NumPressureSolverJcts + 1
                    End If

                Case JctTypeEnum.jcttypeOrifice
                    If Is_Exit_Type(JctIndex) Then
                        With JctObj(JctIndex).JOrifice
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            If .BackPressureType = PressureTypeEnum1.PressureTypeEnumHead Then
                                JctObj(JctIndex).OutputPressureStag = HToP(PipeIndex, G, True, False) * (Convert_To_Feet(.BackPressureUnits) * .BackPressure - JctObj(JctIndex).JctElevation(1)) + PresAtm
                            Else
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.BackPressure, .BackPressureUnits, "", -1)
                            End If

                            dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                        End With
                        NumPressureSolverJcts = NumPressureSolverJcts + 1
                    End If

                Case JctTypeEnum.jcttypeControlValve

                    If JctIsPRV(JctIndex) Then
                        'For a pressure reducing valve ....
                        With JctObj(JctIndex).JControlValve
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            JctObj(JctIndex).OutputPressureStag = .PressureControlSolver

                            PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                            ' PrSet keeps the setpoint as a Single copy of the starting pressure.
                            .PrSet = CSng(JctObj(JctIndex).OutputPressureStag)
                        End With
                        NumPressureSolverJcts = NumPressureSolverJcts + 1

                    ElseIf JctIsPSV(JctIndex) Then
                        'For a Pressure Safety Valve ....
                        With JctObj(JctIndex).JControlValve
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)
                            JctObj(JctIndex).OutputPressureStag = .PressureControlSolver

                            PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                            .PrSet = CSng(JctObj(JctIndex).OutputPressureStag)
                        End With
                        NumPressureSolverJcts = NumPressureSolverJcts + 1

                    ElseIf JctIsFCV(JctIndex) Then
                        'For a flow reducing valve ....
                        'No pressure to set
                    End If

                Case JctTypeEnum.jcttypePump
                    If JctIsControlDischargePressurePump(JctIndex) Then
                        JctObj(JctIndex).OutputPressureStag = JctObj(JctIndex).JPump.PumpControlPressure(0)
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                        NumPressureSolverJcts = NumPressureSolverJcts + 1
                    ElseIf JctIsControlSuctionPressurePump(JctIndex) Then

                        'For a pump that is controlled by the suction pressure we do not 
                        ' want to use the downstream pressure as a guess (we would get into a loop),
                        ' We want to use its known control pressure
                        With JctObj(JctIndex).JPump
                            ' The known control pressure is set here, but no head is added to the
                            ' sum for this pump.
                            JctObj(JctIndex).OutputPressureStag = .PumpControlPressure(0)
                            NumPressureSolverJcts = NumPressureSolverJcts + 1
                        End With

                    ElseIf IsSubmergedPump(JctIndex) Then

                        'submerged pump with fixed discharge pressure type
                        With JctObj(JctIndex).JPump
                            PipeIndex = JctObj(JctIndex).PipeIndex(1)

                            PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                            If JctObj(JctIndex).JPump.SubmergedPumpPressureType = PressureTypeEnum1.PressureTypeEnumHead Then
                                'We are given sumbergence distance or pressure head in feet
                                JctObj(JctIndex).OutputPressureStag = HToP(PipeIndex, G, True, False) * (Convert_To_Feet(.SubmergedPumpPressureUnits) * .SubmergedPumpPressure - JctObj(JctIndex).JctElevation(1)) + PresAtm
                            Else
                                'We are given a pressure
                                JctObj(JctIndex).OutputPressureStag = ConvertPressure(.SubmergedPumpPressure, .SubmergedPumpPressureUnits, "", -1)
                            End If

                            dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                            NumPressureSolverJcts = NumPressureSolverJcts + 1

                        End With 'JctObj(JctIndex).JPump

                    Else

                        'constant speed pumps and variable speed pumps: no pressure to set

                    End If

                Case JctTypeEnum.jcttypeSpray

                    With JctObj(JctIndex).JSpray
                        PipeIndex = JctObj(JctIndex).PipeIndex(1)
                        PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        If JctObj(JctIndex).JSpray.ExitPressureType = PressureTypeEnum1.PressureTypeEnumHead Then
                            JctObj(JctIndex).OutputPressureStag = HToP(PipeIndex, G, True, False) * (Convert_To_Feet(.ExitPressureUnits) * .ExitPressure - JctObj(JctIndex).JctElevation(1)) + PresAtm
                        Else
                            JctObj(JctIndex).OutputPressureStag = ConvertPressure(.ExitPressure, .ExitPressureUnits, "", -1)
                        End If
                        dSumOfHeightAverage = dSumOfHeightAverage + (JctObj(JctIndex).OutputPressureStag - PresAtm) * PToH(PipeIndex, G) + JctObj(JctIndex).JctElevation(1)
                        NumPressureSolverJcts = NumPressureSolverJcts + 1

                    End With

            End Select

            ' Closed junctions start with zero flow whatever their type.
            If JctObj(JctIndex).ModelStatus = modelstatusCLOSED Then
                JctObj(JctIndex).FlowJct = 0
            ElseIf (JctObj(JctIndex).ModelStatus = modelstatusCLOSEDBYPUMP) Or (JctObj(JctIndex).ModelStatus = modelstatusCLOSEDBYValve) Then
                JctObj(JctIndex).FlowJct = 0
            End If

        Next JctIndex

        'In this section, use the known pressure jcts to determine the pressure on other jcts
        SignFactor = 1

        'This calculation only done if we have at least one known pressure in any leg
        If MaxJctIndex > NEQNS Then
            ' PresOutputStat is an average hydraulic head in feet, not a pressure. Each
            ' pressure-setting junction adds its elevation plus its gauge pressure
            ' (OutputPressureStag minus local ambient) turned into head by PToH. For example,
            ' heads of 100 and 140 average to 120.
            PresOutputStat = dSumOfHeightAverage / NumPressureSolverJcts
        Else
            ' Reaching L2 through this jump leaves SolverError as GENERAL_ERROR and skips all
            ' remaining initialization.
            GoTo L2 'too many equations
        End If


        'Loop over all Jcts, solve for an initial set of jcts
        For JctIndex = 1 To MaxJctIndex

            If JctObj(JctIndex).LegsAtJctSigned(1) <> 0 Then
                ' Only junctions on a leg are guessed. Known-pressure and topping junctions keep
                ' their own pressure, and sprays are guessed only when they carry an equation
                ' number.
                If Not IsKnownPressure(JctIndex) And Not IsSetToppingJct(JctIndex) And (Not JctObj(JctIndex).JctType = JctTypeEnum.jcttypeSpray Or JctObj(JctIndex).JctEqnNumber > 0) Then

                    'If no pressure has been set, then estimate based on the
                    'average height of all known jcts determined above

                    If Not UnitsExist(JctObj(JctIndex).InitialPressureUnits) Then

                        ' SignFactor flips on every unset junction, so the guesses alternate below
                        ' and above the average by 0.1% per junction index. With an average of
                        ' 120, the first such junction at index 3 gets 120 * 0.997 = 119.64 and
                        ' the next at index 4 gets 120 * 1.004 = 120.48. Unless the average is
                        ' zero, no two of them start at the same head.
                        SignFactor = -1 * SignFactor
                        idealCreep = PresOutputStat * (1 + SignFactor * 0.001 * JctIndex)
                        ' When the average head is near zero the percentage spread collapses, so
                        ' the guess becomes 0.1 ft per index instead (index 7 gives 0.7).
                        If Abs(idealCreep) < 0.01 Then idealCreep = JctIndex * 0.1

                        PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        ' This turns the guessed head back into pressure. Only the column above
                        ' the junction counts, so (head - elevation) * HToP + ambient. A head of
                        ' 120 at elevation 20 becomes HToP * 100 + ambient.
                        JctObj(JctIndex).OutputPressureStag = HToP(JctObj(JctIndex).PipeIndex(1), G, True, False) * (idealCreep - JctObj(JctIndex).JctElevation(1)) + PresAtm

                    ElseIf JctObj(JctIndex).InitialPressureType = PressureTypeEnum1.PressureTypeEnumHead Then
                        idealCreep = Convert_To_Feet(JctObj(JctIndex).InitialPressureUnits) * JctObj(JctIndex).InitialPressure
                        PresAtm = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(JctIndex).JctElevation(1), 0)
                        JctObj(JctIndex).OutputPressureStag = HToP(JctObj(JctIndex).PipeIndex(1), G, True, False) * (idealCreep - JctObj(JctIndex).JctElevation(1)) + PresAtm
                    Else
                        ' An initial pressure the user gave in pressure units is used as it is,
                        ' with no elevation or ambient correction.
                        JctObj(JctIndex).OutputPressureStag = ConvertPressure(JctObj(JctIndex).InitialPressure, JctObj(JctIndex).InitialPressureUnits, "", -1)
                    End If
                End If
            End If

        Next JctIndex

        ' For Chempak or process fluids, solution variables are refreshed for all legs (leg 0)
        ' before controlled discharge pressures are reset.
        If Solver3.ChempakFluidIndex() > 0 Or COMPDATA.SystemData.ProjectFluid(1).FluidType = FluidTypeEnum.processFluidType Then
            XferSolutionVars(0, True, True, False, 0)
            ResetControlledDischargePressureJcts()
        End If

        If OUTPUT.IsHeatTransferModeled() Then

            'Loop over all Jcts, count the press Jcts
            NumPressureSolverJcts = 0

            For JctIndex = 1 To MaxJctIndex

                Select Case JctObj(JctIndex).JctType
                    Case JctTypeEnum.jcttypeTank
                        NumPressureSolverJcts = NumPressureSolverJcts + 1
                    Case JctTypeEnum.jcttypeKnownPressure
                        NumPressureSolverJcts = NumPressureSolverJcts + 1
                    Case JctTypeEnum.jcttypeBranch

                End Select

            Next JctIndex

            SignFactor = 1

            If NumPressureSolverJcts > 0 Then
            End If
        End If

        'For each leg, assign an initial guess to FlowLeg
        For LegIndex = 1 To NumSolverLegObjs
            With SolverLegObj(LegIndex)
                Select Case .LegType

                    Case CLegObject.legtypeEnum.legtypeSet
                        'set flows are part of the solver variables set with known flow
                        .FlowLeg = FindKnownFlowInLeg(LegIndex)

                    Case CLegObject.legtypeEnum.legtypeSummed
                        'summed legs are determined by the known initial flow of its constituent legs (done in CalcLegHydroPress() above)

                    Case CLegObject.legtypeEnum.legtypeClosed
                        .FlowLeg = 0

                    Case CLegObject.legtypeEnum.legtypeTopping
                        .FlowLeg = 0

                    Case Else
                        dFlow = 0.0
                        For i = 1 To .NumPipes

                            PipeIndex = .PipeIndex(i)
                            With PipeObj(PipeIndex)
                                If UnitsExist(.InitialFlowUnits) Then
                                    If .InitialFlowType = PipeFlowTypeEnum.VolumetricFlow Then
                                        ' Each pipe's initial flow is put into mass flow units
                                        ' before comparison, and the leg keeps the largest one
                                        ' found.
                                        dTemp = .rho * Convert_To_CFS(.InitialFlowUnits) * .InitialFlow
                                        If Abs(dTemp) > dFlow Then
                                            dFlow = dTemp
                                        End If
                                    ElseIf (.InitialFlowType = PipeFlowTypeEnum.MassFlow) Then
                                        dTemp = Convert_To_lbm_s(.InitialFlowUnits) * .InitialFlow
                                        If Abs(dTemp) > dFlow Then
                                            dFlow = dTemp
                                        End If
                                    ElseIf (.InitialFlowType = PipeFlowTypeEnum.Velocity) Then
                                        dTemp = .rho * Convert_to_FPS(.InitialFlowUnits) * .InitialFlow * (.Area(diaChangeEnum.diaSolverReduced))
                                        If Abs(dTemp) > dFlow Then
                                            dFlow = dTemp
                                        End If
                                    End If
                                End If
                            End With
                        Next i

                        'Legs without an input flow on any pipe get dFlow = 0.
                        'Here we assign them an initial flow based on the pipe area
                        If dFlow <> 0 Then
                            .FlowLeg = dFlow
                        Else
                            PipeIndex = .PipeIndex(1)
                            ' With no input flow in the leg, the start is the mass flow at a
                            ' velocity of 5 through the first pipe's reduced area. Rho 62.4 and
                            ' area 0.1 give 31.2.
                            .FlowLeg = 5 * PipeObj(PipeIndex).rho * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced)
                            ' Increase the intial flow for settling slurry to improve convergence
                            If SlurryMode() = slurrymodeEnum.slurrymodeSettling Then
                                ' Settling slurry starts at twice that flow.
                                .FlowLeg = 2 * .FlowLeg
                            End If
                        End If

                End Select
            End With
        Next LegIndex

        'The call to UpdateDependentFlows will set flows on downstream legs based
        'on the flow split from the branch of a pipe that is connected to a Jct
        'with the downstream leg.

        If COMPDATA.NumberOfComponentTypes(9) > 0 Or Solver3.ControlledPumpsExist() Then
            'Always a possibility that dependent flows exist, so update
            UpdateDependentFlows()
        End If

        'Update any non-null static pressures (before we update pump performance)
        UpdateStaticPressureJcts(True)


        'Zero pump dp in legs array
        ZeroPumpDPInLegs(-1)

        'Calculate pump dp (at the new initial flows calculated above)
        If COMPDATA.NumberOfComponentTypes(17) + COMPDATA.NumberOfComponentTypes(18) > 0 Then
            'Now loop over all pump Jcts
            'Add pump dp to legs array

            For JctIndex = 1 To MaxJctIndex

                If JctObj(JctIndex).JctType = JctTypeEnum.jcttypePump Then

                    ' Only pumps at or below the inactive-low control state that are not flow
                    ' pumps add a dp here.
                    If PumpCtrlState(JctIndex) <= ControlStateEnum.stateINACTIVE_LOW And Not JctIsFlowPump(JctIndex) Then

                        'Next line of code corrects leg flow for max dp MDOT value
                        dTempValue = MaxPumpMDot(JctIndex)

                        LegIndex = JctObj(JctIndex).JctInWhichLeg

                        'Now assign the pump dp to the legs array
                        If LegIndex > 0 Then

                            With SolverLegObj(LegIndex)

                                'Modify flowleg if pump forces a low flow compared to normal network flow
                                'to allow the pump to dictate the flow.
                                If .FlowLeg > dTempValue And dTempValue > 0 And .LegType < CLegObject.legtypeEnum.legtypeSet Then
                                    ' If the leg's starting flow is above the pump's maximum flow,
                                    ' the leg restarts at half that maximum, so the first pump dp
                                    ' comes from inside the pump's range. This applies only to
                                    ' legs whose type is ordered before legtypeSet, so known-flow
                                    ' legs keep their value.
                                    .FlowLeg = dTempValue / 2
                                End If

                                'And add the new dp to all leg dp's that have this pump in it.
                                .PumpDPArray = PumpDP(JctIndex, .FlowLeg, False, False, -1, False, False, -1) + .PumpDPArray
                            End With

                        End If

                    End If

                ElseIf JctObj(JctIndex).JctType = JctTypeEnum.jcttypeJetPump Then
                    ' A jet pump's dp goes to the leg of its second pipe, not its first.
                    PipeIndex = JctObj(JctIndex).PipeIndex(2)
                    LegIndex = PipeObj(PipeIndex).PipeInWhichLeg
                    SolverLegObj(LegIndex).JetPumpDPArray = SolverLegObj(LegIndex).JetPumpDPArray + JetPumpDP(JctIndex)

                End If
            Next JctIndex

        End If

        ' This call re-calculates the initial values assigned to spray Jcts with pseudo pipes
        UpdateSprayJcts()

        ' On normal completion the sub leaves here so the error block is not run.
        Exit Sub

L2:
        SolverError = SolverErrorEnum.GENERAL_ERROR
        ' Error 9 on the first or second trapped pass sets SolverError to 9 and leaves without a
        ' message, so the caller can run initialization again. Any other error, or a later error
        ' 9, shows the message and leaves GENERAL_ERROR.
        If Err.Number = 9 And numErrorTraps <= 1 Then
            SolverError = Err.Number
            Exit Sub 'trick program to try a second time
        End If
        PrintMessage = "The following error occurred during initialization:" & vbNewLine & vbNewLine
        PrintMessage = PrintMessage & Space(6) & ErrorToString(Err.Number)
        ShowMessage(PrintMessage, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, -1)

    End Sub

'***********************************************************             FUNCTION FOR ARRAY CALCULATIONS       ****************************************************************
    ''' <summary>
    ''' Function HToPJctAvg: Function used to get the average pressure
    ''' at a Jct with multiple connected pipes.
    ''' </summary>
    ''' <param name="JctIndex">JctIndex: Integer variable which refers to the 
    ''' Jct index of which we want the average pressure.</param>
    ''' <param name="GPipe">GPipe: gravity value.</param>
    ''' <param name="OKZero">OKZero: when false and GPipe is zero the free fall
    ''' assumption is used.</param>
    ''' <param name="UsePartialPipe">UsePartialPipe: not active.</param>
    ''' <returns>The function returns a Single.</returns>
    Public Function HToPJctAvg(ByRef JctIndex As Integer, ByVal GPipe As Single, Optional ByRef OKZero As Boolean = True, _
                                Optional ByRef UsePartialPipe As Boolean = False) As Single


    End Function 'Function HToPJctAvg: Returns the average pressure around an Jct with potentially more than two pipes


    Public Function JctIsControlDischargePressurePump(ByRef JctIndex As Integer) As Boolean

        JctIsControlDischargePressurePump = False

        If JctObj(JctIndex).JctType <> JctTypeEnum.jcttypePump Then Exit Function
        If Not JctObj(JctIndex).JPump.IsControlDischargePressurePump Then Exit Function

        ' Discharge pressure control counts only while the pump's control state is at or above
        ' INACTIVE_HIGH.
        If PumpCtrlState(JctIndex) < ControlStateEnum.stateINACTIVE_HIGH Then Exit Function

        JctIsControlDischargePressurePump = True

    End Function ' IsControlDischargePressurePump:Function returns T/F if pump is a control discharge pressure pump


    Public Function JctIsControlSuctionPressurePump(ByRef JctIndex As Integer) As Boolean

        JctIsControlSuctionPressurePump = False

        If JctObj(JctIndex).JctType <> JctTypeEnum.jcttypePump Then Exit Function
        If Not JctObj(JctIndex).JPump.IsControlSuctionPressurePump Then Exit Function

        ' Suction pressure control counts only while the pump's control state is at or above
        ' INACTIVE_HIGH.
        If PumpCtrlState(JctIndex) < ControlStateEnum.stateINACTIVE_HIGH Then Exit Function

        JctIsControlSuctionPressurePump = True

    End Function 'IsControlSuctionPressurePump:Function returns T/F if pump is suction pressure setpoint


    Private Function IsSubmergedPump(ByRef JctIndex As Integer) As Boolean

        'This function returns true if the pump operates as a submerged pump

        If ErrorTrap Then
            On Error GoTo GetOut
        End If

        IsSubmergedPump = False
        ' Non-pump junctions always return False.
        If JctObj(JctIndex).JctType <> JctTypeEnum.jcttypePump Then
            Exit Function
        End If

GetOut:
    End Function

End Module
