' Builds the rows of the edit grid that summarize a valve junction's settings, as part of the
' CJctValve class. FillJctTypeGrid appends sections and rows in a fixed order through
' AddGEGridSection and AddGEGridRow, passing each row a label, a display string and a numeric
' code. The valve source and loss type decide which loss-model rows appear. Exit conditions, base
' area and, when enabled, transient rows follow. The common junction rows come from the parent
' under the Optional section, and the special condition and open percentage rows close the grid.
' Option Compare Text makes string comparisons here, such as the decimal symbol test, ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Class CJctValve
    'Input variables

    'To fill the grid for editng parameters
    Public Function FillJctTypeGrid(ByRef GEGrid As C1FlexGridClassic, ByRef Parent As CJctCommon)

        Dim rc As Boolean
        Dim addResult As Boolean
        Dim Line1 As String
        Dim SepString As String
        Dim InitString As String

        ' In EXE mode, a failing call skips only its own statement, so later rows are still added
        ' and the grid may come out partly filled rather than raising an error.
        If EXE_Mode Then On Error Resume Next

        'set value of separator string
        If (DecimalSymbol <> GetSepTypeCharacter(sepTypeEnum.SepTypeComma)) Then
            ' The list separator must differ from the decimal symbol, or a list of constants could
            ' not be split again. When the decimal symbol is a comma, the colon is used instead.
            SepString = GetSepTypeCharacter(sepTypeEnum.SepTypeComma)
        Else
            SepString = GetSepTypeCharacter(sepTypeEnum.septypeColon)
        End If
        ' Shown for values not yet entered. These are user values still at the -1 sentinel, or
        ' pressures with no units.
        InitString = "Unspecified"
        addResult = AddGEGridSection(GEGrid, "Loss Model", 0, 0)

        ' Only these three sources add a data source row. Any other ValveSource value, including
        ' the equivalent length source tested below, adds nothing here.
        Select Case ValveSource
            Case valveSourceEnum.valveSourceHandbook
                rc = AddGEGridRow(GEGrid, "Valve Data Source", "Handbook - " & COMPDATA.AddLossMgr.AddLossItem(AddLossIndex).GetDisplayName(2, True), 0, 111, "")
            Case valveSourceEnum.valveSourceUser
                rc = AddGEGridRow(GEGrid, "Valve Data Source", "User Specified (Not Handbook)", 0, 111, "")
            Case valveSourceEnum.valveSourceDarby3K
                rc = AddGEGridRow(GEGrid, "Valve Data Source", "3-K (Darby)", 0, 111, "")
        End Select

        Select Case LossType
            Case 0  'cv type
                ' A CvKvFromTable of zero means a single user Cv value. Any other value means the
                ' value is read from the percent open table. In both cases a negative value
                ' suppresses the row.
                If (CvKvFromTable = 0) Then 'cv/kv value from list

                    If (mvarUserLossValue >= 0) Then
                        rc = AddGEGridRow(GEGrid, "User Specified Cv", "Cv= " & ToSTR(mvarUserLossValue), 0, 102, "")
                    End If
                Else 'cv/kv value from table
                    If (PctOpen >= 0) Then
                        rc = AddGEGridRow(GEGrid, "Cv From Open % Table", "% Open= " & ToSTR(PctOpen), 0, 102, "")
                    End If
                End If
            Case 7  'kv type
                ' Same as the Cv case, but labelled as Kv.
                If (CvKvFromTable = 0) Then 'cv/kv value from list

                    If (mvarUserLossValue >= 0) Then
                        rc = AddGEGridRow(GEGrid, "User Specified Kv", "Kv= " & ToSTR(mvarUserLossValue), 0, 102, "")
                    End If
                Else 'cv/kv value from table
                    If (PctOpen >= 0) Then
                        rc = AddGEGridRow(GEGrid, "Kv From Open % Table", "% Open= " & ToSTR(PctOpen), 0, 102, "")
                    End If
                End If
            Case 1  'constant type, 3-k or 1-k or equiv length formulation
                ' Case 1 has three forms: the 3-K type, the equivalent length type, or a plain
                ' constant K for any other source.
                If (ValveSource = valveSourceEnum.valveSourceDarby3K) Then
                    'Writing 3-K loss type which value is entered
                    If (Darby3KLossType = 11) Then
                        ' Only 3-K loss type 11 lists K1, Ki and Kd, taken from the three user
                        ' loss values in turn. Each shows Unspecified while it is -1. Other 3-K
                        ' types show only the type text.
                        rc = AddGEGridRow(GEGrid, "3-K Loss Type", Darby3KLossTypeText_Valves(Darby3KLossType, False), 0, 134, "")
                        If (mvarUserLossValue = -1) Then
                            rc = AddGEGridRow(GEGrid, "K1", InitString, 0, 103, "")
                        Else
                            rc = AddGEGridRow(GEGrid, "K1", ToSTR(mvarUserLossValue), 0, 103, "")
                        End If
                        If (mvarUserLossValue2 = -1) Then
                            rc = AddGEGridRow(GEGrid, "Ki", InitString, 0, 135, "")
                        Else
                            rc = AddGEGridRow(GEGrid, "Ki", ToSTR(mvarUserLossValue2), 0, 135, "")
                        End If
                        If (mvarUserLossValue3 = -1) Then
                            rc = AddGEGridRow(GEGrid, "Kd", InitString, 0, 136, "")
                        Else
                            rc = AddGEGridRow(GEGrid, "Kd", ToSTR(mvarUserLossValue3), 0, 136, "")
                        End If

                    Else
                        rc = AddGEGridRow(GEGrid, "3-K Loss Type", Darby3KLossTypeText_Valves(Darby3KLossType, False), 0, 134, "")
                    End If

                ElseIf (ValveSource = valveSourceEnum.valveSourceEquivLength) Then
                    If (EquivLengthLossType = 3) Then
                        ' Only equivalent length type 3 adds an editable length row, from the
                        ' first user loss value. Every other type shows only its type text.
                        rc = AddGEGridRow(GEGrid, "Equivalent Length Loss Type", EquivLengthLossTypeText_Valves(EquivLengthLossType), 0, 137, "")
                        If (mvarUserLossValue = -1) Then
                            rc = AddGEGridRow(GEGrid, "Equivalent Length (Modified)", InitString, 0, 103, "")
                        Else
                            rc = AddGEGridRow(GEGrid, "Equivalent Length (Modified)", ToSTR(mvarUserLossValue), 0, 103, "")
                        End If

                    Else
                        rc = AddGEGridRow(GEGrid, "Equivalent Length Loss Type", EquivLengthLossTypeText_Valves(EquivLengthLossType), 0, 137, "")
                    End If

                Else
                    If (mvarUserLossValue >= 0) Then
                        ' A negative constant adds no row, so an unset K is left out rather than
                        ' shown as Unspecified.
                        rc = AddGEGridRow(GEGrid, "Constant Loss Type", "K= " & ToSTR(mvarUserLossValue), 0, 102, "")
                    End If
                End If
            Case 2, 3
                'Variable Loss Types
                Line1 = GEGridCommonString(LossType, PressureType, FlowType, PressureUnits, FlowUnits, False)
                ' The summary line is built from the loss type together with the pressure and flow
                ' types and their units.
                rc = AddGEGridRow(GEGrid, "Variable Loss Type", Line1, 0, 102, "")
                If (CurveFitType = 1 Or CurveFitType = -2) Then
                    ' Curve fit types 1 and -2 list their constants on one row. With no constants
                    ' the row shows Unspecified.
                    If (NumCurveFitConsts = 0) Then
                        rc = AddGEGridRow(GEGrid, "Constants", InitString, 0, 105, "")
                    Else
                        ' Starting with constant 0 and adding the separator before each later one
                        ' avoids a leading separator. For example, three constants 2, 0.5 and 1
                        ' with a comma separator give "2,0.5,1", in whatever format ToSTR
                        ' produces.
                        Line1 = ToSTR(CurveFitConstant(0))
                        Dim j As Integer
                        For j = 1 To NumCurveFitConsts - 1
                            Line1 = Line1 & SepString & ToSTR(CurveFitConstant(j))
                        Next j
                        rc = AddGEGridRow(GEGrid, "Constants", Line1, 0, 105, "")
                    End If

                ElseIf (CurveFitType = 2) Then
                    ' An interpolated curve shows only a label, not its points. Curve fit types
                    ' other than 1, -2 and 2 add no row here.
                    rc = AddGEGridRow(GEGrid, "Values", "X-Y Interpolated", 0, 105, "")
                End If

                'reference density
                Select Case RefDensityType
                    ' A reference density type other than these three adds no row. The
                    ' user-specified value is shown with its own units.
                    Case refdensityEnum.NoCorrection
                        rc = AddGEGridRow(GEGrid, "Reference Density", "No Correction", 0, 133, "")
                    Case refdensityEnum.WaterAtSTP
                        rc = AddGEGridRow(GEGrid, "Reference Density", "Water @STP", 0, 133, "")
                    Case refdensityEnum.UserSpecified
                        rc = AddGEGridRow(GEGrid, "Reference Density", _
                                          "User Specified (" & RefDensityUserValue.ToString & " " _
                                           & RefDensityUserUnits & ")", 0, 133, "")
                End Select

        End Select

        If mvarLossMultipliers.NumDataPoints > 0 Then
            ' The row appears only when the loss multiplier table holds at least one data point.
            rc = AddGEGridRow(GEGrid, "Loss Multipliers", "Losses Change with Diameter", 0, 114, "")
        End If

        'Add Exit pressure (will be "Unspecified" for IterationVariables or for
        'variables whose values are calculated - this is always true for pressure
        If UnitsExist(BackPressureUnits) Then
            ' When pressure units exist, the row shows the value and the trimmed units. Otherwise
            ' it shows Unspecified.
            rc = AddGEGridRow(GEGrid, "Exit Pressure/HGL", ToSTR(BackPressure) & " " & Trim(BackPressureUnits), 0, 107, "")
        Else
            rc = AddGEGridRow(GEGrid, "Exit Pressure/HGL", InitString, 0, 107, "")
        End If

        'Add Exit Temperature
        If UnitsExist(BackTemperatureUnits) Then
            ' When temperature units are missing, the row still appears as Unspecified if heat
            ' transfer is modeled. If heat transfer is not modeled, the row is left out entirely.
            rc = AddGEGridRow(GEGrid, "Exit Temperature", ToSTR(BackTemperature) & " " & Trim(BackTemperatureUnits), 0, 108, "")
        ElseIf OUTPUT.IsHeatTransferModeled() Then
            rc = AddGEGridRow(GEGrid, "Exit Temperature", InitString, 0, 108, "")
        End If

        Select Case mvarBaseAreaType
            Case 2
                ' Types 2 and 3 show the stored value and units, as an area or a diameter. Types
                ' 0, 1, 4 and 5 describe a pipe-based area in words. Any other type adds no row.
                rc = AddGEGridRow(GEGrid, "Base Area", ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits, 0, 110, "")
            Case 3
                rc = AddGEGridRow(GEGrid, "Base Diameter", ToSTR(mvarBaseAreaValue) & " " & mvarBaseAreaUnits, 0, 110, "")
            Case 0
                rc = AddGEGridRow(GEGrid, "Base Area", "Upstream Pipe Area", 0, 110, "")
            Case 1
                rc = AddGEGridRow(GEGrid, "Base Area", "Downstream Pipe Area", 0, 110, "")
            Case 4
                rc = AddGEGridRow(GEGrid, "Base Area", "Upstream Pipe Area Reduced", 0, 110, "")

            Case 5
                rc = AddGEGridRow(GEGrid, "Base Area", "Downstream Pipe Area Reduced", 0, 110, "")
        End Select

        If (ShowTransientFeatures()) Then
            ' The whole transient section, header included, is added only when transient features
            ' are shown.
            addResult = AddGEGridSection(GEGrid, "Transient Data", 0, 0)
            ' A negative stored event parameter shows Undefined. Otherwise the text comes from the
            ' EventParameter property for the same index.
            If (mvarEventParameter(0) < 0) Then
                rc = AddGEGridRow(GEGrid, "First Event", "Undefined", 0, 122, "")
            Else
                rc = AddGEGridRow(GEGrid, "First Event", GetEventText(EventParameter(0), False), 0, 122, "")
            End If
            If (mvarEventParameter(1) < 0) Then
                rc = AddGEGridRow(GEGrid, "Second Event", "Undefined", 0, 123, "")
            Else
                rc = AddGEGridRow(GEGrid, "Second Event", GetEventText(EventParameter(1), False), 0, 123, "")
            End If
            Select Case AbsoluteTime
                Case 0
                    ' AbsoluteTime values 0 to 3 map to the four initiation modes. Any other value
                    ' adds no initiation row.
                    rc = AddGEGridRow(GEGrid, "Transient Initiation", "Start Time", 0, 121, "")
                Case 1
                    rc = AddGEGridRow(GEGrid, "Transient Initiation", "Single Event", 0, 121, "")
                Case 2
                    rc = AddGEGridRow(GEGrid, "Transient Initiation", "Cyclic Dual Events", 0, 121, "")
                Case 3
                    rc = AddGEGridRow(GEGrid, "Transient Initiation", "Sequential Dual Events", 0, 121, "")
            End Select


            ' The first and second transient data rows report whether index 1 of each data set
            ' varies. They say only whether new data applies, and do not show the data.
            If mvarTransientData(0).YDataVaries(1) Then
                rc = AddGEGridRow(GEGrid, "First Transient Data", "Apply New Transient Data", 0, 116, "")
            Else
                rc = AddGEGridRow(GEGrid, "First Transient Data", "None", 0, 116, "")
            End If
            If mvarTransientData(1).YDataVaries(1) Then
                rc = AddGEGridRow(GEGrid, "Second Transient Data", "Apply New Transient Data", 0, 117, "")
            Else
                rc = AddGEGridRow(GEGrid, "Second Transient Data", "None", 0, 117, "")
            End If
            ' Yes is shown when either of the two repeat flags is set.
            If (mvarRepeatTransient(0) Or mvarRepeatTransient(1)) Then
                rc = AddGEGridRow(GEGrid, "Repeat Transient", "Yes", 0, 120, "")
            Else
                rc = AddGEGridRow(GEGrid, "Repeat Transient", "No", 0, 120, "")
            End If
            Select Case TransientSpecialCondition
                Case 0
                    ' Transient special condition values other than 0 and 1 add no row.
                    rc = AddGEGridRow(GEGrid, "Transient Special Condition", "None", 0, 119, "")
                Case 1
                    rc = AddGEGridRow(GEGrid, "Transient Special Condition", "Ignore Transient Data", 0, 119, "")
            End Select
        End If

        addResult = AddGEGridSection(GEGrid, "Optional", 0, 0)
        ' The parent adds its common rows after the Optional header and before the special
        ' condition row. The order of these calls therefore decides where those rows sit in the
        ' grid.
        Call Parent.FillEditGridJctCommon(GEGrid, Parent, False)
        Select Case Parent.SpecialCondition
            Case 0
                ' The special condition is read from the parent. Values other than 0 and 1 add no
                ' row.
                rc = AddGEGridRow(GEGrid, "Special Condition", "None", 0, 101, "")
            Case 1
                rc = AddGEGridRow(GEGrid, "Special Condition", "Closed", 0, 101, "")
        End Select

        ' This row is added in every case and is always the last row. It shows a fixed label and
        ' does not show the table's contents.
        rc = AddGEGridRow(GEGrid, "Open Percentages", "Apply New Table", 0, 125, "")
    End Function
End Class
