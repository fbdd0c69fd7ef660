Option Compare Text

' Thermal conductivity of the pipe wall and insulation materials (SolveMod.ConductivityObj):
' one table of conductivity over temperature a material, numbered from 1.
Friend Class CMatInsThermalProps

    Public ConductivityData As New List(Of CRawDataSet)

    Public Function Conductivity(ByVal Index As Integer, ByVal Temperature As Single) As Single
        If Index < 1 Or Index > ConductivityData.Count Then Return 0
        Return ConductivityData(Index - 1).GetInterpolatedValueSolverUnits(Temperature, 1, True, 0, False, False, False)
    End Function

End Class
