Option Compare Text

' A leg of the solver network: a chain of pipes joined by junctions that pass the flow
' straight on (two pipes each), from its first junction to its last. The solver carries its
' flow, resistance and added pressures here.
Friend Class CLegObject

    ' The solver compares the numbers: 1 (variable) makes a junction pressure an unknown
    ' (SetNEQNS); below 4 a leg's flow is still open (MapKnownFlows starts it and may make it
    ' summed or dependent), 4 and above it is known; closed and topping legs are 8 and above;
    ' set legs come first of the known ones (InitialGuess).
    Public Enum legtypeEnum
        legtypeDependentIndirect = 0
        legtypeVariable = 1
        legtypeDependent = 2
        legtypeDependentDirect = 3
        legtypeSet = 4
        legtypeSetInternal = 5
        legtypeSetExternal = 6
        legtypeSummed = 7
        legtypeClosed = 8
        legtypeTopping = 9
    End Enum

    Public LegType As legtypeEnum
    Public LegDoneStatus As Integer
    Public FlowLeg As Double
    Public RLeg As Double
    Public PumpDPArray As Double
    Public JetPumpDPArray As Double
    Public AddedTYPressureInLeg As Double
    Public LegDP_Hydro As Double
    Public FirstJctIndex As Integer
    Public LastJctIndex As Integer
    ' Set when the leg starts at no junction (an open pipe end); the junction list is then
    ' 1-based, else JctIndex(0) is the first junction.
    Public StartingJctMissing As Boolean
    Public FluidIndex As Integer
    Public FluidGroup As Integer
    Public FluidPipeIndex As Integer

    Private mvarPipes As New List(Of Integer)   ' signed: negative when walked against the pipe
    Private mvarJcts As New List(Of Integer)

    ' The pressure the leg adds besides friction: pumps, jet pumps, tees and elevation.
    Public ReadOnly Property dPAddLeg() As Double
        Get
            Return PumpDPArray + JetPumpDPArray + AddedTYPressureInLeg + LegDP_Hydro
        End Get
    End Property

    Public ReadOnly Property NumPipes() As Integer
        Get
            Return mvarPipes.Count
        End Get
    End Property

    Public ReadOnly Property NumJcts() As Integer
        Get
            Return mvarJcts.Count
        End Get
    End Property

    Public Property PipeIndexSigned(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarPipes.Count Then Return mvarPipes(Index - 1)
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If Index > 0 And Index <= mvarPipes.Count Then mvarPipes(Index - 1) = Value
        End Set
    End Property

    Public Property PipeIndex(ByVal Index As Integer) As Integer
        Get
            Return Math.Abs(PipeIndexSigned(Index))
        End Get
        Set(ByVal Value As Integer)
            If Index > 0 And Index <= mvarPipes.Count Then mvarPipes(Index - 1) = IIf(mvarPipes(Index - 1) < 0, -Math.Abs(Value), Math.Abs(Value))
        End Set
    End Property

    Public Property LastPipeIndex(Optional ByVal Signed As Boolean = False) As Integer
        Get
            If mvarPipes.Count = 0 Then Return 0
            Return IIf(Signed, mvarPipes(mvarPipes.Count - 1), Math.Abs(mvarPipes(mvarPipes.Count - 1)))
        End Get
        Set(ByVal Value As Integer)
            If mvarPipes.Count > 0 Then mvarPipes(mvarPipes.Count - 1) = Value
        End Set
    End Property

    Public ReadOnly Property JctIndex(ByVal Index As Integer) As Integer
        Get
            If Not StartingJctMissing Then Index = Index + 1
            If Index > 0 And Index <= mvarJcts.Count Then Return mvarJcts(Index - 1)
            Return 0
        End Get
    End Property

    ' 1 the first junction, 2 the last.
    Public ReadOnly Property JctIndexAtEndPoint(ByVal EndPoint As Integer) As Integer
        Get
            Return IIf(EndPoint = 1, FirstJctIndex, LastJctIndex)
        End Get
    End Property

    Public Function GetOtherJctIndex(ByVal Jct As Integer) As Integer
        If Jct = FirstJctIndex Then Return LastJctIndex
        If Jct = LastJctIndex Then Return FirstJctIndex
        Return 0
    End Function

    Public ReadOnly Property IsAPumpInLeg() As Boolean
        Get
            For Each j As Integer In mvarJcts
                If j > 0 AndAlso JctObj(j).JctType = 17 Then Return True
            Next j
            Return False
        End Get
    End Property

    Public Sub AddPipe(ByVal SignedPipeIndex As Integer)
        mvarPipes.Add(SignedPipeIndex)
    End Sub

    Public Sub AddJct(ByVal Jct As Integer)
        mvarJcts.Add(Jct)
        If mvarJcts.Count = 1 And Not StartingJctMissing Then FirstJctIndex = Jct
        LastJctIndex = Jct
    End Sub

    Public Sub dbgPrintObjList(Optional ByVal SendToGenDebugFile As Boolean = True)
        Dim Str As String = "Leg type " & ToSTR(CInt(LegType)) & " pipes:"
        For Each p As Integer In mvarPipes
            Str = Str & " " & ToSTR(p)
        Next p
        Str = Str & " junctions:"
        For Each j As Integer In mvarJcts
            Str = Str & " " & ToSTR(j)
        Next j
        If SendToGenDebugFile Then
            WriteDebugLineToFile(Str, 0, "", 1, 0, False)
        Else
            Debug.Print(Str)
        End If
    End Sub

    Public Sub dbgPrintObjsInLeg()
        dbgPrintObjList(True)
    End Sub

End Class
