Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' What every junction property window shares: its common fields, the icon size list, the loss
''' curve texts and the data grids' copy, paste, import and time offset.
''' </summary>
Partial Module JUNCTION

    ''' <summary>
    ''' A junction's special condition.
    ''' </summary>
    Public Enum SPECIALConditionTypeEnum
        SpecCondNone = 0
        SpecCondClosed = 1
    End Enum

    ''' <summary>
    ''' The spray junction values the goal seek and control can vary.
    ''' </summary>
    Public Enum SprayGSCParamEnum
        SprayGSCFlowArea = 0
        SprayGSCLoss = 1
        SprayGSCSpargerHoles = 2
        SprayGSCNumSprinklers = 3
        SprayGSCElevation = 4
    End Enum

    ''' <summary>
    ''' Fills a property window's common fields from its junction: name, number, elevations,
    ''' initial pressure and temperature, special condition, label and icon.
    ''' </summary>
    Public Sub LoadCommonJctData(ByVal F As iCommonJunctionForm)
        With F.cFormJCTObj
            F.cCMB_Name.Text = .Name
            F.cTXT_JctNumber.Text = ToSTR(.Number)
            F.cTXT_Elevation.Text = ToSTR(.Elevation)
            If F.cCMB_ElevationUnits.Items.Count = 0 Then Load_Length_Units(F.cCMB_ElevationUnits)
            Change_ComboBox_ListIndex(F.cCMB_ElevationUnits, .ElevationUnits)
            F.cCHK_ElevationSame.Checked = (.SecondElevationUsed = 0)
            If .SecondElevationUsed <> 0 Then F.cTXT_ElevationOut.Text = ToSTR(.ElevationOut) Else F.cTXT_ElevationOut.Text = ""

            If CommonStrings.UnitsExist(.InitialPressureUnits) Then
                F.cTXT_InitialPressure.Text = ToSTR(.InitialPressure)
                Change_ComboBox_ListIndex(F.cCMB_InitialPressureUnits, .InitialPressureUnits)
            Else
                F.cTXT_InitialPressure.Text = ""
            End If
            F.cOPT_InitialPressureHead.Checked = (.InitialPressureType = 1)
            F.cOPT_InitialPressurePressure.Checked = (.InitialPressureType <> 1)
            If CommonStrings.UnitsExist(.InitialTemperatureUnits) Then
                F.cTXT_InitialTemperature.Text = ToSTR(.InitialTemperature)
                Change_ComboBox_ListIndex(F.cCMB_InitialTemperatureUnits, .InitialTemperatureUnits)
            Else
                F.cTXT_InitialTemperature.Text = ""
            End If

            Select Case .SpecialCondition
                Case 1 : F.cOPT_SpecialCondition_Alt1.Checked = True
                Case 2 : F.cOPT_SpecialCondition_Alt2.Checked = True
                Case Else : F.cOPT_SpecialCondition_None.Checked = True
            End Select
            F.cCHK_DisplayNumber.Checked = (.ShowNameNum = ShowNameNumberEnum.number Or .ShowNameNum = ShowNameNumberEnum.folderandname)
            F.cCHK_DisplayName.Checked = (.ShowNameNum = ShowNameNumberEnum.name Or .ShowNameNum = ShowNameNumberEnum.folderandname)
        End With
        ChangeJctIcon(F.cIMG_Icon, F.cFormJCTObj)
    End Sub

    ''' <summary>
    ''' Writes a property window's common fields back to its junction: name, number, elevations,
    ''' initial pressure and temperature, label, icon size, design factor and notes. An empty
    ''' entry leaves no units ("None").
    ''' </summary>
    Public Sub XferCommonJctData(ByVal F As iCommonJunctionForm)
        With F.cFormJCTObj
            .Name = F.cCMB_Name.Text
            If IsNumeric(F.cTXT_JctNumber.Text) Then .Number = CInteger(F.cTXT_JctNumber.Text, False)

            If Len(F.cTXT_Elevation.Text) > 0 Then
                .Elevation = CSingle(F.cTXT_Elevation.Text, False, False)
                .ElevationUnits = F.cCMB_ElevationUnits.Text
            Else
                .Elevation = 0
                .ElevationUnits = "None"
            End If
            If F.cCHK_ElevationSame.Checked Or Len(F.cTXT_ElevationOut.Text) = 0 Then
                .SecondElevationUsed = 0
                .ElevationOut = .Elevation
            Else
                .SecondElevationUsed = 1
                .ElevationOut = CSingle(F.cTXT_ElevationOut.Text, False, False)
            End If

            If Len(F.cTXT_InitialPressure.Text) > 0 Then
                .InitialPressure = CSingle(F.cTXT_InitialPressure.Text, False, False)
                .InitialPressureUnits = F.cCMB_InitialPressureUnits.Text
            Else
                .InitialPressure = 0
                .InitialPressureUnits = "None"
            End If
            If F.cOPT_InitialPressureHead.Checked Then .InitialPressureType = 1 Else .InitialPressureType = 0
            If Len(F.cTXT_InitialTemperature.Text) > 0 Then
                .InitialTemperature = CSingle(F.cTXT_InitialTemperature.Text, False, False)
                .InitialTemperatureUnits = F.cCMB_InitialTemperatureUnits.Text
            Else
                .InitialTemperature = 0
                .InitialTemperatureUnits = "None"
            End If

            If F.cCHK_DisplayName.Checked And F.cCHK_DisplayNumber.Checked Then
                .ShowNameNum = ShowNameNumberEnum.folderandname
            ElseIf F.cCHK_DisplayName.Checked Then
                .ShowNameNum = ShowNameNumberEnum.name
            ElseIf F.cCHK_DisplayNumber.Checked Then
                .ShowNameNum = ShowNameNumberEnum.number
            Else
                .ShowNameNum = 0
            End If
            If F.cCHK_DefaultIconSize.Checked Or F.cCMB_IconSize.SelectedIndex < 0 Then
                .ImageSize = -1
            Else
                .ImageSize = F.cCMB_IconSize.AFTListSelectedValue()
            End If

            If IsNumeric(F.cTXT_DesignFactorJct.Text) Then .DesignFactor = CSingle(F.cTXT_DesignFactorJct.Text, False, False)
            .Notes = RemoveNotesCRLF(F.cTXT_Notes.Text)
        End With
    End Sub

    ''' <summary>
    ''' The place of an icon size (percent) in the icon size list, which runs 200, 150, 100, 75,
    ''' 50, 25; 100 for a size not in it.
    ''' </summary>
    Public Function GetWSJctIconSizeIndex(ByVal IconSize As Single) As Integer
        Select Case CInt(IconSize)
            Case 200 : Return 0
            Case 150 : Return 1
            Case 75 : Return 3
            Case 50 : Return 4
            Case 25 : Return 5
            Case Else : Return 2
        End Select
    End Function

    ''' <summary>
    ''' What a variable loss curve relates, e.g. "Static Pressure Drop (psid) vs. Volumetric Flow
    ''' Rate (gal/min)"; LossType 2 is a resistance curve.
    ''' </summary>
    Public Function GEGridCommonString(ByVal LossType As Integer, ByVal PressureType As Integer, ByVal FlowType As Integer, ByVal PressureUnits As String, ByVal FlowUnits As String, ByVal ShortText As Boolean) As String
        Dim YText As String
        If LossType = 2 Then
            YText = "Resistance"
        Else
            YText = If(PressureType = 1, "Stagnation", "Static") & " Pressure Drop"
            If Not ShortText Then YText = YText & " (" & PressureUnits & ")"
        End If
        If ShortText Then Return YText & " vs. " & FlowParameterText(FlowType, 0)
        Return YText & " vs. " & FlowParameterText(FlowType, 0) & " (" & FlowUnits & ")"
    End Function

    ''' <summary>
    ''' The loss curve text of a junction's pop-up.
    ''' </summary>
    Public Function PopupCommonString(ByVal LossType As Integer, ByVal PressureType As Integer, ByVal FlowType As Integer, ByVal PressureUnits As String, ByVal FlowUnits As String) As String
        Return "Curve: " & GEGridCommonString(LossType, PressureType, FlowType, PressureUnits, FlowUnits, False)
    End Function

    ''' <summary>
    ''' Pastes the clipboard's text (rows by line, columns by tab) into a data grid from its current
    ''' cell, adding rows as needed.
    ''' </summary>
    Public Sub SpecWindowPasteMultipliers(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        If Not Clipboard.ContainsText() Then Exit Sub
        PutTextInGrid(Grid, Clipboard.GetText(), Math.Max(Grid.Row, Grid.FixedRows), Math.Max(Grid.Col, Grid.FixedCols))
    End Sub

    ''' <summary>
    ''' Copies a data grid's rows that hold data to the clipboard, columns split by tabs.
    ''' </summary>
    Public Sub SpecWindowCopyMultipliers(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByVal WithHeaders As Boolean = False, Optional ByVal Unused As Boolean = False)
        Dim Text As New System.Text.StringBuilder
        Dim r, c As Integer
        Dim Line As String

        For r = If(WithHeaders, 0, Grid.FixedRows) To Grid.Rows - 1
            Line = ""
            For c = Grid.FixedCols To Grid.Cols - 1
                If c > Grid.FixedCols Then Line = Line & vbTab
                Line = Line & Grid.get_TextMatrix(r, c)
            Next c
            If Len(Trim(Replace(Line, vbTab, ""))) > 0 Then Text.Append(Line & vbCrLf)
        Next r
        If Text.Length > 0 Then Clipboard.SetText(Text.ToString())
    End Sub

    ''' <summary>
    ''' Reads a text file the user picks (columns split by tabs, commas or spaces) into a data grid
    ''' in place of its data.
    ''' </summary>
    Public Sub SpecWindowImportMultipliers(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, Optional ByVal Unused As Integer = 0)
        Dim r, c As Integer
        Using Dialog As New OpenFileDialog
            Dialog.Filter = "Text files (*.txt;*.csv;*.dat)|*.txt;*.csv;*.dat|All files (*.*)|*.*"
            If Dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            For r = Grid.FixedRows To Grid.Rows - 1
                For c = Grid.FixedCols To Grid.Cols - 1
                    Grid.set_TextMatrix(r, c, "")
                Next c
            Next r
            Dim Text As String = IO.File.ReadAllText(Dialog.FileName)
            Text = System.Text.RegularExpressions.Regex.Replace(Text, "[ \t]*[,;][ \t]*|[ \t]+", vbTab)
            PutTextInGrid(Grid, Text, Grid.FixedRows, Grid.FixedCols)
        End Using
    End Sub

    ''' <summary>
    ''' Adds a time the user enters to every time (the first data column) of a data grid.
    ''' </summary>
    Public Sub SpecWindowAddTimeOffset(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Owner As Form)
        Dim Entry As String = InputBox("Time to add to every time in the table:", "Add Time Offset", "0")
        Dim r As Integer
        Dim Offset As Single

        If Len(Trim(Entry)) = 0 Then Exit Sub
        If Not IsNumeric(Entry) Then
            MsgBox("Improper entry for the time offset.", MsgBoxStyle.Exclamation, AFTAppName)
            Exit Sub
        End If
        Offset = CSingle(Entry, False, False)
        For r = Grid.FixedRows To Grid.Rows - 1
            If IsNumeric(Grid.get_TextMatrix(r, Grid.FixedCols)) Then
                Grid.set_TextMatrix(r, Grid.FixedCols, ToSTR(CSingle(Grid.get_TextMatrix(r, Grid.FixedCols), False, False) + Offset))
            End If
        Next r
    End Sub

    ' Text in rows by line and columns by tab, put into a grid from a cell on.
    Private Sub PutTextInGrid(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Text As String, ByVal FirstRow As Integer, ByVal FirstCol As Integer)
        Dim Lines() As String = Split(Replace(Text, vbCrLf, vbLf), vbLf)
        Dim Cells() As String
        Dim i, j, r As Integer

        r = FirstRow
        For i = 0 To Lines.Length - 1
            If Len(Trim(Lines(i))) = 0 Then Continue For
            If r > Grid.Rows - 1 Then Grid.Rows = r + 1
            Cells = Split(Lines(i), vbTab)
            For j = 0 To Cells.Length - 1
                If FirstCol + j > Grid.Cols - 1 Then Exit For
                Grid.set_TextMatrix(r, FirstCol + j, Trim(Cells(j)))
            Next j
            r = r + 1
        Next i
    End Sub

End Module
