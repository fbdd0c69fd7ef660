Option Compare Text

' Orifice junction (type 12): a loss in the line, or an exit to a back pressure when ExitType
' is set (one pipe only).
Friend Class CJctOrifice
    Inherits CJctCurveLossBase

    Public OrificeType As Integer       ' 0/1 loss factor, 2 its loss model (a Cd through its flow area)
    Public ExitType As Integer          ' -1 exit to the back pressure, 0 in line
    Public FlowArea As Single
    Public FlowAreaUnits As String
    Public BackPressure As Single
    Public BackPressureType As Integer
    Public BackPressureUnits As String
    Public BackTemperature As Single
    Public BackTemperatureUnits As String

    Public Sub New()
        MyBase.New(12, 2, 8)
    End Sub

    ' Flow area in square feet; 0 without area units.
    Public ReadOnly Property FlowAreaSolver() As Single
        Get
            If UnitsExist(FlowAreaUnits) Then Return FlowArea * Convert_To_Feet_Squared(FlowAreaUnits)
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Loss data is reset first, then every orifice field goes back to in-line with zero values and
    ''' "None" units, so FlowAreaSolver returns 0 until area units are set.
    ''' </summary>
    Protected Overrides Sub InitializeTypeData()
        InitializeLossData()
        OrificeType = 0
        ExitType = 0
        FlowArea = 0
        FlowAreaUnits = "None"
        BackPressure = 0
        BackPressureType = 0
        BackPressureUnits = "None"
        BackTemperature = 0
        BackTemperatureUnits = "None"
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            ' The second block holds one entry for each of the nine orifice fields, matching the
            ' nine names in FieldNames and cases 1 to 9 of GetField and SetField.
            Return "SSSSSSSSSSSSSSSSSSSRO" & "SSSSSSSSS"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            ' The orifice names are appended after the loss names, so orifice field k has field
            ' number NUM_LOSS_FIELDS + k.
            Return LossFieldNames.Concat({"Orifice Type", "Exit", "Flow Area", "Flow Area Units", "Back Pressure", "Back Pressure Type", "Back Pressure Units", "Back Temperature", "Back Temperature Units"}).ToArray
        End Get
    End Property

    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        ' Subtracting NUM_LOSS_FIELDS sends every number up to it to the loss fields. For example,
        ' NUM_LOSS_FIELDS + 3 reads FlowArea.
        Select Case FieldNum - NUM_LOSS_FIELDS
            Case Is <= 0 : Return GetLossField(FieldNum)
            Case 1 : Return NumText(OrificeType)
            Case 2 : Return NumText(ExitType)
            Case 3 : Return NumText(FlowArea)
            Case 4 : Return Trim(FlowAreaUnits)
            Case 5 : Return NumText(BackPressure)
            Case 6 : Return NumText(BackPressureType)
            Case 7 : Return Trim(BackPressureUnits)
            Case 8 : Return NumText(BackTemperature)
            Case 9 : Return Trim(BackTemperatureUnits)
        End Select
        ' A number past the ninth orifice field reads as an empty string.
        Return ""
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        ' This uses the same offset mapping as GetField, and a number past the ninth orifice field
        ' is ignored.
        Select Case FieldNum - NUM_LOSS_FIELDS
            Case Is <= 0 : SetLossField(FieldNum, Value)
            Case 1 : OrificeType = ToInt(Value)
            Case 2 : ExitType = ToInt(Value)
            Case 3 : FlowArea = ToSng(Value)
            ' Unit strings are stored as given and trimmed only when GetField reads them.
            Case 4 : FlowAreaUnits = Value
            Case 5 : BackPressure = ToSng(Value)
            Case 6 : BackPressureType = ToInt(Value)
            Case 7 : BackPressureUnits = Value
            Case 8 : BackTemperature = ToSng(Value)
            Case 9 : BackTemperatureUnits = Value
        End Select
    End Sub

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JOrifice
    End Function

    ' An exit orifice takes one pipe, an orifice in line two.
    Public Overrides Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        ' An exit orifice records the parent's pipe count and appends a "Pipe Connections" entry
        ' even when the check fails. Only the in-line case is decided by the base class.
        If ExitType = -1 Then
            JctConnectionsOK = Parent.NumberOfPipes = 1 And Parent.PipeNumber(1) <> 0
            NumJctTypePipes = Parent.NumberOfPipes
            AddPropDef("Pipe Connections", JctConnectionsOK)
        Else
            JctConnectionsOK = MyBase.JctConnectionsOK(Parent)
        End If
    End Function

    Protected Overrides Function TypePropertiesOK(ByRef Parent As CJctCommon, ByVal AllowExtendedResults As Boolean) As Boolean
        ' The loss checks set the first result, and the checks below can only turn it to False,
        ' never back to True.
        TypePropertiesOK = LossPropertiesOK(AllowExtendedResults)
        ' Of the loss models of an orifice of type 2 only the Cd reads the flow area.
        If OrificeType = 2 And LossType = 0 Then
            ' For example, FlowArea 0.5 with area units passes, while 0 or missing units fails
            ' both the entry and the result.
            AddPropDef("Flow Area", FlowArea > 0 And UnitsExist(FlowAreaUnits))
            If Not (FlowArea > 0 And UnitsExist(FlowAreaUnits)) Then TypePropertiesOK = False
        End If
        If ExitType = -1 Then
            ' Only the back pressure units are checked, so a zero back pressure passes.
            AddPropDef("Back Pressure", UnitsExist(BackPressureUnits))
            If Not UnitsExist(BackPressureUnits) Then TypePropertiesOK = False
        End If
    End Function

End Class
