Option Compare Text
Option Strict Off
Option Explicit On

Partial Module SolveMod

    ' The legs and loops of the last network build are dropped.
    Public Sub ClearSolverLegObjs()
        NumSolverLegObjs = 0
        ReDim SolverLegObj(0)
    End Sub

    Public Sub ClearSolverLoopObjs()
        NumSolverLoopObjs = 0
        ReDim SolverLoopObj(0)
    End Sub

    ''' <summary>
    ''' Builds one leg from junction StartJct (0 for an open pipe end) along pipe StartPipe: the
    ''' walk goes on through every junction a leg can pass (JctAtLegEndPoint 0, two pipes) and
    ''' stops at the first end point, open end or pipe already in a leg. Pipes are stored signed,
    ''' negative where the walk runs against the pipe's direction. A closed pipe or junction on
    ''' the way makes the leg closed; closed pipes end the walk unless IncludeClosed.
    ''' </summary>
    Private Sub CreateLegsRecursive(ByVal StartJct As Integer, ByVal StartPipe As Integer, ByRef PipeDone() As Boolean, ByRef JctDone() As Boolean, ByVal IncludeClosed As Boolean, ByRef JctBoolean As Boolean)
        Dim Leg As New CLegObject
        Dim Jct As Integer = StartJct
        Dim Pipe As Integer = StartPipe
        Dim NextJct As Integer, NextPipe As Integer

        If StartPipe > 0 AndAlso PipeDone(StartPipe) Then Exit Sub
        NumSolverLegObjs = NumSolverLegObjs + 1
        ReDim Preserve SolverLegObj(NumSolverLegObjs)
        SolverLegObj(NumSolverLegObjs) = Leg
        Leg.LegType = CLegObject.legtypeEnum.legtypeVariable
        JctBoolean = True

        If StartJct > 0 Then
            Leg.AddJct(StartJct)
            JctDone(StartJct) = True
            If Len(JctObj(StartJct).JctClosedBy) > 0 Then Leg.LegType = CLegObject.legtypeEnum.legtypeClosed
        Else
            Leg.StartingJctMissing = True
        End If

        Do While Pipe > 0
            PipeDone(Pipe) = True
            If Len(PipeObj(Pipe).PipeClosedBy) > 0 Then Leg.LegType = CLegObject.legtypeEnum.legtypeClosed
            If Jct > 0 And PipeObj(Pipe).DownstreamJctIndex = Jct And PipeObj(Pipe).UpstreamJctIndex <> Jct Then
                Leg.AddPipe(-Pipe)
                NextJct = PipeObj(Pipe).UpstreamJctIndex
            Else
                Leg.AddPipe(Pipe)
                NextJct = PipeObj(Pipe).DownstreamJctIndex
            End If
            If NextJct <= 0 Then Exit Do

            Leg.AddJct(NextJct)
            If Len(JctObj(NextJct).JctClosedBy) > 0 Then Leg.LegType = CLegObject.legtypeEnum.legtypeClosed
            If JctDone(NextJct) Or JctObj(NextJct).NumberOfPipes <> 2 Or JctAtLegEndPoint(NextJct, IncludeClosed) <> 0 Then
                JctDone(NextJct) = True
                Exit Do
            End If
            JctDone(NextJct) = True

            NextPipe = JctObj(NextJct).PipeIndex(1)
            If NextPipe = Pipe Then NextPipe = JctObj(NextJct).PipeIndex(2)
            If NextPipe <= 0 OrElse PipeDone(NextPipe) Then Exit Do
            If Len(PipeObj(NextPipe).PipeClosedBy) > 0 And Not IncludeClosed Then Exit Do
            Jct = NextJct
            Pipe = NextPipe
        Loop
    End Sub

End Module
