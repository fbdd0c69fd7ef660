' Builds display text and settings for model output: the solution-control listing of tolerances,
' relaxation, balance switches and temperature limits, the default title, unit choices for output
' parameter combos, and the time formats and time-label widths used while stepping through
' transient results. Most routines read and write shared state in COMPDATA.SolutionData,
' COMPDATA.OutputData and COMPDATA.TransientControl rather than taking it as arguments.
' UpdateTimeIndex derives OutputData.TimeFormatIndex from OutputData.TimeFormat, and
' UpdateTimeLabelTooltip and UpdateTimeFormatting both branch on that index, so it has to be
' refreshed after the format text changes and before they run. Option Compare Text makes every
' string comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module OUTPUT
	
	'************************************************************************
	'*   PROCEDURE:      GeneralSolutionControlInfo
	'************************************************************************
	Public Sub GeneralSolutionControlInfo(ByRef List1 As System.Windows.Forms.ListBox, Optional ByRef RelaxVal As Single = -1, Optional ByRef FlowToleranceVal As Single = -1)
		
		Dim I, J As Short
        ' Appends one line per setting to List1 after a blank separator line. Nothing is cleared,
        ' so repeated calls keep adding to the list. RelaxVal and FlowToleranceVal default to -1,
        ' and only values above zero add the "automatically lowered" notes.
        With List1
            .Items.Add(" ")
            ' A pressure type outside these four cases adds no pressure line. The two combined
            ' types add a second line that shows the relative tolerance after the absolute one,
            ' joined by the localized "Or" or "And" word upper-cased through ToUpperAFT.
            Select Case COMPDATA.SolutionData.PressureType

                Case COMPDATA.PressTypeEnum.pressAbs
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.AbsPressure) & " " & Trim(COMPDATA.SolutionData.PressureUnits))
                Case COMPDATA.PressTypeEnum.pressRel
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.RelPressure) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "relative change", "", "", "", ""))
                Case COMPDATA.PressTypeEnum.pressAbsRel
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.AbsPressure) & " " & Trim(COMPDATA.SolutionData.PressureUnits))
                    .Items.Add(CommonStrings.ToUpperAFT(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "Or", "", "", "", "")) & " = " & CommonStrings.ToSTR(COMPDATA.SolutionData.RelPressure) & " " & LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "relative change", "", "", "", ""))
                Case COMPDATA.PressTypeEnum.pressAbsANDRel
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Pressure/Head Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.AbsPressure) & " " & Trim(COMPDATA.SolutionData.PressureUnits))
                    .Items.Add(CommonStrings.ToUpperAFT(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "And", "", "", "", "")) & " = " & CommonStrings.ToSTR(COMPDATA.SolutionData.RelPressure) & " " & LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "relative change", "", "", "", ""))
            End Select
            ' Flow tolerance follows the same four-way pattern as pressure, using AbsFlow, RelFlow
            ' and FlowUnits.
            Select Case COMPDATA.SolutionData.FlowType
                Case COMPDATA.FlowEnum.flowAbs
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.AbsFlow) & " " & Trim(COMPDATA.SolutionData.FlowUnits))
                Case COMPDATA.FlowEnum.flowRel
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.RelFlow) & " " & GlobalMod.LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "relative change", "", "", "", ""))
                Case COMPDATA.FlowEnum.flowAbsRel
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.AbsFlow) & " " & Trim(COMPDATA.SolutionData.FlowUnits))
                    .Items.Add(CommonStrings.ToUpperAFT(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "Or", "", "", "", "")) & " = " & CommonStrings.ToSTR(COMPDATA.SolutionData.RelFlow) & " " & LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "relative change", "", "", "", ""))
                Case COMPDATA.FlowEnum.flowAbsANDRel
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow Rate Tolerance", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.AbsFlow) & " " & Trim(COMPDATA.SolutionData.FlowUnits))
                    .Items.Add(CommonStrings.ToUpperAFT(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "And", "", "", "", "")) & " = " & CommonStrings.ToSTR(COMPDATA.SolutionData.RelFlow) & " " & LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "relative change", "", "", "", ""))
            End Select
            ' The lowered tolerance is formatted in scientific notation and passed to
            ' GetLangString as an extra argument. For example, 0.00012 becomes "1.2E-04".
            If FlowToleranceVal > 0 Then
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Relative flow tolerance lowered to xxxx because relaxation was reduced automatically.", Format(FlowToleranceVal, "0.0#####E+00"), "", "", ""))
            End If
            ' A single RelaxationType setting governs both this flow line and the pressure
            ' relaxation line below. In automatic mode, neither numeric relaxation value is shown.
            If COMPDATA.SolutionData.RelaxationType = COMPDATA.RelaxEnum.RelaxAutomatic Then
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow Relaxation", "", "", "", "") & "= " & " (" & LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "Automatic", "", "", "", "") & ")")
            Else
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow Relaxation", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.FlowRelaxation))
            End If
            ' The format "0.0####" keeps at least one and at most five decimals. For example, 0.5
            ' gives "0.5" and 0.123456 gives "0.12346".
            If RelaxVal > 0 Then
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Flow relaxation automatically lowered to xxxx", Format(RelaxVal, "0.0####"), "", "", ""))
            End If
            If COMPDATA.SolutionData.RelaxationType = COMPDATA.RelaxEnum.RelaxAutomatic Then
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Pressure Relaxation", "", "", "", "") & "= " & " (" & LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "Automatic", "", "", "", "") & ")")
            Else
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Pressure Relaxation", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.PressureRelaxation))
            End If
            ' Only disabled balances are reported; an enabled balance adds no line.
            If Not COMPDATA.SolutionData.FlowBalance Then
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Global Mass Balance Disabled", "", "", "", ""))
            End If
            If Not COMPDATA.SolutionData.EnergyBalance Then
                .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Global Energy Balance Disabled", "", "", "", ""))
            End If
            ' Temperature limits appear only when limit units exist, and each limit only when it
            ' is above zero, so a limit of zero or below is never listed.
            If CommonStrings.UnitsExist(COMPDATA.SolutionData.MaxMinTemperatureLimitUnits) Then
                If COMPDATA.SolutionData.MaxTemperatureLimit > 0 Then
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Maximum Temperature Limit", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.MaxTemperatureLimit) & " " & COMPDATA.SolutionData.MaxMinTemperatureLimitUnits)
                End If
                If COMPDATA.SolutionData.MinTemperatureLimit > 0 Then
                    .Items.Add(LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupSOLUTION_INFO, "Minimum Temperature Limit", "", "", "", "") & "= " & CommonStrings.ToSTR(COMPDATA.SolutionData.MinTemperatureLimit) & " " & COMPDATA.SolutionData.MaxMinTemperatureLimitUnits)
                End If
            End If
        End With
		
	End Sub
	
	'************************************************************************
	'*   FUNCTION      GetDefaultTitle
	'************************************************************************
	Function GetDefaultTitle() As String
        ' The title is the application name followed by " Model".
        Dim TmpStr As String
        TmpStr = GlobalMod.AFTAppName & " Model"
        GetDefaultTitle = TmpStr
    End Function
    Public Sub LoadOutputUnitsCombo(ByRef Combo As AFTComboBox, ByRef ObjType As COMPDATA.objtypesEnum, ByVal Index As Integer, ByVal Units As String)

        ' In EXE_Mode, any runtime error in this routine is skipped and execution continues at the
        ' next statement, so a bad Index does not stop the caller. Outside that mode, errors
        ' propagate to the caller.
        If GlobalMod.EXE_Mode Then On Error Resume Next


        Combo.BindStart()
        Combo.BindEnd()
        Dim TmpOutputParam As COutputParam
        ' Index picks an entry from the parameter table that matches ObjType. Each summary and
        ' transient object type has its own table.
        Select Case ObjType
            Case COMPDATA.objtypesEnum.objtypePipe
                TmpOutputParam = PipeOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypePipeTransient
                TmpOutputParam = PipeTransOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeJct
                TmpOutputParam = JctOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeJctTransient
                TmpOutputParam = JctTransOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypePumpSummary
                TmpOutputParam = PumpSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypePumpTransient
                TmpOutputParam = PumpTransSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeValveSummary
                TmpOutputParam = ValveSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeValveTransient
                TmpOutputParam = ValveTransSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeHexSummary
                TmpOutputParam = HexSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeHexTransient
                TmpOutputParam = HexTransSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeTankSummary
                TmpOutputParam = TankSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeTankTransient
                TmpOutputParam = TankTransSumOutputParams(Index)
            Case COMPDATA.objtypesEnum.objtypeForceSet
                TmpOutputParam = ForceSumOutputParams(Index)
        End Select
        With TmpOutputParam
            ' A UnitType of -1 marks a parameter without units, and the routine returns before any
            ' units are loaded into the combo.
            If .UnitType = -1 Then
                Exit Sub
            End If
            CodeBase.UNITS.LoadUnitsInCombo(Combo, .UnitType)

            ' The caller's Units text is selected only when UnitsExist accepts it. Otherwise the
            ' combo keeps whatever selection LoadUnitsInCombo left.
            If CommonStrings.UnitsExist(Units) Then
                CommonControls.Change_ComboBox_ListIndex(Combo, Units, False, False, False)
            End If
        End With

    End Sub
    Private Sub RemoveAppDefaultGaps(ByRef NumParams As Integer, ByRef TempOutputParam() As COutputParam)

		' Renumbers the AppDefault values in TempOutputParam(1..NumParams) so that the positive
		' values form an unbroken 1..N run in their original relative order. Going down from the
		' largest value, each missing number shifts every higher value down by one. Example
		' {0,1,3,5}: 4 is missing, so 5 becomes 4; 2 is missing, so 3 and 4 become 2 and 3, giving
		' {0,1,2,3}. Values of zero or below are never changed, and duplicate values stay equal to
		' each other.
		Dim I, J As Integer
        Dim Found As Boolean

		' With NumParams at zero, or with no positive AppDefault, MaxDefault stays 0 and the
		' renumbering loop runs no passes.
		Dim MaxDefault As Integer = 0
        For I = 1 To NumParams
            If TempOutputParam(I).AppDefault > MaxDefault Then
                MaxDefault = TempOutputParam(I).AppDefault
            End If
        Next I

        For I = MaxDefault To 1 Step -1
            Found = False
            For J = 1 To NumParams
                If TempOutputParam(J).AppDefault = I Then
                    Found = True
                    Exit For
                End If
            Next J
            If Not Found Then
                For J = 1 To NumParams
                    If TempOutputParam(J).AppDefault > I Then
                        TempOutputParam(J).AppDefault = TempOutputParam(J).AppDefault - 1
                    End If
                Next J
            End If
        Next I

    End Sub

    Public Function IsHeatTransferModeled() As Boolean

        ' Returns False on every call; no model state is read.
        IsHeatTransferModeled = False


    End Function

    Public Sub UpdateTimeIndex()
        Dim I As Integer

        ' The index is reset to 0 first. A TimeFormat that does not equal the text ToSTR gives for
        ' 1, 2 or 3 therefore leaves index 0, and the routines below then work from the TimeFormat
        ' text itself.
        COMPDATA.OutputData.TimeFormatIndex = 0
        For I = 1 To 3
            If COMPDATA.OutputData.TimeFormat = CommonStrings.ToSTR(I) Then
                COMPDATA.OutputData.TimeFormatIndex = I
                Exit For
            End If
        Next I

    End Sub
	
	Public Sub UpdateTimeLabelTooltip(ByRef PrimaryWindowIndex As Integer)
        Dim TimeFormat As String
        ' A positive index is turned into format text through GetNumberFormatTextFromIndex. Index
        ' 0 uses the stored TimeFormat text as it is, and a negative index only calls WriteLog.
        Select Case COMPDATA.OutputData.TimeFormatIndex
            Case Is > 0
                TimeFormat = GetNumberFormatTextFromIndex(COMPDATA.OutputData.TimeFormatIndex)
            Case 0
                TimeFormat = COMPDATA.OutputData.TimeFormat
            Case Else
                WriteLog()
        End Select
    End Sub

    Public Sub UpdateTimeFormatting()
        Dim I As Integer
        Dim DTimeStr As String
        Dim X As Single

        ' Acts only when TimeFormatIndex is 0. It sets the number of optional decimals in
        ' TransientControl.TimeFormat from the way the time step is written and from the ratio
        ' between the display time unit and the time step unit.
        If COMPDATA.OutputData.TimeFormatIndex = 0 Then
            DTimeStr = CommonStrings.ToSTR(COMPDATA.TransientControl.TimeStep)
            ' The starting count depends on whether TimeStep's text contains the locale decimal
            ' symbol; text without it starts at 0.
            If InStr(DTimeStr, DecimalSymbol) = 0 Then
                I = 0
                If COMPDATA.OutputData.TimeFormat <> COMPDATA.TransientControl.TimeStepUnits Then
                    'what I want here is to set decimal places based on format
                    X = Convert_To_seconds(COMPDATA.OutputData.TimeFormat) / Convert_To_seconds(COMPDATA.TransientControl.TimeStepUnits)
                    ' CInt rounds the sum to the nearest whole number, with halves going to even.
                    ' A ratio X of 1000 adds 3, while a ratio below 1 makes the log term negative
                    ' and lowers the count.
                    I = CInt(I + log10(X))
                End If

            Else
                I = 0
                Do While InStr(DTimeStr, DecimalSymbol) <> 0
                    Incr(I)
                    DTimeStr = VB.Left(DTimeStr, Len(DTimeStr) - 1)
                Loop
                ' Under Option Compare Text, unit texts that differ only in letter case count as
                ' the same unit, so they add no correction.
                If COMPDATA.TransientControl.TimeStepUnits <> COMPDATA.OutputData.TimeFormat Then
                    'what I want here is to set decimal places based on format
                    X = Convert_To_seconds(COMPDATA.OutputData.TimeFormat) / Convert_To_seconds(COMPDATA.TransientControl.TimeStepUnits)
                    I = CInt(I + log10(X))
                End If
            End If
            ' A count of zero or less gives a whole-number format. A count of 3 gives
            ' "###########0.###", which shows up to three optional decimals.
            If I <= 0 Then
                COMPDATA.TransientControl.TimeFormat = "###########0"
            Else
                COMPDATA.TransientControl.TimeFormat = "###########0." & New String("#"c, I)
            End If
        End If
    End Sub

    Public Sub UpdateTimeLabelSize(ByRef PrimaryWindowIndex As Integer)
        Dim tempWidth As Single
        Dim TimeLabels As String
        Dim I, J As Integer
        Dim TimeString As String

        Dim TmpDouble As Double
        Dim TmpStyle As System.Drawing.FontStyle
        Dim TempFont As System.Drawing.Font

        ' Window index 3 sizes the time label on the output form and index 5 the one on the visual
        ' form; any other index only calls WriteLog.
        If PrimaryWindowIndex = 3 Then
            With GlobalMod.FORMOutput
                ' The form's Font is rebuilt to take the label's face name, bold and italic flags
                ' and size, while keeping the form's own unit, character set and other style
                ' flags, so widths are measured in the label's face and size. Child controls
                ' without a font of their own inherit the new form Font as well.
                .Font = New System.Drawing.Font(.LBL_TimeStep.Font.Name, .Font.Size, .Font.Style, .Font.Unit, .Font.GdiCharSet, .Font.GdiVerticalFont)
                ' Each flag is tested on its own, so a label that is both bold and italic
                ' passes both tests.
                If (.LBL_TimeStep.Font.Style And System.Drawing.FontStyle.Bold) = System.Drawing.FontStyle.Bold Then
                    .Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Bold)
                Else
                    .Font = New System.Drawing.Font(.Font, .Font.Style And Not System.Drawing.FontStyle.Bold)
                End If
                If (.LBL_TimeStep.Font.Style And System.Drawing.FontStyle.Italic) = System.Drawing.FontStyle.Italic Then
                    .Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Italic)
                Else
                    .Font = New System.Drawing.Font(.Font, .Font.Style And Not System.Drawing.FontStyle.Italic)
                End If
                .Font = New System.Drawing.Font(.Font.Name, .LBL_TimeStep.Font.Size, .Font.Style, .Font.Unit, .Font.GdiCharSet, .Font.GdiVerticalFont)


                tempWidth = 0
                TimeLabels = LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ": "
                ' Every Frequency-th step from 0 through TotalTimeSteps is measured with the
                ' localized "Time: " prefix, and the widest result is kept. Frequency must be
                ' positive, because with a step of zero the loop never advances.
                For I = 0 To COMPDATA.TransientControl.TotalTimeSteps Step COMPDATA.TransientControl.Frequency
                    TimeString = TimeLabels & GlobalMod.FORMOutput.CurrentTimeText(I, True)
                    tempWidth = Math.Max(tempWidth, System.Windows.Forms.TextRenderer.MeasureText(TimeString, .Font).Width)
                Next
                ' The label becomes 150 pixels wider than the widest measured time text.
                .LBL_TimeStep.Width = (tempWidth + 150)
            End With
        ElseIf PrimaryWindowIndex = 5 Then
            With GlobalMod.FORMVisual
                .Font = New System.Drawing.Font(.LBL_TimeStep.Font.Name, .Font.Size, .Font.Style, .Font.Unit, .Font.GdiCharSet, .Font.GdiVerticalFont)
                If (.LBL_TimeStep.Font.Style And System.Drawing.FontStyle.Bold) = System.Drawing.FontStyle.Bold Then
                    .Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Bold)
                Else
                    .Font = New System.Drawing.Font(.Font, .Font.Style And Not System.Drawing.FontStyle.Bold)
                End If
                If (.LBL_TimeStep.Font.Style And System.Drawing.FontStyle.Italic) = System.Drawing.FontStyle.Italic Then
                    .Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Italic)
                Else
                    .Font = New System.Drawing.Font(.Font, .Font.Style And Not System.Drawing.FontStyle.Italic)
                End If
                .Font = New System.Drawing.Font(.Font.Name, .LBL_TimeStep.Font.Size, .Font.Style, .Font.Unit, .Font.GdiCharSet, .Font.GdiVerticalFont)

                tempWidth = 0
                TimeLabels = LanguageObj.GetLangString(GlobalMod.LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ": "

                For I = 0 To COMPDATA.TransientControl.TotalTimeSteps Step COMPDATA.TransientControl.Frequency
                    ' The time texts come from FORMOutput's CurrentTimeText even here, but they
                    ' are measured with the visual form's font.
                    TimeString = TimeLabels & GlobalMod.FORMOutput.CurrentTimeText(I, True)
                    tempWidth = Math.Max(tempWidth, System.Windows.Forms.TextRenderer.MeasureText(TimeString, .Font).Width)
                Next
                .LBL_TimeStep.Width = (tempWidth + 150)
            End With
        Else
            WriteLog()
        End If
    End Sub

End Module
