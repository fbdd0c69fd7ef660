' Helpers for transient and steady-state output. They clear the Selected flags on the
' per-object-type output parameter tables, map a parameter ID or grid column to its 1-based
' display position, and look up display units. They also snap a requested time to a saved
' transient time step and build output filenames that no scenario already uses.
' GetOutputUnitsForType depends on GetOutputParameterOrder, and GetAvailableOutputFilename relies
' on OutputFileNameDifferentFromInput, which in turn uses OutputFileNameWithoutExtension. Option
' Compare Text makes every = and <> string comparison in this module case-insensitive, so filename
' matches ignore letter case.
Option Compare Text

Partial Module OUTPUT
''' <summary>
''' Walks the fixed-size parameter table for the given object type and clears Selected on entries 1
''' through its hard-coded count. Element 0 is never touched. ObjType is passed ByRef but is only
''' read.
''' </summary>
Public Sub ClearOutParamSelected(ByRef ObjType As objtypesEnum)
    ' Sets all Selected Check boxes for outputparams to False.

    Dim P As Integer

    Select Case ObjType

        Case objtypesEnum.objtypePipe
            ' Each steady-state table and its transient partner share a bound: 167 for pipes, 66
            ' for junctions, 46 for pumps, and so on. If a table's parameter count changes, the
            ' bound here must change with it, or trailing entries keep their old Selected value.
            For P = 1 To 167
                PipeOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypePipeTransient
            For P = 1 To 167
                PipeTransOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypePipeHTOutput
            For P = 1 To 22
                PipeHTOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypePipeOptOutput
            For P = 1 To 16
                PipeOptOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeJct    ' "Junction Steady State Output"
            For P = 1 To 66
                JctOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeJctTransient
            For P = 1 To 66
                JctTransOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypePumpSummary
            For P = 1 To 46
                PumpSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypePumpTransient
            For P = 1 To 46
                PumpTransSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeValveSummary
            For P = 1 To 24
                ValveSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeValveTransient
            For P = 1 To 24
                ValveTransSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeHexSummary
            For P = 1 To 22
                HexSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeHexTransient
            For P = 1 To 22
                HexTransSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeTankSummary
            For P = 1 To 14
                TankSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeTankTransient
            For P = 1 To 14
                TankTransSumOutputParams(P).Selected = False
            Next P

        Case objtypesEnum.objtypeSlurryOutput
            For P = 1 To 52
                SlurryOutputParams(P).Selected = False
            Next P
        Case objtypesEnum.objtypeSlurryTransient
            For P = 1 To 52
                SlurryTransOutputParams(P).Selected = False
            Next P
        Case objtypesEnum.objtypeForceSet
            For P = 1 To 16
                ForceSumOutputParams(P).Selected = False
            Next P

        ' Object types with no case here, such as the cost report or internal pipe output, clear
        ' nothing and only call WriteLog.
        Case Else
            WriteLog()
    End Select

End Sub

''' <summary>
''' Searches LocalDisplay(1) to LocalDisplay(NumParamsUsed) for the first entry whose GridColumn
''' equals CheckColumn and returns its position. It returns 0 when nothing matches or NumParamsUsed
''' is 0 or less. If two entries share a column, the lower index wins.
''' </summary>
Public Function GetDisplayIndexFromColumn(ByRef NumParamsUsed As Integer, ByRef LocalDisplay() As OutputDisplayStruct,
                                          ByRef CheckColumn As Integer) As Integer

    Dim J As Integer

    ' In EXE_Mode a runtime error, such as an index past the end of LocalDisplay, is passed over
    ' instead of raised, and the return value stays at whatever was last assigned.
    If EXE_Mode Then
        On Error Resume Next
    End If
    GetDisplayIndexFromColumn = 0
    For J = 1 To NumParamsUsed
        If LocalDisplay(J).GridColumn = CheckColumn Then
            GetDisplayIndexFromColumn = J
            Exit For
        End If
    Next

End Function

