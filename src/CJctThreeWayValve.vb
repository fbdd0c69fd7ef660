Option Compare Text

' Three-way valve junction (type 27): one combined pipe and two split pipes (slots 1 to 3). The
' open percentage sets Cv (or Kv) of each path from the open percent table, whose Y groups are
' Cv 1, flow area 1, Cv 2 and flow area 2; transients vary the open percentage in time.
Friend Class CJctThreeWayValve
    Inherits CJctTypeBase

    Public LossType As Integer
    ''' <summary>
    ''' Negative means no open percentage is set; InitializeTypeData starts it at -1. While it is
    ''' negative, SetupInitialSolverData uses the constant losses and SteadyTransientConsistent
    ''' skips its check.
    ''' </summary>
    Public PctOpen As Single
    ''' <summary>
    ''' Constant loss for the first split path, used when no open percentage or table applies. The
    ''' -1 start value fails TypePropertiesOK until a value of zero or more is entered.
    ''' </summary>
    Public CvKv1 As Single
    Public CvKv2 As Single
    Public PctDependentValues As Integer
    Public AbsoluteTime As Integer
    ''' <summary>
    ''' Open percent table, returned by DataSet(1). X is the open percent; Y groups 1 to 4 hold Cv
    ''' 1, area 1, Cv 2 and area 2, in the order AddOpenPct writes them.
    ''' </summary>
    Public OpenPctInfo As CRawDataSet
    ''' <summary>
    ''' Two transient curves at indexes 0 and 1, returned by DataSet(2) and DataSet(3). Only index 0
    ''' feeds SteadyTransientConsistent and TransientExists.
    ''' </summary>
    Private mvarTransientData(1) As CRawDataSet
    ''' <summary>
    ''' Index 0 holds the " (1st)" fields and index 1 the " (2nd)" fields of GetField and SetField,
    ''' as in the arrays below.
    ''' </summary>
    Private mvarRepeatTransient(1) As Boolean
    Private mvarEventParameter(1) As Integer
    Private mvarEventOperator(1) As Integer
    Private mvarEventValue(1) As Single
    Private mvarEventValueUnits(1) As String
    Private mvarEventFirstLocation(1) As Integer
    Private mvarEventFirstObject(1) As Integer
    Private mvarEventSecondLocation(1) As Integer
    Private mvarEventSecondObject(1) As Integer
    ' Solver values
    Public Cv1Solver As Double
    Public Cv2Solver As Double
    Public Kv1Solver As Double
    Public Kv2Solver As Double
    ''' <summary>
    ''' Flow totals for ports 1 and 2, reset to zero on each SetupInitialSolverData.
    ''' </summary>
    Public OutputVolFlowAcc1 As Double
    Public OutputVolFlowAcc2 As Double
    Public OutputMassFlowAcc1 As Double
    Public OutputMassFlowAcc2 As Double

    ''' <summary>
    ''' Fields per event group. Field numbers 7 to 15 map to index 0 and 16 to 24 to index 1. This
    ''' must match the nine names per suffix in FieldNames and the nine S characters per group in
    ''' DataLayout.
    ''' </summary>
    Private Const NUM_EVENT_FIELDS As Integer = 9

    Public Sub New()
        ' Type 27 with three pipe slots.
        MyBase.New(27, 3, 8)
    End Sub

    Public ReadOnly Property TransientData(ByVal Index As Integer) As CRawDataSet
        Get
            ' Index must be 0 or 1; any other index raises IndexOutOfRangeException, as with every
            ' indexed property here.
            Return mvarTransientData(Index)
        End Get
    End Property

    Public Property RepeatTransient(ByVal Index As Integer) As Boolean
        Get
            Return mvarRepeatTransient(Index)
        End Get
        Set(ByVal Value As Boolean)
            mvarRepeatTransient(Index) = Value
        End Set
    End Property

    Public Property EventParameter(ByVal Index As Integer) As Integer
        Get
            Return mvarEventParameter(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventParameter(Index) = Value
        End Set
    End Property

    Public Property EventOperator(ByVal Index As Integer) As Integer
        Get
            Return mvarEventOperator(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventOperator(Index) = Value
        End Set
    End Property

    Public Property EventValue(ByVal Index As Integer) As Single
        Get
            Return mvarEventValue(Index)
        End Get
        Set(ByVal Value As Single)
            mvarEventValue(Index) = Value
        End Set
    End Property

    Public Property EventValueUnits(ByVal Index As Integer) As String
        Get
            Return mvarEventValueUnits(Index)
        End Get
        Set(ByVal Value As String)
            mvarEventValueUnits(Index) = Value
        End Set
    End Property

    Public Property EventFirstLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstLocation(Index) = Value
        End Set
    End Property

    Public Property EventFirstObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventFirstObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventFirstObject(Index) = Value
        End Set
    End Property

    Public Property EventSecondLocation(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondLocation(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondLocation(Index) = Value
        End Set
    End Property

    Public Property EventSecondObject(ByVal Index As Integer) As Integer
        Get
            Return mvarEventSecondObject(Index)
        End Get
        Set(ByVal Value As Integer)
            mvarEventSecondObject(Index) = Value
        End Set
    End Property

    Public Sub ClearAllTransientData(ByVal Index As Integer, Optional ByVal ResetUnits As Boolean = True)
        mvarTransientData(Index).ClearAllXYData()
        ' With ResetUnits False, only the points are removed and the units stay.
        If ResetUnits Then
            mvarTransientData(Index).XUnits = "seconds"
            mvarTransientData(Index).YUnits(1) = "None"
        End If
    End Sub

    Public Sub AddTransientData(ByVal Index As Integer, ByVal Time As Single, ByVal Value As Single)
        ' Points go into Y group 1 of the chosen curve. That group is what YDataVaries(1) and
        ' YValue(1, 1) read elsewhere.
        mvarTransientData(Index).AddXYData(Time, Value, 1, -2, False)
    End Sub

    Public Sub ClearAllOpenPctData(Optional ByVal ResetUnits As Boolean = True)
        OpenPctInfo.ClearAllXYData()
        If ResetUnits Then
            ' The table is set to four Y groups only when units are reset. With False, the current
            ' group count stays.
            OpenPctInfo.ResetNumYGroups(4)
            OpenPctInfo.XUnits = "Percent"
            For g As Integer = 1 To 4
                OpenPctInfo.YUnits(g) = "None"
            Next g
        End If
    End Sub

    Public Sub AddOpenPct(ByVal Pct As Single, ByVal Cv1 As Single, ByVal Area1 As Single, ByVal Cv2 As Single, ByVal Area2 As Single)
        ' One open percent becomes the X of all four groups, so row i of each group refers to the
        ' same opening.
        OpenPctInfo.AddXYData(Pct, Cv1, 1, -2, False)
        OpenPctInfo.AddXYData(Pct, Area1, 2, -2, False)
        OpenPctInfo.AddXYData(Pct, Cv2, 3, -2, False)
        OpenPctInfo.AddXYData(Pct, Area2, 4, -2, False)
    End Sub

    ' The open percentage at which column CvCol of the table reaches Cv.
    Public Function GetOpenPctFromCV(ByVal Cv As Double, ByVal CvCol As Integer) As Single
        ' An empty table gives 0. Otherwise the rows are scanned in order, and the first pair of
        ' neighbouring rows whose Cv values bracket Cv is used.
        With OpenPctInfo
            If .NumDataPoints = 0 Then Return 0
            For i As Integer = 1 To .NumDataPoints - 1
                Dim y1 As Double = .YValue(i, CvCol), y2 As Double = .YValue(i + 1, CvCol)
                ' A product of zero or less means Cv lies between y1 and y2 or equals one of them.
                ' Flat pairs are skipped, which keeps the division below nonzero. Example: rows
                ' (20%, 10) and (40%, 30) with Cv 15 give 20 + 20 × 5 / 20 = 25%.
                If (Cv - y1) * (Cv - y2) <= 0 And y1 <> y2 Then
                    Return CSng(.XValue(i) + (.XValue(i + 1) - .XValue(i)) * (Cv - y1) / (y2 - y1))
                End If
            Next i
            ' No pair brackets Cv, so the result is the opening of whichever end row has the
            ' closer Cv. A tie goes to the last row. A single-row table always returns its own X.
            If Math.Abs(Cv - .YValue(1, CvCol)) < Math.Abs(Cv - .YValue(.NumDataPoints, CvCol)) Then Return .XValue(1)
            Return .XValue(.NumDataPoints)
        End With
    End Function

    ' The flow area (column AreaCol) at the opening where column CvCol reaches Cv.
    Public Function GetAreaFromCV(ByVal Cv As Double, ByVal CvCol As Integer, ByVal AreaCol As Integer) As Single
        ' Finds the opening for Cv first, then interpolates column AreaCol of the table at that
        ' opening.
        Return OpenPctInfo.GetInterpolatedValue(GetOpenPctFromCV(Cv, CvCol), AreaCol, True, False, 0)
    End Function

    ' Puts the combined pipe in slot 1 and the split pipes in slots 2 and 3.
    Public Sub SetPipeOrder(ByRef Parent As CJctCommon, ByVal CombinedPipe As Integer, ByVal SplitPipe1 As Integer, ByVal SplitPipe2 As Integer)
        ' Element 0 is only padding, so that elements 1 to 3 line up with pipe slots 1 to 3 in the
        ' order the parameters are given.
        Dim Order() As Integer = {0, CombinedPipe, SplitPipe1, SplitPipe2}
        Parent.ReorderPipes(3, Order)
    End Sub

    ' The transient must start at the steady open percentage.
    Public Function SteadyTransientConsistent(ByRef Parent As CJctCommon, ByRef Message As String) As Boolean
        ' Starts as a pass. The check runs only when PctDependentValues is 0, PctOpen is set and
        ' the first transient curve varies. Message is written only on a mismatch larger than
        ' 0.0001 and is left unchanged otherwise.
        SteadyTransientConsistent = True
        If PctDependentValues = 0 And PctOpen >= 0 And mvarTransientData(0).YDataVaries(1) Then
            If Math.Abs(mvarTransientData(0).YValue(1, 1) - PctOpen) > 0.0001 Then
                SteadyTransientConsistent = False
                Message = "The first transient open percentage (" & ToSTR(mvarTransientData(0).YValue(1, 1)) & ") differs from the steady-state open percentage (" & ToSTR(PctOpen) & ") of junction J" & ToSTR(Parent.Number) & "."
            End If
        End If
    End Function

    Public Overrides Sub SetupInitialSolverData(ByRef SolverType As analysisTypeEnum)
        ' Constant losses are the fallback. With PctOpen set and a non-empty table, they are
        ' replaced by Y groups 1 and 3 of the table at that opening. Example: PctOpen 30 between
        ' rows at 20% and 40% interpolates each Cv column.
        Dim Loss1 As Double = CvKv1, Loss2 As Double = CvKv2
        If PctOpen >= 0 And OpenPctInfo.NumDataPoints > 0 Then
            Loss1 = OpenPctInfo.GetInterpolatedValue(PctOpen, 1, True, False, 0)
            Loss2 = OpenPctInfo.GetInterpolatedValue(PctOpen, 3, True, False, 0)
        End If
        Cv1Solver = Loss1
        Cv2Solver = Loss2
        ' The solver reads each port's loss as a Cv.
        If LossType = eThreeWayValveLossType.ThreeWayValveLossTypeKvConstant Then
            Cv1Solver = Kv_To_Cv(Loss1)
            Cv2Solver = Kv_To_Cv(Loss2)
        End If
        ' Both Kv fields receive the loss values before any Kv to Cv conversion.
        Kv1Solver = Loss1
        Kv2Solver = Loss2
        OutputVolFlowAcc1 = 0
        OutputVolFlowAcc2 = 0
        OutputMassFlowAcc1 = 0
        OutputMassFlowAcc2 = 0
        ' Transients are flagged only when the first transient curve's Y values vary; the second
        ' curve plays no part here.
        TransientExists = mvarTransientData(0).YDataVaries(1)
    End Sub

    Protected Overrides Sub InitializeTypeData()
        LossType = 0
        PctOpen = -1
        CvKv1 = -1
        CvKv2 = -1
        PctDependentValues = 0
        AbsoluteTime = 0
        ' The data sets are created before the Clear calls, because those calls use them straight
        ' away.
        OpenPctInfo = New CRawDataSet
        ClearAllOpenPctData(True)
        For i As Integer = 0 To 1
            mvarTransientData(i) = New CRawDataSet
            ClearAllTransientData(i, True)
            mvarRepeatTransient(i) = False
            mvarEventParameter(i) = 0
            mvarEventOperator(i) = 0
            mvarEventValue(i) = 0
            mvarEventValueUnits(i) = "None"
            mvarEventFirstLocation(i) = 0
            mvarEventFirstObject(i) = 0
            mvarEventSecondLocation(i) = 0
            mvarEventSecondObject(i) = 0
        Next i
        JctDirectionalType = False
        ' Marks the type as having events, transient data and a special condition, with one kind
        ' of transient data.
        JctHasEvents = True
        JctSupportsTransientData = True
        JctSupportsSpecialCondition = True
        NumTransientDataTypes = 1
    End Sub

    Protected Overrides ReadOnly Property DataLayout() As String
        Get
            ' Six main fields, then nine for each event group, so the 24 S characters follow the
            ' order of the 24 FieldNames.
            Return "SSSSSS" & "SSSSSSSSS" & "SSSSSSSSS" & "RRRO"
        End Get
    End Property

    Protected Overrides ReadOnly Property FieldNames() As String()
        Get
            ' This order sets the field numbers: the six main fields are 1 to 6, then nine names
            ' per suffix, first " (1st)" and then " (2nd)".
            Dim Names As New List(Of String)({"Loss Model", "Open Percentage", "Cv/Kv 1", "Cv/Kv 2", "Percent Dependent Values", "Transient Start"})
            For Each Suffix As String In {" (1st)", " (2nd)"}
                For Each Name As String In {"Repeat Transient", "Event Parameter", "Event Operator", "Event Value", "Event Value Units", "Event First Location", "Event First Object", "Event Second Location", "Event Second Object"}
                    Names.Add(Name & Suffix)
                Next Name
            Next Suffix
            Return Names.ToArray
        End Get
    End Property

    Protected Overrides Function GetField(ByVal FieldNum As Integer) As String
        Select Case FieldNum
            Case 1 : Return NumText(LossType)
            Case 2 : Return NumText(PctOpen)
            Case 3 : Return NumText(CvKv1)
            Case 4 : Return NumText(CvKv2)
            Case 5 : Return NumText(PctDependentValues)
            Case 6 : Return NumText(AbsoluteTime)
        End Select
        ' Example: FieldNum 19 gives i = 12 \ 9 = 1 and 12 Mod 9 = 3, so it returns the event
        ' value at index 1, named "Event Value (2nd)". The valid range is 7 to 24.
        Dim i As Integer = (FieldNum - 7) \ NUM_EVENT_FIELDS
        Select Case (FieldNum - 7) Mod NUM_EVENT_FIELDS
            ' The Boolean is written as 1 or 0; SetField reads any nonzero integer back as True.
            Case 0 : Return NumText(IIf(mvarRepeatTransient(i), 1, 0))
            Case 1 : Return NumText(mvarEventParameter(i))
            Case 2 : Return NumText(mvarEventOperator(i))
            Case 3 : Return NumText(mvarEventValue(i))
            ' Units are returned trimmed but stored exactly as SetField receives them.
            Case 4 : Return Trim(mvarEventValueUnits(i))
            Case 5 : Return NumText(mvarEventFirstLocation(i))
            Case 6 : Return NumText(mvarEventFirstObject(i))
            Case 7 : Return NumText(mvarEventSecondLocation(i))
            Case 8 : Return NumText(mvarEventSecondObject(i))
        End Select
        Return ""
    End Function

    Protected Overrides Sub SetField(ByVal FieldNum As Integer, ByVal Value As String)
        Select Case FieldNum
            ' Exit Sub keeps fields 1 to 6 out of the event decoding below. There, their negative
            ' Mod result would match no case anyway.
            Case 1 : LossType = ToInt(Value) : Exit Sub
            Case 2 : PctOpen = ToSng(Value) : Exit Sub
            Case 3 : CvKv1 = ToSng(Value) : Exit Sub
            Case 4 : CvKv2 = ToSng(Value) : Exit Sub
            Case 5 : PctDependentValues = ToInt(Value) : Exit Sub
            Case 6 : AbsoluteTime = ToInt(Value) : Exit Sub
        End Select
        Dim i As Integer = (FieldNum - 7) \ NUM_EVENT_FIELDS
        Select Case (FieldNum - 7) Mod NUM_EVENT_FIELDS
            Case 0 : mvarRepeatTransient(i) = ToInt(Value) <> 0
            Case 1 : mvarEventParameter(i) = ToInt(Value)
            Case 2 : mvarEventOperator(i) = ToInt(Value)
            Case 3 : mvarEventValue(i) = ToSng(Value)
            Case 4 : mvarEventValueUnits(i) = Value
            Case 5 : mvarEventFirstLocation(i) = ToInt(Value)
            Case 6 : mvarEventFirstObject(i) = ToInt(Value)
            Case 7 : mvarEventSecondLocation(i) = ToInt(Value)
            Case 8 : mvarEventSecondObject(i) = ToInt(Value)
        End Select
    End Sub

    Protected Overrides Function DataSet(ByVal SetNum As Integer) As CRawDataSet
        ' Set 1 is the open percent table; sets 2 and 3 are transient curves 0 and 1.
        If SetNum = 1 Then Return OpenPctInfo
        Return mvarTransientData(SetNum - 2)
    End Function

    Protected Overrides Function TemplateJct() As CJctTypeBase
        Return AllJctTypeObj.JThreeWayValve
    End Function

    Public Overrides Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        ' Valid only when all three slots hold a nonzero pipe number. The result is recorded under
        ' "Pipe Connections".
        JctConnectionsOK = Parent.PipeNumber(1) <> 0 And Parent.PipeNumber(2) <> 0 And Parent.PipeNumber(3) <> 0
        NumJctTypePipes = 3
        AddPropDef("Pipe Connections", JctConnectionsOK)
    End Function

    Protected Overrides Function TypePropertiesOK(ByRef Parent As CJctCommon, ByVal AllowExtendedResults As Boolean) As Boolean
        ' Checks only that both constant losses are zero or more; the open percent table is not
        ' consulted.
        TypePropertiesOK = CvKv1 >= 0 And CvKv2 >= 0
        AddPropDef("Loss Coefficients", TypePropertiesOK)
    End Function

End Class
