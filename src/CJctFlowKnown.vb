Option Compare Text

' Assigned flow junction (type 3): a known flow into (Position 0) or out of (Position 1) the
' system at one pipe, or through it as a loss between two.
Friend Class CJctFlowKnown
    Inherits CJctTypeBase

    Public Position As Integer
    Public Flow As Single
    Public FlowType As Integer          ' 0 volumetric, 1 mass
    Public FlowUnits As String
    Public Temperature As Single
    Public TemperatureUnits As String
    Public UseReferencePressure As Boolean
    Public LossValue As Single
    ' Solver values
    Public FlowSolver As Double
    Public TemperatureSolver As Double
    ''' <summary>
    ''' SetupInitialSolverData resets this to 1 on every solver setup.
    ''' </summary>
    Public SlurryFlowMultiplier As Single = 1

    Public Sub New()
        ' Type number 3, with up to two connected pipes, as JctConnectionsOK also allows.
        MyBase.New(3, 2, 8)
    End Sub

    Protected Overrides Sub InitializeTypeData()
        Position = 0
        Flow = 0
        FlowType = 0
        FlowUnits = "None"
        Temperature = 0
        TemperatureUnits = "None"
        UseReferencePressure = False
        LossValue = 0
        ' This type carries no constraints or cost data, but supports special conditions and a
        ' reference pressure.
        JctHasConstraints = False
        JctHasCostData = False
        JctSupportsSpecialCondition = True
        JctSupportsReferencePressure = True
    End Sub

    ' The flow as mass flow; a volumetric one through the junction's density, as a branch's.
    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        SlurryFlowMultiplier = 1
        FlowSolver = 0
        ' A mass flow is converted directly to lbm/s.
        If FlowType = 1 And UnitsExist(FlowUnits) Then FlowSolver = Flow * Convert_To_lbm_s(FlowUnits)
        ' A volumetric flow is converted to cubic feet per second, then multiplied by the parent
        ' junction's rho. For example, 2 ft³/s with rho 62.4 gives 124.8. A FlowType other than 0
        ' or 1 leaves the value at 0.
        If FlowType = 0 And UnitsExist(FlowUnits) Then FlowSolver = Flow * Convert_To_CFS(FlowUnits) * JctObj(ParentJctIndex).rho
        TemperatureSolver = 0
        ' Stays 0 when the temperature units are missing; otherwise ConvertTemperature supplies
        ' the solver value.
        If UnitsExist(TemperatureUnits) Then TemperatureSolver = ConvertTemperature(Temperature, TemperatureUnits, "")
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            ' Eight S entries, one for each of the eight fields, in FieldNames order.
            Return "SSSSSSSS"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            Return {"Flow", "Flow Type", "Flow Units", "Position", "Temperature", "Temperature Units", "Reference Pressure", "Loss Factor"}
        End Get
    End Property

    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        Select Case FieldNum
            Case 1 : Return NumText(Flow)
            Case 2 : Return NumText(FlowType)
            Case 3 : Return Trim(FlowUnits)
            Case 4 : Return NumText(Position)
            Case 5 : Return NumText(Temperature)
            Case 6 : Return Trim(TemperatureUnits)
            ' The Boolean is saved as 1 or 0, and SetField reads any nonzero value back as True.
            Case 7 : Return NumText(IIf(UseReferencePressure, 1, 0))
            Case 8 : Return NumText(LossValue)
        End Select
        Return ""
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        Select Case FieldNum
            Case 1 : Flow = ToSng(Value)
            Case 2 : FlowType = ToInt(Value)
            Case 3 : FlowUnits = Value
            Case 4 : Position = ToInt(Value)
            Case 5 : Temperature = ToSng(Value)
            Case 6 : TemperatureUnits = Value
            Case 7 : UseReferencePressure = ToInt(Value) <> 0
            Case 8 : LossValue = ToSng(Value)
        End Select
    End Sub

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JFlowKnown
    End Function

    ' One pipe (a boundary) or two (in line).
    Public Overrides Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        ' Passes with one or two pipes and a nonzero first pipe number. NumJctTypePipes is
        ' recorded even when the check fails.
        JctConnectionsOK = (Parent.NumberOfPipes = 1 Or Parent.NumberOfPipes = 2) And Parent.PipeNumber(1) <> 0
        NumJctTypePipes = Parent.NumberOfPipes
        AddPropDef("Pipe Connections", JctConnectionsOK)
    End Function

    Protected Overrides Function TypePropertiesOK(ByRef Parent As CJctCommon, ByVal AllowExtendedResults As Boolean) As Boolean
        ' Only the flow units are checked, so a zero flow value passes.
        TypePropertiesOK = UnitsExist(FlowUnits)
        AddPropDef("Flow", TypePropertiesOK)
    End Function

End Class
