Option Compare Text

Partial Friend Class CPipe

    ' The signed index of the Position-th pipe at junction JctIndex (negative where the pipe
    ' leaves the junction), as the junction holds it.
    Public ReadOnly Property PipeIndexSigned(ByVal JctIndex As Integer, ByVal Position As Integer) As Integer
        Get
            Return JctObj(JctIndex).PipeIndexSigned(Position)
        End Get
    End Property

End Class