''' <summary>
''' Converts an absolute time in seconds to a transient time step counted from StartTimeSeconds.
''' When output is saved only every Frequency steps, the result is snapped to a multiple of
''' Frequency so it names a step that was actually written. The result is always kept within 0 to
''' TotalTimeSteps.
''' </summary>
Public Function GetNearestTimeStep(ByRef Time As Single, Optional ByRef GetActualSimulationTime As Boolean = False) As Integer
    ' Find and return the time step (TimeStep value)
    ' for a given time.
    Dim TimeStepTemp As Integer
    Dim FrequencyCount As Integer

    ' With Frequency 1, every step is available, so the raw step count is used directly.
    ' GetActualSimulationTime forces this path even when Frequency is larger.
    If TransientControl.Frequency = 1 Or GetActualSimulationTime = True Then
        ' If frequency is =1, then user wants full output, every time step.
        ' OR, if routine called to actually find the current simulation time.
        TimeStepTemp = NearLong((Time - TransientControl.StartTimeSeconds) / TransientControl.TimeStepSeconds, True)
        ' Times past the end of the run map to the final step rather than to a step that does not
        ' exist.
        If TimeStepTemp > TransientControl.TotalTimeSteps Then TimeStepTemp = TransientControl.TotalTimeSteps

    Else ' simple criteria for now:  If time is inbetween frequency step, then round up.  If less, round down.
        TimeStepTemp = NearLong((Time - TransientControl.StartTimeSeconds) / TransientControl.TimeStepSeconds, True)  ' find nearest time step.
        ' Dividing by Frequency and multiplying back snaps the step to a multiple of Frequency.
        ' For example, with Frequency 5, step 25 gives a count of 5 and stays 25.
        FrequencyCount = NearLong(TimeStepTemp / TransientControl.Frequency, True)
        TimeStepTemp = FrequencyCount * TransientControl.Frequency
        ' Snapping can overshoot the last step. With Frequency 5, TotalTimeSteps 98 and step 100,
        ' the count 20 gives 100, which is greater than 98, so one Frequency is taken off to give
        ' 95. The result stays a multiple of Frequency.
        If TimeStepTemp > TransientControl.TotalTimeSteps Then
            TimeStepTemp = TimeStepTemp - TransientControl.Frequency
        End If
    End If

    ' A time earlier than StartTimeSeconds gives a negative count, which is clamped to step 0 on
    ' both paths.
    If TimeStepTemp < 0 Then TimeStepTemp = 0
    GetNearestTimeStep = TimeStepTemp

    Exit Function

End Function

''' <summary>
''' Builds names of the form base_1.out, base_2.out and so on from FileNameWithoutExtension(""). It
''' returns the first name that no scenario holds as its TransientOutputFileName, comparing both
''' sides through ToUpperAFT. For example, if one scenario already has base_1.out, the result is
''' base_2.out.
''' </summary>
Public Function GetAvailableTransientOutputFilename() As String
    ' returns available transient output file with format xxxx_#.out
    Dim NewName As String
    Dim ExistingName As String
    Dim Counter, index As Integer
    Dim Found As Boolean

    ExistingName = FileNameWithoutExtension("")

    index = 0

    While True

        index = index + 1
        NewName = ExistingName & "_" & ToSTR(index) & ".out"

        Found = False

        ' Every scenario is checked because each one keeps its own transient output file, so a
        ' name is free only when no scenario has it.
        For Counter = 1 To ScenarioMgr.NumScenarios ' each scenario has diff't. transient out file.
            If ToUpperAFT(NewName) = ToUpperAFT(ScenarioMgr.Scenario(Counter).TransientOutputFileName) Then
                Found = True
                Exit For
            End If
        Next Counter

        If Found = False Then
            GetAvailableTransientOutputFilename = NewName
            Exit Function
        End If

        ' The search gives up after trying suffixes 1 through 10001. It then falls out of the
        ' loop, logs, and returns without assigning a result, so the caller gets Nothing instead
        ' of a name.
        If index > 10000 Then Exit While

    End While

    ' Give an error message for infinite loop
    If index > 10000 Then WriteLog()

End Function

