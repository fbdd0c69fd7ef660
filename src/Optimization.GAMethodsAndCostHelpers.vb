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

    ' Added to the constraint tolerance CTMIN when a pad is asked for
    Private Const CTMINPad As Double = 0.001

    ' The location of a value in the output data (declared by the cost report, not yet filled)
    Private Class DataLocation
    End Class

    ' The pump configuration text ("RPM= ... - Impeller= ...", as BuildPumpConfigReferToText
    ' writes it) at the end of a cost item's refers-to field, or "" when it names none.
    Public Sub SplitPumpConfigRefersTo(ByVal RefersTo As String, ByRef ConfigText As String)
        Dim Pos As Integer = InStr(RefersTo, "RPM=")
        If Pos > 0 Then
            ConfigText = Trim(Mid(RefersTo, Pos))
        Else
            ConfigText = ""
        End If
    End Sub

    ' Lists the junction types 1 to 29 that have a name (COMPDATA.JunctionTypeText): their names
    ' in Names and their numbers in IDs, from index 1; Count is how many.
    Public Sub FillJctTypeArray(ByRef Count As Integer, ByRef Names() As String, ByRef IDs() As Integer, _
        Optional ByVal Unused1 As Boolean = True, Optional ByVal Unused2 As Boolean = True, Optional ByVal Unused3 As Boolean = True)
        Dim JctType As Integer
        Dim Name As String
        Count = 0
        For JctType = 1 To 29
            Name = JunctionTypeText(JctType)
            If Len(Name) > 0 And Count < UBound(IDs) Then
                Count = Count + 1
                Names(Count) = Name
                IDs(Count) = JctType
            End If
        Next JctType
    End Sub

End Module
