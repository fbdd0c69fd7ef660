Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Parameter numbers the junction calculations share: which computed value a raw data set or a
''' special output flag stands for, and which column is the independent variable.
''' </summary>
Module CommonConstants

    Public Enum ComputedParamEnum
        ' The pump data set's efficiency column (YGroup 3, as CheckEfficiencyDataExists reads it)
        PEFF = 3
        ' The special output flag (GetSpecialOutputFlags) of a value that does not apply
        MAXFLOWADJUSTED = 3
    End Enum

    Public Enum TransientParamEnum
        ' The data set's flow column (XGroup 0)
        DIMENSIONLESS_FLOW = 0
    End Enum

End Module
