' Builds the valve junction's popup text lines, copies valve settings from another junction, adds
' open-percentage table points, copies optimization constraints and checks the valve's pipe
' connections. FillJctTypePopUp writes lines into a 1-based string array, with a display code for
' each line in a parallel array, and stores the count of filled lines in NumJctTypePopUpLines for
' the caller. CopyJctTypeFrom holds LoadFlag True while it assigns properties, then sets it False
' just for CalcBaseArea, then restores the caller's value. JctConnectionsOK adds one "Pipe
' Connections" entry to the property-definition arrays on every call. Option Compare Text makes
' string comparisons here case-insensitive.
Option Compare Text

Imports System.Math
Imports C1.Win.C1Command

Partial Friend Class CJctValve

#Region "   Jct Property Variables"




#End Region

#Region "   Jct Type Dependent Property Procedures"
    ''' <summary>
    ''' Every added line first increments Last and then writes S(Last) and usually DI(Last), so slot
    ''' 0 is never used and Last is always the number of filled lines. Lines shown only when
    ''' TypeFlag = 2 are the static settings; the others appear whenever the data they show is set
    ''' or active.
    ''' </summary>
    Public Function FillJctTypePopUp(ByVal TypeFlag As Integer, ByRef Parent As CJctCommon) As Object
        'Puts junction type dependent text into the junction type array used for popup display in the drawing
        'TypeFlag is set to 0 to only fill parts of the popup array that change due to simulation results
        'TypeFlag is set to 2 for a full fill of all the array elements, which is only done
        '      when drawing the junction for the first time or if required by a change in the type of junction.

        Dim S() As String			'temporary string used to make popup lines
        Dim K As Single				'returned loss coefficient value
        Dim T As Single				'returned loss coefficient value
        Dim M As Single				'returned loss coefficient value
        Dim D As Integer				'dimension of S array
        Dim DI() As Integer			'array holding popup code or zero if line is to be skipped by display function
        Dim Ln As Integer				'loop counter for curve fit constants
        Dim N As Integer				'number of database points
        Dim Last As Integer			'highest index in S array

        Dim KString As String
        Dim TString As String
        Dim MString As String
        Dim NOT_DEFINED_STRING As String
        Dim DecimalSymbolTemp As String
        Dim SepType As String

        ' In EXE mode a failing statement is skipped and execution continues with the next one; in
        ' other modes errors propagate to the caller.
        If GlobalMod.EXE_Mode Then On Error Resume Next

        'Set formatting characters based on decimal symbol
        DecimalSymbolTemp = GlobalMod.DecimalSymbol
        ' Curve-fit constants are joined with a comma unless the decimal symbol is itself a comma,
        ' in which case a colon is used, so a value such as 1,5 cannot be misread as two
        ' constants.
        If DecimalSymbolTemp <> GetSepTypeCharacter(GlobalMod.sepTypeEnum.SepTypeComma) Then
            SepType = GetSepTypeCharacter(GlobalMod.sepTypeEnum.SepTypeComma)
        Else
            SepType = GetSepTypeCharacter(GlobalMod.sepTypeEnum.septypeColon)
        End If

        NOT_DEFINED_STRING = "Unspecified"

        ' S and DI are dimensioned 0 to 40, so at most 40 popup lines fit, because index 0 is
        ' skipped.
        D = 40

        ReDim S(D)
        ReDim DI(D)

        Last = 0
        ' A Closed condition is listed on every fill, while "None" appears only on a full fill.
        Select Case Parent.SpecialCondition
            Case 0
                If TypeFlag = 2 Then
                    Last = Last + 1
                    S(Last) = "Special Condition: None"
                    DI(Last) = 101
                End If
            Case 1 'Closed
                Last = Last + 1
                S(Last) = "Special Condition: Closed"
                DI(Last) = 101
        End Select


        'Fill in info on source of loss data if request for full, if from handbook or if using a reduced port valve
        If TypeFlag = 2 Or ValveSource = GlobalMod.valveSourceEnum.valveSourceHandbook Or UseRedPortLoss = True Then
            Last = Last + 1
            S(Last) = "Loss Data Source:"
            DI(Last) = 111
            ' A ValveSource outside these four cases leaves the bare "Loss Data Source:" label.
            Select Case ValveSource
                Case GlobalMod.valveSourceEnum.valveSourceHandbook
                    S(Last) = S(Last) & " Handbook - " & COMPDATA.AddLossMgr.AddLossItem(AddLossIndex).GetDisplayName(2, True)
                Case GlobalMod.valveSourceEnum.valveSourceUser
                    ' The reduced-port name is used only when the source is User; with the
                    ' Handbook source the line is still forced by UseRedPortLoss but shows the
                    ' handbook item.
                    If UseRedPortLoss = True Then
                        S(Last) = S(Last) & " Crane Reduced Port " & RedPortTypeNames(RedPortType)
                    Else
                        S(Last) = S(Last) & " User Specified"
                    End If
                Case GlobalMod.valveSourceEnum.valveSourceDarby3K
                    S(Last) = S(Last) & " 3-K Loss Type: " & Darby3KLossTypeText_Valves(Darby3KLossType, False)
                Case GlobalMod.valveSourceEnum.valveSourceEquivLength
                    S(Last) = S(Last) & " Equivalent Length Loss Type: " & EquivLengthLossTypeText_Valves(EquivLengthLossType)
            End Select
        End If


        ' LossType 0 is Cv, 7 is Kv, 1 is K, 2 and 3 are curve data and 10 is equivalent length;
        ' any other value adds no loss line. A negative user loss value counts as unset, and its
        ' line is skipped.
        Select Case LossType
            Case 0, 7  'Cv or Kv
                If LossType = 0 Then
                    If mvarUserLossValue >= 0 Then
                        Last = Last + 1
                        S(Last) = "Cv= " & ToSTR(mvarUserLossValue)
                        DI(Last) = 102
                    End If
                Else
                    If mvarUserLossValue >= 0 Then
                        Last = Last + 1
                        S(Last) = "Kv= " & ToSTR(mvarUserLossValue)
                        DI(Last) = 102
                    End If
                End If
                ' Percent open is listed only when Cv/Kv comes from the table and PctOpen is not
                ' negative.
                If CvKvFromTable = 1 Then
                    If PctOpen >= 0 Then
                        Last = Last + 1
                        S(Last) = "Open %= " & ToSTR(PctOpen)
                        DI(Last) = 126
                    End If
                End If


            Case 1  'K factor
                If ValveSource = GlobalMod.valveSourceEnum.valveSourceDarby3K Then
                    ' Type 11 shows the user-entered K1, Ki and Kd. Any other type fills K, T and
                    ' M from Darby3KLossTypeValues_Valves and always shows all three.
                    If Darby3KLossType = 11 Then
                        If mvarUserLossValue >= 0 Then
                            Last = Last + 1
                            DI(Last) = 103
                            S(Last) = "K1= " & mvarUserLossValue
                        End If
                        If mvarUserLossValue2 >= 0 Then
                            Last = Last + 1
                            DI(Last) = 135
                            S(Last) = "Ki= " & mvarUserLossValue2
                        End If
                        If mvarUserLossValue3 >= 0 Then
                            Last = Last + 1
                            DI(Last) = 136
                            S(Last) = "Kd= " & mvarUserLossValue3
                        End If
                    Else
                        ' K, T and M are filled by this call and all three lines are added even if
                        ' a value is zero or negative, unlike the user-entered branch above.
                        Darby3KLossTypeValues_Valves(Darby3KLossType, K, T, M)
                        KString = CStr(K)
                        TString = CStr(T)
                        MString = CStr(M)
                        Last = Last + 1
                        DI(Last) = 103
                        S(Last) = "K1= " & KString
                        Last = Last + 1
                        DI(Last) = 135
                        S(Last) = "Ki= " & TString
                        Last = Last + 1
                        DI(Last) = 136
                        S(Last) = "Kd= " & MString
                    End If
                Else
                    If mvarUserLossValue >= 0 Then
                        Last = Last + 1
                        S(Last) = "K= " & ToSTR(mvarUserLossValue)
                        DI(Last) = 102
                    End If
                End If

            ' The second line takes code 105 before its text is chosen. For a CurveFitType other
            ' than 1, -2 or 2, that slot is still counted and its text stays empty.
            Case 2, 3
                Last = Last + 1
                S(Last) = PopupCommonString(LossType, PressureType, FlowType, PressureUnits, FlowUnits)
                DI(Last) = 102
                Last = Last + 1
                DI(Last) = 105
                If CurveFitType = 1 Or CurveFitType = -2 Then
                    If NumCurveFitConsts = 0 Then
                        S(Last) = "Constants= " & NOT_DEFINED_STRING
                    Else
                        S(Last) = "Constants= " & ToSTR(Me.CurveFitConstant(0))
                        ' Constants 1 to NumCurveFitConsts - 1 are appended after constant 0, so
                        ' three constants c0, c1 and c2 with a comma separator read "Constants=
                        ' c0,c1,c2".
                        For Ln = 1 To NumCurveFitConsts - 1
                            S(Last) = S(Last) & SepType & ToSTR(Me.CurveFitConstant(Ln))
                        Next Ln
                    End If
                ElseIf CurveFitType = 2 Then
                    S(Last) = "Loss Data: X-Y Interpolated"
                End If

                ' No code is written to DI for these lines, so their DI entries keep the default
                ' 0. "No Correction" appears on any fill with a nonzero TypeFlag, not only on
                ' TypeFlag 2.
                Select Case RefDensityType
                    Case GlobalMod.refdensityEnum.NoCorrection
                        If TypeFlag <> 0 Then
                            Last = Last + 1
                            S(Last) = "Reference Density= No Correction"
                        End If
                    Case GlobalMod.refdensityEnum.WaterAtSTP
                        Last = Last + 1
                        S(Last) = "Reference Density= Water @STP"
                    Case GlobalMod.refdensityEnum.UserSpecified
                        Last = Last + 1
                        S(Last) = "Reference Density= " & Me.RefDensityUserValue.ToString & " " & Me.RefDensityUserUnits
                End Select

            ' Both equivalent lengths are concatenated as raw values, without ToSTR formatting,
            ' and each is skipped when negative.
            Case 10  'Equivalent length
                If mvarUserLossValue >= 0 Then
                    Last = Last + 1
                    DI(Last) = 103
                    S(Last) = "Equivalent Length (table)= " & mvarUserLossValue
                End If
                If mvarUserLossValue2 >= 0 Then
                    Last = Last + 1
                    DI(Last) = 135
                    S(Last) = "Equivalent Length (adjusted)= " & mvarUserLossValue2
                End If
        End Select

        'Fill data for open percentage table
        If TypeFlag = 2 Then
            Last = Last + 1
            DI(Last) = 125
            S(Last) = "Open Percentage Data"
        End If

        If TypeFlag = 2 Then
            ' The diameter line appears only on a full fill and only if the loss multiplier table
            ' has at least one data point.
            N = mvarLossMultipliers.NumDataPoints
            If N > 0 Then
                Last = Last + 1
                DI(Last) = 114
                S(Last) = "Losses Change with Diameter"
            End If
        End If

        'Fill in exit pressure and temperature
        If ExitType = -1 Or TypeFlag = 2 Then
            ' With units set, the exit pressure shows its value on any fill. Without units,
            ' "Unspecified" is shown only on a full fill.
            If UnitsExist(BackPressureUnits) Then
                Last = Last + 1
                S(Last) = "Exit Pressure/HGL= " & ToSTR(BackPressure) & " " & Trim(BackPressureUnits)
                DI(Last) = 107
            ElseIf TypeFlag = 2 Then
                Last = Last + 1
                S(Last) = "Exit Pressure/HGL= " & NOT_DEFINED_STRING
                DI(Last) = 107
            End If

            ' An undefined exit temperature is reported only on a full fill and only when heat
            ' transfer is modeled.
            If UnitsExist(BackTemperatureUnits) Then
                Last = Last + 1
                S(Last) = "Exit Temperature= " & ToSTR(BackTemperature) & " " & Trim(BackTemperatureUnits)
                DI(Last) = 108
            ElseIf TypeFlag = 2 And IsHeatTransferModeled() Then
                Last = Last + 1
                S(Last) = "Exit Temperature= " & NOT_DEFINED_STRING
                DI(Last) = 108
            End If
        End If

        'fill in area
        If mvarBaseAreaType = 2 Or mvarBaseAreaType = 3 Or TypeFlag = 2 Then
            ' Base area types 2 and 3 carry a user value and are shown on every fill. Types 0, 1,
            ' 4 and 5 only reach this block on a full fill, so their TypeFlag guards always pass.
            ' A type outside 0 to 5 leaves the slot counted with empty text.
            Last = Last + 1
            DI(Last) = 110
            Select Case mvarBaseAreaType
                Case 2
                    S(Last) = "Base Area= " & ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits
                Case 3
                    S(Last) = "Base Diameter= " & ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits
                Case 0
                    If TypeFlag = 2 Then S(Last) = "Base Area= Upstream Pipe Area"
                Case 1
                    If TypeFlag = 2 Then S(Last) = "Base Area= Downstream Pipe Area"
                Case 4
                    If TypeFlag = 2 Then S(Last) = "Base Area= Upstream Pipe Area Reduced"
                Case 5
                    If TypeFlag = 2 Then S(Last) = "Base Area= Downstream Pipe Area Reduced"
            End Select
        End If

        ' Restricted area follows the same rule as exit pressure: a value when units exist,
        ' otherwise "Unspecified" only on a full fill.
        If UnitsExist(RestrictedAreaUnits) Then
            Last = Last + 1
            S(Last) = "Restricted Area= " & ToSTR(RestrictedArea) & " " & Trim(RestrictedAreaUnits)
            DI(Last) = 109
        ElseIf TypeFlag = 2 Then
            Last = Last + 1
            S(Last) = "Restricted Area= " & NOT_DEFINED_STRING
            DI(Last) = 109
        End If

        ' Outside a full fill, event lines appear only in event-driven modes (AbsoluteTime of 1 or
        ' more) with at least one event parameter defined. For example, TypeFlag 0, AbsoluteTime 1
        ' and parameters (3, -1) give the single line "First Event Defined" followed by the event
        ' text.
        If TypeFlag = 2 Or (AbsoluteTime >= 1 And (mvarEventParameter(0) >= 0 Or mvarEventParameter(1) >= 0)) Then
            ' A slot is reserved only when it will get text: on a full fill, where an undefined
            ' event prints "Undefined", or when the event is defined.
            If TypeFlag = 2 Or mvarEventParameter(0) >= 0 Then
                Last = Last + 1
                DI(Last) = 122
            End If
            If mvarEventParameter(0) < 0 Then
                If TypeFlag = 2 Then
                    S(Last) = "First Event Undefined"
                End If
            Else
                S(Last) = "First Event Defined " & AddParen(GetEventText(EventParameter(0), False), False)
            End If

            ' The second event belongs only to the dual-event modes (AbsoluteTime 2 or 3), except
            ' on a full fill, which always lists it.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                If TypeFlag = 2 Or mvarEventParameter(1) >= 0 Then
                    Last = Last + 1
                    DI(Last) = 123
                End If
                If mvarEventParameter(1) < 0 Then
                    If TypeFlag = 2 Then
                        S(Last) = "Second Event Undefined"
                    End If
                Else
                    S(Last) = "Second Event Defined " & AddParen(GetEventText(EventParameter(1), False), False)
                End If
            End If
        End If

        ' Transient lines appear if either transient data set has varying Y data in column 1, or
        ' on a full fill.
        If mvarTransientData(0).YDataVaries(1) Or mvarTransientData(1).YDataVaries(1) Or TypeFlag = 2 Then
            Last = Last + 1
            DI(Last) = 121
            Select Case AbsoluteTime
                Case 0
                    S(Last) = "Transient Initiation: Start Time"
                Case 1
                    S(Last) = "Transient Initiation: Single Event"
                Case 2
                    S(Last) = "Transient Initiation: Cyclic Dual Events"
                Case 3
                    S(Last) = "Transient Initiation: Sequential Dual Events"
            End Select


            Last = Last + 1
            DI(Last) = 116
            S(Last) = "First Transient Data"
            ' Varying data leaves the label as it is; data that does not vary gets " = None"
            ' appended.
            If mvarTransientData(0).YDataVaries(1) Then

            Else
                S(Last) = S(Last) & " = None"
            End If

            ' As with events, the second transient is listed only for the dual-event modes or on a
            ' full fill.
            If AbsoluteTime >= 2 Or TypeFlag = 2 Then
                Last = Last + 1
                DI(Last) = 117
                S(Last) = "Second Transient Data"
                If mvarTransientData(1).YDataVaries(1) Then

                Else
                    S(Last) = S(Last) & " = None"
                End If
            End If

            If TypeFlag = 2 Then
                Last = Last + 1
                DI(Last) = 120
                S(Last) = "Repeat Transient= "
                ' Repeat shows Yes if either of the two transients is set to repeat.
                If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                    S(Last) = S(Last) & "Yes"
                Else
                    S(Last) = S(Last) & "No"
                End If
            End If

            ' "Ignore Data" is shown on every fill inside this block, while "None" appears only on
            ' a full fill.
            Select Case TransientSpecialCondition
                Case 0
                    If TypeFlag = 2 Then
                        Last = Last + 1
                        DI(Last) = 119
                        S(Last) = "Transient Special Condition: None"
                    End If
                Case 1
                    Last = Last + 1
                    DI(Last) = 119
                    S(Last) = "Transient Special Condition: Ignore Data"
            End Select
        End If

        If GroveFlexflowUsed = True And TypeFlag = 2 Then
            Last = Last + 1
            DI(Last) = 131
            S(Last) = "Grove Flexflo Modeled"
        End If

        ' Entries of S past Last are left unset, so callers must read only indices 1 to
        ' NumJctTypePopUpLines.
        NumJctTypePopUpLines = Last
        Return S
    End Function

    ''' <summary>
    ''' Nothing is copied unless the other junction is a valve, but CalcBaseArea still runs. Any
    ''' CopyLevel other than 6 performs the full copy.
    ''' </summary>
    Public Sub CopyJctTypeFrom(ByRef OtherJct As CJctCommon, Optional ByRef CopyLevel As Integer = 0)
        If GlobalMod.EXE_Mode Then On Error Resume Next
        Dim LoadVal As Boolean
        LoadVal = LoadFlag
        LoadFlag = True

        If OtherJct.JctType = JunctionTypeEnum.VALVE Then
            With OtherJct.JValve
                ' CopyLevel 6 copies only the curve, units and reference density fields.
                If CopyLevel = 6 Then
                    'Only copy type specific info for copying between solved engine model and Net
                    Me.PressureType = .PressureType
                    Me.PressureUnits = .PressureUnits
                    Me.FlowType = .FlowType
                    Me.FlowUnits = .FlowUnits
                    Me.MaxGraphX = .MaxGraphX

                    Me.CurveFitType = .CurveFitType
                    Me.NumCurveFitConsts = .NumCurveFitConsts
                    Dim J As Integer
                    ' The loop bound is the count just copied from the source, so exactly that
                    ' many constants are copied. mvarCurveFitConstant must already be large enough
                    ' to hold them.
                    For J = 0 To NumCurveFitConsts - 1
                        mvarCurveFitConstant(J) = .CurveFitConstant(J)
                    Next J

                    Me.RefDensityType = .RefDensityType
                    Me.RefDensityUserValue = .RefDensityUserValue
                    Me.RefDensityUserUnits = .RefDensityUserUnits
                Else
                    ' ExitType is written straight to its field, while most other settings go
                    ' through their property setters.
                    mvarExitType = .ExitType
                    Me.LossType = .LossType

                    Me.PressureType = .PressureType
                    Me.PressureUnits = .PressureUnits
                    Me.FlowType = .FlowType
                    Me.FlowUnits = .FlowUnits
                    Me.MaxGraphX = .MaxGraphX

                    Me.CvKvFromTable = .CvKvFromTable
                    Me.PctOpen = .PctOpen

                    Me.BackPressureType = .BackPressureType
                    Me.BackPressure = .BackPressure
                    Me.BackPressureUnits = .BackPressureUnits
                    Me.BackTemperature = .BackTemperature
                    Me.BackTemperatureUnits = .BackTemperatureUnits

                    Me.RestrictedArea = .RestrictedArea
                    Me.RestrictedAreaUnits = .RestrictedAreaUnits

                    Me.RedPortType = .RedPortType
                    Me.PortDia = .PortDia
                    Me.InletAngle = .InletAngle
                    Me.OutletAngle = .OutletAngle
                    Me.RedPortUnits = .RedPortUnits

                    Me.AngleSame = .AngleSame
                    Me.UseRedPortLoss = .UseRedPortLoss

                    Me.FD = .FD
                    Me.FL = .FL

                    Me.ID = .ID
                    Me.IDUnits = .IDUnits

                    Me.CurveFitType = .CurveFitType

                    Me.NumCurveFitConsts = .NumCurveFitConsts
                    Dim J As Integer
                    For J = 0 To NumCurveFitConsts - 1
                        mvarCurveFitConstant(J) = .CurveFitConstant(J)
                    Next J

                    Me.RefDensityType = .RefDensityType
                    Me.RefDensityUserValue = .RefDensityUserValue
                    Me.RefDensityUserUnits = .RefDensityUserUnits
                    Me.Darby3KLossType = .Darby3KLossType
                    Me.EquivLengthLossType = .EquivLengthLossType

                    ' The loss values are read at the diaInput state and stored directly in the
                    ' backing fields, not through property setters.
                    Me.mvarUserLossValue = .LossValue(diaChangeEnum.diaInput)
                    Me.mvarUserLossValue2 = .LossValue2(diaChangeEnum.diaInput)
                    Me.mvarUserLossValue3 = .LossValue3(diaChangeEnum.diaInput)

                    Me.BaseAreaType = .BaseAreaType
                    Me.BaseAreaValue = .BaseAreaValue
                    Me.BaseAreaUnits = .BaseAreaUnits

                    Me.SpecialLossType = .SpecialLossType
                    Me.ValveSource = .ValveSource
                    Me.AddLossID = .AddLossID
                    Me.AddLossIndex = .AddLossIndex

                    ' Each table is cleared before CopyMeFrom so that no points from the old table
                    ' remain. The diameter unit factor is recomputed only after the new
                    ' multipliers are in place.
                    Me.ClearAllLossMultipliers(False)
                    mvarLossMultipliers.CopyMeFrom(.LossMultipliers)
                    SetLossMultDiamUnitFactor()

                    Me.ClearAllOpenPctData(False)
                    mvarOpenPctInfo.CopyMeFrom(.OpenPctInfo)

                    Me.CopyOptimizationData(OtherJct.JValve)
                    Me.PctDependentValues = .PctDependentValues
                    Me.TransientSpecialCondition = .TransientSpecialCondition
                    Me.RepeatTransient(0) = .RepeatTransient(0)
                    Me.RepeatTransient(1) = .RepeatTransient(1)
                    Me.AbsoluteTime = .AbsoluteTime
                    Dim I As Integer
                    ' Indices 0 and 1 hold the first and second event and transient, matching the
                    ' first and second lines in the popup.
                    For I = 0 To 1
                        mvarEventParameter(I) = .EventParameter(I)
                        mvarEventOperator(I) = .EventOperator(I)
                        mvarEventValue(I) = .EventValue(I)
                        mvarEventValueUnits(I) = .EventValueUnits(I)
                        mvarEventFirstLocation(I) = .EventFirstLocation(I)
                        mvarEventFirstObject(I) = .EventFirstObject(I)
                        mvarEventSecondLocation(I) = .EventSecondLocation(I)
                        mvarEventSecondObject(I) = .EventSecondObject(I)

                        Me.ClearAllTransientData(I, False)
                        mvarTransientData(I).CopyMeFrom(.TransientData(I))
                    Next I

                    Me.GroveFlexflowUsed = .GroveFlexflowUsed
                End If
            End With
        End If
        ' CalcBaseArea runs with LoadFlag False, after every property is copied. The saved value
        ' is then restored, so a caller that was loading keeps its flag.
        LoadFlag = False
        CalcBaseArea()
        LoadFlag = LoadVal
    End Sub

    ''' <summary>
    ''' Adds one point at Pct with Cv in Y column 1 and Area in Y column 2. The first AddXYData call
    ''' passes -2 in the fourth argument, and the second call passes the first call's result in that
    ''' position.
    ''' </summary>
    Public Sub AddOpenPct_FathomImpulse(ByRef Pct As Single, ByRef Cv As Single, ByRef Area As Single)
        'Used by Fathom and Impulse to set open percentage table
        If GlobalMod.EXE_Mode Then On Error Resume Next
        Dim Flag As Integer
        With mvarOpenPctInfo
            Flag = .AddXYData(Pct, Cv, 1, -2, False)
            Flag = .AddXYData(Pct, Area, 2, Flag, False)
        End With
    End Sub

    ''' <summary>
    ''' Only the optimize flag and the constraint names are copied. Constraints are cleared first
    ''' and then re-added by name in source order, from index 1 to NumConstraints, so a source with
    ''' none leaves this valve with none.
    ''' </summary>
    Public Sub CopyOptimizationData(ByRef OtherValve As CJctValve)
        If GlobalMod.EXE_Mode Then On Error Resume Next
        Dim Cnt As Integer
        With OtherValve
            Call Me.ClearConstraints()
            'Set data for optimize
            Me.mvarOptimizeFlag = .OptimizeFlag
            'Set data for constraints
            Dim N As Integer
            N = .NumConstraints
            For Cnt = 1 To N
                Call Me.AddConstraint(.ConstraintName(Cnt))
            Next Cnt
        End With
    End Sub
