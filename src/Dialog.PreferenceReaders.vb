Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Readers of the model file sections that SaveToolboxPref, SavePrintPageConfig and SaveUnitPref
''' write. Each reads the lines NEWLoadHeadingData kept; ErrStr is "" when the section was read.
''' </summary>
Partial Module Dialog

    ' The integers of a "a,b,c" value.
    Private Function SplitIntegers(ByVal Value As String) As Integer()
        ' Result is sized to the same count as Parts, so "3,7,12" gives {3, 7, 12}; each part goes
        ' through CInteger.
        Dim Parts() As String = Split(Value, ",")
        Dim Result(UBound(Parts)) As Integer
        Dim i As Integer
        For i = 0 To UBound(Parts)
            Result(i) = CInteger(Parts(i))
        Next i
        Return Result
    End Function

    ' The value of a key among the lines kept, or "" with Found False.
    Private Function SectionValue(ByVal Key As String, Optional ByRef Found As Boolean = False) As String
        Dim NumFound As Integer
        Dim Value As String = ""
        Dim ErrLocation As String = ""
        ' A key counts as found when GetInputLine reports at least one match; the error location
        ' is not used.
        READMOD.GetInputLine(Key, NumFound, Value, ErrLocation)
        Found = NumFound > 0
        Return Value
    End Function

    ''' <summary>
    ''' The junction toolbox layout: tools used get their slot as Position, tools not used minus
    ''' their slot, the others 0.
    ''' </summary>
    Public Sub ToolboxPrefRead(ByRef LastAppNum As Integer, ByRef ErrStr As String)
        ' Only in EXE_Mode is a failing statement skipped; otherwise errors reach the caller.
        If EXE_Mode Then On Error Resume Next
        Dim Found As Boolean
        Dim i As Integer
        Dim NumUsed As Integer = CInteger(SectionValue("NumberOfToolsUsed", Found))

        ErrStr = ""
        ' Without NumberOfToolsUsed, the section counts as missing, and ToolboxData is left as it
        ' was.
        If Not Found Then
            ErrStr = "Reading Toolbox Preferences"
            Exit Sub
        End If
        ' Every position is reset first, so a tool in neither list ends at 0.
        For i = 1 To 29
            ToolboxData(i).Position = 0
        Next i
        ' Used tools get positive slots and unused tools negative ones. For example, ToolsUsed
        ' "4,9" gives tool 4 position 1 and tool 9 position 2, and ToolsNotUsed "2" gives tool 2
        ' position -1.
        ReadToolList(NumUsed, "ToolsUsed", "ToolIcons", "ToolIconRotation", "ToolIconColor", 1)
        ReadToolList(CInteger(SectionValue("NumberOfToolsNotUsed")), "ToolsNotUsed", "ToolsNotUsedIcons", "ToolsNotUsedIconRotation", "ToolsNotUsedIconColor", -1)

        ' The two shortcut flags are shared by all 29 tools.
        Dim ShowButton As Boolean = CBoolean(SectionValue("ShowShortcutButton"))
        Dim ShowLabel As Boolean = CBoolean(SectionValue("ShowShortcutLabel"))
        For i = 1 To 29
            ToolboxData(i).ShowShortcutButton = ShowButton
            ToolboxData(i).ShowShortcutLabel = ShowLabel
        Next i
    End Sub

    Private Sub ReadToolList(ByVal NumTools As Integer, ByVal ToolsKey As String, ByVal IconsKey As String, ByVal RotationKey As String, ByVal ColorKey As String, ByVal PositionSign As Integer)
        ' A count of zero or less reads nothing.
        If NumTools <= 0 Then Exit Sub
        Dim Tools() As Integer = SplitIntegers(SectionValue(ToolsKey))
        Dim Icons() As Integer = SplitIntegers(SectionValue(IconsKey))
        Dim Rotations() As Integer = SplitIntegers(SectionValue(RotationKey))
        Dim Colors() As Integer = SplitIntegers(SectionValue(ColorKey))
        Dim Slot As Integer
        For Slot = 1 To NumTools
            ' The loop stops early if the tool list is shorter than NumTools.
            If Slot - 1 > UBound(Tools) Then Exit For
            Dim JctType As Integer = Tools(Slot - 1)
            ' A type outside 1 to 29 is skipped, but it still uses up its slot, so later tools
            ' keep their slot numbers.
            If JctType >= 1 And JctType <= 29 Then
                ToolboxData(JctType).Position = PositionSign * Slot
                ' Icon, rotation and colour are set only when their lists reach this slot; a
                ' shorter list leaves the tool's earlier default.
                If Slot - 1 <= UBound(Icons) Then ToolboxData(JctType).UserDefaultIcon = Icons(Slot - 1)
                If Slot - 1 <= UBound(Rotations) Then ToolboxData(JctType).UserDefaultRotation = Rotations(Slot - 1)
                ' Colours are stored as OLE colour integers.
                If Slot - 1 <= UBound(Colors) Then ToolboxData(JctType).UserDefaultColor = ColorTranslator.FromOle(Colors(Slot - 1))
            End If
        Next Slot
    End Sub

    ''' <summary>
    ''' The print page layouts 1 to 5: each key holds "0," and then the five pages' values.
    ''' </summary>
    Public Sub PrintPageConfigRead(ByRef ErrStr As String)
        If EXE_Mode Then On Error Resume Next
        Dim Page As Integer
        Dim Values(5) As String

        ErrStr = ""
        For Page = 1 To 5
            ' Page 0 of PrintPageConfigs is not read. If Count is 3, only pages 1 and 2 are
            ' filled.
            If Page >= PrintPageConfigs.Count Then Exit For
            With PrintPageConfigs(Page)
                ' A property changes only when its key is found and has a value for this page;
                ' otherwise the page keeps its current setting.
                If PageValue("BoxFont", Page, Values) Then .BoxFont = FontFromString(Values(Page))
                If PageValue("BoxHeight", Page, Values) Then .BoxHeight = CInteger(Values(Page))
                If PageValue("BoxMiddleText", Page, Values) Then .BoxMiddleText = Values(Page)
                If PageValue("BoxPosition", Page, Values) Then .BoxPosition = CInteger(Values(Page))
                If PageValue("ImagePath", Page, Values) Then .ImagePath = Values(Page)
                If PageValue("Landscape", Page, Values) Then .Landscape = CBoolean(Values(Page))
                If PageValue("LineColor", Page, Values) Then .LineColor = ColorTranslator.FromOle(CInteger(Values(Page)))
                If PageValue("LineStyle", Page, Values) Then .LineStyle = CInteger(Values(Page))
                If PageValue("LineWidth", Page, Values) Then .LineWidth = CInteger(Values(Page))
                If PageValue("marginBottom", Page, Values) Then .marginBottom = CSingle(Values(Page), True)
                If PageValue("marginLeft", Page, Values) Then .marginLeft = CSingle(Values(Page), True)
                If PageValue("marginRight", Page, Values) Then .marginRight = CSingle(Values(Page), True)
                If PageValue("marginTop", Page, Values) Then .marginTop = CSingle(Values(Page), True)
                If PageValue("Scaling", Page, Values) Then .Scaling = CInteger(Values(Page))
                If PageValue("StretchImage", Page, Values) Then .StretchImage = CBoolean(Values(Page))
                If PageValue("PaperKind", Page, Values) Then .PaperKind = CInteger(Values(Page))
            End With
        Next Page
    End Sub

    ' Splits a "0,v1,...,v5" line, turning characters 20 and 21 back into commas and line breaks.
    Private Function PageValue(ByVal Key As String, ByVal Page As Integer, ByRef Values() As String) As Boolean
        Dim Found As Boolean
        Dim Parts() As String = Split(SectionValue(Key, Found), ",")
        ' Parts(0) is the leading "0", so Page indexes its own value directly. For example,
        ' "0,a,b" with Page 3 has UBound 2 and returns False.
        If Not Found Or UBound(Parts) < Page Then Return False
        Values(Page) = Parts(Page).Replace(ChrW(20), ",").Replace(ChrW(21), vbNewLine)
        Return True
    End Function

    ''' <summary>
    ''' The unit system and the preferred units (0 to 40) that SaveUnitPref wrote.
    ''' </summary>
    Public Sub UnitPrefRead(ByRef LastAppNum As Integer, ByRef ErrStr As String, ByVal FromINI As Boolean)
        If EXE_Mode Then On Error Resume Next
        Dim Found As Boolean
        Dim UnitNames() As String
        Dim i As Integer

        ErrStr = ""
        ' A missing Preferred Units key sets ErrStr and leaves ParameterData unchanged.
        UnitNames = Split(SectionValue("Preferred Units", Found), ",")
        If Not Found Then
            ErrStr = "Reading Unit Preferences"
            Exit Sub
        End If
        ' The unit system is read before the loop because the defaults below depend on it.
        ParameterData.UnitSystem = CInteger(SectionValue("Unit System"))
        ParameterData.SIDefault = CBoolean(SectionValue("SI Defaults"))
        For i = 0 To UBound(ParameterData.PreferredUnits)
            ' A blank or missing name falls back to the default for that index. For example,
            ' "ft,,psi" gives index 1 its default unit.
            If i <= UBound(UnitNames) AndAlso Len(Trim(UnitNames(i))) > 0 Then
                ParameterData.PreferredUnits(i) = Trim(UnitNames(i))
            Else
                ParameterData.PreferredUnits(i) = UNITS.GetDefaultUnits(i, ParameterData.UnitSystem)
            End If
        Next i
    End Sub

End Module
