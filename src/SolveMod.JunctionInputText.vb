' Fills a string array with per-junction text for output rows: junction type, connected pipes,
' name, model status, optimization name and optimization linking. Each row is first resolved to a
' junction through GetJctIndexOrValueFromOutFile, and rows with no junction fall back to the
' special NA text. Status text is translated when an output language is selected. A private helper
' turns a junction's inlet or outlet pressure into a grade line elevation by subtracting ambient
' pressure, converting to head and adding the elevation. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Partial Module SolveMod

#Region "Public Procedures"

    Public Sub GetJctInputVars(ByRef TempStrArray As String(), ByRef InputType As Integer,
                               ByRef Index As Integer, Optional ByVal TimeStep As Integer = -1)
        Dim X2 As Boolean
        ' Steady runs read time step 0 with X2 False, and transient runs read the current output
        ' step with X2 True. Only the status case (41) passes these two values on; the other cases
        ' always pass 0 and False.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            X2 = False
            TimeStep = 0
        Else
            X2 = True
            TimeStep = FORMOutput.CurrentStep
        End If

        Dim JctIndex, First, Last, MSpecCondVarType As Integer
        Dim OutValue As Double
        ' A positive Index fills one row, for example Index 5 gives First = Last = 5 and only
        ' TempStrArray(5) is written. Index -1 covers every item in the junction output file. Any
        ' other value covers 1 to MaxJctIndex.
        If (Index > 0) Then
            First = Index
            Last = Index
        ElseIf Index = -1 Then
            First = 1
            Last = MSJctOutput.NumItems
        Else
            First = 1
            Last = MaxJctIndex
        End If
        Select Case InputType
            Case 37 'junction type
                For I As Integer = First To Last
                    ' JctIndex comes back through ByRef, and only a value above zero is treated as
                    ' a real junction.
                    GetJctIndexOrValueFromOutFile(Index, I, InputType, 0, False, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_TYPE, COMPDATA.JunctionTypeText(JctObj(JctIndex).JctType))
                    Else
                        TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                    End If
                Next I
            Case 39 'connected pipes
                ' ColIndex stays 0, so every row asks ConnectPipeText for the same column.
                Dim ColIndex As Integer = 0
                For I As Integer = First To Last
                    GetJctIndexOrValueFromOutFile(Index, I, InputType, 0, False, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        TempStrArray(I) = ConnectPipeText(JctIndex, ColIndex)
                    Else
                        TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                    End If
                Next I
            Case 40 'name
                For I As Integer = First To Last
                    GetJctIndexOrValueFromOutFile(Index, I, InputType, 0, False, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        TempStrArray(I) = JctObj(JctIndex).Name
                    Else
                        TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                    End If
                Next I
            Case 41
                For I As Integer = First To Last
                    GetJctIndexOrValueFromOutFile(Index, I, InputType, TimeStep, X2, JctIndex, OutValue)
                    If (JctIndex > 0) Then
                        MSpecCondVarType = JctObj(JctIndex).ModelStatus
                    Else
                        MSpecCondVarType = GetSpecCondAndStatus(COMPDATA.objtypesEnum.objtypeJct, I, 59, TimeStep)
                    End If
                    Dim s As String
                    Select Case MSpecCondVarType
                        Case 0
                            s = "Normal"
                        Case 1
                            s = "Closed By User"
                        Case 2
                            s = "Opened By User"
                        ' Codes 3 and 4 share the "Closed By" text, and the closing object's name
                        ' is appended further down.
                        Case 3, 4
                            s = "Closed By"
                        Case 5
                            s = "Failed Closed"
                        Case 6
                            s = "Failed Open"
                        Case 7
                            s = "Cracked Open"
                        Case 8
                            s = "Indeterminent"
                        Case 11
                            s = "Failed - Added Pressure"
                        Case Else
                            s = "Unavailable"
                    End Select
                    ' With a non-zero output language, codes other than 3 and 4 are translated
                    ' using their English text as the lookup key, so the literals above must match
                    ' the language table entries. In the English branch those codes keep the
                    ' literal unchanged.
                    If LanguageObj.OutputLanguage > 0 Then
                        If MSpecCondVarType = 3 Or MSpecCondVarType = 4 Then
                            ' A known junction appends the name from FirstClsBy, and a row without
                            ' a junction appends the generic "Another Object".
                            If JctIndex > 0 Then
                                s = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " &
                                FirstClsBy(JctObj(JctIndex).JctClosedBy)
                            Else
                                s = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By") & " " &
                                LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object")
                            End If
                        Else
                            s = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, s)
                        End If
                    Else
                        If MSpecCondVarType = 3 Or MSpecCondVarType = 4 Then
                            If JctIndex > 0 Then
                                s = s & " " & FirstClsBy(JctObj(JctIndex).JctClosedBy)
                            Else
                                s = s & " " & "Another Object"
                            End If
                        End If
                    End If 'language
                    TempStrArray(I) = s
                Next I
            Case 42
                For I As Integer = First To Last
                    GetJctIndexOrValueFromOutFile(Index, I, InputType, 0, False, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        ' The custom solver name is shown only at the discrete and dependent
                        ' design case optimization levels, and every other level shows NA.
                        If JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                            TempStrArray(I) = JctObj(JctIndex).SolverCustomName
                        ElseIf JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDependentDesignCase Then
                            TempStrArray(I) = JctObj(JctIndex).SolverCustomName
                        Else
                            TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                        End If

                    Else
                        TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                    End If
                Next I
            Case 44
                For I As Integer = First To Last
                    GetJctIndexOrValueFromOutFile(Index, I, InputType, 0, False, JctIndex, OutValue)
                    If JctIndex > 0 Then
                        If JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDiscrete Then
                            ' At the discrete level, OptLinking 0 means not linked and -1 marks
                            ' the basis junction. Any other value is shown as a link target, for
                            ' example 12 gives the translated "Linked to" followed by " J12".
                            Select Case JctObj(JctIndex).OptLinking
                                Case 0
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not linked")
                                Case -1
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Basis junction")
                                Case Else
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Linked to") & " J" &
                                                      CommonStrings.ToSTR(JctObj(JctIndex).OptLinking)
                            End Select
                        ElseIf JctObj(JctIndex).JctOptimizationLevel = optlevelEnum.optlevelDependentDesignCase Then
                            ' At the dependent design case level there is no basis case, so every
                            ' non-zero value is shown as a dependent link.
                            Select Case JctObj(JctIndex).OptLinking
                                Case 0
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Not linked")
                                Case Else
                                    TempStrArray(I) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Dependent Linked to") & " J" &
                                                      CommonStrings.ToSTR(JctObj(JctIndex).OptLinking)
                            End Select
                        Else
                            TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                        End If
                    Else
                        TempStrArray(I) = COMMON.GetSpecialOutputTextNA
                    End If
                Next I
        End Select
    End Sub

#End Region
#Region "Private Procedures"

    ''' <summary>
    ''' OutType 7 to 10 select pressure slots 1 to 4 of InOutJctPress. Inlet types use elevation
    ''' entry 1 and outlet types use entry 2. Any other OutType leaves press at 0 and TrackCrvNum at
    ''' 0.
    ''' </summary>
    Private Function GetJctGradeLine(ByRef JctIndex As Integer, OutType As Integer) As Single
        Dim Elevation, press As Single
        Dim TrackCrvNum, PipeIndex2 As Integer

        Dim GravAccel As Single = G
        ' A zero G would turn every head into zero, so standard gravity in ft/s² is used instead.
        If GravAccel = 0 Then GravAccel = 32.17404F
        Select Case OutType
            Case 7
                press = InOutJctPress(JctIndex, 1) 'output_in_JCT_in = 7,
                TrackCrvNum = 1
            Case 8
                press = InOutJctPress(JctIndex, 2) 'output_in_JCT_out = 8,
                TrackCrvNum = 2
            Case 9
                press = InOutJctPress(JctIndex, 3) 'output_out_JCT_in = 9,
                TrackCrvNum = 1
            Case 10
                press = InOutJctPress(JctIndex, 4) 'output_out_JCT_out = 10,
                TrackCrvNum = 2
        End Select

        ' The pressure-to-head factor is always taken from the junction's first connected pipe.
        PipeIndex2 = JctObj(JctIndex).PipeIndex(1)
        ' Pressures below the special-output threshold are flag values, not physical pressures, so
        ' they are returned unchanged as the elevation.
        If press < COMMON.GetSpecialOutputFlags(0, True) Then
            Elevation = press
        Else
            If JctObj(JctIndex).JctType = 2 _
           And Not JctObj(JctIndex).SystemCurveIsFixedFlow Then
                press = CSng(JctObj(JctIndex).OutputPressureStag - GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, ,, JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)))
                ' For example, a gauge pressure of 10, a PToH factor of 2.31 and a liquid
                ' elevation of 100 give 10 × 2.31 + 100 = 123.1.
                Elevation = press * PToH(PipeIndex2, GravAccel) + JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
            ElseIf press > COMMON.GetSpecialOutputFlags(0, True) Then
                ' Ambient pressure at the selected inlet or outlet elevation is removed first, so
                ' the head is gauge head above that elevation.
                press -= GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, ,, JctObj(JctIndex).JctElevation(TrackCrvNum))
                Elevation = press * PToH(PipeIndex2, GravAccel) + JctObj(JctIndex).JctElevation(TrackCrvNum)
            Else
                ' A pressure exactly equal to the threshold is also returned unchanged.
                Elevation = press
            End If
        End If
        GetJctGradeLine = Elevation
    End Function

#End Region

End Module
