Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod


	Public Sub UpdateFormIterateTimeStep(Optional ByRef CurrentTimeStep As Integer = -1)		
		
		Dim PercentComplete As Single
		Dim CurrentTime As Single
	
		CurrentTime = CurrentRunTime(StartTime)
		
		' The default of -1 means no time step, so nothing on the form is updated.
		If CurrentTimeStep >= 0 Then	
			With FORMIterate						
				.TXT_Time.Text = TimeElapsedDisplay(CurrentTime)
				' The "/" operator divides as floating point, so step 250 of 1000 gives 25, not 0.
				PercentComplete = CurrentTimeStep/(TransientControl.TotalTimeSteps)*100
				' Clamped so the progress bar is never given more than 100.
				If PercentComplete > 100 Then PercentComplete = 100
				.PRG_Transient.Value = PercentComplete
				.PRG_Transient.Update()					
				.LBL_PercentComplete.Text = ToSTR(NearInteger(PercentComplete, True)) & "%"
				' Lets the form repaint and respond while the solver keeps running.
				System.Windows.Forms.Application.DoEvents()
			End With
		End If
		
	End Sub

	Public Sub GetPipeOutputVarsTimeRange(ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef _
	Units As String, ByRef Index As Integer, Optional ByRef GetTrueInput As Boolean = False, _
	Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, _
	Optional ByRef TimeStepStop As Integer = -1)

	End Sub


	Public Sub GetPipeOutputVarsTimeRangeSinglePipe(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, _
	ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, _
	Optional ByRef GetTrueInput As Boolean = False, Optional ByRef ConvertUnits As Boolean = True)

	End Sub

	Public Sub GetJctOutputVarsTimeRange(ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef _
	Units As String, ByRef Index As Integer, Optional ByRef ConvertUnits As Boolean = True, Optional _
	ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)

	End Sub

	Public Sub GetJctOutputVarsTimeRangeSingleJunction(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, _
	ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)

	End Sub

	Public Sub GetTankSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, _
	ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, _
	Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef _
	TimeStepStop As Integer = -1)

	End Sub

	Public Sub GetTankOutputVarsTimeRangeSingleTank(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, _
	ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True)

	End Sub

		
    Private Sub ChkJunctionCavitation()
        Dim MaxP As Double
        Dim MaxPTime As String
        Dim MinP As Double
        Dim MinPTime As String
        Dim AllPressures() As Double
        Dim FirstJct As Boolean
        Dim IsInformationShown As Boolean = False
        FirstJct = True
        Dim JctIndex As Integer
        Dim Pres As Single
        Dim JctPressure As Single
        Dim j As Integer 'row indexer
        Dim PipeNum As Integer
        Dim MsgStr As String
        Dim vP As Single
        Dim TempArray2D(,) As Double

        'PRELIMINARY CHECKS
        If SystemData.VariableProperties <= 2 Then
            ' With VariableProperties of 2 or less, only fluid 1 is checked; if it has no vapour
            ' data the whole check is skipped.
            If Not VaporDataExists((1)) Then GoTo ExitSub
        End If

        For j = 1 To MaxJctIndex
            JctIndex = JctIndexFromRow(j)
            If VaporDataExists((JctObj(JctIndex).FluidIndex)) Then
                'SKIP CLOSED JUNCTIONS
                If GetJctRestrictedArea(JctIndex) > 0 And JctObj(JctIndex).JctClosedBy = "" Then
                    ' In steady runs the pressures of all junctions are fetched once, on the first
                    ' junction checked, and reused for the rest.
                    If FirstJct Then
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                            'need to calculate Junction Pressure for all Junctions
                            ReDim AllPressures(MaxJctIndex)
                            GetJctOutputVars(AllPressures, 45, "", 0, False, -1, False, 3)
                            JctPressure = AllPressures(JctIndex)
                        End If
                        FirstJct = False
                    End If
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        JctPressure = AllPressures(JctIndex)
                    Else

                        'need to calculate Junction Pressure for this one Junction only
                        ReDim TempArray2D(JctIndex, TransientControl.TotalTimeSteps)
                        GetJctOutputVarsTimeRange(TempArray2D, 45, "", JctIndex, False, -1, -1)

                        GetMaxMin2D(TempArray2D, _
                            objtypesEnum.objtypeJct, JctIndex, MaxP, MinP, MaxPTime, MinPTime, -1, -1)

                        JctPressure = MinP
                    End If


                    'GET JUNCTION PIPE VAPOR PRESSURE
                    If JctObj(JctIndex).PipeNumber(1) > 0 Then
                        PipeNum = JctObj(JctIndex).PipeIndex(1)
                    Else
                        PipeNum = JctObj(JctIndex).PipeIndex(2)
                    End If
                    vP = PipeObj(PipeNum).vp(FindPipeEndpoint(PipeNum, JctIndex))
                    'CHECK IF STATIC PRES < VP
                    If JctPressure < vP Then
                        'DISPLAY WARNING
                        If Not IsInformationShown Then
                            AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                            IsInformationShown = True
                        End If
                        Pres = ConvertPressure(JctPressure, "", ParameterData.PreferredUnits(6), -1)
                        'create the message
                        MsgStr = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & _
                            LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Cavitation may exist at Junction xxxx", JctObj(JctIndex).NumberAndName(False, 1, False), "", "", "") & _
                            " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "local static pressure", "", "", "", "") & "= " & _
                            FormattedNumber(Pres, Math.Abs(Pres), Math.Abs(Pres), OutputData.Digits) & " " & _
                            Trim(ParameterData.PreferredUnits(6)) & ")"

                        ' Only XTS transient runs add the time at which the minimum pressure
                        ' occurred.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            MsgStr = MsgStr & " " & AddParen(MinPTime & " " & OutputData.TimeFormat, False)
                        End If

                        FORMOutput.LST_GeneralWarnings.Items.Add(MsgStr)
                        FORMOutput.WarningLevel = 3
                    End If

                End If
            End If
        Next j

