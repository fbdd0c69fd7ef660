' Maintains the pump's list of modulating-device parameters, stored as integer codes in the
' 1-based array mvarMDParameters with mvarNumMDParameters as its used length.
' FillJctTypeMDSelection inserts captioned codes into a checked list and then uses MDParamIndex to
' check every row whose code is already stored. SetJctTypeMDParam adds or removes one code as a
' selection changes, keeping codes unique and in order. The other members grow the pump
' configuration and seal drag arrays one slot at a time and supply a fixed list header.
Option Compare Text

Partial Friend Class CJctPump


#Region "Modulating Device Conditions"

    ''' <summary>
    ''' InsertLineNum is ByRef and is incremented before each insert, so on return it holds the
    ''' position of the last row added and the caller can continue after it. Rows are filtered by
    ''' ComplexityLevel &lt; 100, SSLEnabled, ShowTransientFeatures() and
    ''' IsAutomatedSizingUsedAny(). Codes are not in ascending order: Design Flow (105) comes before
    ''' Current Configuration (103).
    ''' </summary>
    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)
        ' Only in EXE_Mode are errors skipped, so a failed insert leaves that row out and
        ' execution continues.
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        With LocalList
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Special Condition", 101)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pump Type", 102)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Design Flow", 105)
            If ComplexityLevel < 100 Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Current Configuration", 103)
            End If

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Curve Fit Parameters", 118)

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pump Curve Constants", 119)

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "NPSH Curve Constants", 120)

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Efficiency Curve Constants", 121)

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "NPSH Affinity Exponent", 122)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Runout Flow", 123)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Speed", 106)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pump Control Setting", 152)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pump Control Type", 107)

            If ComplexityLevel < 100 Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Thermal Efficiency", 110)
            End If

            If ComplexityLevel < 100 Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Viscosity Correction", 108)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Number of Pumps", 140)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Impeller Ratio", 141)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Check Valve Data", 150)
            End If

            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "NPSH Reference Elev.", 127)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Nominal Efficiency", 128)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Nominal NPSH", 129)

            If SSLEnabled Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "User CH", 166)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "User CQ", 167)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "User CE", 168)
            End If

            If ShowTransientFeatures() Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "First Transient Data Exists", 142)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Second Transient Data Exists", 143)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Absolute Transient Data", 144)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Special Condition", 145)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Repeat Transient", 146)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Start", 147)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "First Event", 148)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Second Event", 149)
            End If

            If IsAutomatedSizingUsedAny() Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Sizing Level", 115)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Constraint List", 117)
            End If

            ' The check pass below runs only after every row is inserted and BindEnd is called. It
            ' walks rows by zero-based position and reads each row's Value as its code.
            .BindEnd()
        End With

        With LocalList
            For i = 0 To .AFTList.Count - 1

                ' A row is checked when its code is stored at any position. A result of 0 means
                ' the code is absent, because stored positions start at 1.
                If MDParamIndex(LocalList.AFTList.Item(i).Value) > 0 Then .SetItemChecked(i, True)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Linear search over positions 1 to mvarNumMDParameters, returning the first match or 0. With
    ''' a count of zero the loop does not run and the result is 0. For example, with codes 105 and
    ''' 122 at positions 1 and 2, Param 122 returns 2. Slot 0 is never read.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer

        MDParamIndex = 0

        For i = 1 To mvarNumMDParameters
            If mvarMDParameters(i) = Param Then
                MDParamIndex = i
                Exit Function
            End If
        Next i
    End Function

    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)
        If EXE_Mode Then On Error Resume Next

        Dim i As Integer
        Dim ParamInd As Integer

        ParamInd = MDParamIndex(Param)

        ' Selecting a code that is already stored, or deselecting one that is absent, changes
        ' nothing. This keeps every code stored at most once.
        If (Selected = True) And (ParamInd = 0) Then
            ' Appends the code by growing the upper bound to the new count and writing the code
            ' into that last slot.
            mvarNumMDParameters = mvarNumMDParameters + 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf (Selected = False) And (ParamInd > 0) Then
            ' Each later entry moves down one place, so the order is kept. For example, removing
            ' 105 from (101, 105, 122) moves 122 to position 2. The count becomes 2 and the array
            ' is cut to upper bound 2.
            For i = ParamInd + 1 To mvarNumMDParameters
                mvarMDParameters(i - 1) = mvarMDParameters(i)
            Next i
            mvarNumMDParameters = mvarNumMDParameters - 1
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If
    End Sub

    Public Sub AddPumpConfig()
        If EXE_Mode Then On Error Resume Next

        ' The configuration array uses the same 1-based scheme as the parameter list. Each new
        ' slot gets a fresh CPumpConfiguration.
        mvarNumConfigs = mvarNumConfigs + 1
        ReDim Preserve mvarPumpConfig(mvarNumConfigs)
        mvarPumpConfig(mvarNumConfigs) = New CPumpConfiguration
    End Sub

    Public Sub AddSealDrag(ByRef DragName As String, ByRef DragValue As Single, ByRef DragUnits As String)
        If EXE_Mode Then On Error Resume Next

        ' Name, value and units live in three parallel arrays that share one index, and slot 0 is
        ' unused. The first call uses a plain ReDim, which discards any earlier contents. Later
        ' calls preserve existing entries.
        NumSealDrags = NumSealDrags + 1
        If NumSealDrags = 1 Then
            ReDim mvarSealDragName(NumSealDrags)
            ReDim mvarSealDrag(NumSealDrags)
            ReDim mvarSealDragUnits(NumSealDrags)
        Else
            ReDim Preserve mvarSealDragName(NumSealDrags)
            ReDim Preserve mvarSealDrag(NumSealDrags)
            ReDim Preserve mvarSealDragUnits(NumSealDrags)
        End If
        mvarSealDragName(NumSealDrags) = DragName
        mvarSealDrag(NumSealDrags) = DragValue
        mvarSealDragUnits(NumSealDrags) = DragUnits
    End Sub

    ''' <summary>
    ''' Returns the same caption every time, whatever the pump's state.
    ''' </summary>
    Public Function GetCustomHeader() As String

        GetCustomHeader = "[Pump List]"

    End Function

#End Region

End Class
