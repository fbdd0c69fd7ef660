Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math

Partial Class CJctValve
    'Old Variables-----------------------------------------------------------

    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)
        'Purpose: Fill the md selections box used for defining custom data with
        '         the selections to be made themselves.
        'Assume: List has already been defined.  Function Adds items to it.
        '        All other calls, including the clear list call will be made
        '        elsewhere.
        'Inputs: Listbox control with all old data cleared out
        '        Where to insert the item in the list
        'Outputs: Listbox control with all selections available for this junction
        '         populated with the selections, though none are checked.  The
        '         values for each item match the appropriate values for the MD
        '         array
        '         Also, many junctions change which selections are used. So clear
        '         the list box so it only contains available selecitons from the
        '         inception of this function.  Therefore reload the list box
        '         whenever the junction type form is entered.

        With LocalList
            'jct form tab = 8
            '------------------------------------------------
            If EXE_Mode Then On Error Resume Next
            ' InsertLineNum is incremented before each insert and passed ByRef. The caller gets
            ' back the row of the last item added.
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Special Condition", 101)

            'Jct form tab = 1
            '------------------------------------------------
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Exit Valve", 106)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Exit Pressure", 107)
            ' At ComplexityLevel 100 or above, the exit temperature, restricted area, reference
            ' density, reduced port and open percentage entries are not listed.
            If ComplexityLevel >= 100 Then GoTo Skip1
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Exit Temperature", 108)

Skip1:

            If ComplexityLevel >= 100 Then GoTo Skip4
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Restricted Area", 109)
Skip4:
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Loss Model", 102)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Loss Source", 124)

            ' Only the 3-K and equivalent length methods add a loss type entry. Other methods add
            ' none.
            Select Case SystemData.AltLossFactorMethod
                Case alternateLossMethodEnum.alternateLossMethod3K
                    InsertLineNum += 1
                    .AFTListInsert(InsertLineNum, "3-K Loss Type", 134)

                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    InsertLineNum += 1
                    .AFTListInsert(InsertLineNum, "Equivalent Length Loss Type", 137)
            End Select

            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Loss Factor", 103)
            ' Codes 135 and 136 are labeled as the 2nd and 3rd loss factor under 3-K, but as the
            ' adjusted factor and its units under equivalent length.
            Select Case SystemData.AltLossFactorMethod
                Case alternateLossMethodEnum.alternateLossMethod3K
                    InsertLineNum += 1
                    .AFTListInsert(InsertLineNum, "2nd Loss Factor", 135)
                    InsertLineNum += 1
                    .AFTListInsert(InsertLineNum, "3rd Loss Factor", 136)

                Case alternateLossMethodEnum.alternateLossMethodEquivLength_English, alternateLossMethodEnum.alternateLossMethodEquivLength_Metric
                    InsertLineNum += 1
                    .AFTListInsert(InsertLineNum, "Adjusted Loss Factor", 135)
                    InsertLineNum += 1
                    .AFTListInsert(InsertLineNum, "Loss Factor Units", 136)
            End Select
            If ComplexityLevel >= 100 Then GoTo Skipx
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Reference Density", 133)

Skipx:

            If ComplexityLevel >= 100 Then GoTo Skip6
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Reduced Port Config", 132)

            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Open Pecentage Value", 126)

            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Open Percentage Data", 125)
            ' Both labels fall through to Base Area, so Base Area and the entries after it are
            ' listed at every complexity level.
            GoTo Skip7
Skip6:
Skip7:
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Base Area", 110)

            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Curve Fit Parameters", 104)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Polynomial Constants", 105)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Valve Source", 111)

            ' Transient entries appear only when transient features are shown.
            If Not ShowTransientFeatures() Then GoTo SkipTransientTab
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "First Transient Data Exists", 116)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Second Transient Data Exists", 117)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Absolute Transient Data", 118)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Transient Special Condition", 119)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Repeat Transient", 120)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Transient Start", 121)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "First Event", 122)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Second Event", 123)

