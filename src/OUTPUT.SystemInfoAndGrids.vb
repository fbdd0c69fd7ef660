' Fills the output window and keeps it in step with the model: it writes system properties into a
' list box, finds tab pages by text, name or tag, and checks whether junctions or output groups
' are shown. It also copies the selected list items or grid cells to the clipboard, sets the
' display status of output columns, shows or hides the output grids and panels, and keeps the list
' of junction deltas. Most routines read or write shared module-level state such as SystemData,
' JctObj, PipeOutputParams, JctOutputParams, JctDeltas with NumJctDeltas, StringObj and
' FORMOutput. ArrangeFormOutput drives SizeOutputGrids and then sets up print formatting. When
' EXE_Mode is set, On Error Resume Next makes a failing line fall through to the next one instead
' of stopping the routine.
Option Compare Text
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.C1Report

Partial Module OUTPUT

    ''' <summary>
    ''' Appends rows to List1 without removing the items already there, starting with a blank row,
    ''' so callers decide whether the list starts empty.
    ''' </summary>
    Public Sub GeneralSystemInfo(ByRef List1 As ListBox)
        '****************************************************************
        'Purpose: to construct a list of the system properties
        '   This is called at beginning of array creation and need not
        '   be called if that procedure is called

        Dim I As Integer
        ' One tab stop at 50 lines up the vbTab-separated elevation and pressure columns that the
        ' table case writes below.
        Dim tabstops(0) As Integer
        Dim NumTabs As Integer
        Dim OutString As String

        '...............................................................

        If EXE_Mode = True Then On Error Resume Next

        'first clear the list and reset the horizontal scroll
        tabstops(0) = 50
        NumTabs = SetTabStopsInListBox(List1, tabstops)

        'blank line
        List1.Items.Add(" ")

        With SystemData
            'add the properties
            'ambient pressure
            Select Case .AmbientPressureVariation
                ' Constant pressure gives a single "label= value units" row.
                Case AmbientPressureVariationEnum.ConstantPressure
                    List1.Items.Add(LanguageObj.GetLangString(
                    LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure (constant)") & _
                    "= " & .AmbientPressure.ToString & " " & .AmbientPressureUnits)
                ' Sub-zero density mode writes two rows: the pressure above zero elevation, then
                ' the density used below it, each with its own units.
                Case AmbientPressureVariationEnum.SubZeroDensity
                    List1.Items.Add(LanguageObj.GetLangString(
                    LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure (above zero elevation)") & _
                    "= " & .AmbientPressure.ToString & " " & .AmbientPressureUnits)
                    List1.Items.Add(LanguageObj.GetLangString(
                    LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Sub-zero Elevation Density") &
                    "= " & .AmbientPressSubZeroDensity.ToString _
                    & " " & .AmbientPressSubZeroDensityUnits)
                ' Table mode writes a heading row, a units row, and then one row per data point
                ' from index 1. Only the first Y column is used. With NumDataPoints = 0 only the
                ' heading and units rows appear.
                Case AmbientPressureVariationEnum.UseTable
                    List1.Items.Add(LanguageObj.GetLangString(LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Ambient Pressure Varies By Elevation"))
                    OutString = LanguageObj.GetLangString(LangGroupEnum.langgroupGRAPH_INFO, "Elevation")
                    OutString = OutString & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pressure")
                    List1.Items.Add(OutString)
                    OutString = ConvertXUnitString(.AmbientPressureTable.XUnits) & vbTab & .AmbientPressureTable.YUnits(1)
                    List1.Items.Add(OutString)
                    For I = 1 To .AmbientPressureTable.NumDataPoints
                        OutString = ToSTR(.AmbientPressureTable.XValue(I)) & vbTab & _
                            ToSTR(.AmbientPressureTable.YValue(I, 1))
                        List1.Items.Add(OutString)
                    Next I
            End Select
            ' Only a value of exactly 1 gets the singular "g". For example, 0.5 or 2 prints "g's".
            If .Gravity = 1 Then
                List1.Items.Add(LanguageObj.GetLangString(
                LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Gravitational Acceleration") & _
                "= " & CStr(.Gravity) & " g")
            Else
                List1.Items.Add(LanguageObj.GetLangString(
                LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Gravitational Acceleration") & _
                "= " & CStr(.Gravity) & " g's")
            End If
            ' The two Reynolds thresholds are listed separately. Values between ReTransLam and
            ' ReTransTurb are not labeled here.
            List1.Items.Add(LanguageObj.GetLangString(
                LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Turbulent Flow Above Reynolds Number") & _
                "= " & CStr(.ReTransTurb))
            List1.Items.Add(LanguageObj.GetLangString(
                LangGroupEnum.langgroupSYSTEM_PROPERTIES, "Laminar Flow Below Reynolds Number") & _
                "= " & CStr(.ReTransLam))

        End With
    End Sub

    Public Sub GeneralPFAInfo(ByRef List1 As ListBox, ByVal ClearList As Boolean)
        '****************************************************************
        'Purpose: to construct a list of the PFA data

        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns the index of the first page whose Text equals TabKey. TabTag is only used when
    ''' TabKey is empty, and -9999 means "no tag given". The result is 0 when nothing matches or
    ''' neither argument is given, so a miss looks the same as a match on the first page.
    ''' </summary>
    Public Function GetTabIndex(ByRef LocalTab As System.Windows.Forms.TabControl, _
    Optional ByRef TabTag As Integer = -9999, Optional ByRef TabKey As String = "") As Integer
        '**********************************************************************************
        '   Comments:       Locates the index of a given control or specified tag property

        '**********************************************************************************

        Dim I As Integer

        If EXE_Mode = True Then On Error Resume Next

        GetTabIndex = 0
        With LocalTab
            For I = 0 To .TabPages.Count - 1
                If Len(TabKey) > 0 Then
                    If .TabPages.Item(I).Text = TabKey Then
                        GetTabIndex = I
                        Exit For
                    End If
                Else
                    If TabTag > -9999 Then
                        ' Tag is an Object, so the comparison with the integer relies on
                        ' late-bound conversion under the module's settings. A page with no Tag
                        ' does not match.
                        If .TabPages.Item(I).Tag = TabTag Then
                            GetTabIndex = I
                            Exit For
                        End If
                    End If
                End If
            Next I
        End With

    End Function

    ''' <summary>
    ''' Same search as the TabControl overload, but a non-empty TabName is matched against each
    ''' page's Name rather than its Text. It also returns 0 when nothing matches.
    ''' </summary>
    Public Function GetTabIndex(ByRef LocalTab As C1.Win.C1Command.C1DockingTab, _
    Optional ByRef TabTag As Integer = -9999, Optional ByRef TabName As String = "") As Integer
        '**********************************************************************************
        '   Comments:       Locates the index of a given control or specified tag property

        '**********************************************************************************

        Dim I As Integer

        If EXE_Mode = True Then On Error Resume Next

        GetTabIndex = 0
        With LocalTab
            For I = 0 To .TabPages.Count - 1
                If Len(TabName) > 0 Then
                    If .TabPages(I).Name = TabName Then
                        GetTabIndex = I
                        Exit For
                    End If
                Else
                    If TabTag > -9999 Then
                        If .TabPages(I).Tag = TabTag Then
                            GetTabIndex = I
                            Exit For
                        End If
                    End If
                End If
            Next I
        End With

    End Function
    ''' <summary>
    ''' WindowType 3 tests ShowInOutput and 2 tests ShowInModelData. Any other WindowType leaves the
    ''' result False even when junctions of the type exist.
    ''' </summary>
    Public Function IsAtleastOneShown(ByRef JctType As Integer, ByRef WindowType As Integer) As Boolean
        '****************************************************************

        'Purpose:  check to see if any of the junctions of the specified type
        '       are shown

        'Call by: CheckOutputTabs.

        '*****************************************************************
        Dim I As Integer

        If EXE_Mode = True Then On Error Resume Next

        ' Skips the scan entirely when the model has no junctions of this type.
        If NumberOfComponentTypes(JctType) = 0 Then
            IsAtleastOneShown = False
            Return False
        End If

        IsAtleastOneShown = False
        For I = 1 To MaxJctIndex
            If JctObj(I).JctType = JctType Then
                Select Case WindowType
                    Case 3
                        If JctObj(I).ShowInOutput <> 0 Then IsAtleastOneShown = True
                    Case 2
                        If JctObj(I).ShowInModelData <> 0 Then IsAtleastOneShown = True
                End Select
                ' Stops at the first shown junction of the type. Junctions of other types never
                ' end the loop.
                If IsAtleastOneShown Then Exit For
            End If
        Next I


    End Function

    ''' <summary>
    ''' A parameter counts as used when its DisplayStatus is 0 or higher. Negative values are never
    ''' changed by SetOutputParamDisplayStatus, so those parameters stay excluded. Pipes scan
    ''' parameters 1 to 167; any PipeOrJct other than objtypePipe scans junction parameters 1 to 66.
    ''' </summary>
    Public Function IsOutputGroupUsed(ByRef Group As Integer, ByRef PipeOrJct As objtypesEnum) As Boolean
        ' Return whether any output parameter for the specified group is enabled for the selected analysis type
        ' Group is the value of the OutputGroupEnum

        If EXE_Mode = True Then On Error Resume Next

        IsOutputGroupUsed = False
        Dim I As Integer
        If PipeOrJct = objtypesEnum.objtypePipe Then
            For I = 1 To 167
                With PipeOutputParams(I)
                    ' Returns True on the first match. The function result stays False only if no
                    ' parameter in the fixed range matches.
                    If .OutputGroup = Group And .DisplayStatus >= 0 Then
                        IsOutputGroupUsed = True
                        Exit Function
                    End If
                End With
            Next I
        Else
            For I = 1 To 66
                With JctOutputParams(I)
                    If .OutputGroup = Group And .DisplayStatus >= 0 Then
                        IsOutputGroupUsed = True
                        Exit Function
                    End If
                End With
            Next I
        End If
    End Function

    ''' <summary>
    ''' Returns a fixed English name per group. A value outside the listed cases leaves the String
    ''' result at Nothing.
    ''' </summary>
    Public Function GetOutputGroupName(ByRef Group As Integer) As String
        Select Case Group
            Case OutputGroupEnum.outputgroupPressure
                GetOutputGroupName = "Pressure"
            Case OutputGroupEnum.outputgroupFlow
                GetOutputGroupName = "Flow"
            Case OutputGroupEnum.outputgroupTemperature
                GetOutputGroupName = "Temperature"
            Case OutputGroupEnum.outputgroupEnthalpy
                GetOutputGroupName = "Enthalpy"
            Case OutputGroupEnum.outputgroupDensity
                GetOutputGroupName = "Density"
            Case OutputGroupEnum.outputgroupEntropy
                GetOutputGroupName = "Entropy"
            Case OutputGroupEnum.outputgroupTransport
                GetOutputGroupName = "Transport"
            Case OutputGroupEnum.outputgroupFluid
                GetOutputGroupName = "Fluid"
            Case OutputGroupEnum.outputgroupGeometry
                GetOutputGroupName = "Geometry"
            Case OutputGroupEnum.outputgroupThermal
                GetOutputGroupName = "Thermal"
            Case OutputGroupEnum.outputgroupSizing
                GetOutputGroupName = "Sizing"
            Case OutputGroupEnum.outputgroupOther
                GetOutputGroupName = "Other"
        End Select
    End Function

    ''' <summary>
    ''' Builds the clipboard text in the shared StringObj buffer from whichever control on
    ''' FORMOutput has focus. A list box gives its selected items one per line. A classic FlexGrid
    ''' gives its selected block as tab-delimited rows.
    ''' </summary>
    Public Sub OutputEditCopy()
        '**********************************************************************
        'Copies the selected data to a string, so the user can paste into the clipboard.
        '---------------------------------------------------------------------------
        Dim i As Integer
        Dim J As Integer
        Dim outrow As Integer
        Dim localstring As String
        Dim locallist As ListBox
        Dim localgrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Dim CopyRow1 As Integer, CopyRow2 As Integer, CopyCol1 As Integer, CopyCol2 As Integer
        Dim ReturnVal As Integer

        If EXE_Mode = True Then On Error Resume Next

        ' Demo option 1 blocks copying with a message before the buffer or clipboard is touched.
        If DemoType = 1 Then
            localstring = "You cannot copy output to clipboard in Demo Option 1."
            ReturnVal = -1
            Call ShowMessage(localstring, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, ReturnVal)
            Exit Sub
        End If

        ' Empties the shared buffer so text from an earlier use of StringObj is not pasted along
        ' with this selection.
        StringObj.Clear()

        ' If the focused control is neither a ListBox nor a classic FlexGrid, nothing is added and
        ' the clipboard ends up simply cleared.
        If TypeOf FORMOutput.ActiveControl Is ListBox Then
            locallist = CType(FORMOutput.ActiveControl, ListBox)
            With locallist
                For i = 0 To .Items.Count - 1
                    ' Walks every item in order and keeps only the selected ones, so the copied
                    ' lines follow list order rather than the order they were selected.
                    If .SelectedIndices.Contains(i) = True Then
                        StringObj.Add(.Items(i).ToString & vbNewLine)
                    End If
                Next i
            End With
        ElseIf TypeOf FORMOutput.ActiveControl Is C1.Win.C1FlexGrid.Classic.C1FlexGridClassic Then

            localgrid = CType(FORMOutput.ActiveControl, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            With localgrid

                '   determine the selected cells
                CopyRow1 = .Row
                CopyRow2 = .RowSel
                ' A selection running from row 1 to the last row is treated as a whole-column
                ' selection and widened to include header row 0. For example, with Rows = 10, Row
                ' = 1 and RowSel = 9, rows 0 to 9 are copied.
                If CopyRow1 = 1 And CopyRow2 = .Rows - 1 Then CopyRow1 = 0
                CopyCol1 = .Col
                CopyCol2 = .ColSel
                ' Same widening for columns: selecting columns 1 through the last column also
                ' copies column 0.
                If CopyCol1 = 1 And CopyCol2 = .Cols - 1 Then CopyCol1 = 0
                For outrow = CopyRow1 To CopyRow2

                    ' Hidden rows are left out, so the copy matches what the user sees in the
                    ' grid.
                    If .RowHidden(outrow) = False Then
                        For i = CopyCol1 To CopyCol2
                            ' Header cells go through CommonStrings.RemoveNotesCRLF with a space
                            ' before being added, so header text does not break the
                            ' one-line-per-row layout.
                            If outrow = 0 Then
                                Call StringObj.Add(CommonStrings.RemoveNotesCRLF(.TextMatrix(outrow, i), " ", True))
                            Else
                                Call StringObj.Add(.TextMatrix(outrow, i))
                            End If
                            ' A tab goes between cells and a CRLF after the last selected column,
                            ' which gives text that pastes cell-for-cell into a spreadsheet.
                            If i < CopyCol2 Then
                                Call StringObj.Add(vbTab)
                            Else
                                Call StringObj.Add(vbCrLf)
                            End If
                        Next i
                    End If
                Next outrow

            End With
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

        End If

        ' write the results to clipboard
        My.Computer.Clipboard.Clear()

        ' Clipboard.SetText rejects an empty string, so text is only set when something was
        ' gathered. Otherwise the clipboard is left empty by the Clear above.
        If Len(StringObj.Data) > 0 Then My.Computer.Clipboard.SetText(StringObj.Data)
        ' Releases the gathered text so the shared buffer does not hold this selection afterwards.
        StringObj.Clear()

    End Sub

    Public Function PipeParameterText(ByVal Index As Integer) As String
        ' Index is used directly on PipeOutputParams with no range check.
        Return PipeOutputParams(Index).OutputCtrlName
    End Function

    ''' <summary>
    ''' Works in two passes over 1-based arrays. First, every positive DisplayStatus drops to 0
    ''' while negative values are left alone. Then each entry in LocalDisplay(1..NumShown) raises
    ''' its parameter one step, from 0 to 1 and from 1 to 2. A parameter listed once ends at 1, one
    ''' listed twice ends at 2, and a third listing keeps it at 2.
    ''' </summary>
    Public Sub SetOutputParamDisplayStatus(ByRef LocalOutputParams() As COutputParam, ByRef NumParams As Integer, ByRef LocalDisplay() As _
    OutputDisplayStruct, ByRef NumShown As Integer)
        '****************************************************************
        'Purpose: save output column variable settings in OutputParams() array

        '   set current display attribute off
        '   then raise the status of the shown items

        Dim I As Integer
        Dim ParamNum As Integer

        If EXE_Mode = True Then On Error Resume Next

        For I = 1 To NumParams
            With LocalOutputParams(I)
                If .DisplayStatus > 0 Then .DisplayStatus = 0
            End With
        Next I

        For I = 1 To NumShown
            ' ParamID must be a valid index into LocalOutputParams. A parameter with a negative
            ' status stays negative even if it is listed here.
            ParamNum = LocalDisplay(I).ParamID
            With LocalOutputParams(ParamNum)
                If .DisplayStatus = 0 Then
                    .DisplayStatus = 1
                ElseIf .DisplayStatus = 1 Then
                    .DisplayStatus = 2
                End If
            End With
        Next I


        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets the visibility of the general, pipe and junction areas and of the grids behind each
    ''' tab, then hands off to INPUTMOD to select tabs and to CommonControls to set borders.
    ''' ShowPFA, ShowForceSummary, ShowSonicChokingWarningList and ShowZoomButtons start False here,
    ''' so any control gated only by them is set hidden.
    ''' </summary>
    Public Sub SizeOutputGrids(ByRef ShowGeneralArea As Boolean, ByRef ShowPipeArea As Boolean, ByRef ShowJunctionArea As Boolean)
        '****************************************************************
        'Purpose: To size the output grids with their tabs, when showing entire area or
        '   a single tab

        'ASSUMES: grids are built with single tab overlapping neighbors

        FORMOutput.s1.Visible = ShowGeneralArea
        FORMOutput.s2.Visible = ShowPipeArea

        Dim I As Integer
        Dim J As Integer
        Dim ControlType As Integer
        Dim ShowPFA As Boolean = False
        Dim ShowForceSummary As Boolean = False
        Dim ShowSonicChokingWarningList As Boolean = False
        Dim ShowZoomButtons As Boolean = False
        Dim ShowTimeStepSlider As Boolean
        Dim FullHeight As Single
        Dim NumRowsToDisplay As Integer
        Dim IsTagNumeric As Boolean
        Dim TimeSliderHeight As Single

        If EXE_Mode = True Then On Error Resume Next

        ' The time-step strip appears only for XTS transient analysis, and its 22-unit height is
        ' taken off the space shared by the areas.
        If XTSEnabled And FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeTransientXTS Then
            ShowTimeStepSlider = True
            TimeSliderHeight = 22
        Else
            ShowTimeStepSlider = False
            TimeSliderHeight = 0
        End If

        ' Counts the visible areas, from 0 to 3.
        NumRowsToDisplay = 0
        If ShowGeneralArea Then NumRowsToDisplay = NumRowsToDisplay + 1
        If ShowPipeArea Then NumRowsToDisplay = NumRowsToDisplay + 1
        If ShowJunctionArea Then NumRowsToDisplay = NumRowsToDisplay + 1

        With FORMOutput

            ' Each visible area gets an equal share of the remaining client height. With all three
            ' areas off the count is 0, and this Single division yields Infinity rather than
            ' raising an error.
            FullHeight = (.ClientRectangle.Height - TimeSliderHeight) / NumRowsToDisplay

            '   general information
            .P1.Visible = ShowGeneralArea
            .TAB_GeneralOutput.Visible = ShowGeneralArea
            .LST_GeneralOutput.Visible = ShowGeneralArea
            .LST_GeneralWarnings.Visible = ShowGeneralArea
            .LST_SonicChoking.Visible = ShowGeneralArea And (ShowSonicChokingWarningList Or ShowForceSummary)
            If ShowPFA Then
                If FORMMDI.pfaAccess = pfaAccessEnum.pfaAccessUse Then
                    .LST_PFA.Visible = ShowGeneralArea
                Else
                    .LST_PFA.Visible = False
                End If
            Else
                .LST_PFA.Visible = False
            End If

            ' The event message lists are only toggled when their Tag is "1". Otherwise their
            ' current visibility is left unchanged.
            If .LST_EventMessagesByJct.Tag = "1" Then
                .LST_EventMessagesByJct.Visible = ShowGeneralArea
            End If
            If .LST_EventMessagesByTime.Tag = "1" Then
                .LST_EventMessagesByTime.Visible = ShowGeneralArea
            End If

            '   show pipe tabs
            .P2.Visible = ShowPipeArea
            .TAB_PipeOutput.Visible = ShowPipeArea
            ' The transient grid slider and buttons are hidden first, so only a pipetransient tab
            ' in the loop below can turn them back on.
            .SLD_TransientGrid.Visible = False
            .pnlPipeTimeSlider.Visible = False
            .BTN_TransientGrid_BackOne.Visible = False
            .BTN_TransientGrid_ForwardOne.Visible = False
            .BTN_TransientGrid_ToBeginning.Visible = False
            .BTN_TransientGrid_ToEnd.Visible = False

            For I = 0 To .TAB_PipeOutput.TabPages.Count - 1
                IsTagNumeric = False
                ' Each tab's Tag is parsed as an integer to pick the grid it hosts. A value
                ' matching none of the listed tags falls to Case Else and controls the main pipe
                ' grid.
                ControlType = CommonNumbers.CInteger(CStr(.TAB_PipeOutput.TabPages(I).Tag), IsTagNumeric)
                Select Case ControlType
                    Case PipeOutputTabTagEnum.internal
                        .GRD_PipeInternal.Visible = ShowPipeArea And (ShowZoomButtons Or ShowForceSummary)
                    Case PipeOutputTabTagEnum.composition
                        .GRD_PipeComposition.Visible = ShowPipeArea And (ShowZoomButtons Or ShowForceSummary)
                    Case PipeOutputTabTagEnum.constraints
                        .GRD_PipeConstraints.Visible = ShowPipeArea
                    Case PipeOutputTabTagEnum.optoutput
                        .GRD_PipeOptOutput.Visible = ShowPipeArea
                    Case PipeOutputTabTagEnum.dbsource
                        .GRD_PipeDBSource.Visible = ShowPipeArea
                    Case PipeOutputTabTagEnum.heat_transfer
                        .GRD_PipeHeatTransfer.Visible = ShowPipeArea
                    Case PipeOutputTabTagEnum.pipetransient
                        .GRD_TransientPipeOutput.Visible = ShowPipeArea
                        ' These transient navigation controls need ShowPFA or ShowForceSummary as
                        ' well as the pipe area, and both are False in this routine.
                        .SLD_TransientGrid.Visible = ShowPipeArea And (ShowPFA Or ShowForceSummary)
                        .pnlPipeTimeSlider.Visible = ShowPipeArea And (ShowPFA Or ShowForceSummary)
                        .BTN_TransientGrid_BackOne.Visible = ShowPipeArea And (ShowPFA Or ShowForceSummary)
                        .BTN_TransientGrid_ForwardOne.Visible = ShowPipeArea And (ShowPFA Or ShowForceSummary)
                        .BTN_TransientGrid_ToBeginning.Visible = ShowPipeArea And (ShowPFA Or ShowForceSummary)
                        .BTN_TransientGrid_ToEnd.Visible = ShowPipeArea And (ShowPFA Or ShowForceSummary)
                    Case PipeOutputTabTagEnum.pipemaxmin
                        .GRD_TransientPipeMaxMin.Visible = ShowPipeArea
                    Case PipeOutputTabTagEnum.forcesummary
                        .GRD_ForceSummary.Visible = ShowPipeArea
                    Case Else
                        .GRD_PipeOutput.Visible = ShowPipeArea
                End Select
            Next I


            '   show junction tabs
            .P3.Visible = ShowJunctionArea
            .TAB_JunctionOutput.Visible = ShowJunctionArea
            For I = 0 To .TAB_JunctionOutput.TabPages.Count - 1
                IsTagNumeric = False
                ControlType = CommonNumbers.CInteger(CStr(.TAB_JunctionOutput.TabPages(I).Tag), IsTagNumeric)
                If ControlType = JunctionOutputTabTagEnum.LOSS Then
                    .GRD_JunctionLoss.Visible = ShowJunctionArea
                ElseIf ControlType = JunctionOutputTabTagEnum.composition Then
                    .GRD_JctComposition.Visible = ShowJunctionArea And (ShowSonicChokingWarningList Or ShowForceSummary)
                ElseIf ControlType = JunctionOutputTabTagEnum.dbsource Then
                    .GRD_JunctionDBSource.Visible = ShowJunctionArea
                ElseIf ControlType = JunctionOutputTabTagEnum.junctiontransient Then
                    .GRD_JunctionTransient.Visible = ShowJunctionArea
                ElseIf ControlType <= JunctionOutputTabTagEnum.constraints Then
                    J = Math.Abs(ControlType + 300)
                    .GRDLST_JunctionConstraints(J).Visible = ShowJunctionArea
                Else
                    ' Any other tag is used directly as the index into GRDLST_JunctionOutput.
                    .GRDLST_JunctionOutput(ControlType).Visible = ShowJunctionArea
                End If
            Next I


            '  show time slice area
            .PIC_TimeStep.Visible = ShowTimeStepSlider
            ' The individual time-step controls are only switched on here. When the strip is off,
            ' hiding the PIC_TimeStep container is what removes them.
            If ShowTimeStepSlider Then
                .LBL_TimeStep.Visible = True
                .SLD_TimeStep.Visible = True
                .BTN_TimeStep_ToBeginning.Visible = True
                .BTN_TimeStep_BackOne.Visible = True
                .BTN_TimeStep_ForwardOne.Visible = True
                .BTN_TimeStep_ToEnd.Visible = True
            End If

        End With

        ' Each shown area is then told to select its tab using the value 3.
        If ShowGeneralArea Then
            Call INPUTMOD.SetGeneralToTab(3)
        End If

        If ShowPipeArea Then
            Call INPUTMOD.SetPipeGridToTab(3)
        End If

        If ShowJunctionArea Then
            Call INPUTMOD.SetJctGridToTab(3)
        End If

        ' Sets PIC_TimeStep again to the same value it was given inside the With block.
        If ShowTimeStepSlider Then
            FORMOutput.PIC_TimeStep.Visible = True
        Else
            FORMOutput.PIC_TimeStep.Visible = False
        End If


        ' Border style 3 is passed through a variable because SetControlBorders receives it ByRef.
        I = 3
        Call CommonControls.SetControlBorders(FORMOutput.TAB_GeneralOutput, I)
        Call CommonControls.SetControlBorders(FORMOutput.TAB_JunctionOutput, I)
        Call CommonControls.SetControlBorders(FORMOutput.TAB_PipeOutput, I)

    End Sub

    ''' <summary>
    ''' With no output, only the directions label is shown. Otherwise all three areas are shown, and
    ''' grids holding only a header row or column are then hidden. SetupPrintFormatting runs in both
    ''' cases.
    ''' </summary>
    Public Sub ArrangeFormOutput()
        '****************************************************************
        'Purpose: To arrange the output grids to the current shown and hidden setting
        'Called after options screen and as program loads

        If FORMOutput Is Nothing Then Exit Sub
        If OutputData.IsThereOutput = 0 Then
            FORMOutput.LBL_Directions.Visible = True
        Else

            FORMOutput.LBL_Directions.Visible = False

            Dim ShowGeneral As Boolean = True
            Dim ShowPipeArea As Boolean = True
            Dim ShowJunctionArea As Boolean = True

            Call SizeOutputGrids(ShowGeneral, ShowPipeArea, ShowJunctionArea)

            ' A main pipe grid or first junction grid with fewer than 2 rows or columns has no
            ' data cells, so it is hidden after SizeOutputGrids made it visible.
            If FORMOutput.GRD_PipeOutput.Cols < 2 Or FORMOutput.GRD_PipeOutput.Rows < 2 Then
                FORMOutput.GRD_PipeOutput.Visible = False
            End If
            If FORMOutput.GRDLST_JunctionOutput(0).Cols < 2 Or FORMOutput.GRDLST_JunctionOutput(0).Rows < 2 Then
                FORMOutput.GRDLST_JunctionOutput(0).Visible = False
            End If
        End If

        FORMOutput.SetupPrintFormatting()

    End Sub
    ''' <summary>
    ''' The sign of UpJct and DownJct carries the direction: a positive tag gives "(in)", and zero
    ''' or a negative tag gives "(out)". Only the absolute value is printed. For example, UpJct = 5,
    ''' DownJct = -12 and units "psi" give the delta symbol followed by " (psi)
    ''' J5(in)-&gt;J12(out)".
    ''' </summary>
    Public Function BuildDeltaString(ByRef Index As Integer) As String
        '****************************************************************
        'Purpose: build the listbox string for the specified delta
        '***************************************************************

        '     D(inuits)=Ddd.dd(deg)   J99(in)->J99(in)'       - temperature
        '     P(ressure)=DDddd.dd(units)    J99(in)->J99(in)'       pressure

        If EXE_Mode = True Then On Error Resume Next

        BuildDeltaString = GetDeltaSymbol(JctDeltas(Index).DeltaType) & _
            " (" & Trim(JctDeltas(Index).JctDeltaUnits) & ") "
        '   add the junction tag numbers
        BuildDeltaString = BuildDeltaString & "J" & ToSTR(Math.Abs(JctDeltas(Index).UpJct))
        If JctDeltas(Index).UpJct > 0 Then BuildDeltaString = BuildDeltaString & "(in)" Else BuildDeltaString = BuildDeltaString & "(out)"
        BuildDeltaString = BuildDeltaString & "->"
        BuildDeltaString = BuildDeltaString & "J" & ToSTR(Math.Abs(JctDeltas(Index).DownJct))
        If JctDeltas(Index).DownJct > 0 Then BuildDeltaString = BuildDeltaString & "(in)" Else BuildDeltaString = BuildDeltaString & "(out)"

    End Function


    ''' <summary>
    ''' Matches tags by absolute value and keeps the stored sign, so an in/out direction survives
    ''' renumbering. For example, UpJct = -7 with OldTagValue 7 and NewTagValue 9 becomes -9. The
    ''' same mapping is then passed to ScenarioMgr.
    ''' </summary>
    Public Sub ChangeJctDeltas(ByRef OldTagValue As Integer, ByRef NewTagValue As Integer)
        ' Changes the tag number in the Jct Delta array
        Dim J As Integer

        If EXE_Mode = True Then On Error Resume Next

        For J = 1 To NumJctDeltas
            If Math.Abs(JctDeltas(J).UpJct) = OldTagValue Then
                JctDeltas(J).UpJct = NewTagValue * Math.Sign(JctDeltas(J).UpJct)
            End If
            If Math.Abs(JctDeltas(J).DownJct) = OldTagValue Then
                JctDeltas(J).DownJct = NewTagValue * Math.Sign(JctDeltas(J).DownJct)
            End If
        Next J
        ScenarioMgr.ChangeJctDeltaTags(OldTagValue, NewTagValue)
    End Sub

    ''' <summary>
    ''' Removes every delta whose up or down junction tag no longer resolves to a junction,
    ''' compacting JctDeltas in place and shrinking NumJctDeltas.
    ''' </summary>
    Public Sub CheckJctDeltas()
        Dim I, IndexNum, NumDeleted, J As Integer

        NumDeleted = 0
        For I = 1 To NumJctDeltas
            IndexNum = 0
            'if either junction of a delta has been deleted,
            '   then delete all steps
            If JctIndexFromTag(Math.Abs(JctDeltas(I - NumDeleted).UpJct)) = 0 Then
                IndexNum = -1
            End If
            If JctIndexFromTag(Math.Abs(JctDeltas(I - NumDeleted).DownJct)) = 0 Then
                IndexNum = -1
            End If
            ' IndexNum is -1 (True) when either junction is gone and 0 (False) otherwise.
            If IndexNum Then
                ' Shifts every later entry down one slot by copying its four fields. The old last
                ' slot keeps stale values, but it falls outside the reduced count.
                For J = I + 1 To NumJctDeltas
                    JctDeltas(J - NumDeleted - 1).DeltaType = JctDeltas(J - NumDeleted).DeltaType
                    JctDeltas(J - NumDeleted - 1).JctDeltaUnits = JctDeltas(J - NumDeleted).JctDeltaUnits
                    JctDeltas(J - NumDeleted - 1).UpJct = JctDeltas(J - NumDeleted).UpJct
                    JctDeltas(J - NumDeleted - 1).DownJct = JctDeltas(J - NumDeleted).DownJct
                Next J
                NumDeleted = NumDeleted + 1
            End If
        Next I
        ' Reduces the count only after all removals, because the loop's upper bound was fixed at
        ' the starting NumJctDeltas.
        NumJctDeltas = NumJctDeltas - NumDeleted
    End Sub
    Friend Sub SetExportContent(ByVal list As System.Collections.Generic.Dictionary(Of String, PrintInfo), ByVal fnt As Font)

    End Sub

End Module
