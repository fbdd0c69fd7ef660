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

    '--- The forced losses (pipe add-loss IDs with no loss database entry) the add-loss check accepts
    Private Enum AddLossPipeTypeEnum
        pipeForced_DH = 801
        pipeForceHeadGain = 802
        pipeForceFlowRate = 803
        pipeForceHeadGainTransient = 804
        pipeForceHeadGainKappaTrans = 805
    End Enum

    ''' <summary>
    ''' Connects the databases READMOD holds ("Number of Databases", then Database1 to DatabaseN in
    ''' the form CDatabaseObject.BuildDBString gives) after the static ones, as Read_INI_Database
    ''' does for the INI file. ErrString is cleared when the lines are read.
    ''' </summary>
    Private Sub DBConnectRead(ByRef Flag As Integer, ByRef ErrString As String)
        Dim NumFound As Integer
        Dim LineText As String = ""
        Dim ErrLocation As String = ""
        Dim Count As Integer
        Dim i As Integer

        Call READMOD.GetInputLine("Number of Databases", NumFound, LineText, ErrLocation)
        If NumFound > 0 Then Count = CInteger(LineText, False)
        If Count < 0 Then Count = 0
        ReDim Preserve COMPDATA.DatabaseObj(COMPDATA.NumStaticDatabases + Count)
        For i = 1 To Count
            LineText = ""
            Call READMOD.GetInputLine("Database" & ToSTR(i), NumFound, LineText, ErrLocation)
            COMPDATA.DatabaseObj(COMPDATA.NumStaticDatabases + i) = New CDatabaseObject
            COMPDATA.DatabaseObj(COMPDATA.NumStaticDatabases + i).ParseDBInfo(LineText, "")
        Next i
        COMPDATA.NumDatabases = COMPDATA.NumStaticDatabases + Count
        ErrString = ""
    End Sub

End Class
