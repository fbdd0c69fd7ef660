Option Compare Text

' The loss data the orifice, heat exchanger and general component share: a loss type (K,
' Cd, or a pressure drop curve in flow), its curve fit, the loss multipliers by size, and the
' base and restricted areas the solver rebases the loss to.
Friend MustInherit Class CJctCurveLossBase
    Inherits CJctTypeBase

    ''' <summary>
    ''' LossPropertiesOK treats a value of 1 or below as a single K or Cd factor and anything above
    ''' as a curve that needs pressure and flow units; InitializeLossData starts it at 1.
    ''' </summary>
    Public LossType As Integer
    Public PressureType As Integer
    Public PressureUnits As String
    Public FlowType As Integer
    Public FlowUnits As String
    Public CurveFitType As Integer
    Public NumCurveFitConsts As Integer
    Public MaxGraphX As Single
    Public LossMultipliers As CRawDataSet
    Public RestrictedArea As Single
    Public RestrictedAreaUnits As String
    Public BaseAreaType As Integer
    Public BaseAreaValue As Single
    Public BaseAreaUnits As String
    ''' <summary>
    ''' Holds -1 until a factor is entered, and LossPropertiesOK reads any negative value as not
    ''' given.
    ''' </summary>
    Protected mvarUserLossValue As Single
    ''' <summary>
    ''' Five curve fit constants at indices 0 to 4, read and written as fields 9 to 13 (constants a
    ''' to e).
    ''' </summary>
    Protected mvarCurveFitConstant(4) As Single

    Public Sub New(ByVal TypeNumber As Integer, ByVal MaxNumPipes As Integer, ByVal VerNum As Integer)
        MyBase.New(TypeNumber, MaxNumPipes, VerNum)
    End Sub

    ' Loss factor as entered; -1 while unspecified.
    Default Public ReadOnly Property LossValue(ByVal diaChangeType As diaChangeEnum) As Single
        Get
            Return mvarUserLossValue
        End Get
    End Property

    Public Property LossValueUser() As Single
        Get
            Return mvarUserLossValue
        End Get
        Set(ByVal Value As Single)
            mvarUserLossValue = Value
        End Set
    End Property

    Public Property CurveFitConstant(ByVal Index As Integer) As Single
        Get
            ' An index outside 0 to 4 reads as 0, and the setter drops writes to it, so a bad
            ' index never raises an out-of-range error.
            If Index >= 0 And Index <= 4 Then Return mvarCurveFitConstant(Index)
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Index >= 0 And Index <= 4 Then mvarCurveFitConstant(Index) = Value
        End Set
    End Property

    ' With automated sizing the loss multipliers table, read at the diameter of the first pipe,
    ' scales the loss; otherwise 1.
    Public ReadOnly Property LossMultiplierValue() As Single
        Get
            ' Any one of these cases gives the neutral multiplier 1: sizing is off, there is no
            ' table, the table is empty, or there is no parent junction.
            If Not IsAutomatedSizingUsedAny() OrElse LossMultipliers Is Nothing OrElse LossMultipliers.NumDataPoints = 0 OrElse ParentJctIndex <= 0 Then Return 1
            ' Only the first connected pipe sets the lookup diameter.
            Dim PipeIndex As Integer = JctObj(ParentJctIndex).PipeIndex(1)
            If PipeIndex <= 0 Then Return 1
            ' The diameter is recovered from the solver's reduced area as d = sqrt(4A/π); for
            ' example, an area of 0.785398 sq ft gives 1 ft.
            Dim DiamFt As Single = CSng(Math.Sqrt(4 * PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) / Math.PI))
            Dim UnitFactor As Single = 1
            ' The table's X axis may be in units other than feet, so dividing by the feet-per-unit
            ' factor converts the diameter to them. If XUnits were inches with a factor of 1/12, a
            ' 1 ft pipe would be looked up at 12.
            If UnitsExist(LossMultipliers.XUnits) Then UnitFactor = 1 / Convert_To_Feet(LossMultipliers.XUnits)
            ' Reads Y group 1 of the table, the only group InitializeLossData creates, at the
            ' converted diameter.
            Dim Mult As Single = LossMultipliers.GetInterpolatedValue(DiamFt * UnitFactor, 1, True, False, 0)
            ' A zero or negative interpolated value falls back to 1, so a bad table point never
            ' zeroes or reverses the loss.
            If Mult <= 0 Then Return 1
            Return Mult
        End Get
    End Property

    Public ReadOnly Property RestrictedAreaSqFt() As Single
        Get
            ' Returns 0 when the units are missing or the area is not positive, so a caller can
            ' test for > 0 to find a usable restriction.
            If UnitsExist(RestrictedAreaUnits) And RestrictedArea > 0 Then Return RestrictedArea * Convert_To_Feet_Squared(RestrictedAreaUnits)
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Each kind's InitializeTypeData calls this before setting its own defaults, so these shared
    ''' defaults come first.
    ''' </summary>
    Protected Sub InitializeLossData()
        LossType = 1
        mvarUserLossValue = -1
        PressureType = 0
        PressureUnits = "None"
        FlowType = 0
        FlowUnits = "None"
        CurveFitType = 0
        NumCurveFitConsts = 0
        ' ReDim replaces the array with a new zeroed one of five elements, clearing any earlier
        ' constants.
        ReDim mvarCurveFitConstant(4)
        MaxGraphX = 0
        RestrictedArea = 0
        RestrictedAreaUnits = "None"
        BaseAreaType = 0
        BaseAreaValue = 0
        BaseAreaUnits = "None"
        ' Creates a fresh, empty multiplier table with one Y group, the group that
        ' LossMultiplierValue interpolates.
        LossMultipliers = New CRawDataSet
        LossMultipliers.ResetNumYGroups(1)
        JctHasRestrictedArea = True
    End Sub

    ' The shared fields, numbered from 1 in this order; the kinds put theirs after.
    Protected Const NUM_LOSS_FIELDS As Integer = 19

    ''' <summary>
    ''' Field n has its name at index n - 1. The general component returns this array as its
    ''' FieldNames, and the heat exchanger appends its own names after it.
    ''' </summary>
    Protected Shared ReadOnly LossFieldNames() As String = {"Loss Model", "Loss Factor", "Pressure Type", "Pressure Units", "Flow Type", "Flow Units", "Curve Fit Type", "Number of Curve Fit Constants", "Curve Fit Constant a", "Curve Fit Constant b", "Curve Fit Constant c", "Curve Fit Constant d", "Curve Fit Constant e", "Maximum Curve Flow", "Restricted Area", "Restricted Area Units", "Base Area Type", "Base Area", "Base Area Units"}

    ''' <summary>
    ''' Numbers outside 1 to 19 return an empty string, so a kind can pass any number through
    ''' without a range check.
    ''' </summary>
    Protected Function GetLossField(ByVal FieldNum As Integer) As String
        Select Case FieldNum
            Case 1 : Return NumText(LossType)
            Case 2 : Return NumText(mvarUserLossValue)
            Case 3 : Return NumText(PressureType)
            Case 4 : Return Trim(PressureUnits)
            Case 5 : Return NumText(FlowType)
            Case 6 : Return Trim(FlowUnits)
            Case 7 : Return NumText(CurveFitType)
            Case 8 : Return NumText(NumCurveFitConsts)
            ' Fields 9 to 13 map to array indices 0 to 4; for example, field 11 (constant c) reads
            ' index 2.
            Case 9 To 13 : Return NumText(mvarCurveFitConstant(FieldNum - 9))
            Case 14 : Return NumText(MaxGraphX)
            Case 15 : Return NumText(RestrictedArea)
            Case 16 : Return Trim(RestrictedAreaUnits)
            Case 17 : Return NumText(BaseAreaType)
            Case 18 : Return NumText(BaseAreaValue)
            Case 19 : Return Trim(BaseAreaUnits)
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Uses the same numbering as GetLossField and ignores numbers outside 1 to 19. Unit strings
    ''' are stored as given and trimmed only when GetLossField reads them.
    ''' </summary>
    Protected Sub SetLossField(ByVal FieldNum As Integer, ByVal Value As String)
        Select Case FieldNum
            Case 1 : LossType = ToInt(Value)
            Case 2 : mvarUserLossValue = ToSng(Value)
            Case 3 : PressureType = ToInt(Value)
            Case 4 : PressureUnits = Value
            Case 5 : FlowType = ToInt(Value)
            Case 6 : FlowUnits = Value
            Case 7 : CurveFitType = ToInt(Value)
            Case 8 : NumCurveFitConsts = ToInt(Value)
            Case 9 To 13 : mvarCurveFitConstant(FieldNum - 9) = ToSng(Value)
            Case 14 : MaxGraphX = ToSng(Value)
            Case 15 : RestrictedArea = ToSng(Value)
            Case 16 : RestrictedAreaUnits = Value
            Case 17 : BaseAreaType = ToInt(Value)
            Case 18 : BaseAreaValue = ToSng(Value)
            Case 19 : BaseAreaUnits = Value
        End Select
    End Sub

    ''' <summary>
    ''' Every set number returns the same multiplier table.
    ''' </summary>
    Protected Overrides Function DataSet(ByVal SetNum As Integer) As CRawDataSet
        Return LossMultipliers
    End Function

    ' A K or Cd needs its value, a curve its units, and a user base area its value and units.
    Protected Function LossPropertiesOK(ByVal AllowExtendedResults As Boolean) As Boolean
        ' Starts as True, and each failed check clears it. Every check still runs and is recorded
        ' through AddPropDef, so all problems are reported, not just the first.
        LossPropertiesOK = True
        If LossType <= 1 Then
            AddPropDef("Loss Factor", mvarUserLossValue >= 0)
            ' With AllowExtendedResults, a missing factor is only flagged and does not fail the
            ' check.
            If mvarUserLossValue < 0 And Not AllowExtendedResults Then LossPropertiesOK = False
        Else
            Dim CurveOK As Boolean = UnitsExist(PressureUnits) And UnitsExist(FlowUnits)
            AddPropDef("Loss Curve", CurveOK)
            If Not CurveOK Then LossPropertiesOK = False
        End If
        ' Only the user area and user diameter base types need a value and units; every other base
        ' type skips this check.
        If BaseAreaType = BaseAreaTypeEnum.baseareaUserArea Or BaseAreaType = BaseAreaTypeEnum.baseareaUserDiameter Then
            Dim AreaOK As Boolean = BaseAreaValue > 0 And UnitsExist(BaseAreaUnits)
            AddPropDef("Base Area", AreaOK)
            If Not AreaOK Then LossPropertiesOK = False
        End If
    End Function

End Class
