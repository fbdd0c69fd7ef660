Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CScenario

    ''' <summary>
    ''' Reads a scenario's Visual Report lines (as UpdateCurrentScenario writes them, only those
    ''' that differ from the parent) into LocalVRDataUDT. ParentShowString is the parent's full
    ''' show string (BuildFullVRShowString): a show field the scenario leaves empty keeps the
    ''' parent's value. Settings with no line keep what LocalVRDataUDT holds.
    ''' </summary>
    Private Sub BuildVRControlData(ByRef ScenarioIndex As Integer, ByRef LocalVRDataUDT As GRAPHICS.VisualPrefInfo, ByRef ParentShowString As String, ByRef ErrLocation As String)
        ' Only in EXE_Mode are errors trapped here; otherwise they pass straight to the caller.
        ' The handler appends this routine's name to ErrLocation, so a failure leaves a trail of
        ' callers joined by " -> ".
        If EXE_Mode Then On Error GoTo ErrHandler

        Dim CurrentData As String
        Dim DataFound As Integer
        Dim Fields() As String
        Dim n, i As Integer

        ' ErrLocation is cleared on entry and again before the normal exit. Only a trapped error
        ' leaves it non-empty.
        ErrLocation = ""
        ' A Nothing VRParamFilter marks a structure whose arrays were never set up. Initialize
        ' must run first, because every array below is indexed.
        If LocalVRDataUDT.VRParamFilter Is Nothing Then LocalVRDataUDT.Initialize()

        With LocalVRDataUDT
            ' The show flags: 16 fields, the first four kept for expansion.
            Dim ShowFields() As String = Split(ParentShowString, ",")
            GetInputLine("VRShowOptions", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then
                Fields = Split(CurrentData, ",")
                For i = 0 To Math.Min(Fields.Length, ShowFields.Length) - 1
                    If Len(Trim(Fields(i))) > 0 Then ShowFields(i) = Fields(i)
                Next i
            End If
            ' With fewer than 16 fields after the merge, none of the twelve flags at indexes 4 to
            ' 15 is touched, and each keeps the value LocalVRDataUDT already held.
            If ShowFields.Length >= 16 Then
                .ShowTitle = CInteger(ShowFields(4), False)
                .ShowFilename = CInteger(ShowFields(5), False)
                .ShowComment = CInteger(ShowFields(6), False)
                .ShowUnits = CInteger(ShowFields(7), False)
                .ShowOnFirstPipe = CInteger(ShowFields(8), False)
                .UseClosedSymbols = CInteger(ShowFields(9), False)
                .UseClosedStyle = CInteger(ShowFields(10), False)
                .ShowBackgroundPicture = CInteger(ShowFields(11), False)
                .ShowGrid = CInteger(ShowFields(12), False)
                .ShowScenarioName = CInteger(ShowFields(13), False)
                .ShowTime = CInteger(ShowFields(14), False)
                .VRShowLinkedPipes = CInteger(ShowFields(15), False)
            End If

            ' As with every single-value setting here, the field is overwritten only when its line
            ' exists.
            GetInputLine("AutoRefresh", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then .AutoRefresh = CInteger(CurrentData, False)
            GetInputLine("VRNumDigits", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then .Digits = CInteger(CurrentData, False)

            ' Each font is passed as its own fallback, so a font whose lines are both absent comes
            ' back with the same name, size and style.
            .Font = ReadVRFont("VRFont", "VRFontStyle", .Font, ErrLocation)
            .TitleFont = ReadVRFont("VRTitleFont", "VRTitleFontStyle", .TitleFont, ErrLocation)
            .LegendFont = ReadVRFont("VRLegendFont", "VRLegendFontStyle", .LegendFont, ErrLocation)

            GetInputLine("VRColorMapOptions", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then .VRColorMapOptions = CInteger(CurrentData, False)

            ' Colour maps 0 (input) and 1 (output): count, parameter and units, absolute flag, then
            ' each band's value, operation and colour.
            For n = 0 To 1
                ' Without a count line for map n, the whole map is skipped. Its parameter,
                ' absolute, value, operation and colour lines are then ignored even if present.
                GetInputLine("VRNumColorMaps" & ToSTR(n), DataFound, CurrentData, ErrLocation)
                If DataFound = 0 Then Continue For
                .VRColorMaps(n) = CInteger(CurrentData, False)
                ' Bands are stored from index 1 in the second dimension, so the arrays must reach
                ' the band count. For example, a count of 12 against an upper bound of 10 resizes
                ' all three arrays to (2, 12). Preserve works because only the last dimension
                ' changes.
                If .VRColorMaps(n) > .VRColorMapValue.GetUpperBound(1) Then
                    ReDim Preserve LocalVRDataUDT.VRColorMapValue(2, .VRColorMaps(n))
                    ReDim Preserve LocalVRDataUDT.VRColorMapOper(2, .VRColorMaps(n))
                    ReDim Preserve LocalVRDataUDT.VRColorMapColor(2, .VRColorMaps(n))
                End If
                GetInputLine("VRColorMapParam" & ToSTR(n), DataFound, CurrentData, ErrLocation)
                If DataFound > 0 Then
                    Fields = Split(CurrentData, ",")
                    ' Fields(0) is the parameter. The units field is optional, and its absence
                    ' clears the units rather than keeping the old ones.
                    .VRColorMapParam(n) = CInteger(Fields(0), False)
                    If Fields.Length > 1 Then .VRColorMapUnits(n) = Trim(Fields(1)) Else .VRColorMapUnits(n) = ""
                End If
                GetInputLine("VRColorMapAbsolute" & ToSTR(n), DataFound, CurrentData, ErrLocation)
                If DataFound > 0 Then .VRColorMapAbs(n) = CInteger(CurrentData, False)
                GetInputLine("VRColorMapValue" & ToSTR(n), DataFound, CurrentData, ErrLocation)
                If DataFound > 0 Then
                    Fields = Split(CurrentData, ",")
                    ' Field i-1 fills band i, up to the smaller of the band count and the number
                    ' of fields. For example, a count of 3 with "10,20" sets bands 1 and 2 and
                    ' leaves band 3 as it was.
                    For i = 1 To Math.Min(.VRColorMaps(n), Fields.Length)
                        .VRColorMapValue(n, i) = CSingle(Fields(i - 1), True, False)
                    Next i
                End If
                GetInputLine("VRColorMapOperation" & ToSTR(n), DataFound, CurrentData, ErrLocation)
                If DataFound > 0 Then
                    Fields = Split(CurrentData, ",")
                    For i = 1 To Math.Min(.VRColorMaps(n), Fields.Length)
                        .VRColorMapOper(n, i) = CInteger(Fields(i - 1), False)
                    Next i
                End If
                GetInputLine("VRColorMapColor" & ToSTR(n), DataFound, CurrentData, ErrLocation)
                If DataFound > 0 Then
                    Fields = Split(CurrentData, ",")
                    For i = 1 To Math.Min(.VRColorMaps(n), Fields.Length)
                        .VRColorMapColor(n, i) = CInteger(Fields(i - 1), False)
                    Next i
                End If
            Next n

            ' The parameters shown: output (1) and input (0), each "count,p1,p2,...", output units
            ' in the same layout.
            GetInputLine("VROutputFilter", DataFound, CurrentData, ErrLocation)
            ' Index 1 is the output side and 0 the input side, both here and in the InOut argument
            ' of the helpers below.
            If DataFound > 0 Then .VRParamFilter(1) = CInteger(CurrentData, False)
            ReadVRParams("VRPipeOutput", .NumPipeParams, .PipeParameters, 1, ErrLocation)
            ReadVRUnits("VRPipeOutputUnits", .PipeUnits, 1, ErrLocation)
            ReadVRParams("VRJctOutput", .NumJctParams, .JctParameters, 1, ErrLocation)
            ReadVRUnits("VRJctOutputUnits", .JctUnits, 1, ErrLocation)
            GetInputLine("VRInputFilter", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then .VRParamFilter(0) = CInteger(CurrentData, False)
            ' Input parameters share NumPipeParams and PipeParameters with the output, at index 0.
            ' No units line is read for the input side.
            ReadVRParams("VRPipeInput", .NumPipeParams, .PipeParameters, 0, ErrLocation)
            ReadVRParams("VRJctInput", .NumJctParams, .JctParameters, 0, ErrLocation)

            GetInputLine("VRTitleLocation", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then
                Fields = Split(CurrentData, ",")
                ' X is always taken from the first field. Y changes only when a second field
                ' follows.
                .VRTitleX = CSingle(Fields(0), True, False)
                If Fields.Length > 1 Then .VRTitleY = CSingle(Fields(1), True, False)
            End If
            GetInputLine("VRLegendLocation", DataFound, CurrentData, ErrLocation)
            If DataFound > 0 Then
                Fields = Split(CurrentData, ",")
                .VRLegendX = CSingle(Fields(0), True, False)
                If Fields.Length > 1 Then .VRLegendY = CSingle(Fields(1), True, False)
            End If
        End With

        ErrLocation = ""
        Exit Sub

ErrHandler:
        ErrLocation = ErrLocation & " -> " & "CScenario:BuildVRControlData"
    End Sub

    ' A font from its name line and its "size,bold,italic" style line; OldFont where a line is
    ' missing.
    Private Function ReadVRFont(ByVal NameKey As String, ByVal StyleKey As String, ByVal OldFont As Font, ByRef ErrLocation As String) As Font
        Dim CurrentData As String
        Dim DataFound As Integer
        ' With no previous font, the fallback is Arial, 8 point, regular.
        Dim FontName As String = If(OldFont Is Nothing, "Arial", OldFont.Name)
        Dim FontSize As Single = If(OldFont Is Nothing, 8.0!, OldFont.Size)
        Dim Style As FontStyle = If(OldFont Is Nothing, FontStyle.Regular, OldFont.Style)
        Dim Fields() As String

        GetInputLine(NameKey, DataFound, CurrentData, ErrLocation)
        ' A present but blank name line keeps the fallback name.
        If DataFound > 0 AndAlso Len(Trim(CurrentData)) > 0 Then FontName = Trim(CurrentData)
        GetInputLine(StyleKey, DataFound, CurrentData, ErrLocation)
        If DataFound > 0 Then
            Fields = Split(CurrentData, ",")
            FontSize = CSingle(Fields(0), True, False)
            ' When a style line exists, the style is rebuilt from Regular. Any style of the old
            ' font that the line does not set, such as bold or underline, is dropped.
            Style = FontStyle.Regular
            If Fields.Length > 1 AndAlso CBoolean(Fields(1)) Then Style = Style Or FontStyle.Bold
            If Fields.Length > 2 AndAlso CBoolean(Fields(2)) Then Style = Style Or FontStyle.Italic
        End If
        ' The Font constructor rejects sizes of zero or less, so a zero, negative or unparsable
        ' size becomes 8 point.
        If FontSize <= 0 Then FontSize = 8.0!
        Return New Font(FontName, FontSize, Style)
    End Function

    ' A "count,p1,p2,..." line into the count and parameters of side InOut.
    Private Sub ReadVRParams(ByVal Key As String, ByRef Count() As Integer, ByRef Params(,) As Integer, ByVal InOut As Integer, ByRef ErrLocation As String)
        Dim CurrentData As String
        Dim DataFound As Integer
        Dim Fields() As String
        Dim i As Integer

        GetInputLine(Key, DataFound, CurrentData, ErrLocation)
        If DataFound = 0 Then Exit Sub
        Fields = Split(CurrentData, ",")
        ' The count is clamped three ways: by the stated count, by the parameters actually
        ' present, and by the array's capacity. For example, "5,3,7" with an upper bound of 10
        ' gives min(5, min(2, 10)) = 2.
        Count(InOut) = Math.Min(CInteger(Fields(0), False), Math.Min(Fields.Length - 1, Params.GetUpperBound(1)))
        For i = 1 To Params.GetUpperBound(1)
            ' Slots past the count are zeroed, so parameters inherited from an earlier, longer
            ' list do not survive. A zero or negative count clears every slot.
            If i <= Count(InOut) Then Params(InOut, i) = CInteger(Fields(i), False) Else Params(InOut, i) = 0
        Next i
    End Sub

    ' A "count,u1,u2,..." line into the units of side InOut.
    Private Sub ReadVRUnits(ByVal Key As String, ByRef Units(,) As String, ByVal InOut As Integer, ByRef ErrLocation As String)
        Dim CurrentData As String
        Dim DataFound As Integer
        Dim Fields() As String
        Dim i As Integer

        GetInputLine(Key, DataFound, CurrentData, ErrLocation)
        If DataFound = 0 Then Exit Sub
        Fields = Split(CurrentData, ",")
        ' The leading count field is not used; the units come from fields 1 onward, up to the
        ' array's capacity. Slots beyond the line's length keep their previous units, unlike
        ' ReadVRParams, which zeroes them.
        For i = 1 To Math.Min(Fields.Length - 1, Units.GetUpperBound(1))
            Units(InOut, i) = Trim(Fields(i))
        Next i
    End Sub

End Class
