Option Compare Text

' The units of one physical quantity (UNITS.UnitFamily): each unit (CUnitType, numbered from 1),
' the family's base unit the solver works in, and the default unit of each unit system.
Friend Class CUnitFamily

    Public Name As String
    Public BaseUnit As String
    Private mvarUnits As New List(Of CUnitType)
    Private mvarDefaults As New Dictionary(Of Integer, Integer)

    Public ReadOnly Property NumUnits() As Integer
        Get
            Return mvarUnits.Count
        End Get
    End Property

    Public ReadOnly Property UnitType(ByVal Index As Integer) As CUnitType
        Get
            If Index > 0 And Index <= mvarUnits.Count Then Return mvarUnits(Index - 1)
            Return Nothing
        End Get
    End Property

    ' Position of the default unit of a unit system (0 when none is set).
    Public Property iUnitDefault(ByVal UnitSystem As Integer) As Integer
        Get
            Dim Index As Integer = 0
            mvarDefaults.TryGetValue(UnitSystem, Index)
            Return Index
        End Get
        Set(ByVal Value As Integer)
            mvarDefaults(UnitSystem) = Value
        End Set
    End Property

    Public Function AddUnit(ByVal Unit As CUnitType) As Integer
        mvarUnits.Add(Unit)
        Return mvarUnits.Count
    End Function

End Class
