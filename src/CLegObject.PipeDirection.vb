Option Compare Text

Partial Friend Class CLegObject

    ' +1 when the leg runs along the pipe (given by its index, signed or not), -1 when it runs
    ' against it, 0 when the pipe is not in the leg.
    Default Public ReadOnly Property PipeDirection(ByVal SignedPipeIndex As Integer) As Integer
        Get
            For Each p As Integer In mvarPipes
                If Math.Abs(p) = Math.Abs(SignedPipeIndex) Then Return Math.Sign(p)
            Next p
            Return 0
        End Get
    End Property

End Class