SkipTransientTab:
            'sizing tab = 9
            '------------------------------------------------
            If Not IsAutomatedSizingUsedAny() Then GoTo SkipSizingTab
            ' Sizing entries appear only when automated sizing is used somewhere.
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Sizing Level", 112)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Constraint List", 113)
            InsertLineNum += 1
            .AFTListInsert(InsertLineNum, "Cost Database", 115)
SkipSizingTab:
            '------------------------------------------------
            'Junction Form
            .BindEnd()
        End With

        'Set the checked items
        '-------------------------------
        Dim LoopVar As Integer
        With LocalList
            ' This runs over every row of AFTList, including rows that were there before this
            ' call. A row is checked when MDParamIndex for its value is above 0.
            For LoopVar = 0 To .AFTList.Count - 1
                'Find out if the line is suppost to be checked
                If MDParamIndex(.AFTList(LoopVar).Value) > 0 Then
                    .SetItemChecked(LoopVar, True)
                End If
            Next LoopVar
        End With

    End Sub


    '************************************************
    Public Function GetCustomHeader() As String

        Dim ReturnStr As String

        ReturnStr = "[Valve List]"
        GetCustomHeader = ReturnStr

        Exit Function
    End Function

    Public Sub ParseJctTypeData(ByRef DataString As String, _
                  ByRef IPos As Integer, ByRef SepType As Integer, _
                  ByRef CustomJctDataOnly As Boolean, _
                  ByRef DataStringVersion As Integer, ByRef ErrFlag As Integer, _
                  Optional ByRef OrigFileAppNum As appNumbers = appNumbers.appNumberCurrent, _
                  Optional ByRef ConvertFromVer As Single = 0)
        'Purpose: Parse the Junction Type data from data string
        'Inputs: Data String, current position in data string, separator type
        '        and mvarindex
        '        DataStringVersion, mvarindex, Sepe type, and ref to datastr
        'Outputs: Data read from data string into memory objects
        '         ErrFlag
        '         DataStringVersion=1 is early custom jct data
        '         DataStringVersion=2 has custom jct data fully developed

        If EXE_Mode Then On Error Resume Next

        ' Every value in DataString is positional. Each Get call reads the next field and advances
        ' IPos, so the reads must stay in the same order as the writer's, and the same version and
        ' CustomJctDataOnly branches must be taken.
        Dim i As Integer, j As Integer, LocalParamValue As Integer
        Dim LoadFlagHold As Boolean, DummySingle As Single, DummyString As String

        'Set flag so instance values are not calculated when loading
        LoadFlagHold = LoadFlag
        ' LoadFlag is held and set to True so nothing is recalculated while fields arrive
        ' half-loaded. It is cleared only for the CalcBaseArea call at the end and then restored,
        ' so a load nested inside another keeps the outer state.
        LoadFlag = True

        'Added all variables not read in by the input form
        '-------------------------------------------------------------

        Call GetIntegerData(DataString, IPos, SepType, mvarExitType, ErrFlag)
        'Read LossType Earlier to get rid of 2
        Call GetIntegerData(DataString, IPos, SepType, LocalParamValue, ErrFlag)
        ' This is assigned through LossType, not mvarLossType. Loss types 2 and 6 are remapped
        ' after the whole record is read.
        LossType = LocalParamValue
        Call GetIntegerData(DataString, IPos, SepType, PressureType, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, PressureUnits, ErrFlag, True)
        Call GetIntegerData(DataString, IPos, SepType, FlowType, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, FlowUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, MaxGraphX, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, CurveFitType, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, NumCurveFitConsts, ErrFlag)
        ' mvarCurveFitConstant is not resized here, so it must already hold at least
        ' NumCurveFitConsts entries. A count of zero reads no constants.
        For i = 0 To NumCurveFitConsts - 1
            Call GetSingleData(DataString, IPos, SepType, mvarCurveFitConstant(i), ErrFlag)
        Next i
        Call GetIntegerData(DataString, IPos, SepType, BackPressureType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, BackPressure, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, BackPressureUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, BackTemperature, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, BackTemperatureUnits, ErrFlag, True)
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        RestrictedArea = DummySingle
        Call GetStringData(DataString, IPos, SepType, DummyString, ErrFlag, True)
        RestrictedAreaUnits = DummyString
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        LossValueUser = DummySingle
        Call GetIntegerData(DataString, IPos, SepType, LocalParamValue, ErrFlag)
        BaseAreaType = LocalParamValue
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        BaseAreaValue = DummySingle
        Call GetStringData(DataString, IPos, SepType, DummyString, ErrFlag, True)
        BaseAreaUnits = DummyString
        Call GetIntegerData(DataString, IPos, SepType, SpecialLossType, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, ValveSource, ErrFlag)
        Call GetLongData(DataString, IPos, SepType, AddLossID, ErrFlag)
        ' Version 0 strings are handled separately. For a handbook valve, the stored number is
        ' converted to an ID by GetIDFromF5AddLossIndex, and the parent junction's custom name is
        ' set to "None". Any other version 0 source becomes user entered with ID 0.
        If DataStringVersion = 0 And (ValveSource) = valveSourceEnum.valveSourceHandbook Then
            AddLossID = GetIDFromF5AddLossIndex(AddLossID)
            If ParentJctIndex > 0 Then
                JctObj(ParentJctIndex).CustomName = "None"
            End If
        ElseIf DataStringVersion = 0 Then
            ValveSource = valveSourceEnum.valveSourceUser
            AddLossID = 0
        End If
        ' The ID is resolved to a database index. An index of 0 means the ID was not found, and
        ' the valve falls back to user entered with ID 0. An ID of 0 or less always gives index 0.
        If AddLossID > 0 Then
            AddLossIndex = AddLossMgr.GetAddLossIndex(AddLossID)
            If AddLossIndex = 0 Then
                ValveSource = valveSourceEnum.valveSourceUser
                AddLossID = 0
            End If
        Else
            AddLossIndex = 0
        End If
        ' The multiplier table is cleared first, so it starts empty with two Y groups before the
        ' parse fills it. SetLossMultDiamUnitFactor runs only after the table is loaded.
        Call Me.ClearAllLossMultipliers(False)
        Call mvarLossMultipliers.ParseDataSetData(DataString, IPos, True)
        Call SetLossMultDiamUnitFactor()
        ' A custom-only string omits the optimize flag, the constraints and the cost database
        ' here, and the transient block below. Reading these fields from such a string would shift
        ' every later field.
        If CustomJctDataOnly Then GoTo SkipNonCustomOnly
        Call GetIntegerData(DataString, IPos, SepType, mvarOptimizeFlag, ErrFlag)
        ' j is the constraint count. Zero adds no constraints. Each constraint and the cost
        ' database description pass through AddFluidComma before use.
        Call GetIntegerData(DataString, IPos, SepType, j, ErrFlag)
        For i = 1 To j
            Call GetStringData(DataString, IPos, SepType, DummyString, ErrFlag, True)
            DummyString = AddFluidComma(DummyString, True)
            Call AddConstraint(DummyString)
        Next i
        Call GetStringData(DataString, IPos, SepType, DummyString, ErrFlag, True)
        JctCostDBDesc = AddFluidComma(DummyString, True)