''' <summary>
''' Picks the name for the summary output file shared by all scenarios, adding Extension only to the
''' returned value. It first tries the active scenario's transient file name without its extension,
''' then falls back to numbered names. Candidates are compared, without extension, against each
''' scenario's ScenarioOutputFileName.
''' </summary>
Public Function GetAvailableOutputFilename(ByRef Extension As String) As String
    Dim ExistingName As String
    Dim NewName As String
    Dim Counter, index As Integer
    Dim Found As Boolean

    ' Get output filename for monitor and summary output.
    ' Important:  This is one OUT file shared by ALL scenarios.
    With ScenarioMgr.ActiveScenario
        ' The active scenario's name is tried only when it is non-empty and, with its extension
        ' and trailing stub removed, equals the input file's base name.
        If EmptyString(.TransientOutputFileName) = False Then
            ' first use active scenario main input file name, and check it out
            If OutputFileNameDifferentFromInput(.TransientOutputFileName) = False Then
                NewName = FileNameWithoutExtension(.TransientOutputFileName)
                Found = False
                For Counter = 1 To ScenarioMgr.NumScenarios
                    If NewName = ScenarioMgr.Scenario(Counter).ScenarioOutputFileName Then
                        Found = True
                        Exit For
                    End If
                Next Counter
                If Found = False Then
                    GetAvailableOutputFilename = NewName & "." & Extension
                    Exit Function
                End If
            End If
        End If
    End With

    ' Fallback: the same numbered search as GetAvailableTransientOutputFilename, but over
    ' ScenarioOutputFileName, without an extension in the comparison, and with = under Option
    ' Compare Text instead of ToUpperAFT.
    ExistingName = FileNameWithoutExtension("")

    index = 0

    While True

        index = index + 1
        NewName = ExistingName & "_" & ToSTR(index)

        Found = False

        For Counter = 1 To ScenarioMgr.NumScenarios
            If NewName = ScenarioMgr.Scenario(Counter).ScenarioOutputFileName Then
                Found = True
                Exit For
            End If
        Next Counter

        If Found = False Then
            GetAvailableOutputFilename = NewName & "." & Extension
            Exit Function
        End If

        ' As in the transient search, suffixes 1 through 10001 are tried. After that the function
        ' logs and returns Nothing.
        If index > 10000 Then Exit While

    End While

    ' Give an error message for infinite loop
    If index > 10000 Then WriteLog()

End Function

