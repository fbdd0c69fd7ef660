' Keeps a 1-based list of CUniquePipe objects so that each material/size/type key appears once,
' and attaches every pipe to the entry for its key. AddPipe builds the key with BuildMSTString,
' looks it up with GetUniquePipeIndex, merges the caller's cost databases into a found entry or
' creates a new one, then records the pipe number on it. Key matching ignores case under Option
' Compare Text.
Option Compare Text
Friend Class CUniquePipeManager
Private mvarNumUniquePipes As Integer 'local copy
    Private mvarUniquePipe() As CUniquePipe 'local copy
    ''' <summary>
    ''' Linear search from StartAt upward; returns the first matching index or 0, so StartAt lets a
    ''' caller resume after an earlier hit.
    ''' </summary>
    Public Function GetUniquePipeIndex(ByRef MSTString As String, ByRef StartAt As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim Index As Integer
        Dim n As Integer

        Index = 0
        For n = StartAt To mvarNumUniquePipes
            If mvarUniquePipe(n).MSTString = MSTString Then
                Index = n
                Exit For
            End If
        Next n
        GetUniquePipeIndex = Index
    End Function
    Public ReadOnly Property NumUniquePipes() As Integer
        Get
            NumUniquePipes = mvarNumUniquePipes
        End Get
    End Property
    ''' <summary>
    ''' Indexes outside 1..NumUniquePipes return Nothing.
    ''' </summary>
    Default Public ReadOnly Property UniquePipe(ByVal Index As Integer) As CUniquePipe
        Get
            If EXE_Mode Then On Error Resume Next
            If Index > 0 And Index <= mvarNumUniquePipes Then
                UniquePipe = mvarUniquePipe(Index)
            End If
        End Get
    End Property
    Private Sub Class_Initialize_Renamed()
        mvarNumUniquePipes = 0
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        Dim n As Integer
        For n = mvarNumUniquePipes To 1 Step -1

            mvarUniquePipe(n) = Nothing

        Next n
        Erase mvarUniquePipe
        mvarNumUniquePipes = 0
    End Sub
    ''' <summary>
    ''' A negative PipeNumber marks an optimized pipe whose cost databases come from
    ''' PipeSizeRange(-PipeNumber), so -3 reads PipeSizeRange(3); otherwise they come from
    ''' PipeObj(PipeIndex). Because AddCostDB skips duplicates, an existing entry ends up with the
    ''' union of every caller's databases.
    ''' </summary>
    Public Function AddPipe(ByRef MatName As String, ByRef MatSize As String, ByRef MatType As String, ByRef PipeNumber As Integer, ByRef PipeIndex As Integer) As Integer
        If EXE_Mode Then On Error Resume Next
        Dim MSTString As String
        Dim index1 As Integer
        Dim index2 As Integer
        Dim n As Integer
        Dim DBCount As Integer

        MSTString = BuildMSTString(MatName, MatSize, MatType)

        index1 = -1
        DBCount = 1
        Do While index1 < 0
            index1 = GetUniquePipeIndex(MSTString, DBCount)
            DBCount = index1 + 1
            If PipeNumber < 0 And index1 > 0 Then
                'check to ensure same database is being selected for all...
                Dim Optind As Integer
                Optind = 0 - PipeNumber
                With PipeSizeRange(Optind)
                    For n = 1 To .NumCostDBsUsed
                        mvarUniquePipe(index1).AddCostDB(.CostDBDesc(n))
                    Next n
                End With
            ElseIf index1 > 0 Then
                With PipeObj(PipeIndex)
                    For n = 1 To .NumCostDBsUsed
                        mvarUniquePipe(index1).AddCostDB(.CostDBDesc(n))
                    Next n
                End With
            End If
        Loop
        ' No entry has this key: append a new one, give it the caller's cost databases and compute
        ' its mass once; later pipes with the same key reuse that mass.
        If index1 = 0 Then
            mvarNumUniquePipes = mvarNumUniquePipes + 1
            ReDim Preserve mvarUniquePipe(mvarNumUniquePipes)
            mvarUniquePipe(mvarNumUniquePipes) = New CUniquePipe
            index1 = mvarNumUniquePipes
            With mvarUniquePipe(mvarNumUniquePipes)

                If PipeNumber < 0 Then
                    Dim OptInd As Integer
                    OptInd = 0 - PipeNumber
                    For n = 1 To PipeSizeRange(OptInd).NumCostDBsUsed
                        .AddCostDB(PipeSizeRange(OptInd).CostDBDesc(n))
                    Next n
                Else
                    For n = 1 To PipeObj(PipeIndex).NumCostDBsUsed
                        .AddCostDB(PipeObj(PipeIndex).CostDBDesc(n))
                    Next n
                End If
                .SetMassValue(MatName, MatSize, MatType)
            End With
        End If

        ' Returns 0 if the entry's AddPipe reports a positive value, otherwise the entry's index.
        index2 = mvarUniquePipe(index1).AddPipe(MSTString, MatName, MatSize, MatType, PipeNumber)
        If index2 > 0 Then
            'already in database
            AddPipe = 0
        Else
            AddPipe = index1
        End If

    End Function
    ''' <summary>
    ''' Drops every entry reference and resets the count but leaves the array allocated; the next
    ''' AddPipe resizes it with ReDim Preserve.
    ''' </summary>
    Public Sub Clear()
        If EXE_Mode Then On Error Resume Next

        Dim n As Integer
        For n = mvarNumUniquePipes To 1 Step -1


            mvarUniquePipe(n) = Nothing

        Next n
        mvarNumUniquePipes = 0


    End Sub
End Class
