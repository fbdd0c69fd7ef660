Option Compare Text

Partial Friend Class CDatabaseObject

    ' Per scale table (scaletableEnum) of a cost database: 1 when its costs scale with it.
    Private mvarScaleTable(1) As Integer

    Default Public Property ScaleTable(ByVal Index As scaletableEnum) As Integer
        Get
            If Index >= 0 And Index <= UBound(mvarScaleTable) Then Return mvarScaleTable(Index)
            Return 0
        End Get
        Set(ByVal Value As Integer)
            If Index >= 0 And Index <= UBound(mvarScaleTable) Then mvarScaleTable(Index) = Value
        End Set
    End Property

End Class