ExitSub:

    End Sub

	''**************************************************************************************
	'' Description:
	''     This subroutine obtains the maximum and minimum values for a data set
	''     contained in a 2d array of doubles
	'' Parameters:
	''   TempArray2D():  a 2D array containing the data to be tested, where
	''                   1st D: Row (pipe, jct, etc)
	''                   2nd D: column (time step)
	''   ObjType:-> Type of object for which data is being tested.
	''     Index:-> The index into the relevant object-array containing the data being tested.
	''   MaxVal:-> on output, contains the maximum value obtained for the dataset
	''   MinVal:-> on output, contains the minimum value obtained for the dataset
	''   MaxValTime:-> on output, contains the time at which the maximum value occurs
	''   MinValTime:-> on output, contains the time at which the minimum value occurs
	''   timeStepStart: the 1st time step to search for highest/lowest value
	''   TimeStepStop: the last time step to search for highest/lowest value
	''**************************************************************************************
	Public Sub GetMaxMin2D(ByRef TempArray2D(,) As Double, ByRef ObjType As objtypesEnum, _
	ByRef Index As Integer, Optional ByRef MaxVal As Double = 0, _
	Optional ByRef MinVal As Double = 0, Optional ByRef MaxValTime As String = "", _
	Optional ByRef MinValTime As String = "", Optional ByRef timeStepStart As Integer = -1, Optional _
	ByRef TimeStepStop As Integer = -1)

	End Sub


	'******************************
	' Name: dbgPrintEqns
	'******************************
    Private Sub dbgPrintEqns()

        Dim I As Integer

        For I = 1 To NEQNS

        Next I

    End Sub

    Private Sub GetPumpSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowPumpIndex() As Integer, _
    ByRef TempArray2D(,) As Double, ByRef OutType As pumpsumOutputEnum, ByRef Units As String, _
    ByRef Index As Integer, ByRef ViscDataExist As Boolean, Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional ByRef TimeStepStop As Integer = -1)

    End Sub

	'*************************************************
	'** PURPOSE   Controls logic for obtaining
	'**   special pump output vars for a specific
	'**   range of times for transient solutions.
	'** INPUT     ObjIndex: pump index
	'** PARAMETERS DESCRIPTION:(see GetPumpOutputVars)
	'*************************************************

	Public Sub GetPumpOutputVarsTimeRangeSinglePump(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, _
	ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True _
	, Optional ByRef ViscDataExist As Boolean = False)

    End Sub

    Private Sub GetValveSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, _
    ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, _
    Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional _
    ByRef TimeStepStop As Integer = -1)

    End Sub

	'** PURPOSE   Controls logic for obtaining
	'**   a SPECIAL (redefined) Valve output vector
	'**   over a range of timesteps.
	'** INPUTS    ObjIndex: the valve's index
	'*************************************************

	Public Sub GetValveOutputVarsTimeRangeSingleValve(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, _
	ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True _
	)

	End Sub

	Private Sub GetHexSumOutputVarsTimeRange(ByRef NumDataObjs As Integer, ByRef RowHexIndex() As Integer, _
	ByRef TempArray2D(,) As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer, _
	Optional ByRef ConvertUnits As Boolean = True, Optional ByRef timeStepStart As Integer = -1, Optional _
	ByRef TimeStepStop As Integer = -1)

	End Sub


	'*************************************************
	'** PURPOSE   Returns special heat exchanger output
	'**   for indicated time range.
	'*************************************************

	Public Sub GetHexOutputVarsTimeRangeSingleHex(ByRef ValuesOverTime() As Double, ByRef NumTimeSteps As Integer, _
	ByRef OutType As Integer, ByRef Units As String, ByRef ObjIndex As Integer, Optional ByRef ConvertUnits As Boolean = True _
	)

	End Sub


	''*************************************************
	'' Name: CheckValveStateChange
	'' Purpose:
	''      This subroutine checks to see if the check
	''   valve's operation of the check valve pipe has
	''   changed. If so, the check valve is allowed
	''   to operate the pipe flag irregardless of the
	''   SKIP TOL.
	''
	''*************************************************
	Private Function CheckValveStateChange(ByRef JctIndex As Integer) As Boolean

		CheckValveStateChange = False

	End Function

	''*************************************************
	'' Name: ReliefValveStateChange
	'' Purpose:
	''      This subroutine checks to see if the
	''   reliefvalve's state needs to change.  The
	''   reliefvalve is open if the inlet pressure
	''   reaches a high pressure point.  The reliefvalve
	''   can also be open if the reliefvalve is forced
	''   by a goal seek parameter.
	'' Parameters:
	''      JctIndex is the relief valve's index.
	''   TempPres is output.  It is the junction's state
	''   pressure. (rv).
	''
	''*************************************************
	Private Function ReliefValveStateChange(ByRef JctIndex As Integer, Optional ByRef TempPres As Single = 0.0) As Boolean

	End Function

	''*************************************************
	'' Name: ControlValveStateChange
	'' Purpose:
	''   This subroutine checks to see if the control valve's
	''   operating state for the current iteration needs to
	''   change.  Basically, it figures out whether the valve
	''   will fail due to insufficient pressure to hold the
	''   valve fully closed, or to maintain a minimum pressure
	''
	'' Parameters:
	''   JctIndex is the control valve's index.
	''   ValveFailedFlag (1) means It fails due to inlet pressure
	''     deficient, (2) outlet pressure deficient.
	''   SolverFailureState is output.  It is the cause the solver fails
	''     (1) backflow pressurize (rv). (2) inlet add pressure(psv) or
	''      fails to close (pcv), (3)outlet add pressure (ccv, psv) or
	''           fails to close (pcv)
	''
	'' 11Oct07: Added Control Valve new features
	'**********************************************************************

	Public Function ControlValveStateChange(ByRef JctIndex As Integer, ByRef ValveFailedFlag As Integer, ByRef _
	SolverFailureState As CVFailedCause, Optional ByRef PressureDeficit As Single = 0) As Boolean

		Dim DPActual As Double
		Dim DPDeficit As Double

		ControlValveStateChange = False
		PressureDeficit = 0

		Dim LastJct As Integer
		Dim OutletLeg As Integer

		' Only junction type 9 is examined. Any other type returns False with PressureDeficit 0
		' and leaves ValveFailedFlag and SolverFailureState as the caller passed them.
		If JctObj(JctIndex).JctType = 9 Then
			Dim PipeEnd2 As Integer
			Dim Pipe2 As Integer
			Dim PresMargin As Single
			Dim PipeFlow As Double
			Dim FullOpenDP As Double
			Dim KCorrection As Single
			Dim InletPres As Single
			Dim RefPres As Single
			Dim ValveK As Single
			Dim InletLeg As Integer
			Dim PipeEnd1 As Integer
			Dim Pipe1 As Integer

			With JctObj(JctIndex)
				' The leg whose signed entry at the junction is positive is taken as the inlet leg
				' and the other as the outlet leg.
				If .LegsAtJctSigned(1) > 0 Then
					InletLeg = .LegsAtJct(1)
					OutletLeg = .LegsAtJct(2)
				ElseIf .LegsAtJctSigned(2) > 0 Then
					InletLeg = .LegsAtJct(2)
					OutletLeg = .LegsAtJct(1)
				End If
			End With

			With JctObj(JctIndex)
				Pipe1 = .PipeIndex(1)
				Pipe2 = .PipeIndex(2)
				PipeEnd1 = FindPipeEndpoint(Pipe1, JctIndex)
				PipeEnd2 = FindPipeEndpoint(Pipe2, JctIndex)
				PipeFlow = PipeObj(Pipe1).OutputFlowPipe
				' Drop across the valve from the stagnation pressures at the two pipe ends that
				' touch this junction.
				DPActual = PipeObj(Pipe1).OutputPressureStag(PipeEnd1) - PipeObj(Pipe2).OutputPressureStag(PipeEnd2)
				KCorrection = GetKCorrectForNonnewtonian(JctIndex, Pipe1, 0, -1, -1.2201901E+20F, False)
				FullOpenDP = .JControlValve.GetFullOpenDP(PipeFlow, KCorrection)
				' Extra drop the valve would need to reach its fully open drop at this flow.
				' Example: full open 12, actual 5, deficit 7. Every failure branch reports this
				' value through PressureDeficit.
				DPDeficit = FullOpenDP - DPActual

				If JctIsPRV(JctIndex) Then
					LastJct = SolverLegObj(OutletLeg).LastJctIndex
					ValveFailedFlag = 0
					' Inlet pressure is read from end 2 of the junction's first pipe.
					InletPres = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)
					' When the valve is overridden, the override value from the solver replaces
					' the set pressure as the reference.
					If JctObj(JctIndex).JControlValve.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
						RefPres = .JControlValve.PrSet
					Else
						RefPres = .JControlValve.OverrideControlSolver
					End If
					' Margin left after the hydrostatic change across the junction and the set
					' point. Example: inlet 100, hydro 2, set 90, margin 8. A negative margin
					' means the inlet cannot hold the set pressure.
					PresMargin = InletPres - DP_JctHydro(JctIndex) - RefPres
					' Backflow in the outlet leg is tested before the margin, so it wins even when
					' the margin is negative; the margin then only picks which backflow cause is
					' reported. Legs of type 8 or higher never fail here.
					If SolverLegObj(OutletLeg).FlowLeg < 0 And SolverLegObj(OutletLeg).LegType < 8 Then
						ValveFailedFlag = 2
						ControlValveStateChange = True
						If PresMargin < 0 Then
							SolverFailureState = CVFailedCause.CVFailedOutletBackflowPressureDrops
						Else
							SolverFailureState = CVFailedCause.CVFailedOutletBackflowAddPressureNeeded
						End If
						PressureDeficit = DPDeficit
					ElseIf PresMargin < 0 And SolverLegObj(OutletLeg).LegType < 8 Then
						ValveFailedFlag = 1
						ControlValveStateChange = True
						SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
						PressureDeficit = DPDeficit
					' Only reached with forward flow and a non-negative margin. The valve fails
					' if, while its state is 0, it would need a K below its fully open K, that is,
					' more open than fully open.
					ElseIf .JControlValve.LossType >= 0 Or .JControlValve.LossType = -2 Then
						ValveK = GetCtrlVlvKValue(JctIndex, False)
						If ValveK < .JControlValve.FullyOpenK(JctIndex, PipeFlow) * KCorrection And .JControlValve.ValveState = 0 Then
							ValveFailedFlag = 1
							ControlValveStateChange = True
							SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
							PressureDeficit = DPDeficit
						End If
					End If
				ElseIf JctIsPSV(JctIndex) Then
					LastJct = SolverLegObj(OutletLeg).LastJctIndex
					ValveFailedFlag = 0
					InletPres = PipeObj(JctObj(JctIndex).PipeIndex(1)).OutputPressureStag(2)
					' Pressure the valve must supply to drive the outlet leg: last junction
					' pressure plus the leg loss R*Q^2, carrying the sign of the flow, minus
					' pressure added in the leg. Example: 50 + 2*3^2 - 4 = 64; with Q = -3 the
					' loss term is -18.
					RefPres = JctObj(LastJct).OutputPressureStag + Math.Sign(SolverLegObj(OutletLeg).FlowLeg) * SolverLegObj(OutletLeg).RLeg * SolverLegObj(OutletLeg).FlowLeg ^ 2 - SolverLegObj(OutletLeg).dPAddLeg()
					PresMargin = InletPres - RefPres
					If SolverLegObj(OutletLeg).FlowLeg < 0 And SolverLegObj(OutletLeg).LegType < 8 Then
						' For a PSV the flags are the reverse of the PRV: backflow reports flag 1
						' (inlet) and a lacking margin reports flag 2 (outlet).
						ValveFailedFlag = 1
						ControlValveStateChange = True
						If PresMargin < 0 Then
							SolverFailureState = CVFailedCause.CVFailedInletBacklowPressureDrops
						Else
							SolverFailureState = CVFailedCause.CVFailedInletBacklowAddPressureNeeded
						End If
						PressureDeficit = DPDeficit
					ElseIf PresMargin < 0 And SolverLegObj(OutletLeg).LegType < 8 Then
						ValveFailedFlag = 2
						ControlValveStateChange = True
						SolverFailureState = CVFailedCause.CVFailedOutletAddPressureNeeded
						PressureDeficit = DPDeficit
					ElseIf .JControlValve.LossType >= 0 Or .JControlValve.LossType = -2 Then
						ValveK = GetCtrlVlvKValue(JctIndex, False)
						If ValveK < .JControlValve.FullyOpenK(JctIndex, PipeFlow) * KCorrection And .JControlValve.ValveState = 0 Then
							ValveFailedFlag = 2
							ControlValveStateChange = True
							SolverFailureState = CVFailedCause.CVFailedOutletAddPressureNeeded
							PressureDeficit = DPDeficit
						End If
					End If
				ElseIf JctIsFCV(JctIndex) Then
					LastJct = SolverLegObj(OutletLeg).LastJctIndex
					ValveFailedFlag = 0
					' An FCV uses the junction's own pressure as inlet and has no separate
					' backflow branch.
					InletPres = JctObj(JctIndex).OutputPressureStag
					RefPres = JctObj(LastJct).OutputPressureStag + Math.Sign(SolverLegObj(OutletLeg).FlowLeg) * SolverLegObj(OutletLeg).RLeg * SolverLegObj(OutletLeg).FlowLeg ^ 2 - SolverLegObj(OutletLeg).dPAddLeg()
					PresMargin = InletPres - RefPres
					If PresMargin < 0 And SolverLegObj(OutletLeg).LegType < 8 Then
						ValveFailedFlag = 1
						ControlValveStateChange = True
						SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
						PressureDeficit = DPDeficit
					ElseIf .JControlValve.LossType >= 0 Or .JControlValve.LossType = -2 Then
						ValveK = GetCtrlVlvKValue(JctIndex, False)
						If ValveK < .JControlValve.FullyOpenK(JctIndex, PipeFlow) * KCorrection And .JControlValve.ValveState = 0 Then
							' In this branch the flag is 2 while the reported cause is still the
							' inlet cause.
							ValveFailedFlag = 2
							ControlValveStateChange = True
							SolverFailureState = CVFailedCause.CVFailedInletAddPressureNeeded
							PressureDeficit = DPDeficit
						End If
					End If
				End If
			End With
		End If
		
	End Function

	''**************************************************************************************
	'' DESCRIPTION: Updates the pressure for any junction-attached tank and checks for changes
	''              to empty/filling state.
	''
	'' UPDATE_HISTORY: Created 3/5/96
	''**************************************************************************************
	''
	Private Sub UpdateTankNonRefPressure(Optional ByRef LocalJctIndex As Integer = 0)
		
	End Sub


    Public Sub UpdateSolverDataAffectedByDesignVariables(Optional ByVal LocalJctIndex As Integer = 0, Optional ByRef SpecialJctChange As Boolean = False, Optional ByRef FromUnArchive As Boolean = False)


    End Sub
	
	''*******************************************************************************
	'' Name: DispGenGSCVariables
	''
	'' PURPOSE: Displays all control variables and solved control variables if
	''          generalized control loop solution was required for model
	'' 
	'' INPUT:    SetupOutput- Set up output arrays.
	''           TimeStep- Current time step for transient solutions.
	''*******************************************************************************

	Public Sub DispGenGSCVariables(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

    End Sub
	''*******************************************************************************
	'' Name: DispGenGSCGoals
	''
	'' PURPOSE: Displays all control variables and solved control variables if
	''          generalized control loop solution was required for model
	''
	'' INPUT:   SetupOutput- Set up output arrays.
	''*******************************************************************************

	Private Sub DispGenGSCGoals(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

	End Sub
	''**************************************************************************************
	'' Description: This subroutine calculates the heat load for a thermal
	''              link heat exchanger (Case 48) and calls the routine that
	''              changes the solver name to the current name without units.
	'' Updated:   17 Dec 1996
	'' Changes:   User may enter a power instead of flow or dT.
	''**************************************************************************************
	''
	''
	''
	Public Sub UpdateThermalLinkHex(Optional ByRef JctIndex As Integer = 0)

	End Sub

	'************************************************************************
	'       SUBROUTINE: AssignMultiFluidIndices
	'
	'       PURPOSE:    This routine determines fluid indices for multifluid
	'                   components.  It also checks for and displays any errors
	'                   that may be present in selection of multifluid fluids.
	'
	' Returns TRUE if no errors
	'************************************************************************
	'
	Private Function AssignMultiFluidIndices(Optional ByRef ShowFormIterateMessages As Boolean = False) As Boolean

        Dim dummy(1) As String
        Dim JctIndex As Integer
        Dim PipeNum As Integer
        Dim NumErrors As Integer
        Dim i As Integer
        Dim FormDisplay As InfoForm

        FormDisplay = New InfoForm

        'Initialize to no errors
        AssignMultiFluidIndices = True
        NumErrors = 0

        ' With VariableProperties = 3 no index is reassigned here. Otherwise pipes fall back to
        ' fluid 1, and junctions and legs are always reset to fluid 1, group 0, no fluid pipe.
        If SystemData.VariableProperties <> 3 Then
            'Make sure that user is running a multifluid solver
            If IsSettlingSlurryMode() = True And SystemData.VariableProperties = 1 Then
                For PipeNum = 1 To MaxPipeIndex
                    With PipeObj(PipeNum)
                        If .FluidIndex = 0 Then
                            .FluidIndex = 1
                        End If
                        .FluidGroup = 0
                    End With
                Next PipeNum
            Else
                For PipeNum = 1 To MaxPipeIndex
                    With PipeObj(PipeNum)
                        ' Pipes using viscosity model 6 with VariableProperties 1 also keep a
                        ' non-zero index; all other pipes are forced to fluid 1.
                        If .ViscosityData.ViscosityModel = 6 And SystemData.VariableProperties = 1 Then
                            If .FluidIndex = 0 Then
                                .FluidIndex = 1
                            End If
                        Else
                            .FluidIndex = 1
                        End If
                        .FluidGroup = 0
                    End With
                Next PipeNum
            End If
            'Set junction and flowleg fluid index
            For JctIndex = 1 To MaxJctIndex
                With JctObj(JctIndex)

                    .FluidIndex = 1
                    .FluidGroup = 0
                    .FluidPipeIndex = 0

                End With
            Next JctIndex
            For i = 1 To NumSolverLegObjs
                With SolverLegObj(i)

                    .FluidIndex = 1
                    .FluidGroup = 0
                    .FluidPipeIndex = 0


                End With
            Next i
        End If
        'If errors found then display the Form containing their
        'descriptive info (number of pipes, pipe numbers etc) by which
        'they can make the necessary changes
        If NumErrors > 0 Then

            SolverError = SolverErrorEnum.MULTIFLUID_ERROR
            AssignMultiFluidIndices = False

            FormDisplay.Text = "Fluid Group Errors"
            FormDisplay.LBL_Header.Text = "Errors in fluid groups for multifluid heat transfer:"
            ' In batch mode the errors go to the batch log and BatchFileError is set instead of
            ' opening a modal dialog.
            If BatchMode <> True Then

                ' Resets the cursor so the modal dialog is not shown under the busy cursor.
                Cursor.Current = System.Windows.Forms.Cursors.Default

                FormDisplay.ShowData(0, 0, True)
                FormDisplay.ShowDialog()
            Else
                'need to send data to iteration file and set flag
                FormDisplay.PrintFormToBatchLog(True)
                BatchFileError = True
            End If
            
        End If

    End Function

    '**************************************************************************************
    '' DESCRIPTION: Updates Pump Speed/flow information for variable speed and variable
    ''              efficiency pumps with homolgated curves.
    '' INPUT: ForceUpdate, if set to TRUE the pump inertia values are calculated again
    ''**************************************************************************************
    ''
    Private Sub UpdatePumpData(ByRef ForceUpdate As Boolean)

        Dim JctIndex As Integer

        ' JctPump is indexed 1 to the count of component type 17 and holds every pump.
        For JctIndex = 1 To NumberOfComponentTypes(17)
            With JctPump(JctIndex).JPump
                'Note this may change to the speed or inertia for the pump
                '(based on motorcontrolspecification)
                .InitializeSolverVariables(ForceUpdate)
            End With 'JctPump(JctIndex).JPump
        Next JctIndex

    End Sub

    '**************************************************************************************'
    '' DESCRIPTION: Verify the results from generalized Newton-Raphson solution.
    ''
    '**************************************************************************************
    ''
    Private Sub CheckGSCResults()

        Try

        Catch ex As Exception
            ' Errors are logged and not passed on, so the caller carries on.
            WriteLog(ex)
        End Try

    End Sub

    Private Sub dbgPrintCurrentOutput()

        ' Nothing is written in EXE mode.
        If EXE_Mode = True Then Exit Sub
        Dim fname As String
        Dim FileNum As Integer
        Dim i As Integer

        fname = BuildFilePath("results.dat", 7, 0)
        FileNum = FreeFile()
        ' Output mode replaces the file on each call, so only the latest results remain.
        FileOpen(FileNum, fname, OpenMode.Output)

        ' Fixed order that readers of the file rely on: 4 lines per leg, then 10 per pipe, then 3
        ' per junction, one value per line.
        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                PrintLine(FileNum, ToSTR(.FlowLeg))
                PrintLine(FileNum, ToSTR(.PumpDPArray))
                PrintLine(FileNum, ToSTR(.LegDP_Hydro))
                PrintLine(FileNum, ToSTR(.AddedTYPressureInLeg))
            End With 'SolverLegObj(I)
        Next i

        For i = 1 To MaxPipeIndex
            With PipeObj(i)
                PrintLine(FileNum, ToSTR(.OutputFlowPipe))
                PrintLine(FileNum, ToSTR(.OutputPressureStag(1)))
                PrintLine(FileNum, ToSTR(.OutputPressureStag(2)))
                PrintLine(FileNum, ToSTR(.OutputTemperatureStag(1)))
                PrintLine(FileNum, ToSTR(.OutputTemperatureStag(2)))
                PrintLine(FileNum, ToSTR(.rho))
                PrintLine(FileNum, ToSTR(.mu))
                PrintLine(FileNum, ToSTR(.vp(1)))
                PrintLine(FileNum, ToSTR(.vp(2)))
                PrintLine(FileNum, ToSTR(.OutputRPipe))
            End With 'PipeObj(I)
        Next i

        For i = 1 To MaxJctIndex
            With JctObj(i)
                PrintLine(FileNum, ToSTR(.OutputPressureStag))
                PrintLine(FileNum, ToSTR(.OutputTemperatureStag))
                PrintLine(FileNum, ToSTR(.rho))
            End With 'JctObj(I)
        Next i

        FileClose(FileNum)

    End Sub


End Module