SkipNonCustomOnly:
        '-------------------Transients----------------------
        If CustomJctDataOnly Then GoTo SkipTransCustomOnly
        Call GetIntegerData(DataString, IPos, SepType, PctDependentValues, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, TransientSpecialCondition, ErrFlag)
        ' The repeat and event arrays must already have indexes 0 and 1. Two events are always
        ' read, whether or not they are in use.
        Call GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(0), ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, mvarRepeatTransient(1), ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, AbsoluteTime, ErrFlag)
        For i = 0 To 1
            Call GetIntegerData(DataString, IPos, SepType, mvarEventParameter(i), ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, mvarEventOperator(i), ErrFlag)
            Call GetSingleData(DataString, IPos, SepType, mvarEventValue(i), ErrFlag)
            Call GetStringData(DataString, IPos, SepType, mvarEventValueUnits(i), ErrFlag, True)
            Call GetIntegerData(DataString, IPos, SepType, mvarEventFirstLocation(i), ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, mvarEventFirstObject(i), ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, mvarEventSecondLocation(i), ErrFlag)
            Call GetIntegerData(DataString, IPos, SepType, mvarEventSecondObject(i), ErrFlag)
        Next i
        'Transient arrays added later so need error handling for files before
        '12/21/94 that were saved with transient arrays.
        Call ClearAllTransientData(0, False)
        Call mvarTransientData(0).ParseDataSetData(DataString, IPos, True)
        Call ClearAllTransientData(1, False)
        Call mvarTransientData(1).ParseDataSetData(DataString, IPos, True)
