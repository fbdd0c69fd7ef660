' Keeps the valve junction's constraint names, its property-definition lines and its list of
' modifiable-parameter IDs, and writes tab-separated grid text for any one parameter number.
' TransferMDSettings loads the parameter IDs from AllJctTypeObj.JValve. MakeTempJctTypeMDSettings
' then snapshots them into mvarMDStore, and ResetJctTypeMDToTempSettings later restores or
' discards that snapshot. Callers step through GetPropertyDefinedString by passing PrevLineNumber
' back in as a cursor. FillJctTypeMDGrid reads the same state, including the constraint names kept
' by AddConstraint and ClearConstraints, and appends one or more tab-led columns to the caller's
' ClipString. The arrays used here are 1-based, and the counts are kept in separate fields.
Option Compare Text
Imports C1.Win.C1FlexGrid.Classic
Partial Friend Class CJctValve

#Region "CJctValve Interface Functions"
    ''' <summary>
    ''' Adds one name to the end of the 1-based constraint list. When EXE_Mode is set, runtime
    ''' errors here are suppressed and execution resumes at the next statement, as in the other
    ''' routines that use this line.
    ''' </summary>
    Public Sub AddConstraint(ByRef Name As String)
        '**********************************************************************
        ' DESCRIPTION: Add the Constraint Equation String to the Array.
        '**********************************************************************
        If EXE_Mode Then On Error Resume Next

        ' Only a zero-length Name is rejected, leaving the count unchanged. A name made only of
        ' spaces passes this test and is stored as an empty string after Trim.
        If Len(Name) = 0 Then
            Exit Sub
        End If
        ' The count is raised before the ReDim so that the new upper bound equals the count. For
        ' example, after two calls the count is 2 and the names sit at indexes 1 and 2.
        mvarNumConstraints = mvarNumConstraints + 1
        ReDim Preserve mvarConstraintName(mvarNumConstraints)
        mvarConstraintName(mvarNumConstraints) = Trim(Name)
    End Sub
    Public Sub ClearConstraints()
        '**********************************************************************
        ' DESCRIPTION: Turns off the stored Constraints.
        '**********************************************************************
        mvarNumConstraints = 0
        ' Without Preserve, this discards every stored name. With the count at 0,
        ' FillJctTypeMDGrid parameter 113 shows "None".
        ReDim mvarConstraintName(1)
    End Sub
    ''' <summary>
    ''' PrevLineNumber sets the mode. A value of -2 resets the list. Any other negative value counts
    ''' the matching lines and returns the count in PrevLineNumber, with an empty string. A value of
    ''' 0 or more acts as a cursor: the next matching line after it is returned, and its index is
    ''' written back to PrevLineNumber. ReturnStatus selects lines whose stored status equals it,
    ''' and 2 selects all lines.
    ''' </summary>
    Public Sub GetPropertyDefinedString(ByRef PrevLineNumber As Integer, ByRef ReturnStatus As Integer, ByRef DefinitionOnly As Boolean, ByRef DefinedString As String)
        '**********************************************************************
        ' DESCRIPTION: This routine returns a string that has been defined, or
        '              is undefined.
        '**********************************************************************
        Dim StartLine As Integer
        Dim LineNumber As Integer
        Dim NumToSkip As Integer

        If EXE_Mode Then On Error Resume Next

        ' The reset path empties the definition list. It leaves DefinedString and PrevLineNumber
        ' as they were.
        If PrevLineNumber = -2 Then
            'Initialize the defined string data for the junction type.
            mvarNumPropDefs = 0
            ' Both arrays are resized without Preserve, so earlier entries are dropped. The count
            ' is set to zero.
            ReDim mvarPropDefString(10)
            ReDim mvarPropDefStatus(10)
            Exit Sub
        End If

        If PrevLineNumber < 0 Then
            StartLine = 1
        Else
            StartLine = PrevLineNumber + 1
        End If

        ' Past the end, the routine signals completion by setting PrevLineNumber to 0 and
        ' returning an empty string. In count mode this also returns a count of 0 when no
        ' definitions exist.
        If StartLine > mvarNumPropDefs Then
            PrevLineNumber = 0
            DefinedString = ""
            Exit Sub
        End If


        NumToSkip = 0
        For LineNumber = StartLine To mvarNumPropDefs
            If mvarPropDefStatus(LineNumber) = ReturnStatus Or ReturnStatus = 2 Then
                If PrevLineNumber < 0 Then
                    NumToSkip = NumToSkip + 1
                Else
                    ' When DefinitionOnly is set, the raw definition text is returned. Otherwise a
                    ' stored status of 0 is labelled "Undefined" and any other status "Defined".
                    If DefinitionOnly Then
                        DefinedString = mvarPropDefString(LineNumber)
                    Else
                        If mvarPropDefStatus(LineNumber) = 0 Then
                            DefinedString = mvarPropDefString(LineNumber) & " = Undefined"
                        Else
                            DefinedString = mvarPropDefString(LineNumber) & " = Defined"
                        End If
                    End If
                    PrevLineNumber = LineNumber
                    Exit For
                End If
            ElseIf LineNumber = mvarNumPropDefs And PrevLineNumber >= 0 Then
                PrevLineNumber = 0
                DefinedString = ""
            End If
        Next LineNumber

        ' In count mode, the number of matching lines is passed back through PrevLineNumber in
        ' place of a line index.
        If PrevLineNumber < 0 Then
            PrevLineNumber = NumToSkip
            DefinedString = ""
        End If

    End Sub
    ''' <summary>
    ''' Requires a snapshot made by MakeTempJctTypeMDSettings. With ClearTempOnly set, the snapshot
    ''' is dropped and the current parameters are left untouched.
    ''' </summary>
    Public Sub ResetJctTypeMDToTempSettings(Optional ByRef ClearTempOnly As Boolean = False)
        '*******************************************************************************
        ' DESCRIPTION: This routine takes the last copied (temp) settings of Junction
        '              parameters and puts them back into the Junction type data.
        '*******************************************************************************
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        If ClearTempOnly Then
            mvarMDStore = Nothing
            Exit Sub
        End If

        ' The existing parameters are cleared first, so the restored list matches the snapshot
        ' exactly and is not merged with later edits. Each stored ID is then re-added in snapshot
        ' order.
        ClearAllJctTypeMDParams()
        With mvarMDStore
            For i = 1 To .NumElements
                SetJctTypeMDParam(.Element(i), True)
            Next i
        End With
    End Sub
    ''' <summary>
    ''' Each call replaces mvarMDStore, so only the most recent snapshot can be restored.
    ''' </summary>
    Public Sub MakeTempJctTypeMDSettings()
        '******************************************************************
        ' DESCRIPTION: Make a local copy of the Junction type Modifiable
        '              Parameters for use by the sizing screen.
        '******************************************************************
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        mvarMDStore = Nothing
        mvarMDStore = New CDynArray

        ' Copies IDs 1 through mvarNumMDParameters into the dynamic array, passing -1 as the
        ' second argument of AddElement.
        For i = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next i

    End Sub
    Public Sub TransferMDSettings()
        '*******************************************************************
        ' DESCRIPTION: Transfer the Modifiable Parameter IDs from the
        '              "common" object to this one.
        '*******************************************************************
        Dim i As Integer

        If EXE_Mode Then On Error Resume Next

        ' The count and IDs come from the shared valve object. The ReDim without Preserve replaces
        ' any earlier list, sized so that indexes 1 through the count are valid.
        With AllJctTypeObj.JValve
            mvarNumMDParameters = .NumMDParams
            ReDim mvarMDParameters(mvarNumMDParameters)
            For i = 1 To mvarNumMDParameters
                mvarMDParameters(i) = .MDParam(i)
            Next i
        End With

    End Sub
#End Region


#Region "CJctValve Private Methods"
    ''' <summary>
    ''' Appends the display text for parameter ParamNum to ClipString, putting a vbTab before each
    ''' value so the result forms tab-delimited columns. Most cases add one column. Cases 107 to 110
    ''' and 133 add two (value and units), 104 adds four and 105 adds five. A ParamNum not listed
    ''' here appends nothing.
    ''' </summary>
    Public Sub FillJctTypeMDGrid(ByRef ParentObj As CJctCommon, ByRef LocalGrid As C1FlexGridClassic, ByRef ParamNum As Integer, ByRef ClipString As String)
        '************************************************************************************
        'DESCRIPTION:   This routine takes the input, output, or modifiable Property ID,
        '               gets the information from the Junction Data and fills in the
        '               Properties Grid line with the data.
        '***********************************************************************************
        Dim i As Integer
        Dim ConstraintList As String

        If EXE_Mode Then On Error Resume Next
        ' These three temporaries receive the ByRef outputs of Darby3KLossTypeValues_Valves: loss
        ' value, diameter ratio and friction factor.
        Dim TempLossValue As Single
        Dim TempFricFact As Single
        Dim TempDiamRatio As Single

        Select Case ParamNum
            Case 106          'Exit Type
                If ExitType = -1 Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case 107          'Backpressure
                ' When no units are stored, two empty columns are still written, so the columns
                ' that follow stay aligned. The same pattern is used for 108 and 109.
                If CommonStrings.UnitsExist(BackPressureUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(BackPressure)
                    ClipString = ClipString & vbTab & Trim(BackPressureUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 108          'BackTemperature
                If CommonStrings.UnitsExist(BackTemperatureUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(BackTemperature)
                    ClipString = ClipString & vbTab & Trim(BackTemperatureUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 109          'Restricted Area
                If CommonStrings.UnitsExist(RestrictedAreaUnits) Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(RestrictedArea)
                    ClipString = ClipString & vbTab & Trim(RestrictedAreaUnits)
                Else
                    ClipString = ClipString & vbTab & vbTab
                End If
            Case 102
                'The first modifiable parameter will display the type for the main
                'loss term.
                If LossType = 0 Then
                    If mvarUserLossValue > 0 Then
                        ClipString = ClipString & vbTab & "Cv"
                    Else
                        ClipString = ClipString & vbTab
                    End If
                ElseIf LossType = 7 Then
                    If mvarUserLossValue > 0 Then
                        ClipString = ClipString & vbTab & "Kv"
                    Else
                        ClipString = ClipString & vbTab
                    End If
                ElseIf LossType = 1 Then
                    If ValveSource = valveSourceEnum.valveSourceDarby3K Then
                        ClipString = ClipString & vbTab & "K Variable"
                    Else
                        ClipString = ClipString & vbTab & "K Constant"
                    End If
                ElseIf LossType = 10 Then
                    If ValveSource = valveSourceEnum.valveSourceEquivLength Then
                        ClipString = ClipString & vbTab & "Equivalent Length"
                    End If
                ElseIf LossType = 3 Then
                    ClipString = ClipString & vbTab & "Resistance Curve"
                End If
            Case 134
                If ValveSource = valveSourceEnum.valveSourceDarby3K Then
                    ClipString = ClipString & vbTab & JUNCTION.Darby3KLossTypeText_Valves(Darby3KLossType, False)
                Else
                    ClipString = ClipString & vbTab & COMMON.GetSpecialOutputTextNA()
                End If
            Case 137
                If ValveSource = valveSourceEnum.valveSourceEquivLength Then
                    ClipString = ClipString & vbTab & JUNCTION.EquivLengthLossTypeText_Valves(EquivLengthLossType)
                Else
                    ClipString = ClipString & vbTab & COMMON.GetSpecialOutputTextNA()
                End If
            Case 103
                If ValveSource = valveSourceEnum.valveSourceDarby3K Then
                    ' Darby3KLossType 11 uses the user-entered values. Any other Darby type reads
                    ' values from the table lookup, and cases 135 and 136 show the second and
                    ' third outputs of the same call.
                    If Darby3KLossType = 11 Then
                        ' Darby 3-K and equivalent-length values are shown when they are zero or
                        ' more. Cv and Kv values are shown only when greater than zero.
                        If mvarUserLossValue >= 0 Then
                            ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue)
                        Else
                            ClipString = ClipString & vbTab
                        End If
                    Else
                        JUNCTION.Darby3KLossTypeValues_Valves(Darby3KLossType, TempLossValue, TempDiamRatio, TempFricFact)
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(TempLossValue)
                    End If
                ElseIf ValveSource = valveSourceEnum.valveSourceEquivLength Then
                    If mvarUserLossValue >= 0 Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue)
                    Else
                        ClipString = ClipString & vbTab
                    End If
                ElseIf LossType = 0 Or LossType = 7 Then
                    If mvarUserLossValue > 0 Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue)
                    Else
                        ClipString = ClipString & vbTab
                    End If
                ElseIf LossType = 1 Then
                    ' With the reduced-port option, only a positive value is shown. Without it,
                    ' the value is written whatever its sign.
                    If UseRedPortLoss Then
                        If mvarUserLossValue > 0 Then
                            ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue)
                        Else
                            ClipString = ClipString & vbTab
                        End If
                    Else
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue)
                    End If
                ElseIf LossType = 3 Then
                    ClipString = ClipString & vbTab & "Variable"
                Else
                    ClipString = ClipString & vbTab
                End If
            Case 135
                If ValveSource = valveSourceEnum.valveSourceDarby3K Then
                    If Darby3KLossType = 11 Then
                        If mvarUserLossValue2 >= 0 Then
                            ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue2)
                        Else
                            ClipString = ClipString & vbTab
                        End If
                    Else
                        JUNCTION.Darby3KLossTypeValues_Valves(Darby3KLossType, TempLossValue, TempDiamRatio, TempFricFact)
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(TempDiamRatio)
                    End If
                ElseIf ValveSource = valveSourceEnum.valveSourceEquivLength Then
                    If mvarUserLossValue2 >= 0 Then
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue2)
                    Else
                        ClipString = ClipString & vbTab
                    End If
                Else
                    ClipString = ClipString & vbTab & COMMON.GetSpecialOutputTextNA()
                End If
            Case 136
                If ValveSource = valveSourceEnum.valveSourceDarby3K Then
                    If Darby3KLossType = 11 Then
                        If mvarUserLossValue3 >= 0 Then
                            ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarUserLossValue3)
                        Else
                            ClipString = ClipString & vbTab
                        End If
                    Else
                        JUNCTION.Darby3KLossTypeValues_Valves(Darby3KLossType, TempLossValue, TempDiamRatio, TempFricFact)
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(TempFricFact)
                    End If
                ElseIf ValveSource = valveSourceEnum.valveSourceEquivLength Then
                    ' For the equivalent-length source, this column holds the length unit chosen
                    ' by the system's alternate loss method, not a number.
                    If COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_English Then
                        ClipString = ClipString & vbTab & "feet"
                    ElseIf COMPDATA.SystemData.AltLossFactorMethod = alternateLossMethodEnum.alternateLossMethodEquivLength_Metric Then
                        ClipString = ClipString & vbTab & "meters"
                    End If
                Else
                    ClipString = ClipString & vbTab & COMMON.GetSpecialOutputTextNA()
                End If
            Case 124
                ' Cv and Kv show where the value came from: CvKvFromTable of 0 means "User
                ' Specified". Other loss types show "3-K (Darby)" for that source and "N/A"
                ' otherwise.
                Select Case LossType
                    Case 0, 7
                        If CvKvFromTable = 0 Then
                            ClipString = ClipString & vbTab & "User Specified"
                        ElseIf LossType = 0 Then
                            ClipString = ClipString & vbTab & "Cv From Table"
                        ElseIf LossType = 7 Then
                            ClipString = ClipString & vbTab & "Kv From Table"
                        End If
                    Case Else
                        If ValveSource = valveSourceEnum.valveSourceDarby3K Then
                            ClipString = ClipString & vbTab & "3-K (Darby)"
                        Else
                            ClipString = ClipString & vbTab & "N/A"
                        End If
                End Select
            Case 126
                If PctOpen > 0 Then
                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(PctOpen)
                Else
                    ClipString = ClipString & vbTab
                End If
            Case 125
                If mvarOpenPctInfo.NumDataPoints > 0 Then
                    ClipString = ClipString & vbTab & "Yes"
                Else
                    ClipString = ClipString & vbTab & "No"
                End If
            Case 104
                ' Loss types 0, 1 and 7 have no curve, so four empty columns keep the layout.
                ' Otherwise the flow label and units come first, then, for LossType 2 or 3, the
                ' loss label and units. For example, FlowType 3 with LossType 2 gives "Reynolds
                ' No.", "None", "K" and "None".
                Select Case LossType
                    Case 0, 1, 7
                        ClipString = ClipString & vbTab & vbTab & vbTab & vbTab
                    Case Else
                        If FlowType = 0 Then
                            ClipString = ClipString & vbTab & "Vol. Flow Rate"
                            ClipString = ClipString & vbTab & Trim(FlowUnits)
                        ElseIf FlowType = 1 Then
                            ClipString = ClipString & vbTab & "Mass Flow Rate"
                            ClipString = ClipString & vbTab & Trim(FlowUnits)
                        ElseIf FlowType = 2 Then
                            ClipString = ClipString & vbTab & "Velocity"
                            ClipString = ClipString & vbTab & Trim(FlowUnits)
                        ElseIf FlowType = 3 Then
                            ClipString = ClipString & vbTab & "Reynolds No." & vbTab & "None"
                        End If
                        If LossType = 2 Then
                            ClipString = ClipString & vbTab & "K" & vbTab & "None"
                        ElseIf LossType = 3 Then
                            If PressureType = 0 Then
                                ClipString = ClipString & vbTab & "Head Loss"
                                ClipString = ClipString & vbTab & Trim(PressureUnits)
                            Else
                                ClipString = ClipString & vbTab & "Pressure Loss"
                                ClipString = ClipString & vbTab & Trim(PressureUnits)
                            End If
                        End If
                End Select
            Case 105
                Select Case LossType
                    Case 0, 1, 7
                        ClipString = ClipString & vbTab & vbTab & vbTab & vbTab & vbTab
                    Case Else
                        ' Always writes five constant columns. Indexes above NumCurveFitConsts are
                        ' shown as 0; for example, with NumCurveFitConsts 2 the output is c0, c1,
                        ' c2, 0, 0. CurveFitType 2 fills all five columns with "XY-Data".
                        If CurveFitType = 1 Or CurveFitType = -2 Then
                            For i = 0 To 4
                                If i <= NumCurveFitConsts Then
                                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarCurveFitConstant(i))
                                Else
                                    ClipString = ClipString & vbTab & CommonStrings.ToSTR(0)
                                End If
                            Next i
                        ElseIf CurveFitType = 2 Then
                            For i = 0 To 4
                                ClipString = ClipString & vbTab & "XY-Data"
                            Next i
                        End If
                End Select
            Case 133
                ' Each listed density type fills two columns. The preset choices put a label and
                ' an empty units column, and the user choice puts its value and units.
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection
                        ClipString = ClipString & vbTab & "No Correction" & vbTab
                    Case refdensityEnum.WaterAtSTP
                        ClipString = ClipString & vbTab & "Water @STP" & vbTab
                    Case refdensityEnum.UserSpecified
                        ClipString = ClipString & vbTab & RefDensityUserValue.ToString() & vbTab & RefDensityUserUnits
                End Select
            Case 132
                If UseRedPortLoss Then
                    ' Port type name, diameter and units are joined into one column, with
                    ' RedPortType used as the index into RedPortTypeNames.
                    ClipString = ClipString & vbTab & RedPortTypeNames(RedPortType) & ", Port Size = " & PortDia & " " & RedPortUnits
                Else
                    ClipString = ClipString & vbTab & "N/A"
                End If
            Case 110
                ' Area types 2 and 3 show a value and units. Types 0, 1, 4 and 5 show a pipe label
                ' followed by an empty column.
                Select Case mvarBaseAreaType
                    Case 2
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarBaseAreaValue) & vbTab & Trim(mvarBaseAreaUnits)
                    Case 3
                        ClipString = ClipString & vbTab & CommonStrings.ToSTR(mvarBaseAreaValue) & vbTab & Trim(mvarBaseAreaUnits)
                    Case 0
                        ClipString = ClipString & vbTab & "Upstream Pipe" & vbTab
                    Case 1
                        ClipString = ClipString & vbTab & "Downstream Pipe" & vbTab
                    Case 4
                        ClipString = ClipString & vbTab & "Upstream Pipe Reduced" & vbTab
                    Case 5
                        ClipString = ClipString & vbTab & "Downstream Pipe Reduced" & vbTab
                End Select
            Case 111
                Select Case ValveSource
                    Case valveSourceEnum.valveSourceHandbook
                        ClipString = ClipString & vbTab & "Generic"
                    Case valveSourceEnum.valveSourceUser
                        ClipString = ClipString & vbTab & "User Specified"
                    Case valveSourceEnum.valveSourceDarby3K
                        ClipString = ClipString & vbTab & "3-K (Darby)"
                    Case valveSourceEnum.valveSourceEquivLength
                        ClipString = ClipString & vbTab & "Equivalent Length"
                End Select
            Case 116
                ' Each transient case from 116 to 123 appends a column only when transient
                ' features are shown, so otherwise the row gets no column for it.
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarTransientData(0).YDataVaries(1) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 117
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarTransientData(1).YDataVaries(1) Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 118
                If COMPDATA.ShowTransientFeatures() Then
                    ' A PctDependentValues of 0 is displayed as "Yes".
                    If PctDependentValues = 0 Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 119
                If COMPDATA.ShowTransientFeatures() Then
                    Select Case TransientSpecialCondition
                        Case 0
                            ClipString = ClipString & vbTab & "None"
                        Case 1
                            ClipString = ClipString & vbTab & "Ignore Transient"
                    End Select
                End If
            Case 120
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarRepeatTransient(0) <> 0 Then
                        ClipString = ClipString & vbTab & "Yes"
                    Else
                        ClipString = ClipString & vbTab & "No"
                    End If
                End If
            Case 121
                If COMPDATA.ShowTransientFeatures() Then
                    If AbsoluteTime = 0 Then
                        ClipString = ClipString & vbTab & "Start Time"
                    Else
                        ClipString = ClipString & vbTab & "Event"
                    End If
                End If
            Case 122
                If COMPDATA.ShowTransientFeatures() Then
                    ' An event parameter of zero or more counts as existing, and a negative value
                    ' as not existing.
                    If mvarEventParameter(0) >= 0 Then
                        ClipString = ClipString & vbTab & "Exists"
                    Else
                        ClipString = ClipString & vbTab & "Does Not Exist"
                    End If
                End If
            Case 123
                If COMPDATA.ShowTransientFeatures() Then
                    If mvarEventParameter(1) >= 0 Then
                        ClipString = ClipString & vbTab & "Exists"
                    Else
                        ClipString = ClipString & vbTab & "Does Not Exist"
                    End If
                End If
            Case 112       'Optimization Option
                ' Only flags 5, 3 and 2 have their own labels; every other value is shown as
                ' "None".
                If mvarOptimizeFlag = 5 Then
                    ClipString = ClipString & vbTab & "Sized"
                ElseIf mvarOptimizeFlag = 3 Then
                    ClipString = ClipString & vbTab & "Cost in Sizing"
                ElseIf mvarOptimizeFlag = 2 Then
                    ClipString = ClipString & vbTab & "Cost Report Only"
                Else
                    ClipString = ClipString & vbTab & "None"
                End If
            Case 113       'Constraint Equations
                If mvarNumConstraints = 0 Then
                    ClipString = ClipString & vbTab & "None"
                Else
                    ' All constraint names are joined into one column with ", " between them. For
                    ' example, names A and B give "A, B".
                    ConstraintList = ""
                    For i = 1 To mvarNumConstraints
                        If i > 1 Then
                            ConstraintList = ConstraintList & ", "
                        End If
                        ConstraintList = ConstraintList & mvarConstraintName(i)
                    Next i
                    ClipString = ClipString & vbTab & ConstraintList
                End If
        End Select

    End Sub
#End Region
End Class
