' Checks whether flow balances at each junction after a solution and reports where it does not.
' DispGenFlowBal reads the stored net junction flow, either once for a steady run or at every
' reporting step of a transient run. It removes any specified boundary flow, tests what remains
' against a tolerance scaled by ten, and adds localized warning lines to the output form.
' FlowImbalance builds a per-junction tolerance band from connected pipe flows and from flow the
' junction supplies itself, and returns the net flow only when that band is exceeded. Both read
' the shared solver tolerance globals and the junction and pipe arrays.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module SolveMod
    
    ''' <summary>
    ''' Warnings are only appended to the list and never cleared here, so calling the method twice
    ''' repeats them.
    ''' </summary>
    Public Sub DispGenFlowBal()
        'Displays the general flow balance at nodes with more than 2 connecting pipes
        Dim FlowBalWarning As String
        Dim I As Integer
        Dim J, K, JStart, JEnd, JInc As Integer
        Dim TFlowOut, TFlowSagToElev As Single
        Dim WarningIsNeeded As Boolean
        Dim TOutflowThisJct() As Double
        Dim TOutflows(,) As Double
        Dim PreferredFlowUnits As String
        Dim LoopLim As Single
        Dim AvgDensity As Single
        Dim TimeSec As Single

        ' Taken from the project flow type, which is separate from the solver's flow type used for
        ' the tolerance tests below.
        PreferredFlowUnits = COMPDATA.GetPreferredFlowUnits(ParameterData.FlowType)


        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            'Set all of this junction's outflow to positive
            ReDim TOutflowThisJct(MaxJctIndex)
            ' Output variable 27 is read for every junction into a 1-based array sized by
            ' MaxJctIndex.
            GetJctOutputVars(TOutflowThisJct, 27, "", 0, False, -1, False, 3)
            For J = 1 To MaxJctIndex
                ' Only entries above the special-flag value are negated; entries at or below it
                ' keep their value and are later skipped by the same comparison.
                If TOutflowThisJct(J) > GetSpecialOutputFlags(0, True) Then
                    TOutflowThisJct(J) = - TOutflowThisJct(J)
                End If
            Next

            ' A single pass with J = 1 makes the shared loop below run exactly once for a steady
            ' analysis.
            JStart = 1
            JEnd = 1
            JInc = 1
        Else
            ' The second dimension is the time step index 0..TotalTimeSteps, matching how J
            ' indexes TOutflows below.
            ReDim TOutflows(MaxJctIndex, TransientControl.TotalTimeSteps)
            GetJctOutputVarsTimeRange(TOutflows, 27, "", 0, False, -1, -1)

            'Set all of this junction's outflow to positive
            For J = 1 To MaxJctIndex
                For K = 0 To TransientControl.TotalTimeSteps
                    If TOutflows(J, K) > GetSpecialOutputFlags(0, True) Then
                        TOutflows(J, K) = - TOutflows(J, K)
                    End If
                Next
            Next
            JStart = 0
            JEnd = TransientControl.TotalTimeSteps
            ' Only every Frequency-th step is checked; for example TotalTimeSteps = 100 with
            ' Frequency = 10 tests steps 0, 10, …, 100.
            JInc = TransientControl.Frequency
        End If
        For J = JStart To JEnd Step JInc
            For I = 1 To MaxJctIndex
                ' These junction types, and single-pipe cases of some types, are skipped entirely,
                ' so they never produce a warning.
                If JctObj(I).JctType = 2 Or JctObj(I).JctType = 2 Or JctObj(I).JctType = 3 _
                Or JctObj(I).JctType = 4 _
                Or (JctObj(I).JctType = 8 And JctObj(I).NumberOfPipes = 1) _
                Or (JctObj(I).JctType = 12 And JctObj(I).NumberOfPipes = 1) Or JctObj(I).JctType = 16 _
                Or JctObj(I).JctType = 18 Or JctObj(I).JctType = 19 _
                Or (JctObj(I).JctType = 21 And JctObj(I).NumberOfPipes = 1) _
                Or (JctObj(I).JctType = 21 And ReliefValveType(I) = 3) _
                Or JctObj(I).JctType = 26 _
                Or (JctObj(I).JctType = 28 And JctObj(I).NumberOfPipes = 1) _
                Or (JctObj(I).JctType = 17 And JctObj(I).NumberOfPipes = 1) Then Continue For
                WarningIsNeeded = False
                If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                    TFlowOut = TOutflowThisJct(I)
                Else
                    TFlowOut = TOutflows(I, J)
                End If

                ' For type 1 junctions with boundary flow units, the specified boundary flow is
                ' subtracted so only unexplained flow remains.
                If JctObj(I).JctType = 1 Then
                    If UnitsExist(JctObj(I).JBranch.BoundaryFlowUnits) = True Then
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Or JctObj(I).JBranch.TransientExists = False Then
                            TFlowOut = TFlowOut - JctObj(I).JBranch.BoundaryFlowSolver
                        Else
                            ' The time in seconds is the step index times the step length; for
                            ' example step 20 with 0.05 s steps evaluates the boundary flow at 1
                            ' s.
                            TimeSec = J * TransientControl.TimeStepSeconds
                            TFlowOut = TFlowOut - GetControlParameterValue(I, TimeSec, JctObj(I).JBranch.SteadyFlow, JctObj(I).JBranch.BoundaryFlowType, -1, False, False, False, 1, 0)
                        End If
                    End If
                End If
                ' The same special-flag comparison as above excludes flagged entries from the
                ' check.
                If TFlowOut > GetSpecialOutputFlags(0, True) Then
                    If SolutionData.FlowType = 0 Then
                        ' Absolute mode: with AbsFlowTolerance = 0.001 the limit is 0.01, so a
                        ' residual of 0.02 warns.
                        LoopLim = AbsFlowTolerance * 1E+1
                        If Abs(TFlowOut) > LoopLim Then WarningIsNeeded = True
                    Else
                        ' Relative mode: ten times the relative tolerance is scaled by the largest
                        ' flow into the junction; for example 0.0001 × 10 × 50 = 0.05.
                        LoopLim = 10 * RelFlowTolerance
                        If Abs(TFlowOut) > LoopLim * MaxFlowIntoJct(I, 1, -1) Then WarningIsNeeded = True
                    End If

                    If WarningIsNeeded = True Then
                        Select Case ParameterData.FlowType
                            Case 0
                                AvgDensity = AvgRhoAtJct(I)
                                ' Flow type 0 divides by the junction's average density before
                                ' converting from cubic feet per second, and stores the result in
                                ' TFlowSagToElev for the message.
                                TFlowSagToElev = TFlowOut / AvgDensity * Convert_From_CFS(PreferredFlowUnits)
                            Case 1
                                ' Flow type 1 converts TFlowOut in place from lbm/s into the
                                ' preferred units.
                                TFlowOut = TFlowOut * Convert_from_lbm_s(PreferredFlowUnits)
                        End Select
                    End If
                    If WarningIsNeeded = True Then
                        'call warning message here 
                        FORMOutput.WarningLevel = 3
                        Select Case ParameterData.FlowType
                            Case 0
                                ' This message reports TFlowSagToElev, the density-converted value
                                ' from the first Select.
                                FlowBalWarning = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & _
                                                 "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Flow may not be balanced at Junction xxxx", JctObj(I).NumberAndName(False, 1, True), "", "", "") & _
                                                 " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "total", "", "", "", "") & " = " & ToSTR(TFlowSagToElev) & " " & Trim(PreferredFlowUnits) & ")"
                            Case 1
                                FlowBalWarning = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & _
                                                 "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Flow may not be balanced at Junction xxxx", JctObj(I).NumberAndName(False, 1, True), "", "", "") & _
                                                 " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "total", "", "", "", "") & " = " & ToSTR(TFlowOut) & " " & Trim(PreferredFlowUnits) & ")"
                        End Select
                        ' Only the XTS transient analysis type adds the time stamp; the time text
                        ' is built from step J.
                        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
                            FlowBalWarning = FlowBalWarning & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "at time", "", "", "", "") & " = " & FORMOutput.CurrentTimeText(J, False)
                            If COMPDATA.OutputData.TimeFormatIndex = 0 Then
                                FlowBalWarning = FlowBalWarning & " " & COMPDATA.OutputData.TimeFormat
                            End If
                        End If
                        ' Warnings accumulate in the form's general warnings list, one per
                        ' junction per checked step.
                        FORMOutput.LST_GeneralWarnings.Items.Add(FlowBalWarning)
                    End If
                End If
            Next I
        Next J
    End Sub
    ''' <summary>
    ''' Returns zero when the junction balances within its tolerance band; otherwise it returns the
    ''' net flow in the requested FlowType. With IncludeInflows False, a balanced junction can
    ''' instead return its own supplied flow.
    ''' </summary>
    Private Function FlowImbalance(ByRef JctIndex As Integer, ByRef FlowType As Integer, Optional ByRef IncludeInflows As Boolean = True) As Single
        Dim SumOfAbsPipeFlows, DeltaFlow, ExtraFlow, AbsFlowDiff As Single
        Dim K, PpIndex, FlowTolerance As Single
        Dim FlowImblnc, FlowCrit, NetJctFlowIn, WarnFlowVal As Single
        Dim I As Integer
        Dim SoleFlowFromNonIsentropicCV As Single 'Sole flow from a choked non-isentropic control valve

        SumOfAbsPipeFlows = 0
        DeltaFlow = 0
        ExtraFlow = 0

        ' A positive lowered tolerance overrides the normal relative tolerance.
        If FlowTolLoweredVal > 0 Then
            FlowTolerance = FlowTolLoweredVal
        Else
            FlowTolerance = RelFlowTolerance
        End If

        'calculate flow tolerance criterion
        For K = 1 To JctObj(JctIndex).NumberOfPipes
            PpIndex = JctObj(JctIndex).PipeIndex(K)
            'absolute pressure used due to vacuum pressures
            If SolutionData.FlowType <> FlowTypeLiquid Then
                ' For non-liquid solutions, each nonzero pipe flow adds one absolute tolerance to
                ' the band, and the relative part is collected separately in ExtraFlow.
                If PipeObj(PpIndex).OutputFlowPipe <> 0 Then SumOfAbsPipeFlows = SumOfAbsPipeFlows + AbsFlowTolerance
                ExtraFlow = ExtraFlow + FlowTolerance * Abs(PipeObj(PpIndex).OutputFlowPipe)
            Else
                ' For liquids the band is purely relative; for example flows of 10 and −9.9 with
                ' tolerance 0.001 give 0.0199.
                SumOfAbsPipeFlows = SumOfAbsPipeFlows + FlowTolerance * Abs(PipeObj(PpIndex).OutputFlowPipe)
            End If
        Next K

        SoleFlowFromNonIsentropicCV = 0
        Select Case JctObj(JctIndex).JctType
            Case JctType_FlowBoundary
                SoleFlowFromNonIsentropicCV = JctObj(JctIndex).FlowJct 'If this junction is a source (e.g. choked flow from non isentropic control valve)
            Case JctType_valveJct
                SoleFlowFromNonIsentropicCV = JctObj(JctIndex).FlowJct
            Case JctType_reverseValveJct
                SoleFlowFromNonIsentropicCV = JctObj(JctIndex).FlowJct
            Case JctType_Vessel_Flow_Datafit
                SoleFlowFromNonIsentropicCV = JctObj(JctIndex).FlowJct
            Case JctType_SprayNozzle
                DeltaFlow = P_Exit(JctIndex) - JctObj(JctIndex).OutputPressureStag
                If SprayJctIsOpen(JctIndex) = True And JctObj(JctIndex).JSpray.RSpray <> 0 And JctObj(JctIndex).JctEqnNumber > 0 Then
                    ' Spray flow follows a square-root resistance law with the sign of the
                    ' pressure difference; for example a difference of 4 with RSpray = 1 gives a
                    ' flow of 2.
                    SoleFlowFromNonIsentropicCV = Sign(DeltaFlow) * Sqrt(Abs(DeltaFlow) / JctObj(JctIndex).JSpray.RSpray)
                Else
                    SoleFlowFromNonIsentropicCV = 0
                End If
        End Select
        'add one absolute flow due to CV?
        If SolutionData.FlowType <> FlowTypeLiquid Then
            ' The junction's own flow widens the band in the same way as a pipe flow.
            If SoleFlowFromNonIsentropicCV <> 0 Then SumOfAbsPipeFlows = SumOfAbsPipeFlows + AbsFlowTolerance
            ExtraFlow = ExtraFlow + FlowTolerance * Abs(SoleFlowFromNonIsentropicCV)
        Else
            SumOfAbsPipeFlows = SumOfAbsPipeFlows + FlowTolerance * Abs(SoleFlowFromNonIsentropicCV)
        End If
        If FlowRelaxLoweredVal > 0 Then
            ' Both bands are divided by the relaxation factor; a factor of 0.5 doubles them.
            SumOfAbsPipeFlows = SumOfAbsPipeFlows / FlowRelaxLoweredVal
            ExtraFlow = ExtraFlow / FlowRelaxLoweredVal
        Else
            SumOfAbsPipeFlows = SumOfAbsPipeFlows / FlowRelax
            ExtraFlow = ExtraFlow / FlowRelax
        End If
        'determine if difference is big enough to warn (net flow at jct may not be zero)
        'avoids nodes with all absolute flows < flow tolerance and not warning
        AbsFlowDiff = Abs(NetFlowIntoJunction(JctIndex, SubtotalNet) - SoleFlowFromNonIsentropicCV)
        FlowImblnc = 0.0#
        Select Case SolutionData.FlowType
            Case FlowTypeStandardVolume
                ' Standard volume and liquid flows test only the summed band.
                If AbsFlowDiff > SumOfAbsPipeFlows Then FlowImblnc = NetFlowIntoJunction(JctIndex, FlowType)
            Case FlowTypeLiquid
                If AbsFlowDiff > SumOfAbsPipeFlows Then FlowImblnc = NetFlowIntoJunction(JctIndex, FlowType)
            Case FlowTypeStandardMass
                ' Standard mass flow warns only when both bands are exceeded, while actual mass
                ' flow warns when either one is.
                If AbsFlowDiff > SumOfAbsPipeFlows And AbsFlowDiff > ExtraFlow Then FlowImblnc = NetFlowIntoJunction(JctIndex, FlowType)
            Case FlowTypeActualMass
                If AbsFlowDiff > SumOfAbsPipeFlows Or AbsFlowDiff > ExtraFlow Then FlowImblnc = NetFlowIntoJunction(JctIndex, FlowType)
        End Select
        ' When no imbalance was found and inflows are excluded, the junction's own flow is
        ' returned instead. It is divided by density for standard volume and returned unchanged
        ' for liquid; any other type stays zero.
        If FlowImblnc = 0 And IncludeInflows = False Then
            Select Case FlowType
                Case FlowTypeStandardVolume
                    FlowImblnc = SoleFlowFromNonIsentropicCV / AvgRhoAtJct(JctIndex)
                Case FlowTypeLiquid
                    FlowImblnc = SoleFlowFromNonIsentropicCV
            End Select
        End If
        FlowImbalance = FlowImblnc
    End Function
End Module