SkipTransCustomOnly:
        'The open pct data needs to be independent of the customjct obj
        '---------------------------------------------------------------------
        Call GetIntegerData(DataString, IPos, SepType, CvKvFromTable, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, PctOpen, ErrFlag)
        ' The open percentage table is cleared to two Y groups before parsing. The lookups read
        ' group 1 as Cv and group 2 as area.
        Call Me.ClearAllOpenPctData(False)
        Call mvarOpenPctInfo.ParseDataSetData(DataString, IPos, True)
        'VERSION 7.2
        If DataStringVersion < 2 Then GoTo SkipValveID
        ' FD, FL, ID and IDUnits are present only when DataStringVersion is 2 or higher. Older
        ' strings go straight to the fields below.
        Call GetSingleData(DataString, IPos, SepType, FD, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, FL, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        ID = DummySingle
        DummyString = "None"
        Call GetStringData(DataString, IPos, SepType, DummyString, ErrFlag, True)
        IDUnits = DummyString
        'VERSION 8.0
SkipValveID:
        ' This value is read only to move past its field. DummySingle is overwritten later without
        ' being used.
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        ' This is reset before the read so an older flag value cannot carry over. The global
        ' GroveFlexFlo is only ever set True here, never cleared.
        GroveFlexflowUsed = False
        Call GetBooleanData(DataString, IPos, SepType, GroveFlexflowUsed, ErrFlag)
        If GroveFlexflowUsed Then GroveFlexFlo = True
        Call GetBooleanData(DataString, IPos, SepType, UseRedPortLoss, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, RedPortType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, PortDia, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, InletAngle, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, OutletAngle, ErrFlag)
        Call GetStringData(DataString, IPos, SepType, RedPortUnits, ErrFlag, True)
        Call GetBooleanData(DataString, IPos, SepType, AngleSame, ErrFlag)
        Call GetIntegerData(DataString, IPos, SepType, LocalParamValue, ErrFlag)
        ' The reference density type, value and units are taken only while ErrFlag is still 0 at
        ' this point. Otherwise they keep their current values.
        If ErrFlag = 0 Then
            RefDensityType = CType(LocalParamValue, refdensityEnum)
            Call GetSingleData(DataString, IPos, SepType, RefDensityUserValue, ErrFlag)
            Call GetStringData(DataString, IPos, SepType, RefDensityUserUnits, ErrFlag, True)
        End If
        Call GetIntegerData(DataString, IPos, SepType, Darby3KLossType, ErrFlag)
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        mvarUserLossValue2 = DummySingle
        Call GetSingleData(DataString, IPos, SepType, DummySingle, ErrFlag)
        mvarUserLossValue3 = DummySingle
        Call GetIntegerData(DataString, IPos, SepType, EquivLengthLossType, ErrFlag)
        ' Loss type 2 is no longer kept. It becomes 0, the user loss is zeroed and the parent
        ' junction is marked not defined. Loss type 6 becomes 0 with CvKvFromTable = 1, which
        ' makes DoesJctUseOpenPctTable return True.
        If LossType = 2 Then
            LossType = 0
            LossValueUser = 0
            If ParentJctIndex > 0 Then JctObj(ParentJctIndex).Defined = False
        ElseIf LossType = 6 Then
            LossType = 0
            CvKvFromTable = 1
        End If

        ' CalcBaseArea runs with LoadFlag False so the base area is computed from the newly loaded
        ' values.
        LoadFlag = False
        Call CalcBaseArea()
        LoadFlag = LoadFlagHold
    End Sub

    Public Function DoesJctUseOpenPctTable() As Boolean
        'Purpose: See if the valve loss comes from the open percentage table
        'Outputs: True if the open percentage table is used

        Const THISPROC As String = "DoesJctUseOpenPctTable"

        ' The table is used only for loss types 0 and 7, and then only when CvKvFromTable is 1.
        Select Case mvarLossType
            Case 0, 7
                If CvKvFromTable = 1 Then
                    DoesJctUseOpenPctTable = True
                Else
                    DoesJctUseOpenPctTable = False
                End If
            Case Else
                DoesJctUseOpenPctTable = False
        End Select

    End Function

    Function GetOpenPctFromCV(ByRef LocalCV As Single) As Single
        'Supply: CV to get open pct from
        'Return: Open Pct, value above 100 () if there is
        '        a problem

        With mvarOpenPctInfo
            If EXE_Mode Then On Error Resume Next
            Dim i As Integer, j As Integer, LoopVar As Integer, Location As Integer
            Dim Cv() As Single, OpenPct() As Single

            ' This first check counts valid Cv values only. The filter below can still leave fewer
            ' than two usable points, and that case is checked again.
            If .NumValidYDataPoints(1) < 2 Then
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            ' GetSpecialOutputFlags(3, False) is the failure result for every rejected case in
            ' this function.
            If LocalCV < GetSpecialOutputFlags(0, True) Then
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If

            '---------------------End error checking-----------------

            'Transfer to local arrays so that we can made sure all
            'data values are only at postive x and y points
            Dim psy As CRawDataSet = mvarOpenPctInfo
            With psy
                i = 0
                ' Arrays are sized NumDataPoints + 1 and filled from index 1, so slot 0 is unused.
                ReDim Cv(.NumDataPoints)
                ReDim OpenPct(.NumDataPoints)
                For LoopVar = 1 To .NumDataPoints
                    ' A point is kept only if both Cv and open percentage are above the
                    ' GetSpecialOutputFlags(0, True) threshold. Rows that fail are dropped without
                    ' leaving a gap in the arrays.
                    If (.YValue(LoopVar, 1) > GetSpecialOutputFlags(0, True)) And _
                        (.XValue(LoopVar) > GetSpecialOutputFlags(0, True)) Then
                        i = i + 1
                        Cv(i) = .YValue(LoopVar, 1)
                        OpenPct(i) = .XValue(LoopVar)
                    End If
                Next LoopVar

                ' Interpolating needs two points.
                If i < 2 Then
                    GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                    Exit Function
                End If

                'If any values are 99.999% or greater of the vars,
                'make them equal unless the ask value is higher
                If NearRealNumbers(LocalCV, Cv(1), 0.99999) Then
                    GetOpenPctFromCV = OpenPct(1)
                    Exit Function
                ElseIf NearRealNumbers(LocalCV, Cv(i), 0.99999) Then
                    GetOpenPctFromCV = OpenPct(i)
                    Exit Function
                End If

                'Determine where we are on the graph and interpolate
                'open pct
                If LocalCV < Cv(1) Then
                    ' The bracket search treats Cv(1) as the smallest value and Cv(i) as the
                    ' largest, so Cv must rise with row order. Below Cv(1), the first two points
                    ' are extended. Above Cv(i), the last two are used. For Cv = 5, 10, 20:
                    ' LocalCV 12 gives j = 2 and Location = 3, and LocalCV 25 also uses points 2
                    ' and 3.
                    j = 1
                    Location = 2
                ElseIf LocalCV > Cv(i) Then
                    j = i - 1
                    Location = i
                Else
                    j = -1
                    For LoopVar = 2 To i
                        If LocalCV < Cv(LoopVar) Then
                            j = LoopVar - 1
                            Location = LoopVar
                            Exit For
                        End If
                    Next LoopVar
                End If
            End With

            ' j stays -1 when no later Cv exceeds LocalCV inside the range, which can happen with
            ' non-ascending data.
            If j < 1 Then
                GetOpenPctFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If

            'Have left, right, and interpolate ask var
            GetOpenPctFromCV = Interpolate_Y(LocalCV, Cv(j), Cv(Location), _
                OpenPct(j), OpenPct(Location))
        End With

    End Function

    Public Function GetAreaFromCV(ByRef LocalCV As Single) As Single
        'Supply: CV to get Area from
        'Return: Area, value below 0 () if there is
        '        a problem

        With mvarOpenPctInfo
            If EXE_Mode Then On Error Resume Next

            Dim i As Integer, j As Integer, LoopVar As Integer, Location As Integer
            Dim Cv() As Single, Area() As Single
            ' Same lookup as GetOpenPctFromCV, but the table's X column is ignored. A point is
            ' kept only when both Cv (Y group 1) and area (Y group 2) are above the threshold.
            If .NumValidYDataPoints(1) < 2 Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If
            If LocalCV < GetSpecialOutputFlags(0, True) Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If

            'Transfer to local arrays so that we can made sure all
            'data values are only at postive x and y points
            ReDim Cv(.NumDataPoints)
            ReDim Area(.NumDataPoints)
            i = 0
            For LoopVar = 1 To .NumDataPoints
                If (.YValue(LoopVar, 1) > GetSpecialOutputFlags(0, True)) And _
                    (.YValue(LoopVar, 2) > GetSpecialOutputFlags(0, True)) Then
                    i = i + 1
                    Cv(i) = .YValue(LoopVar, 1)
                    Area(i) = .YValue(LoopVar, 2)
                End If
            Next LoopVar

            If i < 2 Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If

            'If any values are 99.999% or greater of the vars,
            'make them equal unless the ask value is higher
            If NearRealNumbers(LocalCV, Cv(1), 0.99999) Then
                GetAreaFromCV = Area(1)
                Exit Function
            ElseIf NearRealNumbers(LocalCV, Cv(i), 0.99999) Then
                GetAreaFromCV = Area(i)
                Exit Function
            End If

            'Determine where we are on the graph and interpolate
            'area
            If LocalCV < Cv(1) Then
                ' As above, Cv must be ascending. Values outside the table are extended from the
                ' two end points on that side.
                j = 1
                Location = 2
            ElseIf LocalCV > Cv(i) Then
                j = i - 1
                Location = i
            Else
                j = -1
                For LoopVar = 2 To i
                    If LocalCV < Cv(LoopVar) Then
                        j = LoopVar - 1
                        Location = LoopVar
                        Exit For
                    End If
                Next LoopVar
            End If

            If j < 1 Then
                GetAreaFromCV = GetSpecialOutputFlags(3, False)
                Exit Function
            End If

            'Have left, right, and interpolate ask var
            GetAreaFromCV = Interpolate_Y(LocalCV, Cv(j), Cv(Location), _
                Area(j), Area(Location))
        End With

    End Function

    Sub ClearAllOpenPctData(Optional ByRef TerminateObject As Boolean = False)

        ' After a terminate call, mvarOpenPctInfo is Nothing. It must be set again before any
        ' parse or lookup uses it.
        If TerminateObject Then
            mvarOpenPctInfo = Nothing
        Else
            With mvarOpenPctInfo
                .ClearAllXYData()
                .ResetNumYGroups(2)

                .XUnits = "None"
                .YUnits(1) = "None"
                .YUnits(2) = "None"
            End With
        End If

    End Sub

    Sub ClearAllLossMultipliers(Optional ByRef TerminateObject As Boolean = False)

        If TerminateObject Then
            mvarLossMultipliers = Nothing
        Else
            With mvarLossMultipliers
                'X values are flowrates and have only one y value.  (2 used for diam ratio and ratio^2)
                'Clear all of the xy point data
                .ClearAllXYData()

                'Set number of y groups to 2
                .ResetNumYGroups(2)

                'Set the default for the x and y name and Units
                'With a one column table, X = flowrate, Y1 loss factor, Y2 = open area ratio
                .XUnits = "None"
                .YUnits(1) = "None"
                .YUnits(2) = "None"
            End With
        End If
        ' The multiplier value returns to 1 on both paths, including terminate.
        mvarLossMultiplierValue = 1
    End Sub

    Public Sub TransferNonCustomJctType(ByRef CustJct As CCustomJct)

        If EXE_Mode Then On Error Resume Next

    End Sub


End Class