''' <summary>
''' Two-step lookup. GetOutputParameterOrder finds the parameter's position in the type's
''' display-order array, and the units are then read from that same array at that position. The
''' result is "None" when the parameter is not among the used entries.
''' </summary>
Public Function GetOutputUnitsForType(ByRef ObjType As objtypesEnum, ByRef CheckParamID As Integer) As String
    ' Search the DisplayOrder array for the CheckParamID,
    ' and find the Display units for it.
    ' Reads from the DisplayOrder arrays instead of siInputInput(P).OutputDisplayName

    Dim J As Integer

    ' The result is preset to "None" so a missed lookup, or a type that falls to Case Else, still
    ' returns a string.
    GetOutputUnitsForType = "None"

    Select Case ObjType

        Case objtypesEnum.objtypePipe
            J = GetOutputParameterOrder(objtypesEnum.objtypePipe, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPipe(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypePipeTransient
            J = GetOutputParameterOrder(objtypesEnum.objtypePipeTransient, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPipeTrans(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeJct    ' "Junction Steady State Output"
            J = GetOutputParameterOrder(objtypesEnum.objtypeJct, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderJct(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeJctTransient
            J = GetOutputParameterOrder(objtypesEnum.objtypeJctTransient, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderJctTrans(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypePumpSummary
            J = GetOutputParameterOrder(objtypesEnum.objtypePumpSummary, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPumpSum(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypePumpTransient
            J = GetOutputParameterOrder(objtypesEnum.objtypePumpTransient, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPumpTrans(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeValveSummary
            J = GetOutputParameterOrder(objtypesEnum.objtypeValveSummary, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderValveSum(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeValveTransient
            J = GetOutputParameterOrder(objtypesEnum.objtypeValveTransient, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderValveTrans(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeHexSummary
            J = GetOutputParameterOrder(objtypesEnum.objtypeHexSummary, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderHexSum(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeHexTransient
            J = GetOutputParameterOrder(objtypesEnum.objtypeHexTransient, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderHexTrans(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeTankSummary
            J = GetOutputParameterOrder(objtypesEnum.objtypeTankSummary, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderTankSum(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeTankTransient
            J = GetOutputParameterOrder(objtypesEnum.objtypeTankTransient, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderTankTrans(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypePipeOptOutput
            J = GetOutputParameterOrder(objtypesEnum.objtypePipeOptOutput, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPipeOpt(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypePipeHTOutput
            J = GetOutputParameterOrder(objtypesEnum.objtypePipeHTOutput, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPipeHT(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeCostReport
            J = GetOutputParameterOrder(objtypesEnum.objtypeCostReport, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderCostReport(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypePipeInternal
            J = GetOutputParameterOrder(objtypesEnum.objtypePipeInternal, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderPipeInternal(J).OutputDisplayUnits
            End If

        Case objtypesEnum.objtypeForceSet
            J = GetOutputParameterOrder(objtypesEnum.objtypeForceSet, CheckParamID)
            If J > 0 Then
                GetOutputUnitsForType = OutputData.DisplayOrderForceSum(J).OutputDisplayUnits
            End If

        ' Types not listed here, including both slurry types that GetOutputParameterOrder does
        ' handle, log and return "None".
        Case Else
            WriteLog()
    End Select

End Function

''' <summary>
''' Returns the 1-based position of the first display-order entry whose ParamID matches
''' CheckParamID, searching only up to that type's used-parameter count. The result is 0 when the ID
''' is absent, when the used count is 0, or when the type has no case here. There is no Case Else,
''' so unknown types return 0 silently.
''' </summary>
Public Function GetOutputParameterOrder(ByRef ObjType As objtypesEnum, ByRef CheckParamID As Integer) As Integer
    ' Search the DisplayOrder array for the CheckParamID,
    ' and find the Display order for it.

    Dim P As Integer

    ' As in GetDisplayIndexFromColumn, EXE_Mode suppresses runtime errors in the search, leaving
    ' the last value assigned.
    If EXE_Mode Then
        On Error Resume Next
    End If

    GetOutputParameterOrder = 0

    Select Case ObjType

        Case objtypesEnum.objtypePipe
            For P = 1 To OutputData.NumPipeParamsUsed
                If OutputData.DisplayOrderPipe(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypePipeTransient
            For P = 1 To OutputData.NumPipeTransParamsUsed
                If OutputData.DisplayOrderPipeTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeJct    ' "Junction Steady State Output"
            For P = 1 To OutputData.NumJctParamsUsed
                If OutputData.DisplayOrderJct(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeJctTransient
            For P = 1 To OutputData.NumJctTransParamsUsed
                If OutputData.DisplayOrderJctTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypePumpSummary
            For P = 1 To OutputData.NumPumpSumParamsUsed
                If OutputData.DisplayOrderPumpSum(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypePumpTransient
            For P = 1 To OutputData.NumPumpTransSumParamsUsed
                If OutputData.DisplayOrderPumpTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeValveSummary
            For P = 1 To OutputData.NumValveSumParamsUsed
                If OutputData.DisplayOrderValveSum(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeValveTransient
            For P = 1 To OutputData.NumValveTransSumParamsUsed
                If OutputData.DisplayOrderValveTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeHexSummary
            For P = 1 To OutputData.NumHexSumParamsUsed
                If OutputData.DisplayOrderHexSum(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeHexTransient
            For P = 1 To OutputData.NumHexTransSumParamsUsed
                If OutputData.DisplayOrderHexTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeTankSummary
            For P = 1 To OutputData.NumTankSumParamsUsed
                If OutputData.DisplayOrderTankSum(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeTankTransient
            For P = 1 To OutputData.NumTankTransSumParamsUsed
                If OutputData.DisplayOrderTankTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypePipeOptOutput
            For P = 1 To OutputData.NumPipeOptParamsUsed
                If OutputData.DisplayOrderPipeOpt(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypePipeHTOutput
            For P = 1 To OutputData.NumPipeHTParamsUsed
                If OutputData.DisplayOrderPipeHT(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P
        Case objtypesEnum.objtypeCostReport
            For P = 1 To OutputData.NumCostReportParamsUsed
                If OutputData.DisplayOrderCostReport(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypePipeInternal
            For P = 1 To OutputData.NumPipeInternalParamsUsed
                If OutputData.DisplayOrderPipeInternal(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeSlurryOutput
            For P = 1 To OutputData.NumSlurryParamsUsed
                If OutputData.DisplayOrderSlurry(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P
        Case objtypesEnum.objtypeSlurryTransient
            For P = 1 To OutputData.NumSlurryTransParamsUsed
                If OutputData.DisplayOrderSlurryTrans(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

        Case objtypesEnum.objtypeForceSet
            For P = 1 To OutputData.NumForceSumParamsUsed
                If OutputData.DisplayOrderForceSum(P).ParamID = CheckParamID Then
                    GetOutputParameterOrder = P
                    Exit For
                End If
            Next P

    End Select

End Function

''' <summary>
''' Returns True when the output file's name, with extension and trailing "_#" stub removed, differs
''' from the input file's base name. GetAvailableOutputFilename reuses the active scenario's name
''' only when this returns False.
''' </summary>
Public Function OutputFileNameDifferentFromInput(ByRef LocalOutFileName As String) As Boolean
    Dim ExistingName As String
    Dim NewName As String

    ExistingName = FileNameWithoutExtension("")

    NewName = OutputFileNameWithoutExtension(LocalOutFileName, True)

    ' Under Option Compare Text, C:\P\NET and C:\P\Net count as equal here.
    If NewName <> ExistingName Then
        OutputFileNameDifferentFromInput = True
    Else
        OutputFileNameDifferentFromInput = False
    End If