#End Region
#Region "   Messages to user"
    ''' <summary>
    ''' An exit to the environment needs exactly one pipe, with PipeNumber(1) positive. Otherwise
    ''' exactly two pipes are needed, with opposite signs and PipeNumber(1) nonzero: (5, -3) passes
    ''' because the signs sum to 0, while (5, 3) sums to 2 and fails.
    ''' </summary>
    Public Function JctConnectionsOK(ByRef Parent As CJctCommon) As Boolean
        'Returns True if connections of parent junction are OK.  Return values of False indicate a problem.
        Dim Rtn As Boolean
        Rtn = True

        Select Case mvarExitType
            Case -1 'exit to environment
                'certain number of pipes connected
                If Parent.NumberOfPipes <> 1 Then Rtn = False
                'valve setup has only a downstream pipe
                If Parent.PipeNumber(1) <= 0 Then Rtn = False

            Case Else 'exit to downstream pipe
                'certain number of pipes connected
                If Parent.NumberOfPipes <> 2 Then Rtn = False
                'valve must exit into downstream pipe
                If Sign(Parent.PipeNumber(1)) + Sign(Parent.PipeNumber(2)) <> 0 Then Rtn = False
                ' Pipe numbers 0 and 0 would pass the sign test, because their signs sum to 0, so
                ' a zero first pipe is rejected here.
                If Parent.PipeNumber(1) = 0 Then Rtn = False

        End Select

        ' NumJctTypePipes is kept in step with the parent's pipe count whatever the check result.
        If NumJctTypePipes <> Parent.NumberOfPipes Then
            NumJctTypePipes = Parent.NumberOfPipes
        End If

        ' Each call appends a new entry, so callers must reset mvarNumPropDefs between checks to
        ' avoid duplicate entries. Status 1 means the connections passed and 0 means they failed.
        mvarNumPropDefs = mvarNumPropDefs + 1
        mvarPropDefString(mvarNumPropDefs) = "Pipe Connections"
        If Rtn Then
            mvarPropDefStatus(mvarNumPropDefs) = 1
        Else
            mvarPropDefStatus(mvarNumPropDefs) = 0
        End If

        JctConnectionsOK = Rtn
    End Function
#End Region

End Class
