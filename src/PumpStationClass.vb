Option Compare Text

Partial Module GlobalMod

    ' A pump station of the system curve graphs: its pump and the junctions at its inlet and
    ' outlet, and at each flow point the pump, station piping and system head changes, the piping
    ' loss also as a table in flow.
    Friend Class PumpStationClass
        Public PumpJctIndex As Integer
        Public InletJctIndex As Integer
        Public OutletJctIndex As Integer
        Public GroupIndex As Integer
        Public NumFlowPoints As Integer
        Public FlowPoint() As Single
        Public PipingdH() As Single
        Public dEGL() As Single
        Public PumpdH() As Single
        Public SystemdH() As Single
        Public PumpStationPipingdP As CRawDataSet
    End Class

End Module
