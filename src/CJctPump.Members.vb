Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctPump

    ''' <summary>
    ''' True when any of the first NumConsts polynomial constants is not zero.
    ''' </summary>
    Private Function PolyDataExists(ByVal NumConsts As Integer, ByRef Constants() As Single) As Boolean
        Dim i As Integer
        For i = 0 To NumConsts - 1
            If Constants(i) <> 0 Then Return True
        Next i
        Return False
    End Function

    ''' <summary>
    ''' Shaft power of one pump of configuration LocalConfig at the solver mass flow FlowSolver, in
    ''' solver units: the efficiency curve's solver constants (as GetPumpPower uses them), or its
    ''' raw data's power column (YGroup 3). Below zero gives 0.
    ''' </summary>
    Private Function CalcPowerSolverUnits(ByVal LocalConfig As Integer, ByVal FlowSolver As Single, ByVal Extrapolate As Boolean) As Single
        Dim i As Integer
        Dim Power As Single = 0
        Dim DataIndex As Integer
        If LocalConfig < 1 Or LocalConfig > mvarNumConfigs Then Return 0
        With mvarPumpConfig(LocalConfig)
            If .EffCurveFitType = CURVE_FIT_TYPES.USER_DEFINED_TABLE_CF Then
                DataIndex = COMPDATA.RawDataManager.GetDataSetIndex(.RawDataFileName)
                If DataIndex > 0 Then
                    Power = COMPDATA.RawDataManager(DataIndex).GetInterpolatedValueSolverUnits(FlowSolver, ComputedParamEnum.PEFF, Extrapolate, TransientParamEnum.DIMENSIONLESS_FLOW, False, False, False)
                End If
            Else
                For i = 0 To .NumEffCurveFitConsts - 1
                    Power = Power + .EffCurveFitConstantSolver(i) * FlowSolver ^ i
                Next i
            End If
        End With
        If Power < 0 Then Power = 0
        Return Power
    End Function

End Class
