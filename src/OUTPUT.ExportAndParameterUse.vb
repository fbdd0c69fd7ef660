' Writes the input and output report tables to a delimited text file, and provides lookups used by
' the output and visual results screens: database defaults for a property, delta symbols, whether
' an output parameter is displayed, unit counts and unit lists for combo boxes. ExportOutput walks
' the print settings of the active window and sends each selected list or grid to ExportList or
' ExportGrid with the caller's separator and quote. When the output window is active and extra
' model data is requested, it writes the input tables first, then switches to the output window
' and repeats. The parameter helpers read the shared tables JctOutputParams, PipeOutputParams,
' PipeTransOutputParams and VisualOutput. Most of these routines switch to On Error Resume Next
' when EXE_Mode is at or above SolveMod.ErrorTrap.
Option Compare Text
Imports AFT.StringsRes
Imports AFT
Imports System.Math

Partial Module OUTPUT

    ''' <summary>
    ''' The file is opened with OpenMode.Output, so an existing file of that name is replaced.
    ''' Separator and Quote are passed on to ExportList and ExportGrid, and Quote also wraps the
    ''' type name of an unsupported control. BatchFlagExportOutput, when true, drops the junction
    ''' 'Multiple Losses' tab.
    ''' </summary>
    Public Sub ExportOutput(ByVal FileName As String, ByVal Separator As String, ByVal Quote As String, Optional ByVal BatchFlagExportOutput As Object = False)

        'Export the text for Input Summary tables and Input/Output Data tables to the specified tab-delimited file

        Dim FileNum As Integer
        Dim OutputReference As String, SUBTitleText As String
        Dim LabelOutputToo As Boolean
        Dim DividerLength As Integer, InNum As Integer
        Dim Fwd As OutputForm
        Dim PrintFormat As PrintFormatProps = FORMOutput.PrintFormat
        ' Below ErrorTrap, any error stops the export and reaches the caller. At or above it, a
        ' failing statement is skipped and the export carries on with whatever it can still write.
        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next

        ' In the Select below, 2 selects the input window and 3 the output window. For any other
        ' value, the output print settings from the declaration are used and the loop runs once.
        InNum = FORMMDI.PrimaryWindowActive

        SUBTitleText = ""
        OutputReference = ""

        ' FreeFile supplies an unused file number, which every PrintLine writes to and FileClose
        ' releases at the end.
        FileNum = FreeFile()
        FileOpen(FileNum, FileName, OpenMode.Output)

        LabelOutputToo = False
        Dim LabelInputToo As Boolean = False
        Dim FirstLine As Boolean = False
        Dim Base As String
        Dim Frm As Form
        Dim GridCtrl As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Dim LstBox As AFTListBox
        Dim MatchFound As Boolean = False
        Dim TextStr As String, DividerLine As String

        Select Case InNum

            Case 2
                With FORMInput
                    Call FORMMDI.SetActiveForm(FORMInput)
                    PrintFormat = .PrintFormat
                End With

            Case 3
                ' With extra model data requested from the output window, the export begins with
                ' the input tables. LabelInputToo then makes the loop come back for the output
                ' tables after a second banner.
                If FORMOutput.PrintFormat.PrintModelDataExtra Then
                    InNum = 2
                    With FORMInput
                        Call FORMMDI.SetActiveForm(FORMInput)
                        PrintFormat = .PrintFormat
                    End With
                    LabelInputToo = True
                Else
                    ' SetupPrintFormatting is called before PrintFormat is read again, so the copy
                    ' used reflects what that call sets up.
                    FORMOutput.SetupPrintFormatting()
                    PrintFormat = FORMOutput.PrintFormat
                End If
        End Select

        If LabelInputToo Then

            Base = "="
            TextStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF INPUT DATA", "", "", "", "")

            ' The banner is the localized text framed by '== ' and ' ==', with a line of '=' of
            ' equal length above and below. A 23-character text gives a 29-character line (2 + 1 +
            ' 23 + 1 + 2).
            TextStr = New String(Base, 2) & " " & TextStr & " " & New String(Base, 2)
            DividerLength = Len(TextStr)
            DividerLine = New String(Base, DividerLength)

            PrintLine(FileNum, DividerLine)
            PrintLine(FileNum, TextStr)
            PrintLine(FileNum, DividerLine)
            PrintLine(FileNum, "")
            PrintLine(FileNum, "")

        End If

        ' The loop makes at most two passes. The first exports the current print settings. The
        ' Select at the end of the pass either exits or, after the input pass of a combined
        ' export, switches to the output settings for one more pass.
        While True

            With PrintFormat

                ' General entries are written first, and an entry must be both Selected and Show
                ' to be written.
                For Each Key As PrintInfo In .General.Values

                    If Key.Selected And Key.Show Then

                        ' Option Compare Text makes this comparison and the other tab-name
                        ' comparisons ignore case. A Warnings tab whose list holds a 'No Warnings'
                        ' item is skipped entirely by jumping to SkipPrint.
                        If Key.Text = "Warnings" Then
                            If TypeOf Key.TabPage.Controls(0) Is ListBox Then
                                For Each Item As String In CType(Key.TabPage.Controls(0), ListBox).Items
                                    If Item = "No Warnings" Then
                                        GoTo SkipPrint
                                    End If
                                Next
                            End If
                        End If

                        ' A normal entry gets a title, a blank line, the content of the first
                        ' control on its tab and a trailing blank line.
                        If Not Key.Text = "Model Reference Information" Then
                            PrintLine(FileNum, "")

                            PrintLine(FileNum, Key.Text)

                            PrintLine(FileNum, "")

                            If Key.TabPage.Controls.Count > 0 Then

                                If TypeOf Key.TabPage.Controls(0) Is ListBox Then

                                    ExportList(FileNum, CType(Key.TabPage.Controls(0), ListBox), Separator, Quote)

                                    PrintLine(FileNum, "")

                                ElseIf TypeOf Key.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then

                                    ExportGrid(FileNum, CType(Key.TabPage.Controls(0), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic), Separator, Quote)

                                    PrintLine(FileNum, "")

                                Else

                                    ' For a control that is neither a list nor a grid, only its
                                    ' quoted type name is written.
                                    PrintLine(FileNum, Quote & TypeName(Key.TabPage.Controls(0)) & Quote)
                                    PrintLine(FileNum, "")

                                End If

                            End If

                        ElseIf Key.Selected Then

                            ' 'Model Reference Information' exports no control: only its title and
                            ' the reference text from COMPDATA.OutputData are written.
                            ' SUBTitleText and OutputReference stay empty, so titles are written
                            ' unchanged.
                            PrintLine(FileNum, SUBTitleText & Key.Text & OutputReference)
                            PrintLine(FileNum, "")
                            PrintLine(FileNum, COMPDATA.OutputData.OutputReference)
                            PrintLine(FileNum, "")
                            FirstLine = True

                        End If

                    End If
