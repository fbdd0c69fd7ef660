Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class GraphDataForm

    ' The junction types a profile's end junction is looked for among: a reservoir or tank first,
    ' then an assigned flow.
    Private Const JUNC_AB_RESERVOIR As Integer = JunctionTypeEnum.RESERVOIR
    Private Const JUNC_AB_TANK As Integer = JunctionTypeEnum.TANK
    Private Const JUNC_FLOW As Integer = JunctionTypeEnum.FLOW_KNOWN

    ' Profile parameters by their place in GRAPHICS.PipeProfileParameters (alphabetical).
    Friend Enum pv
        varFlowrate = 11 'Volumetric Flow Rate
    End Enum

    ' The archived output sets of the scenario: the steady-state solution is set 1.
    Friend Enum OutPutTypeEnum
        SECOMP = 1
    End Enum

End Class
