Option Compare Text

' The output file of a run (TransOutFile): each time WriteCurrentOutput is called, every pipe's
' and junction's output line (their ArchiveOutput) is added as one time step, in the current
' scenario's transient output file. Values are read back by time step or as the maximum or
' minimum over the run; a value type is the field number in the object's output line.
Friend Class CTransientOutput

    Private mvarSteps As New List(Of Dictionary(Of String, String))
    Private mvarFileName As String = ""
    Private mvarWriting As Boolean
    Private mvarCostLines As New List(Of String)

    Private Shared Function Key(ByVal ObjType As TransObjTypeEnum, ByVal Index As Integer) As String
        Return IIf(ObjType = TransObjTypeEnum.TransObjTypePipe, "P", "J") & ToSTR(Index)
    End Function

    ' Opens the current scenario's file: to write a new run (ForWriting) or to read its steps.
    Public Sub OpenFile(ByVal ForWriting As Boolean, Optional ByVal Unused1 As Object = Nothing, Optional ByVal Unused2 As Boolean = False)
        mvarFileName = ""
        If Not ScenarioMgr.ActiveScenario Is Nothing Then mvarFileName = ScenarioMgr.ActiveScenario.TransientOutputFileNameFullPath
        mvarWriting = ForWriting
        mvarSteps.Clear()
        mvarCostLines.Clear()
        If ForWriting Or Len(mvarFileName) = 0 OrElse Not System.IO.File.Exists(mvarFileName) Then Exit Sub
        Dim StepData As Dictionary(Of String, String) = Nothing
        For Each Line As String In System.IO.File.ReadAllLines(mvarFileName)
            If Line.StartsWith("STEP") Then
                StepData = New Dictionary(Of String, String)
                mvarSteps.Add(StepData)
            ElseIf Line.StartsWith("COST,") Then
                mvarCostLines.Add(Mid(Line, 6))
            ElseIf Not StepData Is Nothing Then
                Dim p As Integer = InStr(Line, ",")
                If p > 0 Then StepData(Left(Line, p - 1)) = Mid(Line, p + 1)
            End If
        Next Line
    End Sub

    ' The first step written after the file was read or closed starts a new run.
    Public Sub WriteCurrentOutput()
        If Not mvarWriting Then
            OpenFile(True)
        End If
        Dim StepData As New Dictionary(Of String, String)
        For i As Integer = 1 To MaxPipeIndex
            StepData(Key(TransObjTypeEnum.TransObjTypePipe, i)) = PipeObj(i).ArchiveOutput
        Next i
        For i As Integer = 1 To MaxJctIndex
            StepData("J" & ToSTR(i)) = JctObj(i).ArchiveOutput
        Next i
        mvarSteps.Add(StepData)
    End Sub

    ' The cost of each pipe and junction at the end of the run.
    Public Sub WriteCostReportData()
        mvarCostLines.Clear()
        For i As Integer = 1 To MaxPipeIndex
            mvarCostLines.Add("P" & ToSTR(i) & "," & CDecimalWrite(ToSTR(PipeObj(i).SolverCost)))
        Next i
        For i As Integer = 1 To MaxJctIndex
            mvarCostLines.Add("J" & ToSTR(i) & "," & CDecimalWrite(ToSTR(JctObj(i).SolverCost)))
        Next i
    End Sub

    ' A run being written is saved to the file.
    Public Sub CloseFile(Optional ByVal Delete As Boolean = False)
        If Delete Then
            CloseAndDeleteFile()
            Exit Sub
        End If
        If mvarWriting And Len(mvarFileName) > 0 Then
            Dim Lines As New List(Of String)
            For n As Integer = 0 To mvarSteps.Count - 1
                Lines.Add("STEP " & ToSTR(n))
                For Each kv As KeyValuePair(Of String, String) In mvarSteps(n)
                    Lines.Add(kv.Key & "," & kv.Value)
                Next kv
            Next n
            For Each c As String In mvarCostLines
                Lines.Add("COST," & c)
            Next c
            System.IO.File.WriteAllLines(mvarFileName, Lines)
        End If
        mvarWriting = False
    End Sub

    Public Sub CloseAndDeleteFile()
        mvarWriting = False
        mvarSteps.Clear()
        If Len(mvarFileName) > 0 AndAlso System.IO.File.Exists(mvarFileName) Then
            Try
                System.IO.File.Delete(mvarFileName)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Function FieldValue(ByVal StepIndex As Integer, ByVal ObjType As TransObjTypeEnum, ByVal Index As Integer, ByVal VarType As Integer, ByRef Found As Boolean) As Single
        Found = False
        If StepIndex < 0 Or StepIndex >= mvarSteps.Count Then Return 0
        Dim Line As String = Nothing
        If Not mvarSteps(StepIndex).TryGetValue(Key(ObjType, Index), Line) Then Return 0
        Dim Fields() As String = Split(Line, ",")
        If VarType < 1 Or VarType > Fields.Length Then Return 0
        Found = True
        Return CSingle(Fields(VarType - 1), False, False)
    End Function

    ' Value type VarType of object Index at time step TimeStep (from 0; -1 the last).
    Public Function GetSingleValue(ByVal ObjType As TransObjTypeEnum, ByVal Index As Integer, ByVal VarType As Integer, ByVal Unused1 As Integer, ByVal TimeStep As Integer, Optional ByVal Units As String = "None", Optional ByVal ReturnInBaseUnits As Boolean = True, Optional ByVal Unused2 As Integer = 0) As Single
        Dim Found As Boolean
        If TimeStep < 0 Then TimeStep = mvarSteps.Count - 1
        Return FieldValue(TimeStep, ObjType, Index, VarType, Found)
    End Function

    Public Function GetMaxMinValue(ByVal ObjType As TransObjTypeEnum, ByVal Index As Integer, ByVal VarType As Integer, ByVal MaxMin As MaxMinEnum, Optional ByVal Unused1 As Boolean = True, Optional ByVal FirstStep As Integer = 0, Optional ByVal LastStep As Integer = -1, Optional ByVal Unused2 As Integer = -1, Optional ByVal Unused3 As Integer = -1, Optional ByVal Units As String = "None", Optional ByVal ReturnInBaseUnits As Boolean = True) As Single
        Dim Result As Single = 0, Any As Boolean, Found As Boolean
        If LastStep < 0 Or LastStep >= mvarSteps.Count Then LastStep = mvarSteps.Count - 1
        For n As Integer = Math.Max(FirstStep, 0) To LastStep
            Dim v As Single = FieldValue(n, ObjType, Index, VarType, Found)
            If Found Then
                If Not Any OrElse (MaxMin = MaxMinEnum.MaxFlag And v > Result) OrElse (MaxMin = MaxMinEnum.MinFlag And v < Result) Then Result = v
                Any = True
            End If
        Next n
        Return Result
    End Function

End Class
