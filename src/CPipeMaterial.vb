Option Compare Text

' A pipe material of the pipe database (COMPDATA.PipeMaterialList): its cross-section geometry,
' material properties with their units, and its sizes, each with its types (schedules).
Friend Class CPipeMaterial

    ' One size of the material and its types.
    Friend Class CPipeSize
        Public Name As String
        Public PipeType As New List(Of CPipeType)

        Public Function GetTypeIndex(ByVal TypeName As String) As Integer
            For i As Integer = 1 To PipeType.Count - 1
                If PipeType(i).Name = TypeName Then Return i
            Next i
            Return 0
        End Function

        Public Sub New()
            PipeType.Add(Nothing)   ' types are numbered from 1
        End Sub
    End Class

    Public Name As String
    Public Geometry As Integer                      ' 0 round, 4 rectangular duct
    Public PipeSize As New List(Of CPipeSize)       ' sizes are numbered from 1
    Public PropertyUnits As New List(Of String)
    Private mvarProperty As New Dictionary(Of Integer, Single)

    Public Sub New()
        PipeSize.Add(Nothing)
    End Sub

    Public ReadOnly Property NumSizes() As Integer
        Get
            Return PipeSize.Count - 1
        End Get
    End Property

    ' Material property Index at temperature point Point (0, 0 the density).
    Default Public Property Item(ByVal Index As Integer, ByVal Point As Integer) As Single
        Get
            Dim Value As Single = 0
            mvarProperty.TryGetValue(Index * 1000 + Point, Value)
            Return Value
        End Get
        Set(ByVal Value As Single)
            mvarProperty(Index * 1000 + Point) = Value
        End Set
    End Property

    Public Function GetSizeIndex(ByVal SizeName As String) As Integer
        For i As Integer = 1 To NumSizes
            If PipeSize(i).Name = SizeName Then Return i
        Next i
        Return 0
    End Function

End Class
