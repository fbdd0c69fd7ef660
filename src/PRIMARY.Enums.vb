Option Compare Text
Option Strict Off
Option Explicit On

Partial Module PRIMARY

    ' The five primary windows as CheckToolEnable reads PrimaryWindowActive (PrimaryWindowEnum values):
    ' INPUT is the Workspace, GLOBALS the Model Data tables.
    Public Enum PositionENUM
        PRIMARY__WINDOW_INPUT_INDEX = PrimaryWindowEnum.WORKSPACE_WINDOW
        PRIMARY__WINDOW_GLOBALS_INDEX = PrimaryWindowEnum.MODEL_DATA_WINDOW
        PRIMARY__WINDOW_OUTPUT_INDEX = PrimaryWindowEnum.OUTPUT_WINDOW
        PRIMARY__WINDOW_GRAPHRESULTS_INDEX = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
        PRIMARY__WINDOW_VISUALREPORT_INDEX = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
    End Enum

    ' The same windows as CheckToolVisible reads them; CostApplication is no primary window of this program.
    Public Enum PrimaryWindowIndexes
        Workspace = PrimaryWindowEnum.WORKSPACE_WINDOW
        ModelData = PrimaryWindowEnum.MODEL_DATA_WINDOW
        Output = PrimaryWindowEnum.OUTPUT_WINDOW
        Graph = PrimaryWindowEnum.GRAPH_RESULTS_WINDOW
        VisualReportControl = PrimaryWindowEnum.VISUAL_REPORT_WINDOW
        CostApplication = 0
    End Enum

    ' Index into COMPDATA.NumberOfComponentTypes
    Public Enum enumComponentType
        ctPump = ComponentType.eJctTypePump
    End Enum

End Module
