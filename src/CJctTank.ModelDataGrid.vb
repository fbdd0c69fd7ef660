' Lets a tank junction take part in the model data grid, where each column is identified by an
' integer parameter code. FillJctTypeMDSelection adds the tank's codes to a checked list and
' re-checks the codes already held in the 1-based mvarMDParameters array. SetJctTypeMDParam adds
' codes to that array or removes them from it, and MDParamIndex finds a code's position in it.
' FillJctTypeMDGrid is then called once per code to append tab-prefixed cells for this tank to a
' shared string. ShiftPipeValues keeps the per-pipe arrays (K in/out, loss type, R_D,
' depth/elevation) in step with pipe order when a pipe slot is moved, copied from another junction
' or cleared. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Option Explicit On

Partial Friend Class CJctTank
	
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.SurfacePressureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.DensityUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.TemperatureUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.LiquidElevationUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.TankElevationBottomUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.TankHeightUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.PressureMaxUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.PressureMinUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    'UPGRADE_WARNING: Couldn't resolve default property of object CJctTank.TankAreaUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'

#Region "Properties"


#End Region 'Properties

    ''' <summary>
    ''' Appends this tank's cells for one parameter code to ClipString, which is ByRef and grows in
    ''' place across calls. Each cell is a Chr(9) followed by its text. Codes with units add two
    ''' cells, the value and the trimmed units, and when the units are missing they add two empty
    ''' cells so the later columns stay aligned. A code with no matching case appends nothing.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)

        ' Errors are suppressed only when EXE_Mode is true; otherwise they propagate to the
        ' caller.
        If EXE_Mode Then On Error Resume Next

        Dim TempStr As String
        ' In VB.NET the As Integer applies to all three names, so IStart and IStop are Integer
        ' too.
        Dim IStart, IStop, Index As Integer

        Select Case ParamNum
            Case Is = 114
                ' Code 114 is a single cell holding the text form of TankType.
                ClipString = ClipString & Chr(9) & GetTankTypeText(TankType)
            Case Is = 115
                If UnitsExist(LiquidElevationUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(LiquidElevation)
                    ClipString = ClipString & Chr(9) & Trim(LiquidElevationUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 116
                ' Mapping is 0 = both known, 2 = elevation only, 1 = pressure only; any other
                ' value appends no cell, so this row comes out one cell short.
                Select Case KnownParametersInitially
                    Case Is = 0
                        ClipString = ClipString & Chr(9) & "Liquid Elevation & Surface Pressure"
                    Case Is = 2
                        ClipString = ClipString & Chr(9) & "Liquid Elevation Only"
                    Case Is = 1
                        ClipString = ClipString & Chr(9) & "Surface Pressure Only"
                End Select
            Case Is = 103
                If UnitsExist(SurfacePressureUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(SurfacePressure)
                    ClipString = ClipString & Chr(9) & Trim(SurfacePressureUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 104
                ' When SystemData.VariableProperties is 0, density is left blank, but two cells
                ' are still written so the units column lines up.
                If SystemData.VariableProperties = 0 Then
                    ClipString = ClipString & Chr(9) & Chr(9)
                ElseIf UnitsExist(DensityUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(Density)
                    ClipString = ClipString & Chr(9) & Trim(DensityUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 105
                If UnitsExist(TemperatureUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(Temperature)
                    ClipString = ClipString & Chr(9) & Trim(TemperatureUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 117
                If UnitsExist(TankElevationBottomUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(TankElevationBottom)
                    ClipString = ClipString & Chr(9) & Trim(TankElevationBottomUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 118
                If UnitsExist(TankHeightUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(TankHeight)
                    ClipString = ClipString & Chr(9) & Trim(TankHeightUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 119
                ' A zero UseTankVolumeData means a single fixed area. Otherwise the value cell
                ' reads "Variable" and the units cell is left empty, which still gives two cells.
                If UseTankVolumeData = 0 Then
                    If UnitsExist(TankAreaUnits) Then
                        ClipString = ClipString & Chr(9) & ToSTR(TankArea)
                        ClipString = ClipString & Chr(9) & Trim(TankAreaUnits)
                    Else
                        ClipString = ClipString & Chr(9) & Chr(9)
                    End If
                Else
                    ClipString = ClipString & Chr(9) & "Variable" & Chr(9)
                End If
            Case Is = 120
                ' The constant is printed only when positive, and zero or negative values leave
                ' the cell empty; this code has no units cell, so it is always exactly one cell.
                If PolytropicConstant > 0 Then
                    ClipString = ClipString & Chr(9) & ToSTR(PolytropicConstant)
                Else
                    ClipString = ClipString & Chr(9)
                End If
            Case Is = 130
                If UnitsExist(PressureMaxUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(PressureMax)
                    ClipString = ClipString & Chr(9) & Trim(PressureMaxUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 131
                If UnitsExist(PressureMinUnits) Then
                    ClipString = ClipString & Chr(9) & ToSTR(PressureMin)
                    ClipString = ClipString & Chr(9) & Trim(PressureMinUnits)
                Else
                    ClipString = ClipString & Chr(9) & Chr(9)
                End If
            Case Is = 106
                ' -1 is the VB True value; any other number, including 1, reports "No". Codes 107
                ' and 111 follow the same rule.
                If BalanceEnergy = -1 Then
                    ClipString = ClipString & Chr(9) & "Yes"
                Else
                    ClipString = ClipString & Chr(9) & "No"
                End If
            Case Is = 107
                If BalanceConcentration = -1 Then
                    ClipString = ClipString & Chr(9) & "Yes"
                Else
                    ClipString = ClipString & Chr(9) & "No"
                End If
            Case Is = 108
                ' Writes exactly mvarMaxNumPipes cells whatever the real pipe count is, so each
                ' tank row spans the same columns. For example, with mvarMaxNumPipes = 4,
                ' NumberOfPipes = 2 and pipe numbers -7 and 3, the cells are "(P7) Kin, Kout",
                ' "(P3) Kin, Kout", "" and "". Math.Abs drops the sign of the stored pipe number.
                IStart = 1
                IStop = mvarMaxNumPipes
                For Index = IStart To IStop
                    If Index <= ParentObj.NumberOfPipes Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object ParentObj.PipeNumber(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        TempStr = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(Index))) & ")"
                        TempStr = TempStr & " " & ToSTR(mvarK_In(Index))
                        TempStr = TempStr & ", " & ToSTR(mvarK_Out(Index))
                        ClipString = ClipString & Chr(9) & TempStr
                    Else
                        ClipString = ClipString & Chr(9)
                    End If
                Next Index
            Case Is = 111
                If UsePipeElevation = -1 Then
                    ClipString = ClipString & Chr(9) & "Yes"
                Else
                    ClipString = ClipString & Chr(9) & "No"
                End If
            Case Is = 109
                ' Same fixed-width layout as code 108, one cell per pipe slot up to
                ' mvarMaxNumPipes, followed by a single shared units cell, so this code writes
                ' mvarMaxNumPipes + 1 cells.
                IStart = 1
                IStop = mvarMaxNumPipes
                For Index = IStart To IStop
                    If Index <= ParentObj.NumberOfPipes Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object ParentObj.PipeNumber(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        TempStr = "(P" & ToSTR(Math.Abs(ParentObj.PipeNumber(Index))) & ")"
                        TempStr = TempStr & " " & ToSTR(PipeDepthElev(Index))
                        ClipString = ClipString & Chr(9) & TempStr
                    Else
                        ClipString = ClipString & Chr(9)
                    End If
                Next Index
                If UnitsExist(DepthUnits) Then
                    ClipString = ClipString & Chr(9) & Trim(DepthUnits)
                Else
                    ClipString = ClipString & Chr(9)
                End If

            Case Is = 121
                ' When XTSEnabled is false, no cell is appended for this code. A TransientModel
                ' outside 0 to 3 also appends nothing.
                If XTSEnabled Then
                    Select Case TransientModel
                        Case Is = 0
                            ClipString = ClipString & Chr(9) & "None"
                        Case Is = 1
                            ClipString = ClipString & Chr(9) & "Liq. Elev."
                        Case Is = 2
                            ClipString = ClipString & Chr(9) & "Surf. Pressure"
                        Case Is = 3
                            ClipString = ClipString & Chr(9) & "Relief Pressure"
                    End Select
                End If
            Case Is = 122
                ' Codes 122 to 129 append a cell only when ShowTransientFeatures() is true, which
                ' is the same test FillJctTypeMDSelection uses before offering them.
                If ShowTransientFeatures() Then
                    ' Index 0 of mvarTransientData is the first transient data set and index 1
                    ' (code 123) is the second; the cell reports whether YDataVaries(1) is set for
                    ' that set.
                    With mvarTransientData(0)
                        If .YDataVaries(1) Then
                            ClipString = ClipString & Chr(9) & "Yes"
                        Else
                            ClipString = ClipString & Chr(9) & "No"
                        End If
                    End With
                End If
            Case Is = 123
                If ShowTransientFeatures() Then
                    With mvarTransientData(1)
                        If .YDataVaries(1) Then
                            ClipString = ClipString & Chr(9) & "Yes"
                        Else
                            ClipString = ClipString & Chr(9) & "No"
                        End If
                    End With
                End If
            Case Is = 124
                If ShowTransientFeatures() Then
                    ' A PctDependentValues of 0 is shown as "Yes" (absolute data); any other value
                    ' is shown as "No".
                    If PctDependentValues = 0 Then
                        ClipString = ClipString & Chr(9) & "Yes"
                    Else
                        ClipString = ClipString & Chr(9) & "No"
                    End If
                End If
            Case Is = 125
                If ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case Is = 0
                            ClipString = ClipString & Chr(9) & "None"
                        Case Is = 1
                            ClipString = ClipString & Chr(9) & "Ignore Transient"
                    End Select
                End If
            Case Is = 126
                If ShowTransientFeatures() Then
                    ' Only slot 0 of mvarRepeatTransient is consulted for this column.
                    If mvarRepeatTransient(0) Then
                        ClipString = ClipString & Chr(9) & "Yes"
                    Else
                        ClipString = ClipString & Chr(9) & "No"
                    End If
                End If
            Case Is = 127
                If ShowTransientFeatures() Then
                    ' An AbsoluteTime of 0 means the transient starts at the start time; any other
                    ' value means it is tied to an event.
                    If AbsoluteTime = 0 Then
                        ClipString = ClipString & Chr(9) & "Start Time"
                    Else
                        ClipString = ClipString & Chr(9) & "Event"
                    End If
                End If
            Case Is = 128
                If ShowTransientFeatures() Then
                    ' A non-negative event parameter counts as an existing event, and any negative
                    ' value shows as "Does Not Exist". Slot 1 (code 129) is checked the same way
                    ' for the second event.
                    If mvarEventParameter(0) >= 0 Then
                        ClipString = ClipString & Chr(9) & "Exists"
                    Else
                        ClipString = ClipString & Chr(9) & "Does Not Exist"
                    End If
                End If
            Case Is = 129
                If ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipString = ClipString & Chr(9) & "Exists"
                    Else
                        ClipString = ClipString & Chr(9) & "Does Not Exist"
                    End If
                End If
            Case Is = 112
                ' Only the flag values 5, 3 and 2 have labels; every other value, including 0, 1
                ' and 4, is reported as "None".
                If mvarOptimizeFlag = 5 Then
                    ClipString = ClipString & Chr(9) & "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipString = ClipString & Chr(9) & "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipString = ClipString & Chr(9) & "Cost Report Only"
                Else
                    ClipString = ClipString & Chr(9) & "None"
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Linear search returning the 1-based position of Param in mvarMDParameters, or 0 when it is
    ''' not selected. Slot 0 is never searched, so 0 can safely mean "absent". Only the first match
    ''' is returned, and SetJctTypeMDParam never stores a code twice.
    ''' </summary>
    Public Function MDParamIndex(ByRef Param As Integer) As Integer

        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer

        MDParamIndex = 0
        For Index = 1 To mvarNumMDParameters
            If mvarMDParameters(Index) = Param Then
                MDParamIndex = Index
                Exit Function
            End If
        Next Index

    End Function

    ''' <summary>
    ''' Adds Param to the selected list when Selected and it is absent, or removes it when not
    ''' Selected and it is present. Selecting a code already held, or clearing one not held, changes
    ''' nothing. This is what keeps the list free of duplicates and makes repeated calls harmless.
    ''' </summary>
    Public Sub SetJctTypeMDParam(ByRef Param As Integer, ByRef Selected As Boolean)

        If EXE_Mode Then On Error Resume Next

        Dim ParamIndex, Index As Integer

        ParamIndex = MDParamIndex(Param)

        If Selected And ParamIndex = 0 Then
            mvarNumMDParameters = mvarNumMDParameters + 1
            ' ReDim Preserve to the new count keeps slot 0 and all existing entries, then the new
            ' code goes into the last slot, so selection order is kept.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
            mvarMDParameters(mvarNumMDParameters) = Param
        ElseIf Not Selected And ParamIndex > 0 Then
            ' Removal closes the gap by sliding later entries down one place. For example, with
            ' {103, 108, 115} and 108 cleared, ParamIndex is 2, so 115 moves into slot 2, the
            ' count drops to 2 and the array becomes {103, 115}.
            For Index = ParamIndex + 1 To mvarNumMDParameters
                mvarMDParameters(Index - 1) = mvarMDParameters(Index)
            Next Index
            mvarNumMDParameters = mvarNumMDParameters - 1
            ' The shrink after the shift drops the last slot, which by then holds a duplicate of
            ' the entry before it.
            ReDim Preserve mvarMDParameters(mvarNumMDParameters)
        End If

    End Sub

    ''' <summary>
    ''' Inserts the tank's parameter choices into the checked list starting after InsertLineNum.
    ''' InsertLineNum is ByRef and is advanced before each insert, so on return it points at the
    ''' last tank line and the caller can keep inserting after it. The display order differs from
    ''' the numeric code order; for example, 116 is listed before 115.
    ''' </summary>
    Public Sub FillJctTypeMDSelection(ByRef LocalList As AFTCheckedListBox, ByRef InsertLineNum As Integer)

        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer

        With LocalList
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Reservoir Model", 114)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Known Parameters Initially", 116)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Liquid Elevation", 115)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Surface Pressure", 103)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Density", 104)
            ' Temperature (105) is offered only below complexity level 100, and Balance Energy
            ' (106) is gated the same way.
            If ComplexityLevel < 100 Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Temperature", 105)
            End If
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Tank Bottom Elevation", 117)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Tank Height", 118)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Tank Area", 119)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Tank Polytropic Constant", 120)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Maximum Pressure", 130)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Minimum Pressure", 131)
            If ComplexityLevel < 100 Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Balance Energy", 106)
            End If
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pipe K Factors", 108)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pipe Depth", 109)
            InsertLineNum = InsertLineNum + 1
            .AFTListInsert(InsertLineNum, "Pipe Depth As Elevation", 111)
            If ShowTransientFeatures() Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Model", 121)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "First Transient Data Exists", 122)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Second Transient Data Exists", 123)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Absolute Transient Data", 124)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Special Condition", 125)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Repeat Transient", 126)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Transient Start", 127)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "First Event", 128)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Second Event", 129)
            End If
            ' The sizing entries appear only when IsAutomatedSizingUsedAny() is true.
            ' FillJctTypeMDGrid has no case for code 113, so selecting it adds no cell for this
            ' tank.
            If IsAutomatedSizingUsedAny() Then
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Sizing Level", 112)
                InsertLineNum = InsertLineNum + 1
                .AFTListInsert(InsertLineNum, "Cost Database", 113)
            End If
            ' The re-check pass below runs after BindEnd, so it walks the finished list.
            .BindEnd()
        End With

        With LocalList
            ' Walks every item in the list, including any the caller inserted earlier, and checks
            ' each one whose Value code is already in mvarMDParameters.
            For Index = 0 To .AFTList.Count - 1
                If MDParamIndex(.AFTList(Index).Value) > 0 Then
                    .SetItemChecked(Index, True)
                End If
            Next Index
        End With

    End Sub

    ''' <summary>
    ''' Returns a fixed section header string for the reservoir grid.
    ''' </summary>
    Public Function GetCustomHeader() As String

        GetCustomHeader = "[Reservoir List]"

    End Function

    ''' <summary>
    ''' Works on the five per-pipe arrays together and has three modes. With OtherJctIndex &gt;= 0,
    ''' it copies slot FromIndex of another junction's tank into slot ToIndex here. With both
    ''' indexes positive, it moves slot FromIndex to ToIndex and shifts the slots in between. With
    ''' only ToIndex positive, it zeros slot ToIndex. If ToIndex is not positive and no other
    ''' junction is given, nothing changes.
    ''' </summary>
    Public Sub ShiftPipeValues(ByRef FromIndex As Integer, ByRef ToIndex As Integer, Optional ByRef OtherJctIndex As Integer = -1)

        If EXE_Mode Then On Error Resume Next

        Dim Index As Integer
        ' As Single applies to every name in this Dim, so the loss type is also held as a Single
        ' while it is moved.
        Dim TempK_In, TempK_Out, TempType, TempR_D, TempDepthElev As Single

        ' This is a straight copy of one slot with no shifting, and the source arrays are read
        ' through the JTank of JctObj(OtherJctIndex).
        If OtherJctIndex >= 0 Then 'Copy data from another GJun instance
            With JctObj(OtherJctIndex).JTank
                mvarK_In(ToIndex) = .K_In(FromIndex)
                mvarK_Out(ToIndex) = .K_Out(FromIndex)
                mvarLossType(ToIndex) = .LossType(FromIndex)
                mvarR_D(ToIndex) = .R_D(FromIndex)
                mvarPipeDepthElev(ToIndex) = .PipeDepthElev(FromIndex)
            End With

        ElseIf FromIndex > 0 And ToIndex > 0 Then
            ' The source slot is saved first because the shift below overwrites it before it is
            ' placed at ToIndex.
            TempK_In = mvarK_In(FromIndex)
            TempK_Out = mvarK_Out(FromIndex)
            TempType = mvarLossType(FromIndex)
            TempR_D = mvarR_D(FromIndex)
            TempDepthElev = mvarPipeDepthElev(FromIndex)
            ' Moving forward pulls each slot between FromIndex and ToIndex down by one. For
            ' example, with From = 2 and To = 4: slot 2 takes slot 3, slot 3 takes slot 4, and
            ' slot 4 gets the saved slot 2. Moving backward mirrors this: with From = 4 and To =
            ' 2, slot 4 takes slot 3, slot 3 takes slot 2, and slot 2 gets the saved slot 4. When
            ' From equals To, the loops do nothing and the saved values are written back
            ' unchanged.
            If FromIndex < ToIndex Then
                For Index = FromIndex To ToIndex - 1
                    mvarK_In(Index) = mvarK_In(Index + 1)
                    mvarK_Out(Index) = mvarK_Out(Index + 1)
                    mvarLossType(Index) = mvarLossType(Index + 1)
                    mvarR_D(Index) = mvarR_D(Index + 1)
                    mvarPipeDepthElev(Index) = mvarPipeDepthElev(Index + 1)
                Next Index
            Else
                For Index = FromIndex To ToIndex + 1 Step -1
                    mvarK_In(Index) = mvarK_In(Index - 1)
                    mvarK_Out(Index) = mvarK_Out(Index - 1)
                    mvarLossType(Index) = mvarLossType(Index - 1)
                    mvarR_D(Index) = mvarR_D(Index - 1)
                    mvarPipeDepthElev(Index) = mvarPipeDepthElev(Index - 1)
                Next Index
            End If
            mvarK_In(ToIndex) = TempK_In
            mvarK_Out(ToIndex) = TempK_Out
            mvarLossType(ToIndex) = TempType
            mvarR_D(ToIndex) = TempR_D
            mvarPipeDepthElev(ToIndex) = TempDepthElev
        ElseIf ToIndex > 0 Then
            mvarK_In(ToIndex) = 0.0#
            mvarK_Out(ToIndex) = 0.0#
            mvarLossType(ToIndex) = 0
            mvarR_D(ToIndex) = 0.0#
            mvarPipeDepthElev(ToIndex) = 0.0#
        End If

    End Sub

End Class
