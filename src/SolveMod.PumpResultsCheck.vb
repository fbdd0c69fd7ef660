' Scans each pump junction that has a normal special condition after a solution, and adds caution,
' warning and critical-warning lines to the output form's general warnings list. Each of these
' sets the form's WarningLevel to 2, 3 or 4 to match. Each pump goes through speed, NPSH, negative
' added pressure, runout, reverse flow and check valve tests in that order. Each test reads single
' steady-state values or, for an XTS transient run, whole time series from the pump summary
' output. For the transient path, the pump's junction index goes into FromToArray(1) and the
' results are read from row 1 of the returned arrays. The shared Min, TimeText and Pass locals
' carry each test's result into its message.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevExpress.XtraCharts
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid

Partial Module SolveMod

#Region "Pump Results"
    ''' <summary>
    ''' Junctions are visited in row order through JctIndexFromRow, so warnings are listed in that
    ''' order. Pumps whose SpecialCondition is anything but normal get no checks at all. The runout,
    ''' reverse-flow and check-valve tests all sit inside the CurrentConfig block, so a pump with
    ''' CurrentConfig of zero or less gets only the speed, NPSH and fixed-flow tests.
    ''' </summary>
    Private Sub ChkPumpResults()

        ' This method checks the pump results and produces pump
        ' warnings where appropriate.

        Dim Speed, HR, HA As Single
        ' Fetched once from GetDPUnits before the loop and reused for every pump whose suction
        ' values are converted while G is zero.
        Dim HeadUnits As String
        Dim RowIndex, i, j As Integer
        ' Only element 1 is used. Each time-range fetch passes a count of 1 with this array
        ' holding the current junction index, so the pump's series comes back in row 1 of the
        ' output array.
        Dim FromToArray() As Integer
        Dim Pass As Boolean
        Dim Hold As String
        ' Set by the transient min/max and runout searches, then appended in parentheses with the
        ' output time format to that check's message. Each message is built in the same branch
        ' that just set them.
        Dim TimeText, MaxTimeText As String
        Dim Max, Min As Double

        ' Initialize some variables.
        ReDim FromToArray(1)
        HeadUnits = GetDPUnits()

        ' Loop through and check information for each pump.

        For RowIndex = 1 To GlobalMod.MaxJctIndex
            ' Row number and junction index differ, so the row is mapped to the index used for
            ' JctObj and for every output lookup below.
            i = JctIndexFromRow(RowIndex)
            If GlobalMod.JctObj(i).JctType = JctTypeEnum.jctPump And GlobalMod.JctObj(i).SpecialCondition = CodeBase.COMPDATA.jctspecialconditionEnum.jctnormal Then
                With GlobalMod.JctObj(i).JPump
                    ' Skip the speed check if the pump doesn't have an active control device
                    Select Case .ControlType
                        ' A pump with no control device skips the speed test. Every other control
                        ' type falls to Case Else and is tested.
                        Case ControlTypeEnum.None
                            ' Do nothing in this case.
                        Case Else
                            ' Check the pump speed - warn if the speed is too low/high
                            Speed = GetPumpSpeed(i, False)
                            ' Speed is compared as a fraction, with 0.8 matching the 80% message.
                            ' A speed of 0.75 gives the below-80% caution and 1.25 the above-120%
                            ' one, while exactly 0.8 or 1.2 gives neither.
                            If Speed < 0.8 Then
                                GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add("***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Pump Junction xxxx speed is below 80%", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", ""))
                                ' Cautions set level 2. The NPSH, negative-pressure and runout
                                ' warnings below use 3, and the reverse-flow critical warning uses
                                ' 4.
                                GlobalMod.FORMOutput.WarningLevel = 2
                            ElseIf Speed > 1.2 Then
                                GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add("***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Pump Junction xxxx speed is above 120%", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", ""))
                                GlobalMod.FORMOutput.WarningLevel = 2
                            End If
                    End Select

                    ' Check if the pump has insufficient NPSH.
                    If PUMPMod.NPSHDataExists(i) = True And VaporDataExists(GlobalMod.JctObj(i).FluidIndex) = True And Len(GlobalMod.JctObj(i).JctClosedBy) = 0 Then
                        ' The NPSH test needs both NPSH and vapor data and an empty JctClosedBy.
                        ' Steady runs take single values from Solver3, while transient runs search
                        ' the stored series instead.
                        If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeSteady Then
                            HA = Solver3.CalcNPSHA(i, False)
                            HR = Solver3.CalcNPSHR(i)
                        Else
                            ' Points the single-entry range at this pump before its NPSHA and
                            ' NPSHR series are fetched into row 1 of the two arrays.
                            FromToArray(1) = i
                            Dim DumValuesNPSHA(1) As Double
                            Dim NPSHA(1, COMPDATA.TransientControl.TotalTimeSteps) As Double
                            GetPumpSumOutputVarsTimeRange(1, FromToArray, NPSHA, GlobalMod.pumpsumOutputEnum.pumpsumNPSHA, "", 1, False, False, -1, -1)
                            Dim NPSHR(1, COMPDATA.TransientControl.TotalTimeSteps) As Double
                            GetPumpSumOutputVarsTimeRange(1, FromToArray, NPSHR, GlobalMod.pumpsumOutputEnum.pumpsumNPSHR, "", 1, False, False, -1, -1)
                            Dim k As Integer
                            ' Samples every Frequency-th step and stops at the first step where HA
                            ' < HR, keeping those values for the message. If no step falls short,
                            ' the last sampled step's values remain and no warning follows. For
                            ' example, with 100 steps and Frequency 10, it checks k = 0, 10, ...,
                            ' 100, and a shortfall first seen at k = 30 is reported with the k =
                            ' 30 values.
                            For k = 0 To COMPDATA.TransientControl.TotalTimeSteps Step COMPDATA.TransientControl.Frequency
                                HA = NPSHA(1, k)
                                HR = NPSHR(1, k)
                                If HA < HR Then
                                    Exit For
                                End If
                            Next k
                        End If
                        ' PressureType decides which units and label the comparison uses. Suction
                        ' with a nonzero G keeps the NPSH wording in PressureUnits. Suction with G
                        ' of zero, and discharge, report NPSP instead. In every branch HR is
                        ' printed as Required and HA as Available.
                        Select Case .PressureType
                            Case COMPDATA.pumppressuretypeEnum.pumppressuretypeSuction
                                If G <> 0 Then
                                    ' Convert from feet to heads
                                    HA = UNITS.Convert_From_Feet(.PressureUnits) * HA
                                    HR = UNITS.Convert_From_Feet(.PressureUnits) * HR
                                    If HA < HR Then
                                        GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add("***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Junction xxxx Has Insufficient Pump NPSH", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", "") & " (" & FormattedNumber(HR, HR, HR, COMPDATA.OutputData.Digits) & " " & Trim(.PressureUnits) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Required", "", "", "", "") & ", " & FormattedNumber(HA, Math.Abs(HA), Math.Abs(HA), COMPDATA.OutputData.Digits) & " " & Trim(.PressureUnits) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Available", "", "", "", "") & ")")
                                        GlobalMod.FORMOutput.WarningLevel = 3
                                    End If
                                Else
                                    ' With G of zero, both values go through ConvertPressure into
                                    ' the GetDPUnits units rather than the pump's own
                                    ' PressureUnits.
                                    HA = UNITS.ConvertPressure(HA, "", HeadUnits, -1)
                                    HR = UNITS.ConvertPressure(HR, "", HeadUnits, -1)
                                    If HA < HR Then
                                        GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add("***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Junction xxxx Has Insufficient Pump NPSP", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", "") & " (" & FormattedNumber(HR, HR, HR, COMPDATA.OutputData.Digits) & " " & Trim(HeadUnits) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Required", "", "", "", "") & ", " & FormattedNumber(HA, Math.Abs(HA), Math.Abs(HA), COMPDATA.OutputData.Digits) & " " & Trim(HeadUnits) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Available", "", "", "", "") & ")")
                                        GlobalMod.FORMOutput.WarningLevel = 3
                                    End If
                                End If
                            Case COMPDATA.pumppressuretypeEnum.pumppressuretypeDischarge
                                ' Discharge values are scaled with HToP, using the pump's first
                                ' connected pipe and G, and then converted into the pump's
                                ' PressureUnits before comparing.
                                j = GlobalMod.JctObj(i).PipeIndex(1)
                                HA = HA * HToP(j, G, True, False)
                                HR = HR * HToP(j, G, True, False)
                                HA = UNITS.ConvertPressure(HA, "", .PressureUnits, -1)
                                HR = UNITS.ConvertPressure(HR, "", .PressureUnits, -1)
                                If HA < HR Then
                                    GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add("***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Junction xxxx Has Insufficient Pump NPSP", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", "") & " (" & FormattedNumber(HR, HR, HR, COMPDATA.OutputData.Digits) & " " & Trim(.PressureUnits) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Required", "", "", "", "") & ", " & FormattedNumber(HA, Math.Abs(HA), Math.Abs(HA), COMPDATA.OutputData.Digits) & " " & Trim(.PressureUnits) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Available", "", "", "", "") & ")")
                                    GlobalMod.FORMOutput.WarningLevel = 3
                                End If
                        End Select
                    End If

                    ' Check if the pump is a combined control pump 
                    If .IsFixedFlowPump = True Then
                        ' Only steady and XTS transient runs assign DP in the Select below.
                        Dim DP As Single
                        Select Case GlobalMod.FORMMDI.AnalysisType
                            Case GlobalMod.analysisTypeEnum.analysisTypeSteady
                                ' Unless SolutionStatus is 10, DP comes from
                                ' GetSpecialOutputFlags(4, False). At status 10 it is rebuilt as
                                ' DP_JctHydro(i) minus DP_Jct(i).
                                If GlobalMod.JctObj(i).SolutionStatus <> 10 Then
                                    DP = GetSpecialOutputFlags(4, False)
                                Else
                                    DP = -DP_Jct(i) + DP_JctHydro(i)
                                End If
                            Case GlobalMod.analysisTypeEnum.analysisTypeTransientXTS
                                FromToArray(1) = i
                                Dim PumpDP(1, COMPDATA.TransientControl.TotalTimeSteps) As Double
                                GetPumpSumOutputVarsTimeRange(1, FromToArray, PumpDP, GlobalMod.pumpsumOutputEnum.pumpsumDP, "", 1, False, False, -1, -1)
                                ' GetMaxMin2D is asked only for the minimum and its time. That
                                ' puts the most negative DP over the run into Min and its time
                                ' into TimeText.
                                GetMaxMin2D(PumpDP, COMPDATA.objtypesEnum.objtypePumpSummary, 1, 0, Min, "", TimeText, -1, -1)
                                DP = Min
                        End Select
                        ' Warns only when DP is strictly below zero and above the bound from
                        ' GetSpecialOutputFlags(0, True). If that bound were -1000, a DP of -5
                        ' would warn, while -2000 and 0 would not.
                        If DP < 0 And DP > GetSpecialOutputFlags(0, True) Then
                            GlobalMod.FORMOutput.WarningLevel = 3
                            Hold = "***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Junction xxxx Pump Added Negative Pressure", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", "")
                            If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then
                                ' Transient runs append the time of the minimum DP found above.
                                Hold = Hold & " " & AddParen(TimeText & " " & COMPDATA.OutputData.TimeFormat, False)
                            End If
                            GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add(Hold)
                        End If
                    End If

                    ' j is the pump's first connected pipe. Its OutputFlowPipe supplies the steady
                    ' flow for both the runout and the reverse-flow tests.
                    j = GlobalMod.JctObj(i).PipeIndex(1)

                    ' Check runout flow if entered.
                    If .CurrentConfig > 0 Then
                        ' The runout limit is read from the pump's active PumpConfig entry, and
                        ' Pass carries each test's outcome into its message.
                        With .PumpConfig(.CurrentConfig)
                            ' The runout test runs only when runout flow units were entered for
                            ' this configuration.
                            If UnitsExist(.RunoutFlowUnits) = True Then
                                Pass = True
                                Dim k As Integer
                                Dim RunoutSpeed As Single
                                Dim RunoutFlow As Double
                                Select Case GlobalMod.FORMMDI.AnalysisType
                                    Case GlobalMod.analysisTypeEnum.analysisTypeSteady
                                        ' In steady state the runout limit is evaluated at the
                                        ' solved speed, and the first pipe's flow must not exceed
                                        ' it.
                                        RunoutSpeed = GetPumpSpeed(i, False)
                                        RunoutFlow = GetRunoutFlow(i, RunoutSpeed)
                                        If GlobalMod.PipeObj(j).OutputFlowPipe > RunoutFlow Then
                                            Pass = False
                                        End If
                                    Case GlobalMod.analysisTypeEnum.analysisTypeTransientXTS
                                        FromToArray(1) = i
                                        Dim Speed1(1) As Double
                                        Dim PumpSpeed(1, COMPDATA.TransientControl.TotalTimeSteps) As Double
                                        GetPumpSumOutputVarsTimeRange(1, FromToArray, PumpSpeed, GlobalMod.pumpsumOutputEnum.pumpsumSpeed, "", 1, False, False, -1, -1)
                                        Dim PumpMassFlow(1, COMPDATA.TransientControl.TotalTimeSteps) As Double
                                        GetPumpSumOutputVarsTimeRange(1, FromToArray, PumpMassFlow, GlobalMod.pumpsumOutputEnum.pumpsumMassFlow, "", 1, False, False, -1, -1)
                                        ' Unlike the NPSH loop, this one never exits early. When
                                        ' several sampled steps exceed runout, RunoutSpeed and
                                        ' TimeText end up holding the last of them.
                                        For k = 0 To COMPDATA.TransientControl.TotalTimeSteps Step COMPDATA.TransientControl.Frequency
                                            RunoutFlow = GetRunoutFlow(i, CSng(PumpSpeed(1, k)))
                                            ' Each step's limit is recomputed from that step's own
                                            ' speed before the pump mass flow is compared against
                                            ' it.
                                            If PumpMassFlow(1, k) > RunoutFlow Then
                                                Pass = False
                                                RunoutSpeed = CSng(PumpSpeed(1, k))
                                                TimeText = GlobalMod.FORMOutput.CurrentTimeText(k, False)
                                            End If
                                        Next k
                                End Select
                                If Pass = False Then
                                    GlobalMod.FORMOutput.WarningLevel = 3
                                    ' The runout value in the message is rebuilt as RunoutFlow x
                                    ' speed x ImpellerRatio. For example, 500 x 0.9 x 1.0 gives
                                    ' 450. In a transient run the speed is the one from the last
                                    ' sampled step that exceeded runout.
                                    RunoutFlow = .RunoutFlow * RunoutSpeed * GlobalMod.JctObj(i).JPump.ImpellerRatio
                                    Hold = "***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Junction xxxx Exceeded Runout Flow Rate of yyyy", GlobalMod.JctObj(i).NumberAndName(False, 1, True), FormattedNumber(RunoutFlow, RunoutFlow, RunoutFlow, COMPDATA.OutputData.Digits) & " " & .RunoutFlowUnits, "", "")
                                    If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then
                                        Hold = Hold & " " & AddParen(TimeText & " " & COMPDATA.OutputData.TimeFormat, False)
                                    End If
                                    GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add(Hold)
                                End If
                            End If

                            ' Check if there is no pump flow
                            Pass = True
                            ' Any negative flow fails the test: the steady first-pipe flow, or the
                            ' minimum of the transient mass-flow series, whose time goes to
                            ' TimeText.
                            Select Case GlobalMod.FORMMDI.AnalysisType
                                Case GlobalMod.analysisTypeEnum.analysisTypeSteady
                                    If GlobalMod.PipeObj(j).OutputFlowPipe < 0 Then
                                        Pass = False
                                    End If
                                Case GlobalMod.analysisTypeEnum.analysisTypeTransientXTS
                                    FromToArray(1) = i
                                    Dim PumpMassFlow(1, COMPDATA.TransientControl.TotalTimeSteps) As Double
                                    GetPumpSumOutputVarsTimeRange(1, FromToArray, PumpMassFlow, GlobalMod.pumpsumOutputEnum.pumpsumMassFlow, "", 1, False, False, -1, -1)
                                    GetMaxMin2D(PumpMassFlow, COMPDATA.objtypesEnum.objtypePumpSummary, 1, 0, Min, "", TimeText, -1, -1)
                                    If Min < 0 Then
                                        Pass = False
                                    End If
                            End Select
                            If Pass = False Then
                                ' Reverse flow is the only critical warning in this routine, so it
                                ' alone sets level 4.
                                GlobalMod.FORMOutput.WarningLevel = 4
                                Hold = "***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupPUMP_INFO, "Junction xxxx Had Reverse Flow - Pump Head Could Not Be Predicted", GlobalMod.JctObj(i).NumberAndName(False, 1, True), "", "", "")
                                If GlobalMod.FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then
                                    Hold = Hold & " " & AddParen(TimeText & " " & COMPDATA.OutputData.TimeFormat, False)
                                End If
                                GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add(Hold)
                            End If

                            ' Check if pump has reverse flow valve that would have stopped backflow.
                            If GlobalMod.JctObj(i).JPump.IntegralCheckValve = True Then
                                Select Case GlobalMod.FORMMDI.AnalysisType
                                    Case GlobalMod.analysisTypeEnum.analysisTypeSteady
                                        ' Steady runs rely on GetJctState reporting the junction
                                        ' as closed.
                                        If GlobalMod.JctObj(i).GetJctState() = GlobalMod.jctstatusEnum.jctstatusClosed Then
                                            GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add("***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Pump with Check Valve closed at Junction xxxx", GlobalMod.JctObj(i).NumberAndName(False, 1, False), "", "", ""))
                                            GlobalMod.FORMOutput.WarningLevel = 2
                                        End If
                                    Case GlobalMod.analysisTypeEnum.analysisTypeTransientXTS
                                        ' This array's first dimension is sized by the junction
                                        ' index i rather than 1. Output variable 62 is fetched for
                                        ' junction i, and GetMaxMin2D is then given the same
                                        ' index.
                                        Dim JctFlow(i, COMPDATA.TransientControl.TotalTimeSteps) As Double
                                        GetJctOutputVarsTimeRange(JctFlow, 62, "", i, False, -1, -1)
                                        GetMaxMin2D(JctFlow, COMPDATA.objtypesEnum.objtypeJct, i, Max, Min, MaxTimeText, TimeText, -1, -1)
                                        ' A positive maximum at any time raises the caution. The
                                        ' time shown is taken from MaxTimeText, not TimeText.
                                        If Max > 0 Then
                                            Hold = "***" & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Pump with Check Valve closed at Junction xxxx", GlobalMod.JctObj(i).NumberAndName(False, 1, False), "", "", "")
                                            Hold = Hold & " " & AddParen(MaxTimeText & " " & COMPDATA.OutputData.TimeFormat, False)
                                            GlobalMod.FORMOutput.LST_GeneralWarnings.Items.Add(Hold)
                                            GlobalMod.FORMOutput.WarningLevel = 2
                                        End If
                                End Select
                            End If
                        End With
                    End If
                End With

            End If ' Object type = jcttypepump
        Next RowIndex
    End Sub
#End Region
End Module