End Function

''' <summary>
''' Strips everything from the last "." onward. When WithoutStub is True, it then also strips
''' everything from the last "_" onward. A name with no "." or "_" passes through unchanged.
''' </summary>
Public Function OutputFileNameWithoutExtension(ByRef FileName As String, Optional ByRef WithoutStub As Boolean = False) As String
    ' Find ending extension and remove it, such as ".dat",
    ' plus strip out the "_#"  (#=1,2,3,..)
    ' "C:\PGR\Mydata1.DAT" would become "C:\PGR\Mydata1"

    Dim Index, INDEX1 As Integer
    Dim TempFileName As String
    Dim I As Integer

    TempFileName = FileName

    I = Len(TempFileName)
    Index = 0
    ' The scan runs backwards, so only the final dot is used. For example, Net.v2.dat becomes
    ' Net.v2.
    For INDEX1 = I To 1 Step -1
        If Mid(TempFileName, INDEX1, 1) = "." Then
            Index = INDEX1
            Exit For
        End If
    Next INDEX1
    ' if found, then extract off the filename extension.
    If Index > 0 Then
        TempFileName = Left(TempFileName, Index - 1)
    End If

    ' Removal does not check that digits follow the underscore. C:\P\Net_2 becomes C:\P\Net, but
    ' C:\P\My_Net also becomes C:\P\My.
    If WithoutStub = True Then
        ' now find last  "_#" and strip off.
        I = Len(TempFileName)
        Index = 0
        For INDEX1 = I To 1 Step -1
            If Mid(TempFileName, INDEX1, 1) = "_" Then
                Index = INDEX1
                Exit For
            End If
        Next INDEX1
        ' if found, then strip off the stub.
        If Index > 0 Then
            TempFileName = Left(TempFileName, Index - 1)
        End If
    End If

    OutputFileNameWithoutExtension = TempFileName

End Function

''' <summary>
''' Produces a name only when OutputFilePathName is empty or Err.Number is above zero. Otherwise
''' nothing is assigned and the function returns Nothing.
''' </summary>
Public Function CreateDefaultOutfileName(Optional ByRef EXT As String = "dat") As String
    ' Create standard output filename from the project path and the given extension.
    Dim Index As Integer

    If Len(OutputFilePathName) = 0 Or Err.Number > 0 Then

        ' In batch mode the project path is not consulted and a numbered name is always generated.
        If BatchMode = True Then   ' create new filename, since none available.
            CreateDefaultOutfileName = GetAvailableOutputFilename(EXT)
        Else
            ' first create OUT filename, then create default names for each scenario output file paths.  PLUS active scenario T out file.
            Index = Len(ProjectPathName)

' This scans backward for the extension dot; if there is none, a numbered name is taken as in
' batch mode. For example, "C:\P\Net.prj" with EXT "dat" gives "C:\P\Net.dat".
Entry:
            If Index < 1 Then
                CreateDefaultOutfileName = GetAvailableOutputFilename(EXT)
            ElseIf Mid(ProjectPathName, Index, 1) <> "." Then
                Index = Index - 1
                ' Each jump back to Entry moves Index one character left, so the loop ends either
                ' at the dot or when Index drops below 1.
                GoTo Entry
            Else
                ' Keeps the directory and file stem and replaces the project extension with EXT.
                CreateDefaultOutfileName = Left(ProjectPathName, Index - 1) & "." & EXT
            End If
        End If
    End If

End Function

End Module
