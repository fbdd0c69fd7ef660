Option Compare Text

Partial Friend Class CLoopObj

    ' The solver legs of the loop
    Private mvarLegs As New List(Of Integer)

    Public ReadOnly Property NumLegs() As Integer
        Get
            Return mvarLegs.Count
        End Get
    End Property

    ''' <summary>
    ''' Rows are numbered from 1, so LegIndex(1) is the first leg added; 0 or any index past NumLegs
    ''' returns 0.
    ''' </summary>
    Public ReadOnly Property LegIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mvarLegs.Count Then Return mvarLegs(Index - 1)
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Keeps insertion order and accepts duplicates.
    ''' </summary>
    Public Sub AddLeg(ByVal Leg As Integer)
        mvarLegs.Add(Leg)
    End Sub

End Class
