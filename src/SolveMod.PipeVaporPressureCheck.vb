' Checks each pipe whose fluid has vapor data for static pressure falling below that fluid's vapor
' pressure, and adds a warning line to the general warnings list for each case found. For every
' pipe it checks the inlet value against vp(1) and then the outlet value against vp(2). Only if
' neither of those warned and the pipe has more than one length segment does it check a third
' value against the smaller of the two vapor pressures. Steady runs read one value per pipe.
' Transient XTS runs reduce the whole time history to one value through GetMaxMin2D and add its
' mode text to the message.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.C1Report
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility

Partial Module SolveMod
	
	''' <summary>
	''' Results go only to FORMOutput.LST_GeneralWarnings and FORMOutput.WarningLevel. Nothing is
	''' returned.
	''' </summary>
	Private Sub ChkPipePress()
		
		' Becomes True at the first warning, so the blank-line separator is added once per call,
		' just before the first warning, and never when no pipe warns.
		Dim bWriteHeader As Boolean
		Dim StaticPress As Single
		Dim aVar() As Double
		Dim aVar2D(,) As Double
		Dim ResultStr, ModeStr As String
		Dim LocalStaticPress As Double
		Dim MinVaporPress As Single
		Dim ShowWarning As Boolean
		Dim Node As Integer
		Dim tb As Single

        ' With VariableProperties at 2 or less, a missing vapor data set for fluid index 1 ends
        ' the whole check before any pipe is visited.
        bWriteHeader = False

        If COMPDATA.SystemData.VariableProperties <= 2 Then
            If Not VaporDataExists(1) Then
                Exit Sub
            End If
        End If

        ' The steady branch reads aVar(Node), so the array must reach MaxPipeIndex. It is sized
        ' once and reused for every pipe and every quantity.
        ReDim aVar(GlobalMod.MaxPipeIndex)

        For Node = 1 To GlobalMod.MaxPipeIndex

            ' Pipes whose fluid index has no vapor data are skipped entirely, so no comparison is
            ' made for them.
            If VaporDataExists(PipeObj(Node).FluidIndex) Then

                Select Case FORMMDI.AnalysisType
                    Case analysisTypeEnum.analysisTypeSteady
                        ' StaticPress is a Single, so the Double from aVar is narrowed on
                        ' assignment. This is allowed because Option Strict is Off.
                        GetPipeOutputVars(aVar, 8, "", Node, False, False, -1, False, 3)
                        StaticPress = aVar(Node)
                    Case analysisTypeEnum.analysisTypeTransientXTS
                        ' The 2-D buffer is re-dimensioned before every fetch, which clears values
                        ' left from the previous pipe or quantity.
                        ReDim aVar2D(1, COMPDATA.TransientControl.TotalTimeSteps)
                        GetPipeOutputVarsTimeRange(aVar2D, 8, "", Node, False, False, -1, -1)
                        ' ModeStr is filled here and is used only in the transient suffix of the
                        ' message.
                        GetMaxMin2D(aVar2D, COMPDATA.objtypesEnum.objtypePipe, Node, 0, LocalStaticPress, "", ModeStr, -1, -1)
                        StaticPress = LocalStaticPress
                End Select

                ' Reset for each pipe. It is set by the inlet or outlet check and then decides
                ' whether the intermediate check runs.
                ShowWarning = False

                MinVaporPress = PipeObj(Node).vp(1) 'Warn as pressure goes below minimum
                ' The comparison is made in the unconverted units. Values at or below the
                ' GetSpecialOutputFlags(0, True) bound are never reported. Example: with vp(1) =
                ' 2.3, a value of 1.8 warns, but 2.5 does not.
                If StaticPress < MinVaporPress And StaticPress > GetSpecialOutputFlags(0, True) Then
                    ShowWarning = True
                    If Not bWriteHeader Then
                        CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                        bWriteHeader = True
                    End If
                    ' The pressure is converted to preferred unit 6 only for display.
                    tb = ConvertPressure(StaticPress, "", COMPDATA.ParameterData.PreferredUnits(6), -1)
                    ResultStr = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Static pressure lower than vapor pressure at inlet of pipe xxxx", PipeObj(Node).NumberAndName(False, 1, True), "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "local static pressure", "", "", "", "") & "= " & FormattedNumber(tb, Abs(tb), Abs(tb), COMPDATA.OutputData.Digits) & " " & Trim(COMPDATA.ParameterData.PreferredUnits(6)) & ")"
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then ResultStr = ResultStr & " " & CommonStrings.AddParen(ModeStr & " " & COMPDATA.OutputData.TimeFormat, False)
                    FORMOutput.LST_GeneralWarnings.Items.Add(ResultStr)
                    ' The level is set to 3 on every warning, not raised step by step.
                    FORMOutput.WarningLevel = 3
                End If

                Select Case FORMMDI.AnalysisType
                    Case analysisTypeEnum.analysisTypeSteady
                        GetPipeOutputVars(aVar, 9, "", Node, False, False, -1, False, 3)
                        StaticPress = aVar(Node)
                    Case analysisTypeEnum.analysisTypeTransientXTS
                        ReDim aVar2D(1, COMPDATA.TransientControl.TotalTimeSteps)
                        GetPipeOutputVarsTimeRange(aVar2D, 9, "", Node, False, False, -1, -1)
                        GetMaxMin2D(aVar2D, COMPDATA.objtypesEnum.objtypePipe, Node, 0, LocalStaticPress, "", ModeStr, -1, -1)
                        StaticPress = LocalStaticPress
                End Select

                ' The outlet check uses the second vapor pressure and repeats the inlet steps, so
                ' a pipe can get both an inlet and an outlet warning.
                MinVaporPress = PipeObj(Node).vp(2) 'Warn as pressure goes below minimum
                If StaticPress < MinVaporPress And StaticPress > GetSpecialOutputFlags(0, True) Then
                    ShowWarning = True
                    If Not bWriteHeader Then
                        CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                        bWriteHeader = True
                    End If
                    tb = ConvertPressure(StaticPress, "", COMPDATA.ParameterData.PreferredUnits(6), -1)
                    ResultStr = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Static pressure lower than vapor pressure at outlet of pipe xxxx", PipeObj(Node).NumberAndName(False, 1, True), "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "local static pressure", "", "", "", "") & "= " & FormattedNumber(tb, Abs(tb), Abs(tb), COMPDATA.OutputData.Digits) & " " & Trim(COMPDATA.ParameterData.PreferredUnits(6)) & ")"
                    If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then ResultStr = ResultStr & " " & CommonStrings.AddParen(ModeStr & " " & COMPDATA.OutputData.TimeFormat, False)
                    FORMOutput.LST_GeneralWarnings.Items.Add(ResultStr)
                    FORMOutput.WarningLevel = 3
                End If

                ' A pipe already warned at inlet or outlet gets no intermediate warning. A
                ' single-segment pipe never gets this check.
                If Not ShowWarning And PipeObj(Node).NumLengthSegments > 1 Then
                    Select Case FORMMDI.AnalysisType
                        Case analysisTypeEnum.analysisTypeSteady
                            GetPipeOutputVars(aVar, 15, "", Node, False, False, -1, False, 3)
                            StaticPress = aVar(Node)
                        Case analysisTypeEnum.analysisTypeTransientXTS
                            ReDim aVar2D(1, COMPDATA.TransientControl.TotalTimeSteps)
                            GetPipeOutputVarsTimeRange(aVar2D, 15, "", Node, False, False, -1, -1)
                            GetMaxMin2D(aVar2D, COMPDATA.objtypesEnum.objtypePipe, Node, 0, LocalStaticPress, "", ModeStr, -1, -1)
                            StaticPress = LocalStaticPress
                    End Select

                    ' The lower of the two vapor pressures is the threshold. For example, vp(1) =
                    ' 2.3 and vp(2) = 3.1 gives 2.3. CSng narrows the result to match StaticPress.
                    MinVaporPress = CSng(Minimum(PipeObj(Node).vp(1), PipeObj(Node).vp(2)))
                    ' ShowWarning is not set here because it is not read again for this pipe.
                    If StaticPress < MinVaporPress And StaticPress > GetSpecialOutputFlags(0, True) Then
                        If Not bWriteHeader Then
                            CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                            bWriteHeader = True
                        End If
                        tb = ConvertPressure(StaticPress, "", COMPDATA.ParameterData.PreferredUnits(6), -1)
                        ResultStr = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "Static pressure lower than vapor pressure at intermediate elevation of pipe xxxx", PipeObj(Node).NumberAndName(False, 1, True), "", "", "") & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_CHECKS, "local static pressure", "", "", "", "") & "= " & FormattedNumber(tb, Abs(tb), Abs(tb), COMPDATA.OutputData.Digits) & " " & Trim(COMPDATA.ParameterData.PreferredUnits(6)) & ")"
                        If FORMMDI.AnalysisType = GlobalMod.analysisTypeEnum.analysisTypeTransientXTS Then ResultStr = ResultStr & " " & CommonStrings.AddParen(ModeStr & " " & COMPDATA.OutputData.TimeFormat, False)
                        FORMOutput.LST_GeneralWarnings.Items.Add(ResultStr)
                        FORMOutput.WarningLevel = 3
                    End If
                End If
            End If
        Next Node
	End Sub
End Module
