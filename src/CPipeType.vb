Option Compare Text

' One type (schedule, class) of a pipe size in the pipe database: its inner dimensions and
' wall, and the friction and insulation data sets that go with it, each named, the first the
' default.
Friend Class CPipeType

    Friend Class CFrictionData
        Public Name As String
        Public Model As Integer     ' 0 absolute roughness, 10 relative, else a friction factor
        Public Value As Single
        Public Units As String
    End Class

    Friend Class CInsulationData
        Public Name As String
        Public Thickness As Single
        Public ThicknessUnits As String
    End Class

    Public Name As String
    Public ID As Single
    Public IDUnits As String
    Public WallThicknessFeet As Single
    Public NonCylinder1 As Single
    Public NonCylinder1Units As String
    Public NonCylinder2 As Single
    Public NonCylinder2Units As String
    Public FrictionData As New List(Of CFrictionData)
    Public InsulationData As New List(Of CInsulationData)

    ' Data set numbers run from 1; 0 when the name is not there. Start is where the search
    ' begins less one (-1 the whole list).
    Public Function FrictionDataSetIndex(ByVal SetName As String, Optional ByVal Start As Integer = -1) As Integer
        For i As Integer = Math.Max(Start, 0) To FrictionData.Count - 1
            If FrictionData(i).Name = SetName Then Return i + 1
        Next i
        Return 0
    End Function

    Public ReadOnly Property FrictionDataSetDefault() As String
        Get
            If FrictionData.Count = 0 Then Return ""
            Return FrictionData(0).Name
        End Get
    End Property

    Public ReadOnly Property FrictionModel(ByVal Index As Integer) As Integer
        Get
            Return FrictionData(Index - 1).Model
        End Get
    End Property

    Public ReadOnly Property FrictionValue(ByVal Index As Integer) As Single
        Get
            Return FrictionData(Index - 1).Value
        End Get
    End Property

    Public ReadOnly Property FrictionValueUnits(ByVal Index As Integer) As String
        Get
            Return FrictionData(Index - 1).Units
        End Get
    End Property

    Public Function InsulationDataSetIndex(ByVal SetName As String, Optional ByVal Start As Integer = -1, Optional ByVal IgnoreCase As Boolean = True) As Integer
        For i As Integer = Math.Max(Start, 0) To InsulationData.Count - 1
            If String.Compare(InsulationData(i).Name, SetName, IgnoreCase) = 0 Then Return i + 1
        Next i
        Return 0
    End Function

    Public ReadOnly Property InsulationDataSetAndDatabaseDefault() As String
        Get
            If InsulationData.Count = 0 Then Return ""
            Return InsulationData(0).Name
        End Get
    End Property

    Public ReadOnly Property InsulationThickness(ByVal Index As Integer) As Single
        Get
            Return InsulationData(Index - 1).Thickness
        End Get
    End Property

    Public ReadOnly Property InsulationThicknessUnits(ByVal Index As Integer) As String
        Get
            Return InsulationData(Index - 1).ThicknessUnits
        End Get
    End Property

End Class
