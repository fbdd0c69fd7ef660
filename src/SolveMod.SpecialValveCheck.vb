' After a solve, this fills the output form's general warnings list with special-valve messages
' and sets FORMOutput.WarningLevel. It first copies the queued valve-change messages. It then
' walks junctions in grid-row order and reports two kinds: closed type 10 junctions, and type 9
' control valves that either failed or needed pressure added. For added-pressure valves in a
' steady analysis, it computes three values in psid: the fully open loss, the actual loss and
' their difference. It converts these to the preferred pressure unit before printing them. Each
' message assigns the warning level directly, so the last assignment made is the one left.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Math
Imports DevExpress.Utils

Partial Module SolveMod
    
    ''' <summary>
    ''' Reads solver results held in module-level state: SpecialValveChange, JctObj, PipeObj and the
    ''' valve flags. It should run only after those are filled and FORMOutput exists, because every
    ''' message goes straight into that form's list box.
    ''' </summary>
    Private Sub CheckSpecialValveState()
        
        Dim lbCtrl As System.Windows.Forms.ListBox
        Dim ijct As Integer
        Dim iPipe As Integer
        Dim rFlow As Single
        
        Dim rqsL_Sum As Double
        Dim rFullOpen As Double
        Dim rDiff As Double
        
        Dim il As Integer
        Dim bFirstLine As Boolean
        Dim irow As Integer
        Dim ikstatus As Integer
        Dim rk As Single
        Dim strFailed As String
        Dim xk() As Integer
        Dim vrq() As Double

        ' lbCtrl is only a local alias for the warnings list box; the blank-line helper is still
        ' passed the form property itself.
        lbCtrl = FORMOutput.LST_GeneralWarnings
        
        ' bFirstLine makes sure at most one blank separator is added per section. It is reset
        ' before the junction loop so that section gets its own separator.
        bFirstLine = False
        ' SpecialValveChange is read from index 1. When NumSpecialValveChange is 0 the loop body
        ' never runs, so neither a separator nor a level change occurs.
        For il = 1 To NumSpecialValveChange
            If Not bFirstLine Then
                AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                bFirstLine = True
            End If
            lbCtrl.Items.Add(SpecialValveChange(il))
            ' Every queued message sets level 1 and raises it to 3 if the text contains "***". For
            ' example, "***WARNING*** x" gives 3 and "valve opened" gives 1; the next message then
            ' overwrites that value.
            FORMOutput.WarningLevel = 1
            If InStr(SpecialValveChange(il), "***", CompareMethod.Text) > 0 Then
                FORMOutput.WarningLevel = 3
            End If
        Next il

        bFirstLine = False
        
        ' JctIndexFromRow maps each row to an object index, so messages appear in row order rather
        ' than in JctObj index order.
        For irow = 1 To MaxJctIndex
            ijct = JctIndexFromRow(irow)
            If JctObj(ijct).JctType = 10 Then
                ikstatus = JctObj(ijct).GetJctState()
                ' A closed state is reported unless SpecialCondition is 1. And here does not
                ' short-circuit, so both sides are always evaluated.
                If ikstatus = jctstatusEnum.jctstatusClosed And JctObj(ijct).SpecialCondition <> 1 Then
                    If Not bFirstLine Then
                        AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                        bFirstLine = True
                    End If
                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Check Valve closed at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", ""))
                    FORMOutput.WarningLevel = 2
                End If
            ElseIf JctObj(ijct).JctType = 9 Then
                ' ValveFailed is tested before ValveAddedPressure, so a failed valve gets only the
                ' level 3 warning and never the added-pressure messages.
                If JctObj(ijct).JControlValve.ValveFailed Then
                    If Not bFirstLine Then
                        AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                        bFirstLine = True
                    End If
                    ' ValveType chooses the wording: 0 for pressure-reducing text, 1 for
                    ' pressure-sustaining text, 2 for flow-control text.
                    Select Case JctObj(ijct).JControlValve.ValveType
                        Case 0
                            strFailed = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PRV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "")
                        Case 1
                            strFailed = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PSV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "")
                        Case 2
                            strFailed = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "FCV could not control flow at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "")
                    End Select
                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & strFailed)
                    FORMOutput.WarningLevel = 3
                ElseIf JctObj(ijct).JControlValve.ValveAddedPressure Then
                    ' Flow is taken from the junction's first connected pipe, PipeIndex(1). Its
                    ' sign decides whether the pressure figures are computed.
                    iPipe = JctObj(ijct).PipeIndex(1)
                    rFlow = PipeObj(iPipe).OutputFlowPipe
                    If Not bFirstLine Then
                        AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                        bFirstLine = True
                    End If
                    ' rFullOpen is reset to 0 for each junction so the numeric detail lines, which
                    ' require rFullOpen > 0, stay hidden when flow is not positive or the analysis
                    ' is not steady.
                    rFullOpen = 0
                    If rFlow > 0 And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
                        ' One-element work arrays addressed at index 1. ReDim(1) gives indices 0
                        ' and 1, and only 1 is used.
                        ReDim vrq(1) : ReDim xk(1)
                        xk(1) = ijct
                        ' This fills vrq(1) with a value for the junction in xk(1), requested in
                        ' psid. It is used below as the actual pressure loss.
                        Call GetValveSumOutputVars(1, xk, vrq, 4, "psid", 1, True, -1, False)
                        rqsL_Sum = vrq(1)
                        ' rk is the correction factor passed to GetFullOpenDP together with the
                        ' flow, which is widened from Single to Double.
                        rk = GetKCorrectForNonnewtonian(ijct, JctObj(ijct).PipeIndex(1), 0, -1, -1.2201901E+20!, False)
                        rFullOpen = JctObj(ijct).JControlValve.GetFullOpenDP(CDbl(rFlow), rk)
                        ' The subtraction happens while all three values are still in psid. For
                        ' example, a fully open loss of 12 psid and an actual loss of 5 psid give
                        ' an added pressure of 7 psid, which is then converted.
                        rDiff = rFullOpen - rqsL_Sum
                        ' All three values are converted to PreferredUnits(11). That is why the
                        ' printed lines append the unit label only once.
                        rqsL_Sum = ConvertPressure(rqsL_Sum, "psid", COMPDATA.ParameterData.PreferredUnits(11), -1)
                        rFullOpen = ConvertPressure(rFullOpen, "psid", COMPDATA.ParameterData.PreferredUnits(11), -1)
                        rDiff = ConvertPressure(rDiff, "psid", COMPDATA.ParameterData.PreferredUnits(11), -1)
                    End If
                    
                    ' The message depends on both ValveType and SolverFailureState. A state not
                    ' listed under its type prints nothing, yet the level is still set to 4.
                    Select Case JctObj(ijct).JControlValve.ValveType
                        Case 0
                            ' Pressure-reducing valves handle states 1, 5, 6 and 7; only state 1
                            ' also prints the numeric breakdown.
                            Select Case JctObj(ijct).JControlValve.SolverFailureState
                                Case 1
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PRV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure was added to achieve control pressure. See Valve Summary for more information.", "", "", "", ""))
                                    ' Set positive only when the steady-flow block above ran and
                                    ' produced a positive fully open loss.
                                    If rFullOpen > 0 Then
                                        ' FormattedNumber receives the same value three times and
                                        ' formats it with COMPDATA.OutputData.Digits.
                                        lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & JctObj(ijct).NumberAndName(True, 1, False) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PRV added pressure", "", "", "", "") & " = " & FormattedNumber(rDiff, rDiff, rDiff, COMPDATA.OutputData.Digits) & " " & COMPDATA.ParameterData.PreferredUnits(11) & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Pressure loss when valve is fully open", "", "", "", "") & " = " & FormattedNumber(rFullOpen, rFullOpen, rFullOpen, COMPDATA.OutputData.Digits) & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Actual pressure loss", "", "", "", "") & " = " & FormattedNumber(rqsL_Sum, rqsL_Sum, rqsL_Sum, COMPDATA.OutputData.Digits))
                                    End If
                                Case 5
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PRV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Reverse flow through valve. See Valve Summary for more information.", "", "", "", ""))
                                Case 6
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PRV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Reverse flow through valve, pressure was added to achieve control pressure. See Valve Summary for more information.", "", "", "", ""))
                                Case 7
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PRV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Flow through valve is choked, pressure was added to achieve control pressure. See Valve Summary for more information.", "", "", "", ""))
                            End Select
                        Case 1
                            ' Pressure-sustaining valves use a different numbering from
                            ' pressure-reducing ones: 4 here plays the role of 1 above, while 2
                            ' and 3 are the reverse-flow states. Only 4 prints the numeric
                            ' breakdown.
                            Select Case JctObj(ijct).JControlValve.SolverFailureState
                                Case 4
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PSV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure was added to achieve control pressure. See Valve Summary for more information.", "", "", "", ""))
                                    If rFullOpen > 0 Then
                                        lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & JctObj(ijct).NumberAndName(True, 1, False) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PSV added pressure", "", "", "", "") & " = " & FormattedNumber(rDiff, rDiff, rDiff, COMPDATA.OutputData.Digits) & " " & COMPDATA.ParameterData.PreferredUnits(11) & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Pressure loss when valve is fully open", "", "", "", "") & " = " & FormattedNumber(rFullOpen, rFullOpen, rFullOpen, COMPDATA.OutputData.Digits) & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Actual pressure loss", "", "", "", "") & " = " & FormattedNumber(rqsL_Sum, rqsL_Sum, rqsL_Sum, COMPDATA.OutputData.Digits))
                                    End If
                                Case 2
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PSV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Reverse flow through valve. See Valve Summary for more information.", "", "", "", ""))
                                Case 3
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PSV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Reverse flow through valve, pressure was added to achieve control pressure. See Valve Summary for more information.", "", "", "", ""))
                                Case 7
                                    lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "PSV could not control pressure at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Flow through valve is choked, pressure was added to achieve control pressure. See Valve Summary for more information.", "", "", "", ""))
                            End Select
                        ' Flow-control valves have no SolverFailureState branch. Every
                        ' added-pressure case gets the same message plus the breakdown when
                        ' rFullOpen > 0.
                        Case 2
                            lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "FCV could not control flow at Junction xxxx", JctObj(ijct).NumberAndName(False, 1, True), "", "", "") & " - " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure was added to achieve control flow. See Valve Summary for more information.", "", "", "", ""))
                            If rFullOpen > 0 Then
                                lbCtrl.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & JctObj(ijct).NumberAndName(True, 1, False) & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "FCV added pressure", "", "", "", "") & " = " & FormattedNumber(rDiff, rDiff, rDiff, COMPDATA.OutputData.Digits) & " " & COMPDATA.ParameterData.PreferredUnits(11) & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Pressure loss when valve is fully open", "", "", "", "") & " = " & FormattedNumber(rFullOpen, rFullOpen, rFullOpen, COMPDATA.OutputData.Digits) & ", " & LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Actual pressure loss", "", "", "", "") & " = " & FormattedNumber(rqsL_Sum, rqsL_Sum, rqsL_Sum, COMPDATA.OutputData.Digits))
                            End If
                    End Select
                    ' Level 4 is set for every added-pressure valve, whether or not a message line
                    ' was added.
                    FORMOutput.WarningLevel = 4
                End If
            End If
        Next irow
        
        ' Clears only the local reference; the list box and its new items stay on the form.
        lbCtrl = Nothing
        
    End Sub
    
End Module
