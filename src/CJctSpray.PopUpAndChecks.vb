' Builds the popup listing for a spray or sparger junction, copies junction-type data from another
' junction, and checks whether its connection and property data are complete. FillJctTypePopUp
' fills a 1-based string array and a parallel ListItemData array of item codes, then stores the
' line count in NumJctTypePopUpLines for the caller to read. CopyJctTypeFrom copies fields from
' another junction's JSpray object and calls CopyOptimizationData to rebuild the constraint list.
' JctConnectionsOK and JctPropertiesOK append name/status pairs to the shared mvarPropDefString
' and mvarPropDefStatus arrays by advancing mvarNumPropDefs, which they never reset. Because both
' checks append to the same arrays, calling them in sequence gives one combined list.
Option Compare Text
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports System.Math

Partial Friend Class CJctSpray

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
        ''Input must be 0, 1, or 2''

        'This function returns a string array.
        'If TypeFlag= 0 the array includes only data required
        'to set the Junction Type (as opposed to all defined data)
        'If TypeFlag = 1 the array contains all required data
        'and calculated values (EXE only)
        'if TypeFlag= 2 array = all data defined for the Junction Type

        If EXE_Mode Then On Error Resume Next

        Dim TypeSepChar As String
        Dim ThisTypeValue As String
        Dim DefFormatStr As String
        Dim bufsize As Integer

        Dim TempTypeStr() As String
        Dim LineCount As Integer
        Dim i As Integer
        'OK, start. Is there anything to add in the case of no Special Condition?
        DefFormatStr = DecimalSymbol

        ' When the decimal symbol is not a comma, constants are separated by commas; otherwise a
        ' colon is used. With a comma decimal, values such as 1,5 and 2,0 then read as "1,5:2,0"
        ' rather than an ambiguous comma list.
        If DefFormatStr <> CommonStrings.GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Then _
            TypeSepChar = CommonStrings.GetSepTypeCharacter(sepTypeEnum.SepTypeComma) Else _
            TypeSepChar = CommonStrings.GetSepTypeCharacter(sepTypeEnum.septypeColon)
        ' This placeholder marks values that are not defined and are listed only in the full
        ' listing or when there are no constants.
        ThisTypeValue = "Unspecified"
        'temp buffer at 50 for now
        bufsize = 50

        ' LineCount is incremented before every write, so index 0 is never filled and entries run
        ' from 1 to LineCount. ListItemData is class state rather than a local, and the caller
        ' reads it alongside the returned array. ReDim without Preserve clears any codes left over
        ' from a previous call.
        ReDim TempTypeStr(0 To bufsize)
        ReDim ListItemData(0 To bufsize)
        LineCount = 0
        ' Special condition 0 is listed only when TypeFlag is 2, value 1 is always listed as
        ' Closed, and any other value adds no line.
        Select Case Parent.SpecialCondition

            Case 0
                'OFF is the junction default
                If TypeFlag = 2 Then
                    LineCount = LineCount + 1
                    TempTypeStr(LineCount) = _
                        "Special Condition: " & "None"
                    ListItemData(LineCount) = 101
                End If
            Case 1
                LineCount = LineCount + 1
                TempTypeStr(LineCount) = _
                    "Special Condition: " & "Closed"
                ListItemData(LineCount) = 101

        End Select 'Select Case Special Condition
        ' LossType values other than 0, 1 and 3 have no case here and add no loss line.
        Select Case LossType
            '1 line only; constants list is never long, fits on one line
            Case 0 ' orifice control
                LineCount = LineCount + 1
                ListItemData(LineCount) = 103
                TempTypeStr(LineCount) = "Cd= " & CommonStrings.ToSTR(LossValue)
            Case 1 ' sprinkler control, that is, K * sqrt(P)
                LineCount = LineCount + 1
                ListItemData(LineCount) = 111
                ' The sprinkler line spells out its units as flow units per square root of
                ' pressure units, matching the K * sqrt(P) form.
                TempTypeStr(LineCount) = "K Sprinkler= " & _
                 CommonStrings.ToSTR(LossValue) & " (" & _
                 FlowUnits & " per square root " & _
                 PressureUnits & ")"
            ' A curve fit always adds two lines: the common description line (code 103) and a
            ' constants or data line (code 106).
            Case 3 ' curve fit
                'fill the popup with a listing of the data
                'this is not optimizing function

                LineCount = LineCount + 1
                ListItemData(LineCount) = 103
                TempTypeStr(LineCount) = _
                    JUNCTION.PopupCommonString(3, PressureType, _
                        FlowType, PressureUnits, FlowUnits)
                LineCount = LineCount + 1
                ListItemData(LineCount) = 106
                ' For types 1 and -2 the constants are joined by TypeSepChar. With three constants
                ' a, b and c the text is "Constants= " followed by a, b and c with the separator
                ' between them.
                If CurveFitType = 1 Or CurveFitType = -2 Then
                    ' A fit with no constants shows the "Unspecified" placeholder instead of an
                    ' empty list.
                    If NumCurveFitConsts = 0 Then
                        TempTypeStr(LineCount) = "Constants= " & ThisTypeValue

                    Else
                        TempTypeStr(LineCount) = "Constants= " & CommonStrings.ToSTR(CurveFitConstant(0))
                        For i = 1 To NumCurveFitConsts - 1
                            TempTypeStr(LineCount) = TempTypeStr(LineCount) & TypeSepChar & CommonStrings.ToSTR(CurveFitConstant(i))
                        Next i
                    End If

                ElseIf CurveFitType = 2 Then
                    ' For CurveFitType values other than 1, -2 and 2, the line is still counted
                    ' with code 106 but its text is not assigned.
                    TempTypeStr(LineCount) = "Loss Data: " & "X-Y Interpolated"
                End If 'CurveFitType=...
                ' The reference density lines set no ListItemData code, so those entries keep the
                ' value cleared by the ReDim above.
                If FlowType = 1 Or PressureType = 1 Then
                    Select Case RefDensityType
                        Case refdensityEnum.NoCorrection
                            ' No Correction is omitted when only the data that sets the junction
                            ' type is requested (TypeFlag 0).
                            If TypeFlag <> 0 Then
                                LineCount = LineCount + 1
                                TempTypeStr(LineCount) = "Reference Density= No Correction"
                            End If
                        Case refdensityEnum.WaterAtSTP
                            LineCount = LineCount + 1
                            TempTypeStr(LineCount) = "Reference Density= Water @STP"

                        Case refdensityEnum.UserSpecified
                            LineCount = LineCount + 1

                            TempTypeStr(LineCount) = "Reference Density= " & RefDensityUserValue.ToString & " " &
                            RefDensityUserUnits


                    End Select
                End If

        End Select 'Select Case LossType
        'OK, next are exit pressure and temp if any
        If CommonStrings.UnitsExist(ExitPressureUnits) Then
            LineCount = LineCount + 1
            ListItemData(LineCount) = 107
            TempTypeStr(LineCount) = "Exit Pressure/HGL= " & CommonStrings.ToSTR(ExitPressure) & " " & ExitPressureUnits

        ElseIf TypeFlag = 2 Then
            'no exit pressure
            LineCount = LineCount + 1
            ListItemData(LineCount) = 107
            TempTypeStr(LineCount) = "Exit Pressure/HGL= " & ThisTypeValue
        End If

        If CommonStrings.UnitsExist(ExitTemperatureUnits) Then
            LineCount = LineCount + 1
            ListItemData(LineCount) = 108
            TempTypeStr(LineCount) = "Exit Temperature= " & CommonStrings.ToSTR(ExitTemperature) & " " & ExitTemperatureUnits

        ElseIf TypeFlag = 2 And OUTPUT.IsHeatTransferModeled() Then
            'no exit temperature
            LineCount = LineCount + 1
            ListItemData(LineCount) = 108
            TempTypeStr(LineCount) = "Exit Temperature= " & ThisTypeValue
        End If


        ' SprayType 0 lists the flow area. SprayType 1 with sprinkler loss lists the hole count as
        ' sprinklers. SprayType 1 with any other loss type lists the area per hole plus the hole
        ' count. Other SprayType values add nothing here.
        If SprayType = 0 Then 'open sprays are popular enough to be the special case
            If CommonStrings.UnitsExist(FlowAreaUnits) Then
                LineCount = LineCount + 1
                ListItemData(LineCount) = 109
                TempTypeStr(LineCount) = "Flow Area= " & CommonStrings.ToSTR(FlowArea) & " " & FlowAreaUnits

            ElseIf TypeFlag = 2 Then
                'in this case, no flow area is defined
                LineCount = LineCount + 1
                ListItemData(LineCount) = 109
                TempTypeStr(LineCount) = "Flow Area= " & ThisTypeValue
            End If 'UnitsExist(FlowAreaUnits)
        ElseIf SprayType = 1 And LossType = 1 Then
            LineCount = LineCount + 1
            ListItemData(LineCount) = 111
            TempTypeStr(LineCount) = "Number of Sprinklers= " & CommonStrings.ToSTR(SpargerHoles)
        ElseIf SprayType = 1 Then
            If CommonStrings.UnitsExist(FlowAreaUnits) Then
                LineCount = LineCount + 1
                ListItemData(LineCount) = 109
                TempTypeStr(LineCount) = "Flow Area Per Hole= " & CommonStrings.ToSTR(FlowArea) & " " & FlowAreaUnits

            ElseIf TypeFlag = 2 Then
                'in this case, no flow area is defined
                LineCount = LineCount + 1
                ListItemData(LineCount) = 109
                TempTypeStr(LineCount) = "Flow Area= " & ThisTypeValue
            End If 'UnitsExist(FlowAreaUnits)
            ' The hole count line is added whether or not the area is defined, and it reuses code
            ' 109, the same as the area line.
            LineCount = LineCount + 1
            ListItemData(LineCount) = 109
            TempTypeStr(LineCount) = "Number of Sparger Holes= " & CommonStrings.ToSTR(SpargerHoles)
        End If


        ' These two lines are headings for K factor and elevation data and appear only in the full
        ' listing.
        If TypeFlag = 2 Then
            LineCount = LineCount + 1
            ListItemData(LineCount) = 110
            TempTypeStr(LineCount) = "K Factor Data"

        End If
        If TypeFlag = 2 Then
            LineCount = LineCount + 1
            ListItemData(LineCount) = 114
            TempTypeStr(LineCount) = "Pipe Elevation Deltas"

        End If
        ' And binds tighter than Or, so this reads as TypeFlag = 2 Or (AbsoluteTime >= 1 And
        ' (either event parameter >= 0)).
        If TypeFlag = 2 Or AbsoluteTime >= 1 And _
            (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0) Then

            ' A new line is counted only when there is text to put on it. If TypeFlag is not 2 and
            ' the first event is undefined, neither branch below writes anything and LineCount is
            ' unchanged.
            If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then
                LineCount = LineCount + 1
                ListItemData(LineCount) = 124
            End If
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then TempTypeStr(LineCount) = "First Event Undefined"
            Else
                TempTypeStr(LineCount) = "First Event Defined " & _
                CommonStrings.AddParen(JUNCTION.GetEventText(EventParameter(0), False), False)
            End If

            ' The second event applies only to the dual-event modes (AbsoluteTime 2 or 3), except
            ' in the full listing.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then
                    LineCount = LineCount + 1
                    ListItemData(LineCount) = 125
                End If
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then TempTypeStr(LineCount) = "Second Event Undefined"

                Else
                    TempTypeStr(LineCount) = "Second Event Defined " & _
                    CommonStrings.AddParen(JUNCTION.GetEventText(EventParameter(1), False), False)
                End If
            End If
        End If 'TypeFlag = 2 or ...
        ' this thing can be blank if data varies is false, no events specified,
        '   and flow transient specified analytically in pipe, AND TypeFlag <> 2
        'TypeFlag = 0 could be fooled by pipe transient, too
        If mvarTransientData(0).YDataVaries(1) Or _
            mvarTransientData(1).YDataVaries(1) Or _
            TypeFlag = 2 Then

            LineCount = LineCount + 1
            ListItemData(LineCount) = 123
            ' AbsoluteTime values 0 to 3 map to the four initiation labels, and any other value
            ' leaves this line's text unassigned.
            Select Case AbsoluteTime
                Case 0
                    TempTypeStr(LineCount) = "Transient Initiation: Start Time"
                Case 1
                    TempTypeStr(LineCount) = "Transient Initiation: Single Event"
                Case 2
                    TempTypeStr(LineCount) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    TempTypeStr(LineCount) = "Transient Initiation: Sequential Dual Events"
            End Select

            LineCount = LineCount + 1
            ListItemData(LineCount) = 118
            TempTypeStr(LineCount) = "First Transient Data"

            If Not mvarTransientData(0).YDataVaries(1) Then
                TempTypeStr(LineCount) = TempTypeStr(LineCount) & " = " & "None"
            End If

            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                LineCount = LineCount + 1
                ListItemData(LineCount) = 119
                TempTypeStr(LineCount) = "Second Transient Data"
                If Not mvarTransientData(1).YDataVaries(1) Then
                    TempTypeStr(LineCount) = TempTypeStr(LineCount) & " = " & "None"
                End If
            End If
            If TypeFlag = 2 Then
                LineCount = LineCount + 1
                ListItemData(LineCount) = 122
                TempTypeStr(LineCount) = "Repeat Transient= "
                ' Repeat shows Yes if either of the two transient repeat flags is set.
                If mvarRepeatTransient(0) Or mvarRepeatTransient(1) Then
                    TempTypeStr(LineCount) = TempTypeStr(LineCount) & "Yes"

                Else
                    TempTypeStr(LineCount) = TempTypeStr(LineCount) & "No"
                End If
            End If
            ' A TransientSpecialCondition of 0 is listed only in the full listing, 1 always adds
            ' Ignore Data, and other values add nothing.
            Select Case TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        LineCount = LineCount + 1
                        ListItemData(LineCount) = 121
                        TempTypeStr(LineCount) = "Transient Special Condition: " & "None"
                    End If
                Case 1
                    LineCount = LineCount + 1
                    ListItemData(LineCount) = 121

                    TempTypeStr(LineCount) = "Transient Special Condition: " & "Ignore Data"
                Case Else
            End Select
        End If

        ' Example: TypeFlag 0, SpecialCondition 0, LossType 0, exit pressure units set, no exit
        ' temperature units, SprayType 0 with area units, AbsoluteTime 0 and no transient data.
        ' That gives the lines Cd (103), Exit Pressure (107) and Flow Area (109), so the count is
        ' 3.
        NumJctTypePopUpLines = LineCount
        FillJctTypePopUp = TempTypeStr

    End Function

    ''' <summary>
    ''' Acts only when the source junction's JctType is 16, and otherwise changes nothing. CopyLevel
    ''' 6 copies just the curve-fit and reference density settings. Any other level also copies the
    ''' spray geometry, loss value, exit conditions, per-pipe K and elevation data, optimization
    ''' constraints, events and transient data.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon, _
        Optional ByRef CopyLevel As Integer = 0)
        If EXE_Mode Then On Error Resume Next


        Dim I As Integer
        Dim TempSpray As CJctSpray

        ' Inside this With block, .NumberOfPipes and .JSpray refer to the source junction, so the
        ' per-pipe loop below runs over the source's pipe count.
        With OtherJct
            If .JctType = 16 Then
                TempSpray = .JSpray
                If CopyLevel = 6 Then
                    PressureType = TempSpray.PressureType
                    PressureUnits = TempSpray.PressureUnits
                    FlowType = TempSpray.FlowType
                    FlowUnits = TempSpray.FlowUnits
                    MaxGraphX = TempSpray.MaxGraphX
                    CurveFitType = TempSpray.CurveFitType
                    NumCurveFitConsts = TempSpray.NumCurveFitConsts
                    ' Only indices 0 to NumCurveFitConsts - 1 are copied, so any higher entries in
                    ' mvarCurveFitConstant keep their previous values.
                    For I = 0 To NumCurveFitConsts - 1
                        mvarCurveFitConstant(I) = TempSpray.CurveFitConstant(I)

                    Next I

                    RefDensityType = TempSpray.RefDensityType
                    RefDensityUserValue = TempSpray.RefDensityUserValue
                    RefDensityUserUnits = TempSpray.RefDensityUserUnits

                Else
                    SprayType = TempSpray.SprayType
                    LossType = TempSpray.LossType
                    PressureType = TempSpray.PressureType
                    PressureUnits = TempSpray.PressureUnits
                    FlowType = TempSpray.FlowType
                    FlowUnits = TempSpray.FlowUnits
                    MaxGraphX = TempSpray.MaxGraphX
                    CurveFitType = TempSpray.CurveFitType
                    NumCurveFitConsts = TempSpray.NumCurveFitConsts
                    For I = 0 To NumCurveFitConsts - 1
                        mvarCurveFitConstant(I) = TempSpray.CurveFitConstant(I)

                    Next I

                    RefDensityType = TempSpray.RefDensityType
                    RefDensityUserValue = TempSpray.RefDensityUserValue
                    RefDensityUserUnits = TempSpray.RefDensityUserUnits

                    FlowArea = TempSpray.FlowArea
                    FlowAreaUnits = TempSpray.FlowAreaUnits
                    SpargerHoles = TempSpray.SpargerHoles
                    LossValue = TempSpray.LossValue
                    ExitPressureType = TempSpray.ExitPressureType
                    ExitPressure = TempSpray.ExitPressure
                    ExitPressureUnits = TempSpray.ExitPressureUnits
                    ExitTemperature = TempSpray.ExitTemperature
                    ExitTemperatureUnits = TempSpray.ExitTemperatureUnits
                    ElevationDeltaUnits = TempSpray.ElevationDeltaUnits
                    RestrictedArea = TempSpray.RestrictedArea
                    RestrictedAreaUnits = TempSpray.RestrictedAreaUnits
                    ' Per-pipe K and elevation arrays are indexed from 1, matching pipe numbering,
                    ' while curve constants start at 0.
                    For I = 1 To .NumberOfPipes
                        mvarK_In(I) = TempSpray.K_In(I)
                        mvarK_Out(I) = TempSpray.K_Out(I)
                        mvarElevationDelta(I) = TempSpray.ElevationDelta(I)

                    Next I
                    ' .JSpray is the same object held in TempSpray, so the constraints come from
                    ' the same source.
                    CopyOptimizationData(.JSpray)

                    PctDependentValues = TempSpray.PctDependentValues
                    TransientSpecialCondition = TempSpray.TransientSpecialCondition
                    RepeatTransient(0) = TempSpray.RepeatTransient(0)
                    RepeatTransient(1) = TempSpray.RepeatTransient(1)

                    AbsoluteTime = TempSpray.AbsoluteTime
                    For I = 0 To 1
                        mvarEventParameter(I) = TempSpray.EventParameter(I)
                        mvarEventOperator(I) = TempSpray.EventOperator(I)
                        mvarEventValue(I) = TempSpray.EventValue(I)
                        mvarEventValueUnits(I) = TempSpray.EventValueUnits(I)
                        mvarEventFirstLocation(I) = TempSpray.EventFirstLocation(I)
                        mvarEventFirstObject(I) = TempSpray.EventFirstObject(I)
                        mvarEventSecondLocation(I) = TempSpray.EventSecondLocation(I)
                        mvarEventSecondObject(I) = TempSpray.EventSecondObject(I)
                        ' Each of the two transient slots is cleared before CopyMeFrom, so the
                        ' copy starts from empty data.
                        ClearAllTransientData(I, False)
                        mvarTransientData(I).CopyMeFrom(TempSpray.TransientData(I))
                    Next I
                End If
                ' Releasing TempSpray only drops this local reference, and the source junction
                ' keeps its JSpray.
                TempSpray = Nothing
            End If
        End With

    End Sub
    ''' <summary>
    ''' ClearConstraints runs first, so afterwards this junction holds exactly the source's
    ''' constraints, re-added by name in order 1 to NumConstraints. When the source has no
    ''' constraints, the loop does not run and the list stays empty.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherSpray As CJctSpray)

        ' Purpose: Copy Optimization data from the specified jct to the
        '          parent jct or pipe.
        '
        '          Can be used when loading data records and when copying
        '          data from one active connection to another.  In the latter
        '          case it is up to the calling routine to disconnect properly.

        If EXE_Mode Then On Error Resume Next

        Dim cCon As Integer        'constraint loop index
        Dim NumberOfConstraints As Integer 'number of optimization constraints
        Dim ConstraintName As String 'name of constraint "Flow" or "Pressure"

        With OtherSpray

            ClearConstraints()                            'get rid of any existing constraints
            mvarOptimizeFlag = .OptimizeFlag           'set optimize status
            NumberOfConstraints = .NumConstraints      'number of constraints defined for the other jct
            For cCon = 1 To NumberOfConstraints
                ConstraintName = .ConstraintName(cCon)
                AddConstraint(ConstraintName)          'add it to the parent
            Next
        End With      'OtherSpray

    End Sub
    ''' <summary>
    ''' The valid range is 1 to mvarMaxNumPipes pipes. NumJctTypePipes is synced to the parent's
    ''' count even when the check fails. Example: a parent with 0 pipes returns False, records
    ''' status 0 and sets NumJctTypePipes to 0.
    ''' </summary>
    Public Function JctConnectionsOK( ByRef Parent As CJctCommon) _
        As Boolean
        ' Purpose:   Check if jct connection information OK.
        'resume is not needed as this procedure is safe

        JctConnectionsOK = True
        If Parent.NumberOfPipes < 1 _
        Or Parent.NumberOfPipes > mvarMaxNumPipes Then
            JctConnectionsOK = False
        End If
        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If

        ' One "Pipe Connections" entry is appended, with status 1 for OK and 0 for failed.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If JctConnectionsOK Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

    End Function

    ''' <summary>
    ''' Every check runs without exiting early, so each appended entry carries its own status. The
    ''' function returns False if any one check fails.
    ''' </summary>
    Public Function JctPropertiesOK( _
    ByRef Parent As CJctCommon, _
    ByRef AllowExtendedResults As Boolean) As Boolean
        '  Purpose:   Check if jct properties data is OK.
        '  Returns:   True if Jct properties data has been properly defined
        If EXE_Mode Then On Error Resume Next

        Dim LossValueOK As Boolean

        Dim i As Integer

        JctPropertiesOK = True

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Exit Pressure"
        ' "None" as the units string marks an undefined value. Option Compare Text makes this
        ' comparison case-insensitive.
        If ExitPressureUnits = "None" Then
            JctPropertiesOK = False
            mvarPropDefStatus(mvarNumPropDefs) = 0
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 1
        End If

        If OUTPUT.IsHeatTransferModeled() Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Exit Temperature"
            If ExitTemperatureUnits = "None" Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If


        ' A positive hole count is required only for SprayType 1.
        If SprayType = 1 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Number of Sparger Holes"

            If SpargerHoles <= 0 Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Loss Value"

        ' The "Loss Value" entry is appended before the loss type is examined. Its status is then
        ' set by whichever case below applies.
        Select Case LossType
            Case 0 ' orifice control
                ' An orifice needs a strictly positive Cd and also a defined flow area, so it
                ' appends a second entry.
                If LossValue <= 0! Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Flow Area"
                If FlowAreaUnits = "None" Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
            Case 1 ' sprinkler control
                ' For sprinklers, zero passes and only a negative value fails.
                If LossValue < 0! Then '0 corresponds to no data or just area required
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If

            Case 3 ' curve fit
                LossValueOK = False
                ' Interpolated data (type 2) is looked up by the parent's raw data file name. It
                ' passes only when a data set is found (index > 0) and it has at least two points.
                If CurveFitType = 2 Then
                    i = COMPDATA.RawDataManager.GetDataSetIndex(Parent.RawDataFileName)
                    If i > 0 Then
                        If COMPDATA.RawDataManager(i).NumDataPoints > 1 Then
                            LossValueOK = True
                        End If
                    End If
                Else
                    ' Any non-zero constant passes. For example, constants 0, 0 and 2.5 pass at i
                    ' = 2. With NumCurveFitConsts 0 the loop does not run and the check fails.
                    For i = 0 To NumCurveFitConsts - 1
                        If mvarCurveFitConstant(i) <> 0! Then LossValueOK = True : Exit For
                    Next i
                End If
                If LossValueOK = False Then
                    JctPropertiesOK = False
                    mvarPropDefStatus(mvarNumPropDefs) = 0
                Else
                    mvarPropDefStatus(mvarNumPropDefs) = 1
                End If
        End Select

        ' Reference density is checked only for curve fits. A user-specified density needs both a
        ' positive value and existing units.
        Select Case LossType
            Case 0, 1
                'No refdensity needed
            Case 3 ' curve fit
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Reference Density"
                Select Case RefDensityType
                    Case refdensityEnum.NoCorrection, refdensityEnum.WaterAtSTP
                        mvarPropDefStatus(mvarNumPropDefs) = 1
                    Case refdensityEnum.UserSpecified 'user value
                        If RefDensityUserValue <= 0! Or _
                            Not CommonStrings.UnitsExist(RefDensityUserUnits) _
                        Then
                            JctPropertiesOK = False
                            mvarPropDefStatus(mvarNumPropDefs) = 0
                        Else
                            mvarPropDefStatus(mvarNumPropDefs) = 1
                        End If
                End Select
        End Select 'LossType
        ' Event Definition
        If AbsoluteTime >= 1 And Not _
            PIPEMod.EventParameterType(EventParameter(0)) > 2 Then
            If AbsoluteTime = 1 Then
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "Event Value"
            Else
                mvarNumPropDefs = mvarNumPropDefs + 1
                mvarPropDefString(mvarNumPropDefs) = "First Event Value"
            End If
            If Not CommonStrings.UnitsExist(EventValueUnits(0)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If
        ' The second event value is checked only in the dual-event modes (AbsoluteTime 2 or
        ' higher), using the same parameter-type rule as the first.
        If AbsoluteTime >= 2 And Not _
            PIPEMod.EventParameterType(EventParameter(1)) > 2 Then
            mvarNumPropDefs = mvarNumPropDefs + 1
            mvarPropDefString(mvarNumPropDefs) = "Second Event Value"
            If Not CommonStrings.UnitsExist(EventValueUnits(1)) Then
                JctPropertiesOK = False
                mvarPropDefStatus(mvarNumPropDefs) = 0
            Else
                mvarPropDefStatus(mvarNumPropDefs) = 1
            End If
        End If

    End Function

End Class 'CJctSpray
