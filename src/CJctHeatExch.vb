Option Compare Text

' Heat exchanger junction (type 15): a loss like the general component, plus the heat it takes
' in or gives off (a constant rate, a rate curve in flow, or from a second stream).
Friend Class CJctHeatExch
    Inherits CJctCurveLossBase

    Public HexType As Integer
    Public HeatRate As Single
    Public HeatRateUnits As String
    Public HeatRateCurveFitType As Integer
    Public HeatRateCurveUnits As String
    Public HeatRateFlowType As Integer
    Public HeatRateFlowUnits As String
    Public NumHeatRateCurveFitConsts As Integer
    Public HeatRateRawDataFileName As String
    Public SecondInletTemp As Single
    Public SecondInletTempUnits As String
    Public HexCSecond As Single
    Public NumPasses As Integer
    Public TotalNumTubes As Integer
    Public PctBlockedTubes As Single
    Public AdditionalLossFactor As Single
    Public LinkThermalToHexNumber As Integer
    Public LinkThermalToHexIndex As Integer
    Public HexTubeObj As CPipe

    ' Solver values
    Public HeatRateSolver As Double
    Public SecondInletTempSolver As Double
    Public OutputEnergyAcc As Double
    Public OutputMassFlowAcc As Double
    Public OutputVolFlowAcc As Double
    ''' <summary>
    ''' Heat-rate curve constants at indices 0 to 4, saved as fields 28 to 32 (19 shared fields + 9
    ''' to 13).
    ''' </summary>
    Private mvarHeatRateCurveFitConstant(4) As Single
    ''' <summary>
    ''' Solver-side copy of the constants, bounded to indices 0 to 4 in the same way as the entered
    ''' ones.
    ''' </summary>
    Private mvarHeatRateCurveFitConstantSolver(4) As Double

    Public Sub New()
        ' Type number 15, with up to two connected pipes.
        MyBase.New(15, 2, 8)
    End Sub

    Public Property HeatRateCurveFitConstant(ByVal Index As Integer) As Single
        Get
            If Index >= 0 And Index <= 4 Then Return mvarHeatRateCurveFitConstant(Index)
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Index >= 0 And Index <= 4 Then mvarHeatRateCurveFitConstant(Index) = Value
        End Set
    End Property

    Public Property HeatRateCurveFitConstantSolver(ByVal Index As Integer) As Double
        Get
            If Index >= 0 And Index <= 4 Then Return mvarHeatRateCurveFitConstantSolver(Index)
            Return 0
        End Get
        Set(ByVal Value As Double)
            If Index >= 0 And Index <= 4 Then mvarHeatRateCurveFitConstantSolver(Index) = Value
        End Set
    End Property

    Protected Overrides Sub InitializeTypeData()
        ' The shared loss defaults come first, then the heat exchanger's own defaults.
        InitializeLossData()
        HexType = 0
        HeatRate = 0
        HeatRateUnits = "None"
        HeatRateCurveFitType = 0
        HeatRateCurveUnits = "None"
        HeatRateFlowType = 0
        HeatRateFlowUnits = "None"
        NumHeatRateCurveFitConsts = 0
        ReDim mvarHeatRateCurveFitConstant(4)
        HeatRateRawDataFileName = ""
        SecondInletTemp = 0
        SecondInletTempUnits = "None"
        HexCSecond = 0
        ' The defaults are one pass and one tube, with no tubes blocked.
        NumPasses = 1
        TotalNumTubes = 1
        PctBlockedTubes = 0
        AdditionalLossFactor = 0
        LinkThermalToHexNumber = 0
        LinkThermalToHexIndex = 0
        JctSupportsSpecialCondition = True
    End Sub

    ' The heat rate and second stream temperature in solver units (Btu/s, deg. R).
    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        HeatRateSolver = 0
        ' Stays 0 when the heat rate units are missing.
        If UnitsExist(HeatRateUnits) Then HeatRateSolver = HeatRate * Convert_To_Btu_p_s(HeatRateUnits)
        SecondInletTempSolver = 0
        If UnitsExist(SecondInletTempUnits) Then SecondInletTempSolver = ConvertTemperature(SecondInletTemp, SecondInletTempUnits, "")
        ' The tube pipe object is created on the first setup only and kept for later setups.
        If HexTubeObj Is Nothing Then HexTubeObj = New CPipe
        ' The output accumulators start from zero on every solver setup.
        OutputEnergyAcc = 0
        OutputMassFlowAcc = 0
        OutputVolFlowAcc = 0
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            ' The first string is the same layout the general component uses for the shared
            ' fields. The 21 appended S entries match the 21 heat exchanger fields.
            Return "SSSSSSSSSSSSSSSSSSSRO" & "SSSSSSSSSSSSSSSSSSSSS"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            ' The heat exchanger names follow the 19 shared names, so name index 19 belongs to
            ' field 20, Heat Exchanger Type.
            Return LossFieldNames.Concat({"Heat Exchanger Type", "Heat Rate", "Heat Rate Units", "Heat Rate Curve Type", "Heat Rate Curve Units", "Heat Rate Flow Type", "Heat Rate Flow Units", "Number of Heat Rate Constants", "Heat Rate Constant a", "Heat Rate Constant b", "Heat Rate Constant c", "Heat Rate Constant d", "Heat Rate Constant e", "Second Inlet Temperature", "Second Inlet Temperature Units", "Second Stream Heat Capacity Rate", "Passes", "Tubes", "Blocked Tubes (Percent)", "Additional Loss", "Linked Heat Exchanger"}).ToArray
        End Get
    End Property

    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        ' Subtracting NUM_LOSS_FIELDS renumbers the fields, so field 20 becomes case 1. Zero or
        ' below goes to GetLossField, where only 1 to 19 return text.
        Select Case FieldNum - NUM_LOSS_FIELDS
            Case Is <= 0 : Return GetLossField(FieldNum)
            Case 1 : Return NumText(HexType)
            Case 2 : Return NumText(HeatRate)
            Case 3 : Return Trim(HeatRateUnits)
            Case 4 : Return NumText(HeatRateCurveFitType)
            Case 5 : Return Trim(HeatRateCurveUnits)
            Case 6 : Return NumText(HeatRateFlowType)
            Case 7 : Return Trim(HeatRateFlowUnits)
            Case 8 : Return NumText(NumHeatRateCurveFitConsts)
            ' For example, field 30 gives 30 - 19 - 9 = 2, which is constant c.
            Case 9 To 13 : Return NumText(mvarHeatRateCurveFitConstant(FieldNum - NUM_LOSS_FIELDS - 9))
            Case 14 : Return NumText(SecondInletTemp)
            Case 15 : Return Trim(SecondInletTempUnits)
            Case 16 : Return NumText(HexCSecond)
            Case 17 : Return NumText(NumPasses)
            Case 18 : Return NumText(TotalNumTubes)
            Case 19 : Return NumText(PctBlockedTubes)
            Case 20 : Return NumText(AdditionalLossFactor)
            Case 21 : Return NumText(LinkThermalToHexNumber)
        End Select
        Return ""
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        Select Case FieldNum - NUM_LOSS_FIELDS
            ' Uses the same offset as GetField, so fields 1 to 19 go to the shared loss data.
            Case Is <= 0 : SetLossField(FieldNum, Value)
            Case 1 : HexType = ToInt(Value)
            Case 2 : HeatRate = ToSng(Value)
            Case 3 : HeatRateUnits = Value
            Case 4 : HeatRateCurveFitType = ToInt(Value)
            Case 5 : HeatRateCurveUnits = Value
            Case 6 : HeatRateFlowType = ToInt(Value)
            Case 7 : HeatRateFlowUnits = Value
            Case 8 : NumHeatRateCurveFitConsts = ToInt(Value)
            Case 9 To 13 : mvarHeatRateCurveFitConstant(FieldNum - NUM_LOSS_FIELDS - 9) = ToSng(Value)
            Case 14 : SecondInletTemp = ToSng(Value)
            Case 15 : SecondInletTempUnits = Value
            Case 16 : HexCSecond = ToSng(Value)
            Case 17 : NumPasses = ToInt(Value)
            Case 18 : TotalNumTubes = ToInt(Value)
            Case 19 : PctBlockedTubes = ToSng(Value)
            Case 20 : AdditionalLossFactor = ToSng(Value)
            Case 21 : LinkThermalToHexNumber = ToInt(Value)
        End Select
    End Sub

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JHeatExch
    End Function

    Protected Overrides Function TypePropertiesOK(ByRef Parent As CJctCommon, ByVal AllowExtendedResults As Boolean) As Boolean
        ' Only the shared loss checks run; the heat rate inputs are not validated here.
        Return LossPropertiesOK(AllowExtendedResults)
    End Function

End Class
