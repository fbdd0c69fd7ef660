Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Module SolveMod



    '******************************************
    '**  Debug prints
    '******************************************

    Public Sub DbgPrintLegs(Optional ByRef PrintExhustive As Boolean = False, _
                        Optional ByRef FilePrint As Boolean = False)            'CLegObject data array
        Dim FNum As Integer
        Dim LegNum As Integer
        Dim PipeCount As Integer
        Dim PipeIndex As Integer
        Dim JctIndex As Integer
        Dim JctPtr As CJctCommon
        Dim LoopPtr As CLegObject
        Dim MaxPipesInLeg As Integer
        Dim IDx As Integer

        If FilePrint Then
            FNum = FreeFile()
            FileOpen(FNum, BuildFilePath("legs.txt", 1, 0), OpenMode.Output)
        End If

        If PrintExhustive Then
            ' The widest leg bounds the inner loop over pipes.
            MaxPipesInLeg = 0
            For LegNum = 1 To NumSolverLegObjs
                If SolverLegObj(LegNum).NumPipes > MaxPipesInLeg Then MaxPipesInLeg = SolverLegObj(LegNum).NumPipes
            Next LegNum
            If FilePrint Then PrintLine(FNum, "Legs= " & NumSolverLegObjs)
            If FilePrint Then PrintLine(FNum, "MaxPipesInLeg= " & MaxPipesInLeg)
            If FilePrint Then PrintLine(FNum, " ")
            For LegNum = 1 To NumSolverLegObjs
                If FilePrint Then Print(FNum, "Leg=" & LegNum & ": ")
                For PipeCount = 1 To MaxPipesInLeg
                    ' A zero signed index ends a leg's pipe list before MaxPipesInLeg is reached.
                    If SolverLegObj(LegNum).PipeIndexSigned(PipeCount) = 0 Then Exit For
                    ' The sign of PipeIndexSigned gives the pipe's direction in the leg and is
                    ' printed on the pipe number.
                    If FilePrint Then Print(FNum, (System.Math.Sign(SolverLegObj(LegNum).PipeIndexSigned(PipeCount)) * PipeObj(SolverLegObj(LegNum).PipeIndex(PipeCount)).Number) & ", ")
                Next PipeCount
                If FilePrint Then PrintLine(FNum, " ")
            Next LegNum
            If FilePrint Then PrintLine(FNum, " ")
            For LegNum = 1 To NumSolverLegObjs
                If FilePrint Then Print(FNum, "Leg=" & LegNum & ", Junctions: ")
                If FilePrint Then PrintLine(FNum, JctObj(SolverLegObj(LegNum).FirstJctIndex).Number & ", " & JctObj(SolverLegObj(LegNum).LastJctIndex).Number)
            Next
            If FilePrint Then PrintLine(FNum, " ")
            For JctIndex = 1 To MaxJctIndex
                JctPtr = JctObj(JctIndex)
                ' Junctions with no legs are left out of the listing.
                If JctPtr.NumLegsAtJct > 0 Then
                    If FilePrint Then Print(FNum, "Jct=" & JctPtr.Number & ", Legs ")
                    For LegNum = 1 To JctPtr.NumLegsAtJct
                        If FilePrint Then Print(FNum, JctPtr.LegsAtJctSigned(LegNum) & ", ")
                    Next LegNum
                    If FilePrint Then PrintLine(FNum, " ")
                End If
                JctPtr = Nothing
            Next JctIndex
        End If

        If FilePrint Then PrintLine(FNum, "  Leg         Type          Flow         UpJct       DownJct")
        For LegNum = 1 To NumSolverLegObjs
            LoopPtr = SolverLegObj(LegNum)
            If FilePrint Then PrintLine(FNum, LegNum, LoopPtr.LegType, LoopPtr.FlowLeg, LoopPtr.FirstJctIndex, LoopPtr.LastJctIndex)
            LoopPtr = Nothing
        Next LegNum
        FileClose(FNum)
    End Sub

    '*************************************************************************************
    '*************************************************************************************
    '**
    '**    PumpDP: Pump Delta P (ft, of fluid)
    '**     If mdotLocal <0 then this routine is getting dpdot (dp/dmdot)
    '**
    '*************************************************************************************
    '*************************************************************************************
    Public Function PumpDP(ByRef jct As Integer, ByRef mdotLocal As Double, Optional ByRef IgnoreControlPumps As Boolean = False, Optional ByRef IgnoreViscosityCorrection As Boolean = False, Optional ByRef CurrentPumpSpeed As Single = -1, Optional ByRef AllowNegativeDP As Boolean = False, Optional ByRef ReturnStaticPressure As Boolean = False, Optional ByRef Rho1 As Single = -1) As Double
        'ReturnStaticPressure = True (Default=false) is used by the transient solver.  It causes the routine to return P2-pstat instead of P2-Pstag.
        'jct = solver jct index
        'mdotLocal=lbm/s
        'PumpDP =psf (-gh/gc, Pstag) or (ft of fluid = psf/(rho g/gc))

        Dim JPumpPge As CJctPump
        Dim pcH As Single
        Dim pcQ As Single
        Dim pcE As Single
        Dim pump_dp As Double       'ft of fluid 
        Dim pc_suc As Single      'psias 
        Dim pc_disc As Single      'psias 
        Dim Vel1 As Single            'velocity in pipe (ft/s)
        Dim PipeToLookAt As Integer
        Dim pcspd As Single
        Dim Qlocal As Double


        'initialize variables
        pump_dp = 0  'Default if no pump or  leaving in reverse direction, wrong way, doesn't work or not set to control
        ' Negative mdotLocal is clamped to zero, so a negative request evaluates the curve at zero
        ' flow, not at the negative value.
        If mdotLocal > 0 Then Qlocal = mdotLocal Else Qlocal = 0

        'Note:   The first statements in this routine must be to ignore the control pumps, if asked, or to return
        '        DPDot data and exit.  Otherwise this is an infinite loop.

        JPumpPge = JctObj(jct).JPump
        ' A junction with SpecialConditionSolver > 0 skips all curve work and returns the initial
        ' pump_dp of 0.
        If JctObj(jct).SpecialConditionSolver > 0 Then  'if pump jct is closed/tripped then
            'do nothing
        ElseIf JPumpPge.IsPumpControlling = False Or IgnoreControlPumps = True Then  'Normal Operating Pump 
            '------------------------------------------
            'NOTE: Getting dPdot:  At this point mdotlocal gets either dP or dPDot
            '     when dPdot is being sought, change the solvermodule derivative factor to
            '     direct the routine to return the dpdot and exit.  PumpDP "IgnoreControlPumps=True".
            '=============================================
            'NOTE:  If you change things here, you must also do the same things in SolverPumpDPddot.
            '
            If Qlocal < 0 Then
                'this routine handles the slope for control pumps which must only
                'be derived from the natural positive slope of the centrifugal Head-Flow Curve
            ElseIf JPumpPge.IsFixedFlowPump Then
                'in transient control pressure pumps when being controlled for RM (Control Disch Pressure Pump)
                PumpDP = 0.0
                ' Leaves before the curve update so a fixed-flow pump never adds head; the solver
                ' carries its flow instead.
                Exit Function
            End If
            '------------------------------------------------------------------'
            'Pump correction factors  for speed and viscosity                  '
            '------------------------------------------------------------------'
            If JPumpPge.ViscosityCorrection = 0 And JPumpPge.SlurryDerateMethod = 0 Or IgnoreViscosityCorrection = True Then     'i.e. (no viscosity correction requested) Or (no slurry derate requested)
                pcH = 1
                pcQ = 1     'CQ and CE should factor each other out anyway
                pcE = 1
            ElseIf JPumpPge.SlurryDerateMethod = 3 Then
                pcH = JPumpPge.UserPumpCH
                pcQ = JPumpPge.UserPumpCQ
                pcE = JPumpPge.UserPumpCE
            Else
                pcH = JPumpPge.PumpCH
                pcQ = JPumpPge.PumpCQ
                pcE = JPumpPge.PumpCE
            End If
            ' CurrentPumpSpeed defaults to -1, so any value of 0 or less falls back to
            ' SpeedSolver.
            If CurrentPumpSpeed > 0 Then   'we are doing a special case and wish to send in a special speed
                pcspd = CurrentPumpSpeed
            Else  'we are asking for the solverspeed in the pump object
                pcspd = JPumpPge.SpeedSolver
            End If
            Dim modeltype As Integer
            modeltype = JPumpPge.TransientModel 'want to know if we are transient before updating pump curve data
            'modeltype > 0 if transients, required for pump affinity laws(speed) to work
            'modeltype = 0 is steady state so do not change pump curve with speed
            JPumpPge.UpdatePumpCurveData(JPumpPge.ImpellerSizeSolver, JPumpPge.ImpellerRatioSolver, pcspd, pcH, pcQ, pcE)
            pump_dp = JctObj(jct).DesignFactor * JPumpPge.GetPumpDP(Qlocal)
            ' Unless AllowNegativeDP is set, a curve read past shutoff that gives negative head is
            ' clamped to 0 so the pump never acts as a loss.
            If AllowNegativeDP = False And pump_dp < 0 Then
                pump_dp = 0
            End If
        Else   '---  A pump that is currently in "Control" mode ---'
            ' A controlling pump that is neither discharge- nor suction-pressure controlled leaves
            ' pump_dp at 0.
            If JPumpPge.IsControlDischargePressurePump = True And JPumpPge.IsPumpControlling = True Then  '%%%%%% discharge pressure controling pump (PumpType=5)
                'get discharge pressure from pressure open file
                'changed to use input pressure if this is an input pressure or a pressure boundary
                If IsSubmergedPump(jct) = True Then
                    pc_suc = JctObj(jct).JPump.SubmergedPressureSolver
                Else
                    pc_suc = GetPumpSuctionPressure(jct, ReturnStaticPressure) 'automatically adjusts for pressure drop into jct. all units ** psia **
                End If

                ' With two pipes the pipe read is PipeIndex(2), otherwise PipeIndex(1);
                ' ResetControlledDischargePressureJcts picks the pipe by SubmergedPump instead.
                If JctObj(jct).NumberOfPipes = 2 Then
                    PipeToLookAt = JctObj(jct).PipeIndex(2)
                Else
                    PipeToLookAt = JctObj(jct).PipeIndex(1)
                End If
                Dim mdot As Double
                ' Each parallel pump sees its share of the pipe flow, e.g. 100 lbm/s through 2
                ' parallel pumps gives 50; the 1.0 makes the division floating point.
                mdot = PipeObj(PipeToLookAt).OutputFlowPipe / (JPumpPge.NumberParallelPumps * 1.0)
                Vel1 = DynPressureInPipe_Fathom(mdot, PipeToLookAt)
                pc_disc = JPumpPge.PumpControlPressure(Vel1)   ' all units ** psia **
                ' The stagnation control pressure is stored before the static adjustment below, so
                ' OutputPressureStag stays a stagnation value even when ReturnStaticPressure is
                ' True.
                JctObj(jct).OutputPressureStag = JctObj(jct).JPump.PumpControlPressure(Vel1) 'calculates the PV "dijJ" in the computation for P alngle for PID control pump algo
                If ReturnStaticPressure = True Then
                    ' Vel1 holds what DynPressureInPipe_Fathom returns, and it is taken off the
                    ' control pressure to give the static value the transient solver asks for.
                    pc_disc -= Vel1
                End If
                ' Discharge-control DP is set pressure minus suction pressure plus
                ' DP_JctHydro(jct); the suction-control branch below adds no DP_JctHydro term.
                pump_dp = pc_disc - pc_suc + DP_JctHydro(jct)   ' * JctObj(jct).MultiplierSolver  - now multiplied in the caller routine
            ElseIf JPumpPge.IsControlSuctionPressurePump = True And JPumpPge.IsPumpControlling = True Then '%%%%%% suction pressure controling pump *********
                ' For a suction-controlling pump the roles swap: discharge comes from the current
                ' solution and suction is the control setpoint.
                pc_disc = GetPumpDischargePressure(jct, ReturnStaticPressure)   'automatically adjusts for pressure rise due to exit jct
                PipeToLookAt = JctObj(jct).PipeIndex(1)
                Dim mdot As Double
                mdot = PipeObj(PipeToLookAt).OutputFlowPipe / (JPumpPge.NumberParallelPumps * 1.0)
                Vel1 = DynPressureInPipe_Fathom(mdot, PipeToLookAt)
                pc_suc = JPumpPge.PumpControlPressure(Vel1)
                If ReturnStaticPressure = True Then
                    pc_suc -= Vel1
                End If
                pump_dp = pc_disc - pc_suc
            End If
        End If

        'There is no solution for DPddot for Suction Pressure Pump controlled pumps is "known" as of yet.  Most likely a backward looking derivative would work and not cause convergence probs. 
        'REM****************************************
        'REM** Entry point for pump DP Deriv  ******
        'REM** Value is in mdotLocal            ****
        'REM****************************************
        JPumpPge = Nothing
        If mdotLocal >= 0 Then
            PumpDP = pump_dp
        Else
            PumpDP = pump_dp
        End If
    End Function

    '************************************************************************************************
    '  Get PumpDischargePressure
    '************************************************************************************************
    Public Function GetPumpDischargePressure(ByRef jct As Integer, Optional ByRef ReturnStaticPressure As Boolean = False) As Single
        Dim pipein As Integer
        Dim pipeinleg As Integer
        Dim UpStreamVelocity As Single
        Dim drho As Double
        Dim avgPreambient As Single
        Dim dz As Double
        Dim temppressure As Single
        Dim doner As Integer
        Dim DownStreamVelocity As Single

        ' Any non-pump junction returns the default 0.
        If JctObj(jct).JctType <> JunctionEnum.jpump Then Exit Function      'must be called with a pump jct

        If JctObj(jct).NumberOfPipes = 2 Then pipein = JctObj(jct).PipeIndex(2) Else pipein = JctObj(jct).PipeIndex(1)
        pipeinleg = PipeObj(pipein).PipeInWhichLeg

        ' The leg solution must be transferred to the pipe before OutputPressureStag is read, or
        ' the value would be from an earlier pass.
        XferSolutionVars(pipeinleg, True, True, False, 0)

        GetPumpDischargePressure = PipeObj(pipein).OutputPressureStag(1)
        If ReturnStaticPressure = True Then
            Dim mdot As Double = PipeObj(pipein).OutputFlowPipe
            GetPumpDischargePressure -= DynPressureInPipe_Fathom(mdot, pipein)
        End If
    End Function

    '************************************************************************************************
    '  Get PureFluidIR
    '************************************************************************************************
    Public Function GetPureFluidIR(ByRef FluidIndex As Integer) As Integer
        'PureFluidIR=0 Chemical Library
        'PureFluidIR=1 Steam (IF97) Library
    End Function

    '************************************************************************************************
    '  DESCRIPTION:  Determines if the pump DHdmdot, dTdH, dSHdT, Cp and Latent Heats are Input or Known
    '  PARAMETERS:   None
    '  RETURNS:      Boolean value (True - DHdmdot, dSHdT (Cp) and Latent Heats are all Known via 
    '                Input or through previous calculation, False - not Known, will default to fluid props)
    '************************************************************************************************
    Private Function PumpKnownFlowHTExists() As Boolean
        'Used to Flag Whether Negative Flow/ Closed by Check Valve - Pump Legs to get the Fluid
        'Enthalpies from the Input alone and not get overwritten by the Fluid Library Protocols - Time/Energy
        'Resource Constraints Prevented from Enhancing the Modularity and Code by Consilidateing Routines

        Dim PumpKnowsFlowHT As Boolean

        PumpKnownFlowHTExists = False       'Was an External Flag Actually 

    End Function

    '*************************************************************************************
    '*************************************************************************************
    '**
    '**    Re_Fathom: Reynolds Number (Fathom)
    '**
    '*************************************************************************************
    '*************************************************************************************
    Public Function Re_Fathom(ByRef Pipe As Integer, _
                              ByRef mdot As Double, _
                              Optional ByRef UseEffVisc As Boolean = False) As Single

        Dim Area As Single
        Dim dh As Single
        Dim MuLocal As Single
        Dim pPipe As CPipe

        ' Zero flow returns 0 before the division.
        If mdot = 0 Then
            Re_Fathom = 0.0 'ignore it... insignificant and we wish to avoid /0
        ElseIf UseEffVisc = False Then
            pPipe = PipeObj(Pipe)
            ' Re = D * |mdot| / (A * mu), using the solver-reduced diameter and area; e.g. D =
            ' 0.5, A = 0.19635, mdot = 10, mu = 0.000672 gives about 37,893. Flow direction does
            ' not change the result.
            Re_Fathom = pPipe.IDFeet(diaChangeEnum.diaSolverReduced) * Abs(mdot) / (pPipe.Area(diaChangeEnum.diaSolverReduced) * pPipe.mu)
            pPipe = Nothing
        Else
            MuLocal = PipeViscosity(Pipe)
            ' A viscosity of zero or less returns 0 instead of dividing by it.
            If MuLocal > 0 Then
                pPipe = PipeObj(Pipe)
                Re_Fathom = pPipe.IDFeet(diaChangeEnum.diaSolverReduced) * Abs(mdot) / (pPipe.Area(diaChangeEnum.diaSolverReduced) * MuLocal)
                pPipe = Nothing
            Else
                Re_Fathom = 0.0
            End If
        End If

    End Function

    '************************************************************************************************
    '  DESCRIPTION:  Return True if Pump is Flowing, Else Return Zero
    '  PARAMETERS:   JctIndex -  The Index of the Pump or Junction
    '************************************************************************************************
    Public Function PumpIsFlowing(ByRef JctIndex As Integer) As Integer
        Dim LegIndex As Integer

        ' The flowing state is taken from the leg that holds the junction's first pipe.
        LegIndex = PipeObj(JctObj(JctIndex).PipeIndex(1)).PipeInWhichLeg

        If SolverLegObj(LegIndex).LegType = CLegObject.legtypeEnum.legtypeClosed Then
            PumpIsFlowing = 0
        Else
            ' -1 is the integer value of True; only a leg typed legtypeClosed reports 0.
            PumpIsFlowing = -1
        End If
    End Function

    '************************************************************************************************
    '       Obtain the Log Mean Temperature for the Input Temperatures
    '************************************************************************************************
    Public Function GetLogMeanTemperature(ByRef T_In As Double, ByRef T_Out As Double, ByRef T_Amb_Local As Double) As Double
        'It is assumed that since the catagary checking inherent in GenComp demands that the Inlet Temperature is 
        'Greater than or equal to the Outlet Temperature, and that the Ambient Temperature is Less Than or Equal
        'to the Outlet

    End Function

    Private Sub ReCalcJctLossConstants()
        Dim J As Integer
        Dim L As Integer
        Dim LegNum As Integer
        Dim Kfact As Single
        Dim ConstBlank As Single
        Dim DeltaZ As Single
        Dim LocalCoefs(4) As Single     'array for variable K coefs
        Dim ConstAlt(1) As Single   'array for variable K coefs 10/12/04
        Dim Idx As Integer
        Dim changeFlag As Boolean 'used to test if any boundary flow data changes, requiring a leg remapping

        changeFlag = False
        For J = 1 To MaxJctIndex
            Select Case JctObj(J).JctType
                Case Is = JunctionEnum.jbranch
                    Dim pptr As CJctBranch
                    pptr = JctObj(J).JBranch
                    If pptr.BoundaryFlowType = 0 Then   'if boundary flows and not pressures
                        If UnitsExist(pptr.BoundaryFlowUnits) = True And _
                           JctObj(J).IsGSCVariableTypeUsed(0) = False Then
                            ' Boundary volume flow becomes mass flow through the junction's
                            ' average density, e.g. density 62.4 and 0.5 cfs gives 31.2.
                            pptr.BoundaryFlowSolver = AvgRhoAtJct(J) * pptr.BoundaryFlow * Convert_To_CFS(pptr.BoundaryFlowUnits)
                            If JctObj(J).FlowJct <> pptr.BoundaryFlowSolver Then changeFlag = True
                            JctObj(J).FlowJct = pptr.BoundaryFlowSolver
                        End If
                    End If
                    pptr = Nothing

                Case Is = JunctionEnum.jcontrolvalve
                    '-------------* control valve pressure, flow or constant K
                    Dim pptr As CJctControlValve = JctObj(J).JControlValve
                    If JctObj(J).IsGSCVariableTypeUsed(0) = False Then
                        If pptr.ValveType = cvtypeEnum.cvtypePRV_Old Or pptr.ValveType = cvtypeEnum.cvtypePRV_Mid Then '---***** press
                            If pptr.ControlType = controltypeENUM.pctonstantValue Then
                                Dim PAmbient As Single = GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(J).JctElevation(1), 0)
                                ' The set head in feet minus the junction elevation becomes
                                ' pressure through HToP, then ambient at that elevation is added
                                ' to give the absolute set pressure.
                                pptr.PressureControlSolver = HToP(JctObj(J).PipeIndex(1), G, True, False) * (Convert_To_Feet(pptr.ControlUnits) * pptr.ControlValue - JctObj(J).JctElevation(1)) + PAmbient
                                JctObj(J).OutputPressureStag = pptr.PressureControlSolver
                                ' PrSet is copied from the new OutputPressureStag so
                                ' ResetControlledDischargePressureJcts restores this value at each
                                ' time increment.
                                JctObj(J).JControlValve.PrSet = JctObj(J).OutputPressureStag
                            End If
                        ElseIf pptr.ValveType = cvtypeEnum.cvtypeHeader Then   '**************************  Header valves control* press or flow, or constant K
                            If pptr.ControlType = controltypeENUM.pctonstantValue Then
                                ' Header valves keep only the head-to-pressure conversion in
                                ' JctConstant(J, 0), with no elevation or ambient term.
                                JctConstant(J, 0) = HToP(JctObj(J).PipeIndex(1), G, True, False) * Convert_To_Feet(pptr.ControlUnits) * pptr.ControlValue
                            End If
                        ElseIf pptr.ValveType = cvtypeEnum.cvtypeFlow_Old Then
                            '*       Flow control new:  This is flow when control type is taken as constant flow and
                            '*       "control" rate is taken as desired flow.  Flow is derived from either
                            '*       mass or volumetric base flow at avgrho or rho of fluid, depending
                            '*       on the control flow type.
                            If pptr.ControlType = controltypeENUM.pctonstantValue Then
                                pptr.FlowControlSolver = AvgRhoAtJct(J) * pptr.ControlValue * Convert_To_CFS(pptr.ControlUnits)
                                If JctObj(J).FlowJct <> pptr.FlowControlSolver Then changeFlag = True
                                JctObj(J).FlowJct = pptr.FlowControlSolver
                            End If
                        End If
                    End If
                    pptr = Nothing
                    '------------------------------------------
                Case Is = JunctionEnum.jflowknown
                    ' Flow known, srategy is to convert flow known to special closed junction with constant K
                    Dim pptr As CJctFlowKnown = JctObj(J).JFlowKnown
                    ' A known-flow junction named in JctClosedBy keeps its old FlowJct.
                    If JctObj(J).IsGSCVariableTypeUsed(0) = False And pptr.FlowType = 0 And JctObj(J).JctClosedBy.Length <= 0 Then
                        pptr.FlowSolver = PipeObj(JctObj(J).PipeIndex(1)).rho * pptr.Flow * Convert_To_CFS(pptr.FlowUnits)
                        ' The slurry multiplier is applied after the unit conversion, so it scales
                        ' the mass flow.
                        pptr.FlowSolver *= pptr.SlurryFlowMultiplier
                        ' Position 0 stores the flow as given and jhead stores it negated; any
                        ' other position leaves FlowJct unchanged.
                        If pptr.Position = 0 Then
                            If JctObj(J).FlowJct <> pptr.FlowSolver Then changeFlag = True
                            JctObj(J).FlowJct = pptr.FlowSolver
                        ElseIf pptr.Position = JctFlowKnowPositionEnum.jhead Then
                            If JctObj(J).FlowJct <> -pptr.FlowSolver Then changeFlag = True
                            JctObj(J).FlowJct = -pptr.FlowSolver
                        End If
                    End If

                    pptr = Nothing
                    '------------------------------------------
                Case Is = JunctionEnum.jgencomp    'generic comp
                    Dim pptr As CJctGenComp = JctObj(J).JGenComp
                    ' Only non-polynomial fits of LossType 3 are set up here; polynomial fits fall
                    ' through with nothing done.
                    If pptr.LossType = 3 Then
                        If pptr.CurveFitType = FormulaCurveFitEnum.cftpolynomial Then
                        Else
                            '----------------------------------------------------------
                            'phase the global loss multiplier into the function

                            '2009 add blending
                            For Idx = 0 To 4
                                ' LocalCoefs holds 5 entries, 0 to 4, each scaled by the loss
                                ' multiplier before SetupJctVarLoss.
                                LocalCoefs(Idx) = pptr.CurveFitConstant(Idx) * pptr.LossMultiplierValue
                            Next
                            SetupJctVarLoss(J, pptr.LossType, pptr.FlowType, pptr.FlowUnits, _
                                            pptr.PressureType, pptr.PressureUnits, LocalCoefs)
                        End If
                    End If
                    pptr = Nothing
                    '------------------------------------------
                Case Is = JunctionEnum.jheatexch    'heat exchanger
                    Dim pptr As CJctHeatExch = JctObj(J).JHeatExch
                    If pptr.LossType = 3 Then
                        If pptr.CurveFitType = FormulaCurveFitEnum.cftpolynomial Then
                        Else
                            '----------------------------------------------------------
                            'phase the global loss multiplier into the function

                            '2009 add blending
                            For Idx = 0 To 4
                                LocalCoefs(Idx) = pptr.CurveFitConstant(Idx) * pptr.LossMultiplierValue
                            Next
                            SetupJctVarLoss(J, pptr.LossType, pptr.FlowType, pptr.FlowUnits, pptr.PressureType, pptr.PressureUnits, LocalCoefs)
                        End If
                    End If

                    pptr = Nothing
                Case Is = JunctionEnum.jorifice    'orifice
                    Dim pptr As CJctOrifice = JctObj(J).JOrifice
                    If pptr.LossType = 3 Then
                        If pptr.CurveFitType = FormulaCurveFitEnum.cftpolynomial Then
                        Else
                            '----------------------------------------------------------
                            'phase the global loss multiplier into the function

                            '2009 add blending
                            For Idx = 0 To 4
                                LocalCoefs(Idx) = pptr.CurveFitConstant(Idx) * pptr.LossMultiplierValue
                            Next
                            SetupJctVarLoss(J, pptr.LossType, pptr.FlowType, pptr.FlowUnits, pptr.PressureType, pptr.PressureUnits, LocalCoefs)
                        End If
                    End If

                    pptr = Nothing
                    '------------------------------------------
                Case Is = JunctionEnum.jpump    'pump/turbine

                    Dim pptr As CJctPump = JctObj(J).JPump

                    Select Case pptr.PumpType
                        Case pumptypeEnum.TabularValues
                        Case pumptypeEnum.ArmaVarCNumbers
                        Case pumptypeEnum.KnownFlowVal
                            ' Pumps test IsGSCVariableTypeUsed(1), where the other junction types
                            ' test index 0.
                            If JctObj(J).IsGSCVariableTypeUsed(1) = False Then
                                If JctObj(J).FlowJct <> pptr.PumpFlowSolver Then changeFlag = True
                                JctObj(J).FlowJct = pptr.PumpFlowSolver
                            End If
                        Case pumptypeEnum.KnownFlowHT
                        Case pumptypeEnum.CurveFit
                            ' AndAlso means only control-flow pumps are compared; changeFlag is
                            ' raised and FlowJct written together.
                            If pptr.IsControlFlowPump AndAlso JctObj(J).FlowJct <> pptr.PumpControlFlow * pptr.SlurryFlowMultiplier Then
                                changeFlag = True
                                JctObj(J).FlowJct = pptr.PumpControlFlow * pptr.SlurryFlowMultiplier
                            End If
                    End Select

                    pptr = Nothing
                    '------------------------------------------
                Case Is = JunctionEnum.jspray    'spray
                    Dim pptr As CJctSpray = JctObj(J).JSpray
                    Dim AreaHoles As Single
                    If (pptr.LossType = 0 And UnitsExist(pptr.FlowAreaUnits) = True) Or pptr.LossType = 1 Then
                        'Solved flow area will already be converted to feet
                        If pptr.LossType = 0 Then
                            AreaHoles = pptr.CdASolver
                        ElseIf pptr.LossType = 1 Then
                            Kfact = pptr.KFireSolver
                            AreaHoles = CSng(Kfact * CommonNumbers.Sqrt(0.006731509123029702) * pptr.KFireFactor)
                        End If
                        ' The per-hole area is multiplied by SpargerHolesSolver to give the total
                        ' area.
                        AreaHoles = AreaHoles * pptr.SpargerHolesSolver
                        ' RSpray = -1 marks a spray that is closed, has no hole area, or has a
                        ' special condition.
                        If Len(JctObj(J).JctClosedBy) > 0 Then 'if jct is closed by statement...
                            pptr.RSpray = -1
                        ElseIf AreaHoles > 0 And JctObj(J).SpecialConditionSolver = 0 Then
                            ' RSpray scales with 1 / (A^2 * rho), so doubling the total hole area
                            ' cuts it to a quarter.
                            pptr.RSpray = CSng(1.0 / (2.0 * AreaHoles ^ 2.0 * AvgRhoAtJct(J) * 32.17404 / 0.0069444438888889))
                            ' The design factor is applied only when the spray has more than one
                            ' pipe.
                            If JctObj(J).NumberOfPipes > 1 Then
                                pptr.RSpray = JctObj(J).DesignFactor * pptr.RSpray  'add design factor. This should be a stop gap change to work with DFs n spray and snz
                            End If
                        Else
                            pptr.RSpray = -1
                        End If
                    ElseIf UnitsExist(pptr.FlowUnits) = True And pptr.LossType = 3 Then '---------Variable K loss
                        If pptr.CurveFitType = FormulaCurveFitEnum.cftpolynomial Then
                        Else
                            If JctObj(J).SpecialConditionSolver = 0 Then
                                For Idx = 0 To 4
                                    ' Spray coefficients are passed without the loss multiplier,
                                    ' unlike the other variable-K junctions.
                                    LocalCoefs(Idx) = pptr.CurveFitConstant(Idx) 'IF ARE DOING SPRAY ENTRAINMENT THEN IGNORE THE GLOBAL LOSS FACTOR
                                Next
                                SetupJctVarLoss(J, pptr.LossType, pptr.FlowType, pptr.FlowUnits, pptr.PressureType, pptr.PressureUnits, LocalCoefs)
                                ' A zero RSpray is raised to 1 so it cannot be taken for the
                                ' closed marker of -1.
                                If pptr.RSpray = 0.0 Then pptr.RSpray = 1.0
                            Else
                                pptr.RSpray = -1
                            End If
                        End If
                    End If


                    ' P_Exit is refreshed for every spray, whatever its loss type.
                    P_Exit(J) = pptr.ExitPressureSolver

                    pptr = Nothing


                Case Is = JunctionEnum.jleak  ' no losses due to bypass leaks anymore
                Case Is = JunctionEnum.jvalve    'valve
                    Dim pptr As CJctValve = JctObj(J).JValve
                    If pptr.LossType = 3 Then
                        If pptr.CurveFitType = FormulaCurveFitEnum.cftpolynomial Then
                        Else
                            'phase the global loss multiplier into the function

                            '2009 add blending
                            For Idx = 0 To 4
                                LocalCoefs(Idx) = pptr.CurveFitConstant(Idx) * pptr.LossMultiplierValue
                            Next
                            SetupJctVarLoss(J, pptr.LossType, pptr.FlowType, pptr.FlowUnits, pptr.PressureType, pptr.PressureUnits, LocalCoefs)
                        End If
                    End If

                    pptr = Nothing
            End Select
        Next J  'loop through joints

        ' Any changed known flow invalidates the leg flows: set legs reread their known flow,
        ' summed legs drop back to variable, and only then does MapKnownFlows rebuild the
        ' assignment.
        If changeFlag = True Then
            For LegNum = 1 To NumSolverLegObjs  'reconstruct FlowLeg values with the new  JctObj(J).FlowJct values
                If SolverLegObj(LegNum).LegType = CLegObject.legtypeEnum.legtypeSet Then
                    SolverLegObj(LegNum).FlowLeg = FindKnownFlowInLeg(LegNum)
                ElseIf SolverLegObj(LegNum).LegType = CLegObject.legtypeEnum.legtypeSummed Then
                    ' Turning a summed leg back to variable lets MapKnownFlows work it out again
                    ' from the new FlowJct values.
                    SolverLegObj(LegNum).LegType = CLegObject.legtypeEnum.legtypeVariable
                End If
            Next LegNum
            MapKnownFlows(False)       'Look for Known Flows in each leg.  Assign flow in leg to known flow values
        End If

    End Sub

    '***********************************************************************
    'this routine is called at the beginning of each time increment to reset the output pressure values to "must pass"
    '***********************************************************************

    Public Sub ResetControlledDischargePressureJcts()
        Dim i As Integer
        Dim flowatjct As Double
        Dim pipeindex As Integer

        For i = 1 To MaxJctIndex
            If JctIsPRV(i) = True Then
                ' Outside the normal override state the override value replaces the PrSet set
                ' pressure.
                If JctObj(i).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                    JctObj(i).OutputPressureStag = JctObj(i).JControlValve.PrSet
                Else
                    JctObj(i).OutputPressureStag = JctObj(i).JControlValve.OverrideControlSolver
                End If
            ElseIf JctIsControlDischargePressurePump(i) = True Then
                ' A submerged pump reads its first pipe, any other pump its second.
                If Not JctObj(i).JPump.SubmergedPump Then
                    pipeindex = JctObj(i).PipeIndex(2)
                Else
                    pipeindex = JctObj(i).PipeIndex(1)
                End If
                ' Per-pump flow, as in PumpDP, so the control pressure matches what PumpDP
                ' computes for the same pump.
                flowatjct = PipeObj(pipeindex).OutputFlowPipe / (JctObj(i).JPump.NumberParallelPumps * 1.0)
                Dim vel1 As Single = DynPressureInPipe_Fathom(flowatjct, pipeindex)
                JctObj(i).OutputPressureStag = JctObj(i).JPump.PumpControlPressure(vel1)
            End If
        Next

    End Sub

End Module
