Option Compare Text

Partial Module COMPDATA

    ' SolutionData.PressureType and FlowType: which tolerance ends the iterations, the absolute
    ' one, the relative one, either of them (Or) or both (And).
    Public Enum PressTypeEnum
        pressAbs = 0
        pressRel = 1
        pressAbsRel = 2
        pressAbsANDRel = 3
    End Enum

    Public Enum FlowEnum
        NoFlows = 0
        flowAbs = 0
        flowRel = 1
        flowAbsRel = 2
        flowAbsANDRel = 3
    End Enum

    ' SolutionData.RelaxationType
    Public Enum RelaxEnum
        RelaxFixed = 1
        RelaxAutomatic = 0
    End Enum

    ' SpecialCondition of a junction as the output checks read it
    Public Enum jctspecialconditionEnum
        jctnormal = 0
    End Enum

    ' CJctPump.PressureType
    Public Enum pumppressuretypeEnum
        pumppressuretypeDischarge = 0
        pumppressuretypeSuction = 1
    End Enum

End Module
