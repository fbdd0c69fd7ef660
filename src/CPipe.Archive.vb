Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CPipe

    '--- The optimize flags whose archive line holds the solver sizing fields (ArchiveOptimizationOutput: 1 and 5)
    Private Const OptMinPipeCostSpecAllPipes As Integer = 1
    Private Const OptMinPipeCostSpecMixedPipes As Integer = 5

    '--- The sizing output items GetOptArchiveOutputValue returns (material, size, type and link
    '--- fields of the archive line; 14 to 16 follow them)
    Private Const OutputIndID As Integer = 10
    Private Const OutputGeoID As Integer = 11
    Private Const OutputVelocity As Integer = 12
    Private Const OutputTotKCF As Integer = 13

    ''' <summary>
    ''' The duct width (ft) the pipe material database gives a material, size and type; 0 when the
    ''' entry is not in the database.
    ''' </summary>
    Private Function GetMaterialDuctWidth_Feet(ByVal MaterialName As String, ByVal SizeName As String, ByVal TypeName As String) As Single
        Dim MatIndex, SizeIndex, TypeIndex As Integer
        GetPipeMST(MaterialName, SizeName, TypeName, MatIndex, SizeIndex, TypeIndex)
        If TypeIndex = 0 Then Return 0
        With COMPDATA.PipeMaterialList(MatIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
            Return .NonCylinder1 * Convert_To_Feet(.NonCylinder1Units)
        End With
    End Function

    ''' <summary>
    ''' The duct height (ft), as GetMaterialDuctWidth_Feet.
    ''' </summary>
    Private Function GetMaterialDuctHeight_Feet(ByVal MaterialName As String, ByVal SizeName As String, ByVal TypeName As String) As Single
        Dim MatIndex, SizeIndex, TypeIndex As Integer
        GetPipeMST(MaterialName, SizeName, TypeName, MatIndex, SizeIndex, TypeIndex)
        If TypeIndex = 0 Then Return 0
        With COMPDATA.PipeMaterialList(MatIndex).PipeSize(SizeIndex).PipeType(TypeIndex)
            Return .NonCylinder2 * Convert_To_Feet(.NonCylinder2Units)
        End With
    End Function

End Class
