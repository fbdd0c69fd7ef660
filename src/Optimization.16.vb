Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Optimization

    ' The genetic algorithm methods of OptimizationData.Method (optMethodEnum): mixed discrete,
    ' and started from a continuous optimum found by MMFD, SQP, SLP or the penalty method.
    Public Enum OptimizationMethodEnum As Integer
        OptimizationMethodGAMixed = optMethodEnum.optMethodGA
        OptimizationMethodGAContinuous = optMethodEnum.optMethodGAWithContinuousMMFD
        OptimizationMethodGAContinuousFraction1 = optMethodEnum.optMethodGAWithContinuousSQP
        OptimizationMethodGAContinuousFraction2 = optMethodEnum.optMethodGAWithContinuousSLP
        OptimizationMethodGAContinuousFraction3 = optMethodEnum.optMethodGAWithContinuousMPM
    End Enum

    ' JctOptimizationLevel of a junction that is not optimized
    Public Const optimizationOFF As Integer = optlevelEnum.optlevelNone

End Module
