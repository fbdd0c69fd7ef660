Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CJctSpray

    '--- SprayType: 0 is a single nozzle (one flow area), 1 a sparger/sprinkler of SpargerHoles holes
    Private Const ngNozzle As Integer = 0

    '--- LossType (SprayLossModelEnum): Cd, constant K, variable K, resistance curve
    Private Const lctCDIn As Integer = SprayLossModelEnum.sprayConstantLoss
    Private Const lctKIn As Integer = SprayLossModelEnum.sprayKSpecified
    Private Const lctKInQ As Integer = SprayLossModelEnum.sprayVariableLoss
    Private Const lctUseResCurve As Integer = 3

    '--- FlowType of a variable loss: volumetric flow, mass flow, velocity (3 is Reynolds number)
    Private Const vtQ As Integer = 0
    Private Const vtW As Integer = 1
    Private Const vtV As Integer = 2

    '--- CurveFitType: constants (1 or -2) or X-Y interpolated data (2)
    Private Const cftCurveFit As Integer = 1
    Private Const cftPolynomialFit As Integer = -2
    Private Const cftMeasuredData As Integer = 2

    '--- OptimizeFlag: none, cost report only, cost in sizing, sized
    Private Const optNONE As Integer = 0
    Private Const optREPORTONLY As Integer = 2
    Private Const optCOSTED As Integer = 3
    Private Const optSIZED As Integer = 5

End Class
