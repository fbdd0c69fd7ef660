Option Compare Text

' A table of X values, each with one or more Y values (curves, transient tables, loss
' multipliers, volume tables). Points and Y groups are 1-based.
Friend Class CRawDataSet

    ''' <summary>
    ''' Count of stored points. Every data array is sized to this count plus one, because index 0 is
    ''' kept and never filled by the setters or loaders.
    ''' </summary>
    Private mvarNumDataPoints As Integer
    Private mvarNumYGroups As Integer
    ''' <summary>
    ''' Point X values in slots 1 to NumDataPoints. AddXYData keeps them in ascending order, but the
    ''' XValue setter and ParseDataSetData store values as given. Interpolate and
    ''' GetVolumeAboveTotal expect ascending X.
    ''' </summary>
    Private mvarXValue() As Single
    ''' <summary>
    ''' Indexed as (point, group). Group column 0 and point row 0 are never filled by the setters.
    ''' </summary>
    Private mvarYValue(,) As Single
    Private mvarYUnits() As String
    ''' <summary>
    ''' Set by the YValue setter, AddXYData and ParseDataSetData. ClearAllXYData resets every flag
    ''' to False.
    ''' </summary>
    Private mvarYDataVaries() As Boolean
    ''' <summary>
    ''' Solver-unit copies of the X and Y arrays. They stay Nothing until SetupArraysInSolverUnits
    ''' runs, and ClearAllXYData sets them back to Nothing. After that they are a snapshot, and
    ''' later edits to the entered values do not reach them.
    ''' </summary>
    Private mvarXSolver() As Single
    Private mvarYSolver(,) As Single

    Public XUnits As String
    ''' <summary>
    ''' Key used to look up this set's referring scenarios in COMPDATA.RawDataManager.
    ''' HasDataChanged does not compare it, but CopyMeFrom copies it.
    ''' </summary>
    Public RefKey As String
    ''' <summary>
    ''' CopyMeFrom does not copy this value.
    ''' </summary>
    Public TempObjIndex As Integer

    ' Y values at or below this mark no data in a column.
    Private Const NO_DATA As Single = -999990.0!

    Public Sub New()
        XUnits = "None"
        RefKey = ""
        ' Creates one group with units "None", zero points and a one-slot X array, so every
        ' property works on a new set.
        ResetNumYGroups(1)
    End Sub

    Public ReadOnly Property NumDataPoints() As Integer
        Get
            Return mvarNumDataPoints
        End Get
    End Property

    Public ReadOnly Property NumYGroups() As Integer
        Get
            Return mvarNumYGroups
        End Get
    End Property

    Public Property XValue(ByVal Index As Integer) As Single
        Get
            ' The getter accepts index 0 and returns the unused slot, but the setter refuses it.
            ' Out-of-range reads return 0 instead of failing.
            If Index >= 0 And Index <= mvarNumDataPoints Then Return mvarXValue(Index)
            Return 0
        End Get
        Set(ByVal Value As Single)
            If Index > 0 And Index <= mvarNumDataPoints Then mvarXValue(Index) = Value
        End Set
    End Property

    Public Property YValue(ByVal Index As Integer, ByVal YGroup As Integer) As Single
        Get
            If Index >= 0 And Index <= mvarNumDataPoints And YGroup > 0 And YGroup <= mvarNumYGroups Then Return mvarYValue(Index, YGroup)
            Return 0
        End Get
        Set(ByVal Value As Single)
            ' A write outside the current points or groups is silently dropped. It never adds a
            ' point or a group.
            If Index > 0 And Index <= mvarNumDataPoints And YGroup > 0 And YGroup <= mvarNumYGroups Then
                mvarYValue(Index, YGroup) = Value
                mvarYDataVaries(YGroup) = True
            End If
        End Set
    End Property

    Public Property YUnits(Optional ByVal YGroup As Integer = 1) As String
        Get
            If YGroup > 0 And YGroup <= mvarNumYGroups Then Return mvarYUnits(YGroup)
            Return "None"
        End Get
        Set(ByVal Value As String)
            If YGroup > 0 And YGroup <= mvarNumYGroups Then mvarYUnits(YGroup) = Value
        End Set
    End Property

    ' True once the group holds data: a table with no points leaves the value constant.
    Public Property YDataVaries(ByVal YGroup As Integer) As Boolean
        Get
            ' A group with flags set still reports False while the set has no points.
            If YGroup > 0 And YGroup <= mvarNumYGroups Then Return mvarYDataVaries(YGroup) And mvarNumDataPoints > 0
            Return False
        End Get
        Set(ByVal Value As Boolean)
            If YGroup > 0 And YGroup <= mvarNumYGroups Then mvarYDataVaries(YGroup) = Value
        End Set
    End Property

    Public ReadOnly Property XValueSolverUnits(ByVal Index As Integer) As Single
        Get
            ' Bounds come from the cached array, not NumDataPoints. The result is 0 until
            ' SetupArraysInSolverUnits has built the cache.
            If mvarXSolver Is Nothing OrElse Index < 0 OrElse Index > UBound(mvarXSolver) Then Return 0
            Return mvarXSolver(Index)
        End Get
    End Property

    Public ReadOnly Property YValueSolverUnits(ByVal Index As Integer, ByVal YGroup As Integer) As Single
        Get
            If mvarYSolver Is Nothing OrElse Index < 0 OrElse Index > UBound(mvarYSolver, 1) OrElse YGroup < 1 OrElse YGroup > UBound(mvarYSolver, 2) Then Return 0
            Return mvarYSolver(Index, YGroup)
        End Get
    End Property

    Public ReadOnly Property NumValidYDataPoints(ByVal YGroup As Integer) As Integer
        Get
            Dim i As Integer, n As Integer
            If YGroup < 1 Or YGroup > mvarNumYGroups Then Return 0
            For i = 1 To mvarNumDataPoints
                ' A value exactly equal to NO_DATA is not counted. For example, the values 5,
                ' -999990 and 3 give 2.
                If mvarYValue(i, YGroup) > NO_DATA Then n = n + 1
            Next i
            Return n
        End Get
    End Property

    Public Sub ResetNumYGroups(ByVal NumGroups As Integer)
        ' A group count below 1 is raised to 1, so every set keeps at least one group.
        If NumGroups < 1 Then NumGroups = 1
        Dim OldGroups As Integer = mvarNumYGroups
        mvarNumYGroups = NumGroups
        ' ReDim Preserve keeps existing units and flags. When shrinking, the highest groups are
        ' dropped.
        ReDim Preserve mvarYUnits(NumGroups)
        ReDim Preserve mvarYDataVaries(NumGroups)
        ' On the first call OldGroups is 0, so every group gets "None" units.
        For g As Integer = OldGroups + 1 To NumGroups
            If g > 0 Then mvarYUnits(g) = "None"
        Next g
        ' A new array is built and only the groups that exist both before and after are copied.
        ' Going from 3 groups to 2 keeps groups 1 and 2 and loses group 3's values.
        Dim NewY(mvarNumDataPoints, NumGroups) As Single
        If Not mvarYValue Is Nothing Then
            For i As Integer = 0 To mvarNumDataPoints
                For g As Integer = 1 To Math.Min(OldGroups, NumGroups)
                    NewY(i, g) = mvarYValue(i, g)
                Next g
            Next i
        End If
        mvarYValue = NewY
        ' Ensures the X array exists on the first call from New.
        If mvarXValue Is Nothing Then ReDim mvarXValue(0)
    End Sub

    ''' <summary>
    ''' Keeps the group count, the units and XUnits. The solver caches are set back to Nothing so
    ''' the next solver-unit read rebuilds them.
    ''' </summary>
    Public Sub ClearAllXYData()
        mvarNumDataPoints = 0
        ReDim mvarXValue(0)
        ReDim mvarYValue(0, mvarNumYGroups)
        ReDim mvarYDataVaries(mvarNumYGroups)
        mvarXSolver = Nothing
        mvarYSolver = Nothing
    End Sub

    ' Puts Y into column YGroup at X. A point with the same X takes the value; otherwise a point is
    ' inserted in X order, its other columns set to OtherYValue. Returns the point's index.
    Public Function AddXYData(ByVal X As Single, ByVal Y As Single, Optional ByVal YGroup As Integer = 1, Optional ByVal OtherYValue As Single = 0, Optional ByVal AllowDuplicateX As Boolean = False) As Integer
        Dim i As Integer, j As Integer, g As Integer
        ' A group number above the current count adds the missing groups first.
        If YGroup > mvarNumYGroups Then ResetNumYGroups(YGroup)
        If Not AllowDuplicateX Then
            For i = 1 To mvarNumDataPoints
                ' Exact Single equality is used. A match replaces only this group's value, leaves
                ' the other columns alone and returns the existing index.
                If mvarXValue(i) = X Then
                    mvarYValue(i, YGroup) = Y
                    mvarYDataVaries(YGroup) = True
                    Return i
                End If
            Next i
        End If
        Dim Pos As Integer = mvarNumDataPoints + 1
        For i = 1 To mvarNumDataPoints
            ' The strict greater-than means a duplicate X, when allowed, goes after the points
            ' with equal X. For X values 1, 3, 5 and a new X of 4, Pos becomes 3.
            If mvarXValue(i) > X Then
                Pos = i
                Exit For
            End If
        Next i
        mvarNumDataPoints = mvarNumDataPoints + 1
        ReDim Preserve mvarXValue(mvarNumDataPoints)
        Dim NewY(mvarNumDataPoints, mvarNumYGroups) As Single
        ' Rows before Pos are copied straight across, rows after it come from one row earlier, and
        ' row Pos is filled below. With Pos 3, new row 4 takes old row 3.
        For i = 0 To mvarNumDataPoints
            If i < Pos Then
                j = i
            ElseIf i > Pos Then
                j = i - 1
            Else
                Continue For
            End If
            For g = 1 To mvarNumYGroups
                NewY(i, g) = mvarYValue(j, g)
            Next g
        Next i
        ' Shifts the X values up from the end. ReDim Preserve has already made room for the extra
        ' slot.
        For i = mvarNumDataPoints To Pos + 1 Step -1
            mvarXValue(i) = mvarXValue(i - 1)
        Next i
        mvarXValue(Pos) = X
        For g = 1 To mvarNumYGroups
            NewY(Pos, g) = IIf(g = YGroup, Y, OtherYValue)
        Next g
        mvarYValue = NewY
        mvarYDataVaries(YGroup) = True
        ' Points after Pos move up one index, so indices callers saved earlier now point one row
        ' too low.
        Return Pos
    End Function

    Public Sub CopyMeFrom(ByRef Source As CRawDataSet)
        ' A Nothing source leaves this set unchanged.
        If Source Is Nothing Then Exit Sub
        mvarNumDataPoints = Source.mvarNumDataPoints
        mvarNumYGroups = Source.mvarNumYGroups
        ' Clone gives separate arrays. The elements are value types or immutable strings, so later
        ' edits to either set do not reach the other.
        mvarXValue = CType(Source.mvarXValue.Clone, Single())
        mvarYValue = CType(Source.mvarYValue.Clone, Single(,))
        mvarYUnits = CType(Source.mvarYUnits.Clone, String())
        mvarYDataVaries = CType(Source.mvarYDataVaries.Clone, Boolean())
        mvarXSolver = If(Source.mvarXSolver Is Nothing, Nothing, CType(Source.mvarXSolver.Clone, Single()))
        mvarYSolver = If(Source.mvarYSolver Is Nothing, Nothing, CType(Source.mvarYSolver.Clone, Single(,)))
        XUnits = Source.XUnits
        RefKey = Source.RefKey
    End Sub

    ' The objects referring to this set (by its key, in COMPDATA.RawDataManager).
    Public ReadOnly Property NumRefObjects() As Integer
        Get
            ' The lookup runs on every call, so the count follows the manager's current list for
            ' RefKey.
            Return COMPDATA.RawDataManager.ReferenceScenarios(RefKey).Count
        End Get
    End Property

    Public ReadOnly Property RefObjectScenarioNum(ByVal Index As Integer) As Integer
        Get
            Dim List As List(Of Integer) = COMPDATA.RawDataManager.ReferenceScenarios(RefKey)
            ' Index is 1-based and maps to the 0-based List.
            If Index > 0 And Index <= List.Count Then Return List(Index - 1)
            Return 0
        End Get
    End Property

    Public ReadOnly Property NumRefObjsFromScenario(ByVal ScenarioNumber As Integer) As Integer
        Get
            ' Counts every entry equal to ScenarioNumber, so a scenario listed more than once
            ' counts each time.
            Return COMPDATA.RawDataManager.ReferenceScenarios(RefKey).FindAll(Function(n) n = ScenarioNumber).Count
        End Get
    End Property

    ' True when column YGroup holds a valid value at any point.
    Public ReadOnly Property YDataExists(ByVal YGroup As Integer) As Boolean
        Get
            Return NumValidYDataPoints(YGroup) > 0
        End Get
    End Property

    ' The X where column YGroup is largest.
    Public Function GetIndependentAtMaxValue(ByVal YGroup As Integer) As Single
        If mvarNumDataPoints = 0 Or YGroup < 1 Or YGroup > mvarNumYGroups Then Return 0
        Dim Best As Integer = 1
        For i As Integer = 2 To mvarNumDataPoints
            ' Strict greater-than keeps the first of equal maxima. For X values 10, 20, 30 and Y
            ' values 2, 7, 7, the result is 20.
            If mvarYValue(i, YGroup) > mvarYValue(Best, YGroup) Then Best = i
        Next i
        Return mvarXValue(Best)
    End Function

    ' True when Other holds other points or units.
    Public Function HasDataChanged(ByRef Other As CRawDataSet) As Boolean
        ' Compares the two serialized forms, which include counts, units and values. Option
        ' Compare Text makes <> case-insensitive, so units differing only in letter case count as
        ' unchanged.
        Return Other.BuildDataSetData(True) <> BuildDataSetData(True)
    End Function

    Public Function GetMaxXValue() As Single
        Dim i As Integer
        If mvarNumDataPoints = 0 Then Return 0
        ' Scans every point rather than taking the last one, because loaded X values may not be in
        ' order.
        GetMaxXValue = mvarXValue(1)
        For i = 2 To mvarNumDataPoints
            If mvarXValue(i) > GetMaxXValue Then GetMaxXValue = mvarXValue(i)
        Next i
    End Function

    ' Linear interpolation of column YGroup at X. Beyond the ends the end segment is extended when
    ' Extrapolate is set, else the end value is held. StepData holds each value until the next X.
    Public Function GetInterpolatedValue(ByVal X As Single, Optional ByVal YGroup As Integer = 1, Optional ByVal Extrapolate As Boolean = True, Optional ByVal StepData As Boolean = False, Optional ByRef ErrFlag As Integer = 0) As Single
        ErrFlag = 0
        ' ErrFlag 1 marks a bad group or an empty table, and the result is then 0.
        If YGroup < 1 Or YGroup > mvarNumYGroups Or mvarNumDataPoints = 0 Then
            ErrFlag = 1
            Return 0
        End If
        ' Copies the column into 1-based arrays for the shared Interpolate routine.
        Dim Xs(mvarNumDataPoints) As Single, Ys(mvarNumDataPoints) As Single
        For i As Integer = 1 To mvarNumDataPoints
            Xs(i) = mvarXValue(i)
            Ys(i) = mvarYValue(i, YGroup)
        Next i
        Return Interpolate(Xs, Ys, mvarNumDataPoints, X, Extrapolate, StepData)
    End Function

    Public Function GetInterpolatedValueSolverUnits(ByVal X As Single, Optional ByVal YGroup As Integer = 1, Optional ByVal Extrapolate As Boolean = True, Optional ByVal XGroup As Integer = 0, Optional ByVal StepData As Boolean = False, Optional ByVal Unused1 As Boolean = False, Optional ByVal Unused2 As Boolean = False) As Single
        ' Builds the cache with default arguments when it is missing, which means unit conversion
        ' only, with no factor or floor.
        If mvarXSolver Is Nothing Then SetupArraysInSolverUnits()
        Dim n As Integer = UBound(mvarXSolver)
        If n < 1 Or YGroup < 1 Or YGroup > UBound(mvarYSolver, 2) Then Return 0
        Dim Xs(n) As Single, Ys(n) As Single
        For i As Integer = 1 To n
            ' When XGroup names a valid column, that group's solver values serve as X instead of
            ' the X values.
            Xs(i) = IIf(XGroup > 0 And XGroup <= UBound(mvarYSolver, 2), mvarYSolver(i, XGroup), mvarXSolver(i))
            Ys(i) = mvarYSolver(i, YGroup)
        Next i
        Return Interpolate(Xs, Ys, n, X, Extrapolate, StepData)
    End Function

    Private Shared Function Interpolate(ByRef Xs() As Single, ByRef Ys() As Single, ByVal n As Integer, ByVal X As Single, ByVal Extrapolate As Boolean, ByVal StepData As Boolean) As Single
        Dim i As Integer
        ' With one point the result is that point's Y, whatever X is.
        If n = 1 Then Return Ys(1)
        If X <= Xs(1) Then
            If Not Extrapolate Or StepData Then Return Ys(1)
            ' Extrapolation below the range reuses the first segment. For X values 0, 10, Y values
            ' 100, 200 and X = -5, the result is 50.
            i = 1
        ElseIf X >= Xs(n) Then
            If Not Extrapolate Or StepData Then Return Ys(n)
            i = n - 1
        Else
            ' Takes the first segment that holds X, so an X equal to an inner point uses the
            ' segment that ends there.
            For i = 1 To n - 1
                If X >= Xs(i) And X <= Xs(i + 1) Then Exit For
            Next i
            ' Step data keeps the left value until X reaches the next point exactly.
            If StepData Then Return IIf(X = Xs(i + 1), Ys(i + 1), Ys(i))
        End If
        ' A segment of zero width returns its left value instead of dividing by zero.
        If Xs(i + 1) = Xs(i) Then Return Ys(i)
        ' For X values 0, 10, Y values 100, 200 and X = 4, the result is 100 + 100 × 4 / 10 = 140.
        Return Ys(i) + (Ys(i + 1) - Ys(i)) * (X - Xs(i)) / (Xs(i + 1) - Xs(i))
    End Function

    ' Copies the table into solver units: X and Y through their unit families' base units, Y then
    ' multiplied by YFactor (and divided by PercentBase for percent entries); values below
    ' MinValue are raised to it. A negative factor or base leaves the values as they are.
    Public Sub SetupArraysInSolverUnits(Optional ByVal YFactor As Single = -1, Optional ByVal PercentBase As Single = -1, Optional ByVal MinValue As Single = -1)
        Dim i As Integer, g As Integer
        ' Rebuilds both caches at the current size. This also discards any AdjustXYSolver or
        ' SetupArraysInCvUnits changes.
        ReDim mvarXSolver(mvarNumDataPoints)
        ReDim mvarYSolver(mvarNumDataPoints, mvarNumYGroups)
        Dim XF As Double = SolverFactor(XUnits)
        For i = 1 To mvarNumDataPoints
            mvarXSolver(i) = CSng(mvarXValue(i) * XF)
        Next i
        For g = 1 To mvarNumYGroups
            Dim YF As Double = SolverFactor(mvarYUnits(g))
            ' A YFactor of 0 counts as set and zeroes every group.
            If YFactor >= 0 Then YF = YF * YFactor
            ' The code divides every group, not only percent ones. For a value of 50 with a base
            ' factor of 1, YFactor 2 and PercentBase 100, the result is 1.
            If PercentBase > 0 Then YF = YF / PercentBase
            For i = 1 To mvarNumDataPoints
                mvarYSolver(i, g) = CSng(mvarYValue(i, g) * YF)
                ' Only exactly -1 turns the floor off. Any other MinValue, even a negative one, is
                ' applied.
                If MinValue <> -1 And mvarYSolver(i, g) < MinValue Then mvarYSolver(i, g) = MinValue
            Next i
        Next g
    End Sub

    ' Turns the solver K values of a valve into Cv values based on the pipe's flow area.
    Public Sub SetupArraysInCvUnits(ByVal PipeIndex As Integer)
        ' Converts the cached values in place. A second call converts the already converted
        ' values, unless SetupArraysInSolverUnits runs in between.
        If mvarYSolver Is Nothing Then SetupArraysInSolverUnits()
        Dim AreaFt2 As Double = PipeObj(PipeIndex).Area()
        ' Turns the flow area in square feet into the equivalent round diameter in inches. An area
        ' of 0.0873 gives a diameter of about 4.
        Dim DiaIn As Double = Math.Sqrt(4 * AreaFt2 / Math.PI) * 12
        For i As Integer = 1 To mvarNumDataPoints
            ' Uses the relation Cv = 29.9 d² / √K with d in inches. For d = 4 and K = 4, Cv =
            ' 478.4 / 2 = 239.2. Only group 1 is converted, and non-positive K values are left as
            ' they are.
            If mvarYSolver(i, 1) > 0 Then mvarYSolver(i, 1) = CSng(29.9 * DiaIn ^ 2 / Math.Sqrt(mvarYSolver(i, 1)))
        Next i
    End Sub

    Private Shared Function SolverFactor(ByVal UnitName As String) As Double
        ' Option Compare Text makes this match "None" in any letter case.
        If Len(UnitName) = 0 Or UnitName = "None" Then Return 1
        Dim Family As Integer = UNITS.GetUnitFamilyIndexFromUnitName(UnitName)
        ' A unit name with no known family is treated as already being in solver units.
        If Family < 0 Then Return 1
        ' Gets the conversion factor between the named unit and its family's base unit.
        Return GetConversionFactor(Family, UnitName, UnitFamily(Family).BaseUnit)
    End Function

    Public Sub AdjustXYSolver(ByVal Index As Integer, ByVal NewX As Single, ByVal NewY As Single, ByVal YGroup As Integer)
        ' Changes only the cached solver values, not the entered ones.
        If mvarXSolver Is Nothing OrElse Index < 1 OrElse Index > UBound(mvarXSolver) Then Exit Sub
        mvarXSolver(Index) = NewX
        If YGroup > 0 And YGroup <= UBound(mvarYSolver, 2) Then mvarYSolver(Index, YGroup) = NewY
    End Sub

    ' Volume of the table's shape from height H to the top, the Y column being the area at each
    ' height (trapezoid rule).
    Public Function GetVolumeAboveTotal(ByVal H As Single, Optional ByVal YGroup As Integer = 1) As Single
        If mvarXSolver Is Nothing Then SetupArraysInSolverUnits()
        Dim n As Integer = UBound(mvarXSolver)
        Dim V As Double = 0
        For i As Integer = 1 To n - 1
            ' Clips each segment's lower end at H and skips segments that lie wholly below it. For
            ' heights 0, 10, 20, areas 5, 5, 15 and H = 15, the first segment is skipped. The
            ' second gives (10 + 15) / 2 × 5 = 62.5.
            Dim x1 As Double = Math.Max(mvarXSolver(i), H), x2 As Double = mvarXSolver(i + 1)
            If x2 > x1 Then
                ' The area at a clipped start comes from interpolation. The upper end uses the
                ' stored cached area.
                Dim a1 As Double = GetInterpolatedValueSolverUnits(CSng(x1), YGroup)
                V = V + (a1 + mvarYSolver(i + 1, YGroup)) / 2 * (x2 - x1)
            End If
        Next i
        Return CSng(V)
    End Function

    ' One column as a list: 0 gives the X values, n the Y values of group n.
    Public Function DataList(ByVal Column As Integer, ByVal SolverUnits As Boolean, ByVal SepType As Integer, Optional ByVal TrimValues As Boolean = True, Optional ByVal Unused1 As Boolean = False, Optional ByVal Unused2 As Boolean = False) As String
        ' Any SepType other than the tab value gives a comma.
        Dim Sep As String = IIf(SepType = sepTypeEnum.sepTypeTab, vbTab, ",")
        Dim Parts As New List(Of String)
        For i As Integer = 1 To mvarNumDataPoints
            Dim v As Single
            If Column = 0 Then
                ' Reads through the bounds-checked getters, so an invalid column or an unbuilt
                ' cache gives zeros rather than an error.
                v = IIf(SolverUnits, XValueSolverUnits(i), mvarXValue(i))
            Else
                v = IIf(SolverUnits, YValueSolverUnits(i, Column), YValue(i, Column))
            End If
            Parts.Add(IIf(TrimValues, Trim(ToSTR(v)), ToSTR(v)))
        Next i
        ' An empty table gives an empty string.
        Return String.Join(Sep, Parts)
    End Function

    ' The model file form: ",Points,Groups[,XUnits,YUnits...],X,Y1..Yn,..." (units when
    ' WithUnits).
    Public Function BuildDataSetData(Optional ByVal WithUnits As Boolean = True) As String
        Dim i As Integer, g As Integer
        ' The string starts with the point count and the group count, with no leading separator.
        Dim Str As String = CDecimalWrite(ToSTR(mvarNumDataPoints)) & "," & CDecimalWrite(ToSTR(mvarNumYGroups))
        If WithUnits Then
            ' Units are trimmed but do not pass through CDecimalWrite.
            Str = Str & "," & Trim(XUnits)
            For g = 1 To mvarNumYGroups
                Str = Str & "," & Trim(mvarYUnits(g))
            Next g
        End If
        ' Values are written point by point: X, then every group's Y. Two points in one group come
        ' out as count, groups, units, x1, y1, x2, y2.
        For i = 1 To mvarNumDataPoints
            Str = Str & "," & CDecimalWrite(ToSTR(mvarXValue(i)))
            For g = 1 To mvarNumYGroups
                Str = Str & "," & CDecimalWrite(ToSTR(mvarYValue(i, g)))
            Next g
        Next i
        Return Str
    End Function

    Public Sub ParseDataSetData(ByRef DataString As String, ByRef IPos As Integer, Optional ByVal WithUnits As Boolean = True)
        Dim NumPts As Integer, NumGroups As Integer, ErrFlag As Integer
        Dim i As Integer, g As Integer
        Dim Str As String = ""
        Dim Sep As Integer = sepTypeEnum.SepTypeComma
        ' The helpers advance IPos, so the caller can keep reading after this set. WithUnits must
        ' match the value used when the string was built.
        Call GetIntegerData(DataString, IPos, Sep, NumPts, ErrFlag)
        Call GetIntegerData(DataString, IPos, Sep, NumGroups, ErrFlag)
        ' When a count cannot be read, the set is left as it was.
        If ErrFlag <> 0 Then Exit Sub
        ResetNumYGroups(NumGroups)
        ' Has to run after ResetNumYGroups, because it sizes the Y and flag arrays to the new
        ' group count.
        ClearAllXYData()
        ' Without units, the previous unit names are kept, since ResetNumYGroups preserves them.
        If WithUnits Then
            Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
            XUnits = Str
            For g = 1 To mvarNumYGroups
                Call GetStringData(DataString, IPos, Sep, Str, ErrFlag, True)
                mvarYUnits(g) = Str
            Next g
        End If
        mvarNumDataPoints = NumPts
        ReDim mvarXValue(NumPts)
        ReDim mvarYValue(NumPts, mvarNumYGroups)
        ' Points are stored in the order read, without sorting.
        For i = 1 To NumPts
            Call GetSingleData(DataString, IPos, Sep, mvarXValue(i), ErrFlag)
            For g = 1 To mvarNumYGroups
                Call GetSingleData(DataString, IPos, Sep, mvarYValue(i, g), ErrFlag)
                ' Every group is marked as varying once there is at least one point. With zero
                ' points the flags stay False.
                mvarYDataVaries(g) = True
            Next g
        Next i
    End Sub

    ' Grid rows from StartRow hold X in XCol and the Y groups in the columns after YCol - 1.
    Public Sub LoadDataIntoGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByVal XCol As Integer = 1, Optional ByVal YCol As Integer = 2, Optional ByVal StartRow As Integer = 1)
        ' Only ever adds rows, and leaves one row spare after the data. Cells beyond the table are
        ' not cleared.
        Grid.Rows = Math.Max(Grid.Rows, StartRow + mvarNumDataPoints + 1)
        For i As Integer = 1 To mvarNumDataPoints
            Grid.TextMatrix(StartRow + i - 1, XCol) = ToSTR(mvarXValue(i))
            For g As Integer = 1 To mvarNumYGroups
                Grid.TextMatrix(StartRow + i - 1, YCol + g - 1) = ToSTR(mvarYValue(i, g))
            Next g
        Next i
    End Sub

    Public Sub TransferDataFromGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal XCol As Integer, ByVal StartRow As Integer, ByVal NumGroups As Integer, ByVal YColOffset As Integer)
        ' Clearing first uses the old group count. ResetNumYGroups then resizes the Y array to
        ' NumGroups.
        ClearAllXYData()
        ResetNumYGroups(NumGroups)
        For r As Integer = StartRow To Grid.Rows - 1
            Dim xs As String = Trim(Grid.TextMatrix(r, XCol))
            ' Rows with an empty or non-numeric X are skipped.
            If Len(xs) = 0 OrElse Not IsNumeric(xs) Then Continue For
            For g As Integer = 1 To NumGroups
                ' The column for group g is XCol + g + YColOffset. With XCol 1 and offset 0, group
                ' 1 comes from column 2.
                Dim ys As String = Trim(Grid.TextMatrix(r, XCol + g + YColOffset))
                ' Going through AddXYData sorts rows by X and merges repeated X values. A later
                ' row overwrites the earlier one's group value. A group cell left blank on a new
                ' point stays 0.
                If IsNumeric(ys) Then AddXYData(CSingle(xs), CSingle(ys), g, 0, False)
            Next g
        Next r
    End Sub

End Class
