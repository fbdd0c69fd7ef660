' Helpers for WinForms list boxes, checked list boxes, combo boxes, classic FlexGrid check-box
' columns, radio-button groups and fonts, plus range checks for numeric entries. FontToString
' writes a "NAME=..,STYLE=..,SIZE=.." string that FontFromString parses back, also accepting a
' "[FONT: ...]" wrapper and falling back to a workspace or first open form's font. The two
' parameter checks share one bound rule: magnitudeValueTypeEnum picks strict or inclusive limits,
' and failure is reported through a message box or ByRef outputs. Option Compare Text makes every
' string "=" and Select Case here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors
Partial Module CommonControls

#Region "Common_Controls Functions"
    ''' <summary>
    ''' Setting -1 or 0 sets every item's check, 1 inverts each one, and 2 or 3 copies the Selected
    ''' flag of the pipe or junction each item refers to; any other value changes nothing. Each
    ''' item's Value is either the object index itself or, when ItemDataIsObjIndex is False, a tag
    ''' that is turned into an index first.
    ''' </summary>
    Public Sub ListSelect(ByVal Setting As Integer, ByRef List1 As AFTCheckedListBox, Optional ByRef ItemDataIsObjIndex As Boolean = True)
        'Settings: Check All(-1), Uncheck All(0), Toggle(1), Check items based on selected pipes(2), Check items based on selected junctions(3)
        Dim i As Integer
        With List1
            .Visible = False
            Select Case Setting
                Case -1, 0 'Check All(-1) or Uncheck All(0)
                    For i = 0 To .Items.Count - 1
                        ' Setting <> 0 is True for -1 (check) and False for 0 (uncheck), so one
                        ' loop serves both cases.
                        .SetItemChecked(i, Setting <> 0)
                    Next
                Case 1 'Toggle
                    For i = 0 To .Items.Count - 1
                        .SetItemChecked(i, Not .GetItemChecked(i))
                    Next
                Case 2 'Check From Selected Pipes
                    Dim idx As Integer
                    For i = 0 To .Items.Count - 1
                        If ItemDataIsObjIndex Then
                            ' With Option Strict Off the item's Value converts implicitly to an
                            ' Integer index into PipeObj.
                            idx = List1.Items(i).Value
                        Else
                            idx = PipeIndexFromTag(List1.Items(i).Value)
                        End If
                        .SetItemChecked(i, PipeObj(idx).Selected)
                    Next
                Case 3 'Check From Selected Junctions
                    Dim idx As Integer
                    For i = 0 To .Items.Count - 1
                        If ItemDataIsObjIndex Then
                            idx = List1.Items(i).Value
                        Else
                            idx = JctIndexFromTag(List1.Items(i).Value)
                        End If
                        .SetItemChecked(i, JctObj(idx).Selected)
                    Next
            End Select
            .Visible = True
        End With

    End Sub
    ''' <summary>
    ''' HeaderRow True starts at row 1 and leaves row 0 alone; for example, with Rows = 5 only rows
    ''' 1 to 4 are visited. The grid's current Row and Col are saved and put back, because the loop
    ''' moves the cursor to read each cell's check state.
    ''' </summary>
    Public Sub GridCheckBoxSelect(ByVal Setting As Integer, ByRef Grid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Column As Integer, Optional ByRef HeaderRow As Boolean = True)
        'Settings: Check All(-1), Uncheck All(0), Toggle(1); rows without a check box are skipped
        Dim row_save, col_save, i, r1 As Integer
        If HeaderRow Then
            r1 = 1
        Else
            r1 = 0
        End If
        With Grid1
            .Visible = False
            row_save = .Row
            col_save = .Col
            ' CellChecked reads the current cell, so Col is fixed here and Row is set on each pass
            ' before it is tested.
            .Col = Column
            Select Case Setting
                Case -1 ' Check All
                    For i = r1 To .Rows - 1
                        .Row = i
                        ' Rows whose cell shows no check box are skipped, so only cells that
                        ' already have one get a new state.
                        If .CellChecked = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then Continue For
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                    Next
                Case 0 'Uncheck All
                    For i = r1 To .Rows - 1
                        .Row = i
                        If .CellChecked = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then Continue For
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                    Next
                Case 1 ' Toggle
                    For i = r1 To .Rows - 1
                        .Row = i
                        If .CellChecked = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexNoCheckbox Then Continue For
                        ' Only flexUnchecked becomes checked; every other state, checked or
                        ' otherwise, becomes unchecked.
                        If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked Then
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
                        Else
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, i, Column) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexUnchecked
                        End If
                    Next
            End Select
            .Row = row_save
            .Col = col_save
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Nothing gives an empty string. Style is written as its numeric enum value, so Arial 10 pt
    ''' bold gives "NAME=Arial,STYLE=1,SIZE=10".
    ''' </summary>
    Public Function FontToString(ByVal fnt As Font) As String
        If fnt Is Nothing Then
            FontToString = ""
        Else
            FontToString = "NAME=" & fnt.FontFamily.Name & ",STYLE=" & fnt.Style & ",SIZE=" & CStr(fnt.SizeInPoints)
        End If
    End Function

    ''' <summary>
    ''' Any failure while parsing or building the font returns the default font instead. This
    ''' includes a missing NAME (a Nothing family), an unknown family, a pair without "=", a zero
    ''' size or a non-numeric style.
    ''' </summary>
    Public Function FontFromString(ByVal FontString As String) As Font
        Dim def, font_found As Font
        If FORMWorkspace Is Nothing Then
            def = My.Application.OpenForms(0).Font
        Else
            def = FORMWorkspace.Font
        End If
        ' The text after the first ": " is kept, and from here on the string is in upper case.
        If ToUpperAFT(FontString).StartsWith("[FONT:") Then FontString = Mid(ToUpperAFT(FontString), InStr(ToUpperAFT(FontString), ": ") + 2)
        ' Only the last character is dropped, because the upper-case copy has the same length as
        ' FontString.
        If ToUpperAFT(FontString).EndsWith("]") Then FontString = Mid(ToUpperAFT(FontString), 1, Len(FontString) - 1)
        Try
            Dim s() As String = (FontString.Split(","c))
            Dim i As String
            Dim a() As String
            Dim name As FontFamily
            Dim size As Single
            Dim style As FontStyle
            ' Pairs are split on "," and then on "="; unknown keys are ignored, and a key that
            ' appears twice keeps its last value.
            For Each i In s
                a = (i.Split("="c))
                Select Case ToUpperAFT(a(0)).Trim
                    Case "NAME"
                        name = New FontFamily((a(1).Trim))
                    Case "SIZE"
                        size = CDecimalRead(a(1).Trim)
                    Case "STYLE"
                        ' Option Strict Off converts the numeric text, for example "3", to
                        ' FontStyle Bold Or Italic, which matches what FontToString writes.
                        style = (a(1).Trim)
                End Select
            Next
            font_found = New Font(name, size, style)
        Catch ex As Exception
            font_found = def
        End Try
        FontFromString = font_found
        Return FontFromString
    End Function

    ''' <summary>
    ''' Builds display text such as "Arial 10 pt. Bold Italic". Size is shown with at most one
    ''' decimal. Errors are skipped only when EXE_Mode is True; otherwise they reach the caller.
    ''' </summary>
    Public Function GetFontString(ByRef LocalFont As Font) As String
        'Converts LocalFont.Font to a String.
        If EXE_Mode = True Then On Error Resume Next
        With LocalFont
            GetFontString = .Name
            GetFontString = GetFontString & " " & Format(.Size, "##0.#") & " pt."
            If .Bold = True Then GetFontString = GetFontString & " Bold"
            If .Italic = True Then GetFontString = GetFontString & " Italic"
        End With
        Return GetFontString
    End Function

    ''' <summary>
    ''' Returns the Tag of the first checked RadioButton among the direct children of opts,
    ''' converted to Integer. Radio buttons inside nested containers are not seen. If none is
    ''' checked, ValueIfNoSelect is returned (default -1). If an exception occurs, such as a
    ''' non-numeric Tag, a message box shows it and the result stays 0.
    ''' </summary>
    Public Function GetOption(ByVal opts As Control, Optional ByVal ValueIfNoSelect As Object = -1) As Integer
        Try
            For Each ctrl As Control In opts.Controls
                If TypeOf ctrl Is RadioButton AndAlso CBool(CObj(ctrl).Checked) Then
                    GetOption = ctrl.Tag
                    Exit Function
                End If
            Next
            GetOption = ValueIfNoSelect
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' A checked button without a Tag returns its position in opts.Controls. Because no checked
    ''' button also returns 0, an untagged button at position 0 cannot be told apart from no
    ''' selection.
    ''' </summary>
    Public Function GetOptionGD(ByVal opts As Control) As Integer
        Try
            For i As Integer = 0 To opts.Controls.Count - 1
                If TypeOf opts.Controls.Item(i) Is RadioButton AndAlso CBool(DirectCast(opts.Controls.Item(i), RadioButton).Checked) Then
                    If opts.Controls(i).Tag Is Nothing Then
                        Return i
                    End If
                    Return opts.Controls(i).Tag
                End If
            Next
            Return 0
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Only top-level controls are changed; children of a hidden container keep their own Visible
    ''' value but are not shown.
    ''' </summary>
    Public Sub HideAllControls(ByRef AForm As System.Windows.Forms.Form)
        'Purpose: hide all controls on the form
        Dim ctrl As Control
        For Each ctrl In AForm.Controls
            ctrl.Visible = False
        Next
    End Sub

    Public Function GetSelectedItemData_DEAD(ByRef Combo1 As AFTComboBox) As Integer
    End Function

    ''' <summary>
    ''' MinValueType magnitudeGreaterThanOrEqualTo rejects values below MinValue, and
    ''' magnitudeGreaterThan also rejects MinValue itself; MaxValueType works the same way at the
    ''' top. The checks run in order, so only the first violation is reported. Failed is only ever
    ''' set True, so the caller must start it at False. Empty text passes unless StringMustExist is
    ''' set.
    ''' </summary>
    Public Sub CheckParameterMagnitude(ByRef TXT_Parameter As Control, ByVal Description As String, ByVal MinValue As Single, ByVal MinValueType As magnitudeValueTypeEnum, ByVal MaxValue As Single, ByVal MaxValueType As magnitudeValueTypeEnum, Optional ByRef Failed As Boolean = False, Optional ByRef StringMustExist As Boolean = False)
        Dim msg As String
        Dim Number_Parameter As Single
        If Len(TXT_Parameter.Text) > 0 Then
            Number_Parameter = CSingle(TXT_Parameter.Text)
            If Err.Number > 0 Then msg = "Improper entry for " & Description & "." : GoTo err1
            If Number_Parameter < MinValue And MinValueType = magnitudeValueTypeEnum.magnitudeGreaterThanOrEqualTo Then
                ' With a zero lower bound, the message talks about negatives instead of naming the
                ' bound.
                If MinValue = 0 Then
                    msg = "A negative " & Description & " is not allowed."
                    msg = msg & " Please enter a new " & Description & " that is non-negative."
                Else
                    msg = "A " & Description & " less than " & ToSTR(MinValue) & " is not allowed."
                    msg = msg & " Please enter a new " & Description & "."
                End If
                GoTo err1
            ElseIf Number_Parameter <= MinValue And MinValueType = magnitudeValueTypeEnum.magnitudeGreaterThan Then
                If MinValue = 0 Then
                    msg = "The " & Description & " must be greater than zero."
                    msg = msg & " Please enter a new " & Description & "."
                Else
                    msg = "A " & Description & " less or equal to " & ToSTR(MinValue) & " is not allowed."
                    msg = msg & " Please enter a new " & Description & "."
                End If
                GoTo err1
            ElseIf Number_Parameter > MaxValue And MaxValueType = magnitudeValueTypeEnum.magnitudeGreaterThanOrEqualTo Then
                msg = "A " & Description & " greater than " & ToSTR(MaxValue) & " is not allowed."
                msg = msg & " Please enter a new " & Description & "."
                GoTo err1
            ElseIf Number_Parameter >= MaxValue And MaxValueType = magnitudeValueTypeEnum.magnitudeGreaterThan Then
                msg = "A " & Description & " greater or equal to " & ToSTR(MaxValue) & " is not allowed."
                msg = msg & " Please enter a new " & Description & "."
                GoTo err1
            Else
                ' Valid entries are written back in the ToSTR form of the parsed number.
                TXT_Parameter.Text = ToSTR(CSingle(TXT_Parameter.Text))
            End If
        Else
            If StringMustExist Then msg = "A value must be entered for " & Description & "." : GoTo err1
        End If

        Exit Sub

