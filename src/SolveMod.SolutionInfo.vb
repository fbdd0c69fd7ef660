' Fills the output form's general output and warnings lists with run information and builds row
' index arrays for the summary and slurry grids. DispGenSolution reads global state rather than
' parameters: the OutputData flags, SolverError, UserStopGA, execution counters and scenario data.
' It can also raise FORMOutput.WarningLevel. The two row index routines copy 1-based item indices
' from the matching MS output objects into caller-supplied arrays, so callers can move between a
' grid's rows and the underlying data items.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports C1.Win.C1FlexGrid
Imports System.IO

Partial Module SolveMod

#Region "General Output Variables"
#End Region

    ''' <summary>
    ''' Writes up to two sections, each only when its OutputData flag equals TrinaryType.True. Any
    ''' exception is logged and swallowed, so a failure partway leaves only the lines already added
    ''' in the lists.
    ''' </summary>
    Private Sub DispGenSolution()

        Try
            If OutputData.TitleFileName = TrinaryType.True Then

                'This is an unstructured task list item for which there is
                ' no corresponding excel file or event
                With FORMOutput.LST_GeneralOutput
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Title", "", "", "", "") & ": " & Trim(OutputData.Title))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Analysis run on", "", "", "", "") & ": " & StartDateAndTime)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Application version", "", "", "", "") & ": " & VersionRunForArchive)
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Input File", "", "", "", "") & ": " & ProjectPathName)
                    ' The scenario path is shown only when there is more than one scenario. The
                    ' output file line below is always written.
                    If ScenarioMgr.NumScenarios > 1 Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Scenario", "", "", "", "") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).FullPath)
                    End If
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Output File", "", "", "", "") & ": " & ScenarioMgr.Scenario(ScenarioMgr.CurrentNumber).TransientOutputFileNameFullPath)

                    Dim TextString1 As String
                    Dim TextString2 As String

                    ' Select Case takes the first matching case, so the two infeasible cases must
                    ' come before the general "Is <> NO_ERRORS" case, or they would get the
                    ' generic non-converged text. With NO_ERRORS, neither string is assigned, but
                    ' they are only read inside the SolverError check below.
                    Select Case SolverError
                        Case SolverErrorEnum.CONTINUOUS_INFEASIBLE_ERROR, SolverErrorEnum.DISCRETE_INFEASIBLE_ERROR
                            TextString1 = "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** "
                            TextString2 = TextString1 & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, _
                                          "These results do not represent a valid automated sizing solution. See Pipe or Junction Constraint tables for a list of violated constraints. Use only for error resolution purposes.", "", "", "", "")
                            ' Both error branches set level 4, so the later user-stop warning
                            ' cannot lower it to 3.
                            FORMOutput.WarningLevel = 4

                        Case Is <> SolverErrorEnum.NO_ERRORS
                            TextString1 = "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "ERROR", "", "", "", "") & "*** "
                            TextString2 = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & _
                                     "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, _
                                     "These results do not represent a converged solution. Use only for error resolution purposes.", "", "", "", "")
                            FORMOutput.WarningLevel = 4
                        Case Else
                    End Select
                    If SolverError <> SolverErrorEnum.NO_ERRORS Then
                        ' A blank separator is added to the warnings list only if one is needed,
                        ' so repeated messages stay grouped.
                        CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                        ' The error message and its explanatory line go to both lists. TextString1
                        ' serves as a prefix, for example "*** ERROR*** " followed by the text
                        ' from GetErrorMessage.
                        .Items.Add(TextString1 & GetErrorMessage(SolverError))
                        FORMOutput.LST_GeneralWarnings.Items.Add(TextString1 & GetErrorMessage(SolverError))
                        .Items.Add(TextString2)
                        FORMOutput.LST_GeneralWarnings.Items.Add(TextString2)
                    End If
                    ' This runs after the error block; level 3 is set only when no solver error
                    ' set level 4 above. This warning goes only to the warnings list, not the general output.
                    If UserStopGA = True Then
                        ' TextString2 is overwritten here, which is harmless because any error
                        ' text was already added to both lists above.
                        TextString2 = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, _
                                    "User prematurely terminated automated sizing. Results may not represent the best possible sizing solution.", "", "", "", "")
                        FORMOutput.LST_GeneralWarnings.Items.Add(TextString2)
                        If SolverError = SolverErrorEnum.NO_ERRORS Then
                            FORMOutput.WarningLevel = 3
                        End If
                    End If

                    ' The blank entry separates the title block from the statistics block when
                    ' both are shown.
                    .Items.Add(" ")

                End With
            End If

            If OutputData.IterToler = TrinaryType.True Then

                With FORMOutput.LST_GeneralOutput
                    ' Under 60 seconds, only seconds are shown. Otherwise TimeDisplay's formatted
                    ' time is followed by the raw seconds; for example, 75.5 gives the TimeDisplay
                    ' text and then "(75.50 seconds)". The "0.00 " format carries the space before
                    ' the unit.
                    If Exec_Time < 60 Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Execution Time", "", "", "", "") & _
                              "= " & Format(Exec_Time, "0.00 ") & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", ""))
                    Else
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Execution Time", "", "", "", "") & _
                              "= " & COMMON.TimeDisplay(Exec_Time, False, False, 2, -1) & " (" & Format(Exec_Time, "0.00 ") & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "seconds", "", "", "", "") & ")")

                    End If

                    ' The history note appears only when KeepHistory is exactly 1.
                    If SolutionData.KeepHistory = 1 Then
                        .Items.Add(Space(3) & "(" & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Iteration History was ON", "", "", "", "") & ")")
                    End If

                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Head/Pressure Iterations", "", "", "", "") & "= " & ToSTR(TotalPIterations))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Flow Iterations", "", "", "", "") & "= " & ToSTR(TotalFlowIterations))
                    ' The automated sizing call count is listed only when automated sizing is used
                    ' anywhere in the model.
                    If GlobalMod.IsAutomatedSizingUsedAny = True Then
                        .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Total Number Of Automated Sizing Calls", "", "", "", "") & "= " & ToSTR(TotalOptimizationCalls))
                    End If
                    ' The pipe and junction counts are taken from the highest pipe and junction
                    ' indices.
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Pipes", "", "", "", "") & "= " & ToSTR(GlobalMod.MaxPipeIndex))
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Number Of Junctions", "", "", "", "") & "= " & ToSTR(GlobalMod.MaxJctIndex))
                    ' The matrix method passes through two lookups: GetMatrixMethodText turns the
                    ' stored method into a text key, and GetLangString then translates that key.
                    .Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Matrix Method", "", "", "", "") & "= " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, GetMatrixMethodText(SolutionData.MatrixMethod), "", "", "", ""))

                End With
            End If

        Catch ex As Exception
            CommonFiles.WriteLog(ex)
        End Try

    End Sub

    Private Function GetLMTDHex(ByRef JctIndex As Integer) As Single

    End Function


    'Writes Minimum and Maximum Temperature data to the general
    ' solution output listbox
    Sub DispGenMinMaxTemp()

    End Sub

    'Given a summary grid value, this sub returns the number of items and the row index array
    ' for that grid.
    Sub GetMSRowIndexForSummary(ByRef LocalSummaryGrid As OutputForm.summarygridEnum, _
                    ByRef NumDataObjs As Integer, _
                    ByRef RowIndexArray() As Integer)

        ' Pump and transient pump grids share the same source, and the same pairing holds for
        ' valves, heat exchangers and tanks. Any other grid value leaves NumDataObjs and
        ' RowIndexArray exactly as the caller passed them.
        Dim LoopIndex As Integer
        Select Case LocalSummaryGrid
            Case OutputForm.summarygridEnum.summarygridPump, OutputForm.summarygridEnum.summarygridPumpTrans
                'the number of items is based upon how many Pumps there are
                NumDataObjs = MSPumpSumOutput.NumItems
                'create the array that handles movement within the Pump section
                ' of the grid
                ReDim RowIndexArray(NumDataObjs)
                ' ReDim to NumDataObjs gives NumDataObjs + 1 elements with index 0 unused, so
                ' entries run from 1. For example, 3 pumps give a 4-element array filled at
                ' positions 1 to 3. With zero items, the array has one element and the loop does
                ' not run.
                For LoopIndex = 1 To NumDataObjs
                    RowIndexArray(LoopIndex) = MSPumpSumOutput.Index(LoopIndex)
                Next LoopIndex

            Case OutputForm.summarygridEnum.summarygridValve, OutputForm.summarygridEnum.summarygridValveTrans
                NumDataObjs = MSValveSumOutput.NumItems
                ReDim RowIndexArray(NumDataObjs)
                For LoopIndex = 1 To NumDataObjs
                    RowIndexArray(LoopIndex) = MSValveSumOutput.Index(LoopIndex)
                Next LoopIndex

            ' The heat exchanger branch follows the same 1-based copy as the pump branch, reading
            ' from MSHexSumOutput.
            Case OutputForm.summarygridEnum.summarygridHex, OutputForm.summarygridEnum.summarygridHexTrans
                NumDataObjs = MSHexSumOutput.NumItems
                ReDim RowIndexArray(NumDataObjs)
                For LoopIndex = 1 To NumDataObjs
                    RowIndexArray(LoopIndex) = MSHexSumOutput.Index(LoopIndex)
                Next LoopIndex

            ' The tank branch follows the same pattern, reading from MSTankSumOutput.
            Case OutputForm.summarygridEnum.summarygridTank, OutputForm.summarygridEnum.summarygridTankTrans
                NumDataObjs = MSTankSumOutput.NumItems
                ReDim RowIndexArray(NumDataObjs)
                For LoopIndex = 1 To NumDataObjs
                    RowIndexArray(LoopIndex) = MSTankSumOutput.Index(LoopIndex)
                Next LoopIndex
        End Select

    End Sub
    'This sub returns the number of items and the row index array
    ' for the slurry grid.
    Sub GetMSRowIndexForSlurry(ByRef NumDataObjs As Integer, ByRef RowIndexArray() As Integer)
        Dim LoopIndex As Integer

        ' The slurry grid has no grid selector, so the array is always rebuilt from
        ' MSSlurryOutput, using the same 1-based layout as the summary grids.
        NumDataObjs = MSSlurryOutput.NumItems
        ReDim RowIndexArray(NumDataObjs)
        ' Only positions 1 to NumDataObjs are filled, and element 0 stays 0.
        For LoopIndex = 1 To NumDataObjs
            RowIndexArray(LoopIndex) = MSSlurryOutput.Index(LoopIndex)
        Next LoopIndex

    End Sub

#Region "Summary Output Variables"
#End Region

End Module
