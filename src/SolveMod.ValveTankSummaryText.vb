' Fills a caller's string array with the text-only columns of the valve and tank summary tables:
' valve kind, valve open or closed state and junction name, plus tank type and tank name. Both
' routines first turn Index into a row range: a single row, every item of the summary output
' object, or rows 1 to NumDataObjs. For each row they call a lookup that returns a junction index.
' A positive index means the text is built from the live JctObj entry; otherwise valve values come
' from stored output through GetSpecCondAndStatus, or the row gets the not-available text. Each
' row is written at its own position in TempStrArray, so the array must reach the last row number
' in the range.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module SolveMod

#Region "Valve Sum features"

    ''' <summary>
    ''' Writes one display string per valve row for output column OutType: 1 is valve kind, 11 is
    ''' current state, 12 is junction name, and any other code gives the not-available text. A
    ''' localTimeStep of zero or more picks the time step; when it is negative,
    ''' FORMOutput.CurrentStep is used. Of the ByRef arguments, only the contents of TempStrArray
    ''' are changed.
    ''' </summary>
    Public Sub GetValveSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowValveIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As Integer, ByRef Index As Integer, Optional ByRef localTimeStep As Integer = -1)
        Dim varLoop As Integer
        Dim tempPres As Single
        Dim isExtended As Boolean
        Dim typeOfSpCond As Integer
        Dim openCloseSpecCond As String
        Dim jctIndex, jctType, StartVar, JctModelStatus, NumVars, MySpCond, JctClosedByState As Integer
        Dim currentTime As Integer

        ' A steady analysis always reads time 0 with the extended flag off. A transient run passes
        ' the chosen step and sets isExtended to True, but only the state column (11) forwards
        ' these two values to the lookup.
        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then
            isExtended = False
            currentTime = 0
        Else
            isExtended = True
            'If ran from within Features Inspection, localTimeStep will be > -1
            If localTimeStep >= 0 Then
                currentTime = localTimeStep
            Else
                currentTime = FORMOutput.CurrentStep
            End If
        End If

        ' A positive Index fills just that row; for example, Index 4 gives StartVar 4 and NumVars
        ' 4. An Index of -1 covers every item in MSValveSumOutput, and 0 or any other negative
        ' covers 1 to NumDataObjs. Index is also passed unchanged to each lookup call.
        If Index > 0 Then
            StartVar = Index
            NumVars = Index
        ElseIf Index = -1 Then
            StartVar = 1
            NumVars = MSValveSumOutput.NumItems
        Else
            StartVar = 1
            NumVars = NumDataObjs
        End If

        Select Case OutType
            Case 1
                For varLoop = StartVar To NumVars
                    ' Valve kind is always looked up at time 0 with the extended flag off. When no
                    ' live junction is returned, the type is read from JctObj at the index stored
                    ' in MSValveSumOutput.CurrentScenarioObjIndex for this row.
                    GetValveSumJctIndexOrValueFromOutFile(Index, varLoop, RowValveIndex, OutType, 0, False, jctIndex, tempPres)
                    If jctIndex > 0 Then
                        jctType = JctObj(jctIndex).JctType
                    Else
                        jctType = JctObj(MSValveSumOutput.CurrentScenarioObjIndex(varLoop)).JctType
                    End If
                    ' A junction type not listed here leaves the row's slot as the caller left it.
                    Select Case jctType
                        Case JunctionType.JctGateValve
                            TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "REGULAR", "", "", "", "")
                        Case JunctionType.JctRV
                            TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "RELIEF", "", "", "", "")
                        Case JunctionType.JctCV
                            TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "CHECK", "", "", "", "")
                        ' Control valves have four subtypes. A live junction reads them from its
                        ' ValveType; otherwise they come from stored output item 63 at
                        ' currentTime. A code outside 0 to 3 writes nothing to the slot.
                        Case JunctionType.JctPCV
                            'Get the valve type (PRV, PSV, FCV or PDCV)
                            If jctIndex > 0 Then 'Pipe end
                                typeOfSpCond = JctObj(jctIndex).JControlValve.ValveType
                            Else
                                typeOfSpCond = GetSpecCondAndStatus(COMPDATA.objtypesEnum.objtypeValveSummary, varLoop, 63, currentTime)
                            End If
                            Select Case typeOfSpCond
                                Case 0 ' Type = Pressure Reducing Control Valve, Specified Pressure
                                    TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PRV", "", "", "", "")
                                Case 1 ' Type = Pressure Sustaining Control Valve, Specified Pressure
                                    TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PSV", "", "", "", "")
                                Case 2 ' Type = Flow Control Valve, Specified Flow
                                    TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "FCV", "", "", "", "")
                                Case 3 ' Type = Pressure Differential Control Valve, Specified Differential
                                    TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "PDCV", "", "", "", "")
                            End Select
                        Case JunctionType.JctThreeWayValve
                            TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupVALVE_INFO, "THREE-WAY", "", "", "", "")
                    End Select
                Next
            ' The state column reads three inputs: special condition, model status and closed-by
            ' state. They come from the live junction, or else from stored output items 61, 59 and
            ' 62 at currentTime. The text starts as "Open", and each branch replaces it only when
            ' its own test matches, so any combination not tested shows as Open.
            Case 11 'Current State
                For varLoop = StartVar To NumVars
                    GetValveSumJctIndexOrValueFromOutFile(Index, varLoop, RowValveIndex, OutType, currentTime, isExtended, jctIndex, tempPres)
                    If jctIndex > 0 Then
                        jctType = JctObj(jctIndex).JctType
                        MySpCond = JctObj(jctIndex).SpecialConditionSolver
                        JctModelStatus = JctObj(jctIndex).ModelStatus
                        JctClosedByState = JctObj(jctIndex).GetJctState
                    Else
                        jctType = JctObj(MSValveSumOutput.CurrentScenarioObjIndex(varLoop)).JctType
                        MySpCond = GetSpecCondAndStatus(COMPDATA.objtypesEnum.objtypeValveSummary, varLoop, 61, currentTime)
                        JctModelStatus = GetSpecCondAndStatus(COMPDATA.objtypesEnum.objtypeValveSummary, varLoop, 59, currentTime)
                        JctClosedByState = GetSpecCondAndStatus(COMPDATA.objtypesEnum.objtypeValveSummary, varLoop, 62, currentTime)
                    End If
                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Open", "", "", "", "")
                    Select Case jctType
                        Case JunctionType.JctGateValve
                            If MySpCond = SpecCondEnum.statClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "")
                            End If
                        Case JunctionType.JctRV
                            ' Solver status is tested before the user setting, so a cracked-open
                            ' or no-solution status outranks a user open condition. Every other
                            ' relief valve case reads Closed.
                            If JctModelStatus = StatusEnum.statRVCrackedOpenPipeClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Cracked Open", "", "", "", "")
                            ElseIf JctModelStatus = StatusEnum.statRVNoSolution Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "")
                            ElseIf MySpCond = SpecCondEnum.statOpenAtRV Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "")
                            Else
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed", "", "", "", "")
                            End If
                        Case JunctionType.JctCV
                            ' The order here is: a failed-closed model status first, then the user
                            ' closed or open condition, then the junction's state value compared
                            ' with SpecCondEnum.statFailedClosed.
                            If JctModelStatus = StatusEnum.statFailedClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "")
                            ElseIf MySpCond = SpecCondEnum.statClosedAtCV Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "")
                            ElseIf MySpCond = SpecCondEnum.statOpenAtCV Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "")
                            ElseIf JctClosedByState = SpecCondEnum.statFailedClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "")
                            End If
                        Case JunctionType.JctPCV
                            ' Failure statuses are tested before closure. A closed status adds
                            ' JctClosedBy after "Closed By" for a live junction, or "Another
                            ' Object" for stored output. An open status also builds "Closed By"
                            ' text, passing JctClosedBy through FirstClsBy.
                            If JctModelStatus = StatusEnum.statFailedClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Closed", "", "", "", "")
                            ElseIf JctModelStatus = StatusEnum.statFailedOpen Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed Open", "", "", "", "")
                            ElseIf JctModelStatus = StatusEnum.statClosed Then
                                If jctIndex > 0 Then
                                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "") & " " & JctObj(jctIndex).JctClosedBy
                                Else
                                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "")
                                End If
                            ElseIf JctModelStatus = StatusEnum.statOpen Then
                                If jctIndex > 0 Then
                                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "") & " " & FirstClsBy(JctObj(jctIndex).JctClosedBy)
                                Else
                                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By", "", "", "", "") & " " & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Another Object", "", "", "", "")
                                End If
                            ElseIf JctModelStatus = StatusEnum.statReverseFlow Then
                                ' StartVar and tempPres are reused here to hold the first attached
                                ' pipe and its flow. The For loop evaluated its bounds once, so
                                ' changing StartVar does not change the loop range. Stored-output
                                ' rows use a flow of 0.
                                If jctIndex > 0 Then
                                    StartVar = JctObj(jctIndex).PipeIndex(1)
                                    tempPres = PipeObj(StartVar).OutputFlowPipe
                                Else
                                    tempPres = 0.0
                                End If
                                ' A flow of 0 or more, for example 0.0 from stored output, gives
                                ' the add-pressure text; a flow such as -2.5 gives the
                                ' reverse-flow text.
                                If tempPres >= 0 Then
                                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed - Had to add pressure", "", "", "", "")
                                Else
                                    openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Failed - Reverse Flow/Had to add pressure", "", "", "", "")
                                End If
                            ElseIf MySpCond = SpecCondEnum.statClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "")
                            ElseIf MySpCond = SpecCondEnum.statOpen Then 'Opened By User
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Opened By User", "", "", "", "")
                            End If
                        Case JunctionType.JctThreeWayValve 'used to attach to Three-way valve
                            ' A whole-valve close always shows Closed By User. A port close counts
                            ' only when the sign of the row entry matches the port: positive for
                            ' the primary port, negative for the secondary. For example,
                            ' statClosedAtTWPrimaryPort with RowValveIndex(varLoop) = -7 stays
                            ' Open.
                            If MySpCond = SpecCondEnum.statClosed Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "")
                            ElseIf (MySpCond = SpecCondEnum.statClosedAtTWPrimaryPort) And (RowValveIndex(varLoop) > 0) Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "")
                            ElseIf (MySpCond = SpecCondEnum.statClosedAtTWSecondaryPort) And (RowValveIndex(varLoop) < 0) Then
                                openCloseSpecCond = LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "Closed By User", "", "", "", "")
                            End If
                    End Select
                    ' This assignment comes after the type switch, so every row in range gets a
                    ' value in this column, and junction types not listed show Open.
                    TempStrArray(varLoop) = openCloseSpecCond
                Next varLoop

            ' Only a live junction has a name to show; rows without one get the not-available
            ' text.
            Case 12 'Geometry Label (from Landmark View labels selection)
                For varLoop = StartVar To NumVars
                    GetValveSumJctIndexOrValueFromOutFile(Index, varLoop, RowValveIndex, OutType, 0, False, jctIndex, tempPres)
                    If jctIndex > 0 Then
                        TempStrArray(varLoop) = JctObj(jctIndex).Name
                    Else
                        'put n/a for now
                        TempStrArray(varLoop) = GetSpecialOutputTextNA()
                    End If
                Next
            ' An unknown column code still writes every row in range, so no slot keeps an earlier
            ' value.
            Case Else
                For varLoop = StartVar To NumVars
                    TempStrArray(varLoop) = GetSpecialOutputTextNA()
                Next

        End Select

    End Sub

#End Region
#Region "Tank Sum features"

    ''' <summary>
    ''' Same row-range rules as the valve routine but with no time step. The column codes differ: 2
    ''' is tank type, 1 is name, and any other code gives the not-available text.
    ''' </summary>
    Public Sub GetTankSumTextOnlyVars(ByRef NumDataObjs As Integer, ByRef RowTankIndex() As Integer, ByRef TempStrArray() As String, ByRef OutType As Integer, ByRef Index As Integer)
        Dim varLoop As Integer
        Dim tempPres As Single
        Dim jctIndex, StartVar, NumVars As Integer

        ' A positive Index fills one row, -1 covers every item in MSTankSumOutput, and any other
        ' value covers 1 to NumDataObjs.
        If Index > 0 Then
            StartVar = Index
            NumVars = Index
        ElseIf Index = -1 Then
            StartVar = 1
            NumVars = MSTankSumOutput.NumItems
        Else
            StartVar = 1
            NumVars = NumDataObjs
        End If

        Select Case OutType
            Case 2 'Tank Type
                For varLoop = StartVar To NumVars
                    ' Every tank column looks up at time 0 with the extended flag off.
                    GetTankSumJctIndexOrValueFromOutFile(Index, varLoop, RowTankIndex, OutType, 0, False, jctIndex, tempPres)
                    If jctIndex > 0 Then 'tank still exists
                        ' GetTankTypeText gives a key for the tank's type, which is then
                        ' translated through the tank info language group. Rows with no live tank
                        ' have no stored-output fallback and show not available.
                        TempStrArray(varLoop) = LanguageObj.GetLangString(LangGroupEnum.langgroupTANK_INFO, JUNCTION.GetTankTypeText(JctObj(jctIndex).JTank.TankType), "", "", "", "")
                    Else
                        TempStrArray(varLoop) = GetSpecialOutputTextNA()
                    End If
                Next
            Case 1 'Geometry Label (from Landmark View labels selection)
                For varLoop = StartVar To NumVars
                    GetTankSumJctIndexOrValueFromOutFile(Index, varLoop, RowTankIndex, OutType, 0, False, jctIndex, tempPres)
                    If jctIndex > 0 Then
                        ' Rows whose tank no longer maps to a live junction show the not-available
                        ' text instead of a name.
                        TempStrArray(varLoop) = JctObj(jctIndex).Name
                    Else
                        'put n/a for now
                        TempStrArray(varLoop) = GetSpecialOutputTextNA()
                    End If
                Next
            Case Else
                ' Other column codes fill the whole range with the not-available text.
                For varLoop = StartVar To NumVars
                    TempStrArray(varLoop) = GetSpecialOutputTextNA()
                Next

        End Select

    End Sub

#End Region

End Module