' Restores the normal cursor before the message box, then shows the message and marks the call as
' failed.
err1:   Cursor.Current = Cursors.Default
        MsgBox(msg, MsgBoxStyle.Exclamation, AFTAppName)
        With TXT_Parameter
            ' A negative entry is replaced by its magnitude, for example "-5" becomes "5", so the
            ' box holds a starting point for the next entry.
            If CSingle(.Text) < 0 Then .Text = ToSTR(-CSingle(.Text))
        End With
        Failed = True
        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns Integer: True becomes -1 and False becomes 0. Captions are compared
    ''' case-insensitively, so "OUTPUT" matches a form captioned "Output".
    ''' </summary>
    Public Function IsFormLoaded(ByVal WindowCaption As String) As Integer
        IsFormLoaded = False
        For i As Integer = 0 To My.Application.OpenForms.Count - 1
            If My.Application.OpenForms(i).Text = WindowCaption Then
                IsFormLoaded = True
                Exit For
            End If
        Next
    End Function

    Public Function IsAtleastOneItemChecked(ByRef LocalList As AFTCheckedListBox) As Boolean
        If EXE_Mode = True Then On Error Resume Next
        IsAtleastOneItemChecked = False
        If LocalList.CheckedItems.Count > 0 Then IsAtleastOneItemChecked = True
    End Function

    ''' <summary>
    ''' Only CheckState.Checked counts; Indeterminate returns False.
    ''' </summary>
    Public Function IsCheckBoxChecked(ByRef LocalCheckBox As CheckBox) As Boolean
        With LocalCheckBox
            If .CheckState = CheckState.Checked Then
                IsCheckBoxChecked = True
            Else
                IsCheckBoxChecked = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Non-empty NewText matches on item Name (case-insensitive); otherwise Value is compared with
    ''' Item1, whose default Nothing means 0. Only the first match is checked, and no match returns
    ''' False.
    ''' </summary>
    Public Function ListItemDataIsSelected(ByRef List1 As AFTListBox, Optional ByRef Item1 As Integer = Nothing, Optional ByRef NewText As String = "") As Boolean
        Dim index As Integer
        ListItemDataIsSelected = False
        With List1
            If Len(NewText) > 0 Then
                For index = 0 To .Items.Count - 1
                    If List1.Items.Item(index).Name = NewText Then
                        ListItemDataIsSelected = .GetSelected(index)
                        Exit For
                    End If
                Next
            Else
                For index = 0 To .Items.Count - 1
                    If List1.Items.Item(index).Value = Item1 Then
                        ListItemDataIsSelected = .GetSelected(index)
                        Exit For
                    End If
                Next
            End If
        End With
    End Function

    ''' <summary>
    ''' The result starts True and each branch exits early on a match. Reaching the end, or passing
    ''' any other control type, gives False.
    ''' </summary>
    Public Function ItemIsInList(ByRef ListCombo1 As Control, ByRef NewText As String) As Boolean
        'Determines if NewText is in the list box, checked list box or combo box
        ItemIsInList = True
        Dim subs As AFTCheckedListBox
        Dim list As AFTListBox
        ' The control is assigned to a typed variable so the lookup gets the list-box or
        ' checked-list type it needs.
        If TypeOf ListCombo1 Is AFTListBox Then
            list = ListCombo1
            If Find_ListBox_ListIndex(list, NewText) >= 0 Then Exit Function 'If found in list, let it go through
        ElseIf TypeOf ListCombo1 Is AFTCheckedListBox Then
            subs = ListCombo1
            If Find_ListBox_ListIndex(subs, NewText) >= 0 Then Exit Function 'If found in list, let it go through
        ElseIf TypeOf ListCombo1 Is AFTComboBox Then
            If Find_ComboBox_ListIndex(ListCombo1, NewText) >= 0 Then Exit Function 'If found in list, let it go through
        End If
        ItemIsInList = False
    End Function

    ''' <summary>
    ''' Text lookup takes precedence over ItemData1; if nothing is found (negative index), the
    ''' selection is left unchanged. SelectState False unselects the item.
    ''' </summary>
    Public Sub SelectItemInList(ByRef List1 As AFTListBox, Optional ByRef NewText As String = "", Optional ByRef ItemData1 As Integer = 0, Optional ByRef SelectState As Boolean = True)
        Dim idx As Integer
        With List1
            If Len(NewText) > 0 Then
                idx = Find_ListBox_ListIndex(List1, NewText)
            Else
                idx = Find_ListBox_ItemData_ListIndex(List1, ItemData1)
            End If
            If idx >= 0 Then .SetSelected(idx, SelectState)
        End With
    End Sub

    Public Sub SelectItemInList(ByRef List1 As AFTCheckedListBox, Optional ByRef NewText As String = "", Optional ByRef ItemData1 As Integer = 0, Optional ByRef SelectState As Boolean = True)
        Dim idx As Integer
        With List1
            If Len(NewText) > 0 Then
                idx = Find_ListBox_ListIndex(List1, NewText)
            Else
                ' The checked-list version finds the item by data value through the list's own
                ' lookup.
                idx = List1.AFTListGetIndex(ItemData1)
            End If
            If idx >= 0 Then .SetSelected(idx, SelectState)
        End With
    End Sub

    ''' <summary>
    ''' Pass State True to select every item.
    ''' </summary>
    Public Sub ClearListBoxSelections(ByRef List1 As AFTCheckedListBox, Optional ByRef State As Boolean = False)
        'ClearListBoxSelections: sets the selected state of every item to State; by default this UNSELECTS all items
        'Assumes  : goes through entire list
        Dim i As Integer
        With List1
            For i = 0 To .Items.Count - 1
                .SetSelected(i, State)
            Next
        End With
    End Sub

    Public Sub ClearListBoxSelections(ByRef List1 As AFTListBox, Optional ByRef State As Boolean = False)
        'ClearListBoxSelections: sets the selected state of every item to State; by default this UNSELECTS all items
        'Assumes  : goes through entire list
        Dim i As Integer
        With List1
            For i = 0 To .Items.Count - 1
                .SetSelected(i, State)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Uses the same bound rules as CheckParameterMagnitude but works on a value, so no text is
    ''' rewritten or required. DisplayMessage False returns the message in msgString instead of
    ''' showing it. Failed is only set True, never cleared.
    ''' </summary>
    Public Sub CheckParameterMagnitudeAsValue(ByRef Parameter As Object, ByVal Description As String, ByVal MinValue As Single, ByVal MinValueType As magnitudeValueTypeEnum, ByVal MaxValue As Single, ByVal MaxValueType As magnitudeValueTypeEnum, Optional ByRef DisplayMessage As Boolean = True, Optional ByRef msgString As String = "", Optional ByRef Failed As Boolean = False)
        'Requires: CL_Common.ToSTR, RENVEVIAAppName
        'Effects : Checks Parameter against MinValue and MaxValue.  If it is within range, does nothing; otherwise:
        '      sets Failed and either shows the message or returns it in msgString
        'Assumes : Used for "real-time" on-screen parameter checks.
        Dim msg As String
        Dim Number_Parameter As Single
        Const vbKey1 = "A "
        Const vbKey1b = "A negative "
        Const vbKey3 = "The "
        Const vbKey5 = " is not allowed."
        Const vbKey8 = " greater or equal to "

        ' Going through CStr lets both numbers and numeric strings be accepted.
        Number_Parameter = CSingle(CStr(Parameter))
        If Number_Parameter < MinValue And MinValueType = magnitudeValueTypeEnum.magnitudeGreaterThanOrEqualTo Then
            msg = vbKey1b & Description & vbKey5
            msg = msg & " Please enter a new " & Description & " that is non-negative."
        ElseIf Number_Parameter <= MinValue And MinValueType = magnitudeValueTypeEnum.magnitudeGreaterThan Then
            msg = vbKey3 & Description & " must be greater than zero."
            msg = msg & " Please enter a new " & Description & "."
        ElseIf Number_Parameter > MaxValue And MaxValueType = magnitudeValueTypeEnum.magnitudeGreaterThanOrEqualTo Then
            msg = vbKey1 & Description & " greater than " & ToSTR(MaxValue) & vbKey5
            msg = msg & " Please enter a new " & Description & "."
        ElseIf Number_Parameter >= MaxValue And MaxValueType = magnitudeValueTypeEnum.magnitudeGreaterThan Then
            msg = vbKey1 & Description & vbKey8 & ToSTR(MaxValue) & vbKey5
            msg = msg & " Please enter a new " & Description & "."
        Else
            ' A value within range leaves Failed and msgString untouched.
            Exit Sub
        End If

        Failed = True
        If DisplayMessage Then
            Cursor.Current = Cursors.Default
            MsgBox(msg, MsgBoxStyle.Exclamation, AFTAppName)
        Else
            msgString = msg
        End If
    End Sub

    ''' <summary>
    ''' Adds each number from StartNumber to EndNumber inclusive, in steps of Increment, with the
    ''' number as item data. For example, 1 to 10 step 3 with LeadingText "Row" gives "Row 1", "Row
    ''' 4", "Row 7" and "Row 10". A start past the end adds nothing. The first item is selected
    ''' whenever the list is not empty.
    ''' </summary>
    Public Sub FillComboNumbers(ByRef Combo1 As AFTComboBox, ByRef StartNumber As Integer, ByRef EndNumber As Integer, Optional ByRef Increment As Integer = 1, Optional ByRef LeadingText As String = "", Optional ByRef ClearList As Boolean = True)
        Dim s As String
        If Len(LeadingText) > 0 Then s = LeadingText & " " Else s = ""
        With Combo1
            ' ClearList False skips BindStart, but BindEnd still runs after new items are
            ' appended.
            If ClearList = True Then .BindStart()
            For i As Integer = StartNumber To EndNumber Step Increment
                .AFTListAdd(s & ToSTR(i), i)
            Next
            .BindEnd()
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Same body as FillComboNumbers, so it gives the same items, data and selection.
    ''' </summary>
    Public Sub FillComboNumbersValue(ByRef Combo1 As AFTComboBox, ByRef StartNumber As Integer, ByRef EndNumber As Integer, Optional ByRef Increment As Integer = 1, Optional ByRef LeadingText As String = "", Optional ByRef ClearList As Boolean = True)
        Dim s As String
        If Len(LeadingText) > 0 Then s = LeadingText & " " Else s = ""
        With Combo1
            If ClearList = True Then .BindStart()
            For i As Integer = StartNumber To EndNumber Step Increment
                .AFTListAdd(s & ToSTR(i), i)
            Next
            .BindEnd()
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Splits only on CR LF (vbNewLine), so a lone LF stays inside a line. The lines are appended
    ''' after any existing items.
    ''' </summary>
    Public Sub AddStringArrayToListBox_NotRENVEVIA(ByRef List1 As ListBox, ByRef InString As String, Optional ByRef AllowBlankLines As Boolean = True, Optional TabEachLine As Boolean = False)
        Dim i As Integer
        Dim lines As New List(Of String)
        lines.AddRange(InString.Split(New String() {vbNewLine}, StringSplitOptions.None))
        If (Not AllowBlankLines) Or TabEachLine Then
            ' Walking backwards lets RemoveAt drop a blank line without shifting lines that have
            ' not been visited yet.
            For i = lines.Count - 1 To 0 Step -1
                If Not AllowBlankLines And lines(i).Trim = "" Then
                    lines.RemoveAt(i)
                ElseIf TabEachLine Then
                    ' A line that is removed is never tabbed; with blank lines allowed, every line
                    ' gets a leading tab.
                    lines(i) = vbTab & lines(i)
                End If
            Next
        End If
        List1.Items.AddRange(lines.ToArray)
    End Sub
    ''' <summary>
    ''' Each CR LF-separated piece becomes an item, and so does the text after the last separator. A
    ''' trailing CR LF therefore adds an empty last item only when AllowBlankLines is True.
    ''' </summary>
    Public Sub AddStringArrayToListBox(ByRef List1 As AFTListBox, ByRef InString As String, Optional ByRef AllowBlankLines As Boolean = True)
        Dim str, lineText As String, pos As Integer
        str = InString
        pos = InStr(str, vbNewLine)
        While pos <> 0
            lineText = Left(str, pos - 1)
            If AllowBlankLines Or Len(Trim(lineText)) > 0 Then
                List1.AFTListAdd(lineText)
            End If
            ' The remaining text moves past the line just handled, and the search repeats until no
            ' CR LF is left.
            str = RightX(str, pos + 1)
            pos = InStr(str, vbNewLine)
        End While
        If AllowBlankLines Or Len(Trim(str)) > 0 Then
            List1.AFTListAdd(str)
        End If
    End Sub
#End Region '"Common_Controls Functions"

End Module
