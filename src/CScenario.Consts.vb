Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CScenario

    '--- The stored data groups SendDataToReadMod hands to the reader
    Private Const SOL_DATA As Integer = 0
    Private Const VR_DATA As Integer = -2

    '--- Reading a list from its first value
    Private Const OPTIONAL_VALUE As Integer = -1

    '--- ScenarioAnalysisType (SetScenarioDefaults: 1 steady, 2 transient)
    Private Const OPCODE_STEADY_STATE As Integer = 1
    Private Const OPCODE_TRANSIENT_ANALYSIS As Integer = 2
    Private Const OPCODE_MULTI_PHASE_ANSTEAD_METHOD As Integer = 3

    '--- ScenarioGscAccess on, and the cost and sizing modes when costing is allowed
    Private Const GSC_ENABLED As Integer = gscAccessEnum.gscAccessUse
    Private Const COST_CALC_ALLOWED As Integer = COMPDATA.CostCalcModeType.BuiltInCalc

    '--- Absolute tolerance types: 0 head (or mass flow), 1 pressure (or volume flow), as the solver reads them
    Private Const PRES_TOL_FLOW As Integer = 0
    Private Const PRES_TOL_ABS As Integer = 1

    '--- ErrLocation of a file that does not hold the expected format; it is kept on exit
    Private Const FILE_FORMAT_ERROR As String = "File Format Error"

End Class
