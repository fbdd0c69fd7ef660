Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CScenario

    ''' <summary>
    ''' Fills LocalOutputUDT from the output lines READMOD holds, as UpdateCurrentScenarioOutputData
    ''' stores them. A key that is absent, or an empty field of "General Section Options", leaves
    ''' its value as it was.
    ''' </summary>
    Private Sub BuildOutputData(ByRef ScenarioIndex As Integer, ByRef LocalOutputUDT As COMPDATA.OutputStyle, ByRef ErrLocation As String)
        ' In EXE_Mode any failing conversion is skipped and the next key is read, so one bad value
        ' leaves only its own field unchanged.
        If EXE_Mode Then On Error Resume Next

        Dim Fields() As String
        Dim Value As String = ""

        ' ErrLocation is only cleared here; every read below passes a local ErrLocation inside
        ' ReadOutputLine, so nothing further is reported through this parameter.
        ErrLocation = ""
        With LocalOutputUDT
            ' Each table's column list is read first and independently, so a missing order line
            ' for one table leaves only that table's DisplayOrder and count as they were.
            ReadOutputOrder("Pipe Data", .NumPipeParamsUsed, .DisplayOrderPipe)
            ReadOutputOrder("Junction Data", .NumJctParamsUsed, .DisplayOrderJct)
            ReadOutputOrder("Pump Summary", .NumPumpSumParamsUsed, .DisplayOrderPumpSum)
            ReadOutputOrder("Valve Summary", .NumValveSumParamsUsed, .DisplayOrderValveSum)
            ReadOutputOrder("Hex Summary", .NumHexSumParamsUsed, .DisplayOrderHexSum)
            ReadOutputOrder("Tank Summary", .NumTankSumParamsUsed, .DisplayOrderTankSum)
            ReadOutputOrder("Pipe Sizing", .NumPipeOptParamsUsed, .DisplayOrderPipeOpt)
            ReadOutputOrder("Cost Report", .NumCostReportParamsUsed, .DisplayOrderCostReport)

            ' Each flag is assigned only when its key exists; ReadOutputLine has already cleared
            ' Value, so a missing key never passes the previous key's text into the wrong field.
            If ReadOutputLine("Show Optimized Only", Value) Then .ShowOptOnly = CInteger(Value)
            If ReadOutputLine("Highlight Optimized", Value) Then .HighlightOpt = CInteger(Value)
            If ReadOutputLine("Dont Show Zero Cost", Value) Then .DontShowZeroCost = CInteger(Value)
            If ReadOutputLine("Group Pipe Costs", Value) Then .GroupPipeCosts = CInteger(Value)
            If ReadOutputLine("Show Subtotals Only", Value) Then .ShowSubTotalsOnly = CInteger(Value)
            If ReadOutputLine("Unit Style", Value) Then .UnitStyle = CInteger(Value)
            If ReadOutputLine("SubtotalNumDecimal", Value) Then .SubtotalNumDecimal = CInteger(Value)
            If ReadOutputLine("ItemsNumDecimal", Value) Then .ItemsNumDecimal = CInteger(Value)

            ' The line holds up to fifteen comma-separated integers in fixed positions, and an
            ' empty position keeps the current value.
            If ReadOutputLine("General Section Options", Value) Then
                Fields = Split(Value, ",")
                ' Padding to index 14 makes a short line safe to index and drops any fields past
                ' the fifteenth. For example, "1,,0" sets only TitleFileName to 1 and ModFluid to
                ' 0, and positions 3 to 14 stay empty and are skipped.
                ReDim Preserve Fields(14)
                If Len(Fields(0)) > 0 Then .TitleFileName = CInteger(Fields(0))
                If Len(Fields(1)) > 0 Then .IterToler = CInteger(Fields(1))
                If Len(Fields(2)) > 0 Then .ModFluid = CInteger(Fields(2))
                If Len(Fields(3)) > 0 Then .OverallPTF = CInteger(Fields(3))
                If Len(Fields(4)) > 0 Then .PumpDetail = CInteger(Fields(4))
                If Len(Fields(5)) > 0 Then .ValveDetail = CInteger(Fields(5))
                If Len(Fields(6)) > 0 Then .HexDetail = CInteger(Fields(6))
                If Len(Fields(7)) > 0 Then .BalanceDetail = CInteger(Fields(7))
                If Len(Fields(8)) > 0 Then .ShowControlValves = CInteger(Fields(8))
                If Len(Fields(9)) > 0 Then .ShowReliefValves = CInteger(Fields(9))
                If Len(Fields(10)) > 0 Then .ShowCheckValves = CInteger(Fields(10))
                If Len(Fields(11)) > 0 Then .ShowRegularValves = CInteger(Fields(11))
                If Len(Fields(12)) > 0 Then .DetailedOptControls = CInteger(Fields(12))
                If Len(Fields(13)) > 0 Then .TankDetail = CInteger(Fields(13))
                If Len(Fields(14)) > 0 Then .ShowThreeWayValves = CInteger(Fields(14))
            End If

            ' Keys are looked up by name, so the order of these reads does not depend on the order
            ' of the stored lines.
            If ReadOutputLine("Wrap Headers", Value) Then .WrapHeaders = CInteger(Value)
            If ReadOutputLine("Digits", Value) Then .Digits = CInteger(Value)
            If ReadOutputLine("Use Exponential", Value) Then .Exponential = CInteger(Value)
            If ReadOutputLine("Column Alignment", Value) Then .DecAlign = CInteger(Value)
            If ReadOutputLine("Magnitude Limit", Value) Then .Limit = CInteger(Value)
            If ReadOutputLine("Output To Printer", Value) Then .OutputToPrinter = CInteger(Value)
            If ReadOutputLine("Output To File", Value) Then .OutputToFile = CInteger(Value)
            If ReadOutputLine("Auto Transfer Results", Value) Then .AutoTransfer = CInteger(Value)
            If ReadOutputLine("Transfer Valve State", Value) Then .XferValveState = CInteger(Value)
            If ReadOutputLine("Save Model After Transfer", Value) Then .SaveModel = CInteger(Value)
            If ReadOutputLine("Analysis Title", Value) Then .Title = Value
            If ReadOutputLine("Analysis Reference", Value) Then .OutputReference = AddNotesCRLF(Value, "", True)
            If ReadOutputLine("TimeFormat", Value) Then .TimeFormat = Value
            If ReadOutputLine("DAReverseColors", Value) Then .DesignAlertReverseColors = CBoolean(Value)
            ' Colors are stored as OLE color integers and converted back to Color values through
            ' ColorTranslator.FromOle.
            If ReadOutputLine("DABackColor", Value) Then .DesignAlertBackColor = System.Drawing.ColorTranslator.FromOle(CInteger(Value))
            If ReadOutputLine("DAForeColor", Value) Then .DesignAlertForeColor = System.Drawing.ColorTranslator.FromOle(CInteger(Value))
            If ReadOutputLine("GridHeaderColor", Value) Then .HeaderColor = System.Drawing.ColorTranslator.FromOle(CInteger(Value))
            If ReadOutputLine("GridFixedColumnColor", Value) Then .FixedColColor = System.Drawing.ColorTranslator.FromOle(CInteger(Value))
            If ReadOutputLine("ShowGridsBW", Value) Then .ShowGridsBW = CBoolean(Value)
            If ReadOutputLine("ShowResultsDiagCol", Value) Then .ShowResultsDiagCol = CInteger(Value)
        End With

    End Sub

    ''' <summary>
    ''' The value of output line Key from READMOD; False when there is no such line.
    ''' </summary>
    Private Function ReadOutputLine(ByVal Key As String, ByRef Value As String) As Boolean
        Dim NumFound As Integer
        Dim ErrLocation As String = ""
        ' Value is reset first, so a missing key hands back an empty string rather than the
        ' caller's old text.
        Value = ""
        Call READMOD.GetInputLine(Key, NumFound, Value, ErrLocation)
        ' A found key returns True even if its value is empty; callers decide what an empty value
        ' means.
        Return NumFound > 0
    End Function

    ''' <summary>
    ''' One table's column list: "Name Order" holds the parameter IDs and "Name Units" their units,
    ''' position by position. Without an order line the list is kept.
    ''' </summary>
    Private Sub ReadOutputOrder(ByVal Name As String, ByRef NumUsed As Integer, ByRef DisplayOrder() As COMPDATA.OutputDisplayStruct)
        Dim Value As String = ""
        Dim IDs() As String
        Dim Units() As String
        Dim i As Integer

        ' With no order line the table's count and list stay as they were.
        If Not ReadOutputLine(Name & " Order", Value) Then Exit Sub
        ' A present but blank order line empties the table by setting the count to 0, while the
        ' DisplayOrder array itself keeps its old size.
        If Len(Trim(Value)) = 0 Then
            NumUsed = 0
            Exit Sub
        End If
        IDs = Split(Value, ",")
        ' The units line is optional; without it every column gets empty units.
        If ReadOutputLine(Name & " Units", Value) Then Units = Split(Value, ",") Else Units = New String() {}
        ' The count is the number of comma-separated IDs, and DisplayOrder is 1-based with index 0
        ' unused, so it is sized to NumUsed.
        NumUsed = IDs.Length
        ReDim Preserve DisplayOrder(NumUsed)
        For i = 1 To NumUsed
            DisplayOrder(i).ParamID = CInteger(IDs(i - 1))
            ' Units pair with IDs by position, and missing trailing units become empty. For
            ' example, order "3,7,12" with units "ft, psia" gives IDs 3, 7 and 12 with units "ft",
            ' "psia" and "".
            If i <= Units.Length Then DisplayOrder(i).OutputDisplayUnits = Trim(Units(i - 1)) Else DisplayOrder(i).OutputDisplayUnits = ""
        Next i
    End Sub

End Class