SkipPrint:
                Next

                ' A pipe tab is exported only when it holds at least one control, and only its
                ' first control is read.
                For Each Key As PrintInfo In .Pipe.Values

                    If Key.Selected And Key.Show Then

                        If Key.TabPage.Controls.Count > 0 Then

                            PrintLine(FileNum, "")

                            ' In batch mode the headings are left out, leaving only the table
                            ' text.
                            If Not BatchMode Then

                                ' The 'Pipes' tab gets a heading chosen by pass: 'Pipe Input
                                ' Table' while InNum is 2, and 'Pipe Output Table' otherwise.
                                If Key.TabPage.Text = "Pipes" Then
                                    If InNum = 2 Then
                                        PrintLine(FileNum, SUBTitleText & "Pipe Input Table" & OutputReference)
                                    Else
                                        PrintLine(FileNum, SUBTitleText & "Pipe Output Table" & OutputReference)
                                    End If
                                Else
                                    PrintLine(FileNum, SUBTitleText & Key.TabPage.Text & OutputReference)
                                End If

                                PrintLine(FileNum, "")

                            End If


                            ' Lists are followed by three blank lines whether or not batch mode is
                            ' on.
                            If TypeOf Key.TabPage.Controls(0) Is ListBox Then

                                ExportList(FileNum, CType(Key.TabPage.Controls(0), ListBox), Separator, Quote)

                                PrintLine(FileNum, "")
                                PrintLine(FileNum, "")
                                PrintLine(FileNum, "")

                            ElseIf TypeOf Key.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then

                                ExportGrid(FileNum, CType(Key.TabPage.Controls(0), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic), Separator, Quote)

                                ' Grids are followed by a blank line only outside batch mode, so
                                ' in batch output the tables sit back to back.
                                If Not BatchMode Then PrintLine(FileNum, "")

                            End If

                        End If

                    End If

                Next Key

                ' Junction tabs follow the same pattern. 'All Junctions' and 'Transient' get
                ' renamed headings, and ' Table' is appended to other tab names.
                For Each Key As PrintInfo In .Junction.Values

                    If Key.Selected And Key.Show Then

                        ' Continue For moves straight to the next junction tab, so nothing at all
                        ' is written for 'Multiple Losses', not even the leading blank line.
                        If BatchFlagExportOutput And Key.TabPage.Text = "Multiple Losses" Then Continue For
                        If Key.TabPage.Controls.Count > 0 Then

                            If Not BatchMode Then

                                PrintLine(FileNum, "")

                                If Key.TabPage.Text = "All Junctions" Then
                                    PrintLine(FileNum, SUBTitleText & "All Junction Table" & OutputReference)
                                ElseIf Key.TabPage.Text = "Transient" Then
                                    PrintLine(FileNum, SUBTitleText & "Junction Transient Data" & OutputReference)
                                Else
                                    PrintLine(FileNum, SUBTitleText & Key.TabPage.Text & " Table" & OutputReference)
                                End If

                                PrintLine(FileNum, "")

                            End If


                            If TypeOf Key.TabPage.Controls(0) Is ListBox Then

                                ExportList(FileNum, CType(Key.TabPage.Controls(0), ListBox), Separator, Quote)

                                PrintLine(FileNum, "")


                            ElseIf TypeOf Key.TabPage.Controls(0) Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then

                                ExportGrid(FileNum, CType(Key.TabPage.Controls(0), C1.Win.C1FlexGrid.Classic.C1FlexGridClassic), Separator, Quote)

                                If Not BatchMode Then PrintLine(FileNum, "")

                            End If

                            ' Outside batch mode, two extra blank lines separate junction tables.
                            If Not BatchMode Then

                                PrintLine(FileNum, "")
                                PrintLine(FileNum, "")

                            End If

                        End If

                    End If

                Next Key

                Fwd = FORMOutput

                ' Only the input pass of a combined export continues. The output pass (InNum 3)
                ' and single-window exports fall through to Exit While.
                Select Case InNum

                    Case 2

                        If LabelInputToo Then

                            ' LabelOutputToo keeps the output banner from being written twice.
                            ' Setting InNum to 3 makes the next pass end at Case Else.
                            If FORMOutput.PrintFormat.PrintModelDataExtra And Not LabelOutputToo Then

                                PrintLine(FileNum, "")
                                PrintLine(FileNum, "")

                                Base = "="
                                TextStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "BEGINNING OF OUTPUT DATA", "", "", "", "")

                                TextStr = New String(Base, 2) & " " & TextStr & " " & New String(Base, 2)
                                DividerLength = Len(TextStr)
                                DividerLine = New String(Base, DividerLength)

                                PrintLine(FileNum, DividerLine)
                                PrintLine(FileNum, TextStr)
                                PrintLine(FileNum, DividerLine)

                                PrintLine(FileNum, "")
                                PrintLine(FileNum, "")
                                PrintLine(FileNum, "")

                                LabelOutputToo = True
                                InNum = 3
                                Call FORMMDI.SetActiveForm(FORMOutput)
                                PrintFormat = FORMOutput.PrintFormat

                            Else
                                Exit While
                            End If
                        Else
                            Exit While
                        End If

                    Case Else

                        Exit While

                End Select

            End With

        End While

        Frm = Nothing
        GridCtrl = Nothing
        LstBox = Nothing
        Fwd = Nothing

        ' Each Exit While lands here, where the file number is released.
        FileClose(FileNum)

    End Sub
    ''' <summary>
    ''' Scans databases 1 to NumDatabases in order and takes the first one whose DBField(Index) is
    ''' positive. It returns that value in DBDefault and the database number in DBIndex. With no
    ''' match, DBDefault is 0 and DBIndex keeps whatever the caller passed in.
    ''' </summary>
    Public Sub GetDBDefault(ByVal Index As Integer, ByRef DBDefault As Integer, ByRef DBIndex As Integer)

        Dim i As Integer

        DBDefault = 0

        'FOR K = 1 TO MAX VALID DBASE
        For i = 1 To NumDatabases
            'IF THE DBASE VALUE OF THE PHYSICAL PROPERTY INDEX IS GT 0 THEN
            'IF THIS IS A VALID DBASE PROPERTY
            If DatabaseObj(i).DBField(Index) > 0 Then
                'SET THE DBASE DEFAULT TO THE PHYSICAL PROPERTY INDEX VALUE IN K DBASE
                DBDefault = DatabaseObj(i).DBField(Index)
                DBIndex = i
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps a delta type code to its short symbol, for example 7 to 'dHGL'. Any code not listed
    ''' returns an empty string.
    ''' </summary>
    Public Function GetDeltaSymbol(ByRef DeltaType As Integer) As String

        Select Case DeltaType
            Case 1
                GetDeltaSymbol = "dP"
            Case 3
                GetDeltaSymbol = "dPo"
            Case 7
                GetDeltaSymbol = "dHGL"
            Case 9
                GetDeltaSymbol = "dEGL"
            Case 14
                GetDeltaSymbol = "dT"
            Case 36
                GetDeltaSymbol = "dEl"
            Case Else
                GetDeltaSymbol = ""
        End Select

    End Function
    ''' <summary>
    ''' The result is an Integer, so True comes back as -1 and False as 0. A junction output
    ''' parameter counts as used when its DisplayStatus is positive.
    ''' </summary>
    Public Function IsJctOutputParameterUsed(ByVal Index As Integer) As Integer

        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next

        If JctOutputParams(Index).DisplayStatus > 0 Then
            IsJctOutputParameterUsed = True
        Else
            IsJctOutputParameterUsed = False
        End If

    End Function
    ''' <summary>
    ''' Applies the same rule as the junction version to PipeOutputParams: -1 when DisplayStatus is
    ''' positive, 0 otherwise.
    ''' </summary>
    Public Function IsPipeOutputParameterUsed(ByVal Index As Integer) As Integer

        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next

        If PipeOutputParams(Index).DisplayStatus > 0 Then
            IsPipeOutputParameterUsed = True
        Else
            IsPipeOutputParameterUsed = False
        End If

    End Function

    ''' <summary>
    ''' Returns the 1-based slot in the visual results list where the parameter appears, or 0 if
    ''' none matches. PipeOrJct 2 means pipes, and any other value means junctions. For InOutType 1
    ''' with FilterType 0, ParamNum is a position in the display order and is translated to a
    ''' parameter id. Other combinations compare ParamNum directly with the stored value.
    ''' </summary>
    Public Function IsParameterShownInVR(ByRef PipeOrJct As Integer, ByRef InOutType As Integer, ByRef FilterType As Integer, ByRef ParamNum As Integer) As Integer

        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next

        Dim i As Integer, k As Integer, ParamID As Integer

        'SEE IF A PARAMETER IS SHOWN IN THE VISUAL RESULTS DISPLAY
        IsParameterShownInVR = 0
        ParamID = 0

        If PipeOrJct = 2 Then
            '    IS A PIPE PARAMETER
            For i = 1 To VisualOutput.NumPipeParams(InOutType)
                ' A matching id counts only if the parameter has no units, or if the slot's units
                ' equal the display order's OutputDisplayUnits. Otherwise the scan continues with
                ' later slots.
                If InOutType = 1 And FilterType = 0 Then
                    k = OutputData.DisplayOrderPipe(ParamNum).ParamID
                    '    PARAMETER NUMBER
                    If VisualOutput.PipeParameters(InOutType, i) = k Then
                        '        MATCH IS FOUND - CHECK IF UNITS ALSO MATCH
                        If PipeOutputParams(k).UsesUnits Then
                            'CHECK UNITS
                            If VisualOutput.PipeUnits(InOutType, i) = OutputData.DisplayOrderPipe(ParamNum).OutputDisplayUnits Then
                                'STANDARD CODE FOR COL & PLOT
                                IsParameterShownInVR = i
                                Exit Function
                            End If
                        Else
                            IsParameterShownInVR = i
                            Exit Function
                        End If
                    End If
                ElseIf InOutType = 2 And FilterType = 0 Then
                    ' Transient ids can be stored negated. A negative ParamNum indexes the display
                    ' order by its absolute value and matches the negated id: for ParamNum -4
                    ' whose entry has ParamID 12, a slot holding -12 matches.
                    If ParamNum > 0 Then
                        k = OutputData.DisplayOrderPipeTrans(ParamNum).ParamID
                        '            PARAMETER NUMBER
                        If VisualOutput.PipeParameters(InOutType, i) = k Then
                            'MATCH IS FOUND - SAVE IN CASE UNITS DONT MATCH BUT ANOTHER PARAMETER DOES (for flip-flop case)
                            ParamID = i
                        End If
                    Else
                        k = OutputData.DisplayOrderPipeTrans(Abs(ParamNum)).ParamID
                        'PARAMETER NUMBER
                        If VisualOutput.PipeParameters(InOutType, i) = -k Then
                            'MATCH IS FOUND - SAVE IN CASE UNITS DONT MATCH BUT ANOTHER PARAMETER DOES (for flip-flop case)
                            ParamID = i
                        End If

                    End If

                    ' A remembered match is accepted if units don't apply or agree. On a unit
                    ' mismatch ParamID is cleared, so a later slot with the same id can still
                    ' match.
                    If ParamID > 0 Then
                        If PipeTransOutputParams(k).UsesUnits = True Then
                            'CHECK UNITS
                            If VisualOutput.PipeUnits(InOutType, i) = OutputData.DisplayOrderPipeTrans(Abs(ParamNum)).OutputDisplayUnits Then
                                'STANDARD CODE FOR COL & PLOT
                                IsParameterShownInVR = i
                                Exit Function
                            End If
                        Else
                            IsParameterShownInVR = i
                            Exit Function
                        End If
                        ParamID = 0
                    End If
                Else
                    ' Any other type or filter compares ParamNum with the stored value directly
                    ' and ignores units.
                    If VisualOutput.PipeParameters(InOutType, i) = ParamNum Then Return i
                End If
            Next i
        Else
            '    IS A JUNCTION PARAMETER
            For i = 1 To VisualOutput.NumJctParams(InOutType)
                ' Junction steady output follows the same pipe rule, using DisplayOrderJct and
                ' JctOutputParams.
                If InOutType = 1 And FilterType = 0 Then
                    k = OutputData.DisplayOrderJct(ParamNum).ParamID

                    'PARAMETER NUMBER
                    If VisualOutput.JctParameters(InOutType, i) = k Then
                        'MATCH IS FOUND - CHECK IF UNITS ALSO MATCH
                        If JctOutputParams(k).UsesUnits Then
                            'CHECK UNITS
                            If VisualOutput.JctUnits(InOutType, i) = OutputData.DisplayOrderJct(ParamNum).OutputDisplayUnits Then
                                'STANDARD CODE FOR COL & PLOT
                                IsParameterShownInVR = i
                                Exit Function
                            End If
                        Else
                            IsParameterShownInVR = i
                            Exit Function
                        End If
                    End If
                Else
                    If VisualOutput.JctParameters(InOutType, i) = ParamNum Then Return i
                End If
            Next i
        End If

    End Function
    ''' <summary>
    ''' Counts the visual results slots whose parameter uses units, for pipes (PipeOrJct 2) or for
    ''' junctions. Ids outside the checked range, including 0, are not counted.
    ''' </summary>
    Public Function NumUnitsInVR(ByRef PipeOrJct As Integer, ByRef InOutType As Integer) As Integer

        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next

        Dim i As Integer
        Dim ParamNum As Integer
        'NUMBER OF UNITS IN THE VR
        NumUnitsInVR = 0
        If PipeOrJct = 2 Then
            For i = 1 To VisualOutput.NumPipeParams(InOutType)
                ' InOutType 1 or less checks steady pipe ids 1 to 167. InOutType 2 checks
                ' transient ids 1 to 39 after taking the absolute value, so -3 and 3 both look up
                ' entry 3. Any other type counts nothing.
                ParamNum = VisualOutput.PipeParameters(InOutType, i)
                'ONLY PIPE PARAMETERS '
                If InOutType <= 1 Then
                    If ParamNum > 0 And ParamNum <= 167 Then
                        If PipeOutputParams(ParamNum).UsesUnits Then
                            NumUnitsInVR = NumUnitsInVR + 1
                        End If
                    End If
                ElseIf InOutType = 2 Then
                    'NEGATIVE NUMBERS ARE TRANSIENT TERMS ALSO USING USES UNITS
                    ParamNum = Abs(ParamNum)
                    If ParamNum > 0 And ParamNum <= 39 Then
                        If PipeTransOutputParams(ParamNum).UsesUnits Then
                            NumUnitsInVR = NumUnitsInVR + 1
                        End If
                    End If
                End If
            Next i
        Else
            'JUNCTION PARAMETERS
            For i = 1 To VisualOutput.NumJctParams(InOutType)
                ParamNum = VisualOutput.JctParameters(InOutType, i)
                ' Junction ids 1 to 66 are checked whatever the InOutType.
                If ParamNum > 0 And ParamNum <= 66 Then
                    If JctOutputParams(ParamNum).UsesUnits Then
                        NumUnitsInVR = NumUnitsInVR + 1
                    End If
                End If
            Next i
        End If

    End Function
    ''' <summary>
    ''' Returns -1 (True) when any character is outside the digits and the five characters + - . e
    ''' E, and 0 otherwise. '1.5e-3' gives 0 and '12a' gives -1. An empty string gives 0, and so
    ''' does a string like 'e+' made only of these characters.
    ''' </summary>
    Public Function IsText(ByVal CheckString As String) As Integer
        Dim j As Integer
        'SEE IF A STRING CONTAINS ONLY NUMBERS OR ANY TEXT
        IsText = False
        For j = 1 To Len(CheckString)
            If Asc(Mid(CheckString, j, 1)) < 48 Or Asc(Mid(CheckString, j, 1)) > 57 Then
                If Asc(Mid(CheckString, j, 1)) <> 46 And Asc(Mid(CheckString, j, 1)) <> 45 And Asc(Mid(CheckString, j, 1)) <> 43 And Asc(Mid(CheckString, j, 1)) <> 101 And Asc(Mid(CheckString, j, 1)) <> 69 Then   'CHECK FOR " + . -  Ee"
                    IsText = True
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the OutputCtrlName of the junction output parameter at Index.
    ''' </summary>
    Public Function JctParameterText(ByVal Index As Integer) As String

        Return JctOutputParams(Index).OutputCtrlName

    End Function

    ''' <summary>
    ''' BindStart and BindEnd bracket the item load, and the early exit calls BindEnd too, so both
    ''' paths close the pair. UnitType -1 means no units, so no items are loaded. The item matching
    ''' Units is selected after binding ends, and only when UnitsExist accepts it.
    ''' </summary>
    Public Sub LoadPipeComboBox(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
        '   LOADS THE COMBO BOX WITH THE CORRECT UNITS OR NOTHING IF NO UNITS APPLY
        '   NORMALLY CALLED WITH AN ERROR TRAP
        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next
        Combo.BindStart()
        With PipeOutputParams(Index)
            If .UnitType = -1 Then Combo.BindEnd() : Exit Sub

            'LOAD IT WITH THE CORRECT UNIT TYPE
            LoadUnitsInCombo(Combo, .UnitType)
            Combo.BindEnd()
            'MATCH TO THE GIVEN UNITS (3/29)
            If UnitsExist(Units) Then Change_ComboBox_ListIndex(Combo, Units, False, False, False)

        End With

    End Sub
    ''' <summary>
    ''' Returns the unit list for the pipe parameter's unit type. When UnitType is -1 it returns
    ''' Nothing, because the function exits before LB is assigned.
    ''' </summary>
    Public Function LoadPipeList(ByVal Index As Integer, ByVal Units As String) As Dictionary(Of Integer, String)

        '   LOADS A LIST WITH THE CORRECT UNITS OR NOTHING IF NO UNITS APPLY
        '   NORMALLY CALLED WITH AN ERROR TRAP
        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next

        Dim LB As Dictionary(Of Integer, String)

        With PipeOutputParams(Index)

            If .UnitType = -1 Then Exit Function 'No Units

            'LOAD IT WITH THE CORRECT UNIT TYPE
            LB = LoadUnitsInDictionary(.UnitType)

        End With

        Return LB

    End Function
    ''' <summary>
    ''' Transient counterpart of LoadPipeComboBox, reading PipeTransOutputParams. It has the same
    ''' no-units exit and selects the unit after BindEnd.
    ''' </summary>
    Public Sub LoadPipeTransientOutputComboBox(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
        '   LOADS THE COMBO BOX WITH THE CORRECT UNITS OR NOTHING IF NO UNITS APPLY
        '   NORMALLY CALLED WITH AN ERROR TRAP
        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next
        Combo.BindStart()

        With PipeTransOutputParams(Index)

            If .UnitType = -1 Then Combo.BindEnd() : Exit Sub 'No Units

            'LOAD IT WITH THE CORRECT UNIT TYPE
            LoadUnitsInCombo(Combo, .UnitType)
            Combo.BindEnd()

            'MATCH TO THE GIVEN UNITS (3/29)
            If UnitsExist(Units) Then Change_ComboBox_ListIndex(Combo, Units, False, False, False)


        End With

    End Sub
    ''' <summary>
    ''' Junction counterpart reading JctOutputParams. Here the matching unit is selected before
    ''' BindEnd, and the single BindEnd at the end covers the normal path.
    ''' </summary>
    Public Sub LoadJctComboBox(ByRef Combo As AFTComboBox, ByVal Index As Integer, ByVal Units As String)
        '   LOADS THE COMBO BOX WITH THE CORRECT UNITS OR NOTHING IF NO UNITS APPLY
        '   NORMALLY CALLED WITH AN ERROR TRAP
        If EXE_Mode < SolveMod.ErrorTrap Then On Error GoTo 0 Else On Error Resume Next
        Combo.BindStart()
        With JctOutputParams(Index)

            If .UnitType = -1 Then Combo.BindEnd() : Exit Sub 'No Units

            'LOAD IT WITH THE CORRECT UNIT TYPE
            LoadUnitsInCombo(Combo, .UnitType)


            'MATCH TO THE GIVEN UNITS (3/29)
            If UnitsExist(Units) Then Change_ComboBox_ListIndex(Combo, Units, False, False, False)


        End With
        Combo.BindEnd()
    End Sub
End Module
