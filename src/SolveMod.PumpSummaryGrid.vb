Option Compare Text

#Region " Imports "

Imports System.Windows.Forms
Imports DevExpress.Data.Utils
Imports AFTModule
Imports System.Drawing
Imports DevExpress.XtraTreeList.Nodes
Imports Northwoods.Go
Imports Northwoods.Go.Tools
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Math
Imports System.String
Imports C1.Win.C1Report
Imports C1.C1Excel

#End Region

Partial Module SolveMod

#Region " Display Pump Block General Output "

    ''' <summary>
    ''' Builds or refreshes the pump summary grid. SetupOutput True adds the tab and rebuilds the
    ''' grid; False rewrites the rows of the existing grid in place. A TimeStep below 0 keeps the
    ''' time out of the corner header.
    ''' </summary>
    Private Sub DispGenPumpData(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)

        Dim oldpumpnum As Integer
        'Add the diagram button if needed
        Dim resultsdiagcol As Integer = COMPDATA.OutputData.ShowResultsDiagCol
        Dim bShowMultiScen As Boolean
        Dim bMultiScenDisplay As Boolean
        If COMPDATA.OutputData.MultiScenDisplay = 0 Then
            bShowMultiScen = False
            bMultiScenDisplay = False
        Else
            bShowMultiScen = True
            bMultiScenDisplay = True
        End If

        ' Nothing is shown when a single pump detail is selected (any value other than -1) or the
        ' model has no pumps.
        If COMPDATA.OutputData.PumpDetail <> -1 Or COMPDATA.NumberOfComponentTypes(AFTTypeEnum.Pump) = 0 Then Exit Sub
        If COMPDATA.OutputData.NumPumpSumParamsUsed = 0 Then Exit Sub

        FORMMDI.displayStatus("Preparing Output -- Pump Results")
        Application.DoEvents()
        UpdateViscConst(True, 0, -1.0, False, -1.0F, False)
        Dim bDetailPumpCorrectionExist As Boolean = ViscousPumpCorrectionsExist(0)

        ' These arrays are 1-based; index 0 is never filled. They are sized for every used
        ' parameter, but only the first nparams entries are filled.
        Dim ParameterIDs(COMPDATA.OutputData.NumPumpSumParamsUsed) As pumpsumOutputEnum
        Dim Units(COMPDATA.OutputData.NumPumpSumParamsUsed) As String

        ''''''''''''''''''''''''''''''''''''''''''
        'Set up the output array structures

        Dim nparams As Integer = 0 'Initialize counter
        Dim iparam As Integer
        With COMPDATA.OutputData
            For iparam = 1 To .NumPumpSumParamsUsed
                ' Correction-only parameters get GridColumn 0 when no viscosity correction exists,
                ' so no grid column maps to them. For example, 5 used parameters with 2
                ' correction-only ones and no corrections give nparams = 3.
                Select Case .DisplayOrderPumpSum(iparam).ParamID
                    Case pumpsumOutputEnum.P_ACT_DEL, pumpsumOutputEnum.P_ACT_DEL_FINAL, pumpsumOutputEnum.P_PUMPEFF_FINAL
                        'displayed if correction
                        If bDetailPumpCorrectionExist Then
                            nparams = nparams + 1 'Increment output parameter counter
                            ParameterIDs(nparams) = .DisplayOrderPumpSum(iparam).ParamID
                            Units(nparams) = .DisplayOrderPumpSum(iparam).OutputDisplayUnits
                            .DisplayOrderPumpSum(iparam).GridColumn = nparams
                        Else
                            .DisplayOrderPumpSum(iparam).GridColumn = 0
                        End If
                    Case Else
                        'if not viscosity correction, no special handling required
                        nparams = nparams + 1 'Increment output parameter counter
                        ParameterIDs(nparams) = .DisplayOrderPumpSum(iparam).ParamID
                        Units(nparams) = .DisplayOrderPumpSum(iparam).OutputDisplayUnits
                        .DisplayOrderPumpSum(iparam).GridColumn = nparams
                End Select
            Next
        End With 'OutputData

        ' We have all the gui controls set up, lets get the objects to display
        ' items in the control grid object.
        Dim np As Integer 'number of pumps to display
        Dim objects() As Integer
        Dim n, nl As Integer
        Dim ip As Integer

        np = MSPumpSumOutput.NumItems  'number of items in collection
        If np = 0 Then Exit Sub ' exit of no items to display
        ReDim objects(np)
        For n = 1 To np
            objects(n) = MSPumpSumOutput.Item(n)
        Next

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Get all the output strings and set up the control tags
        ' and parameterIDs for the output parammeters
        ' Step through all the pumps by each output parameter

        nl = np + 1 ' First will be header number of lines


        If nl <= 1 Then Exit Sub '<==== a pump summary grid was empty
        FORMOutput.GRDLST_Summary.Item(1).SuspendLayout()

        Dim textvalues() As String
        ReDim textvalues(np)
        ' With the diagram column on, each row starts with an empty cell. Column 0 is the name,
        ' column 1 is the button, and data sits at n + resultsdiagcol.
        If resultsdiagcol = 1 Then
            For n = 1 To np
                textvalues(n) = vbTab
            Next
        End If
        ' The text for each row is built one parameter at a time, tab separated, so the cells stay
        ' in display order.
        For ip = 1 To nparams
            If COMPDATA.PumpSumOutputParams(CInt(ParameterIDs(ip))).TextOnlyOutput Then
                Dim TextOnlyVarsText(np) As String 'Array to hold properly formatted data
                GetPumpSumTextOnlyVars(np, objects, TextOnlyVarsText, ParameterIDs(ip), -1)
                For nl = 1 To np
                    textvalues(nl) = textvalues(nl) & TextOnlyVarsText(nl) & vbTab
                Next
            Else
                Dim OutputValues(np) As Double 'Array to store output values
                Dim minvalue, maxvalue As Double
                GetPumpSumOutputVars(np, objects, OutputValues, ParameterIDs(ip), Units(ip), -1, bDetailPumpCorrectionExist, True, TimeStep, bShowMultiScen)
                ' Min and max are taken over all pumps, so every row of one column is formatted to
                ' the same scale.
                Find_MaxMin_AbsoluteValues_In_Array(OutputValues, np, minvalue, maxvalue)
                For nl = 1 To np
                    ' Values at or below the special flag threshold are flags, not results, and
                    ' are shown as their text.
                    If OutputValues(nl) > GetSpecialOutputFlags(0, True) Then
                        textvalues(nl) = textvalues(nl) & FormattedNumber(OutputValues(nl), minvalue, maxvalue, COMPDATA.OutputData.Digits) & vbTab
                    Else
                        textvalues(nl) = textvalues(nl) & GetSpecialOutputText(OutputValues(nl)) & vbTab
                    End If
                Next
            End If
        Next
        Err.Clear()


        'Now we have the string for display, add the strings to the control grid structures...
        'Set up the grid rows and columns with data if new form
        ' Add tab for this grid on first setup
        If SetupOutput Then
            With FORMOutput.TAB_GeneralOutput
                Dim TabPage2 = New C1.Win.C1Command.C1DockingTabPage
                With TabPage2
                    .Name = "Pump_Summary"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupPUMP_INFO, "Pump Summary", "", "", "", "")
                    .Tag = FORMOutput.GridTagSummary(1)
                    .Controls.Add(FORMOutput.GRDLST_Summary(1))
                    FORMOutput.GRDLST_Summary.Item(1).Editable = EditableSettings.flexEDKbdMouse
                    .BackColor = SystemColors.Control
                End With
                .TabPages.Add(TabPage2)
            End With
        End If

        ' Now set up the main output grid.
        With FORMOutput.GRDLST_Summary.Item(1)
            If SetupOutput Then
                ' The grid stays hidden while it is rebuilt and is shown again only when it has
                ' data rows.
                .Visible = False
                .Clear()
                ' Set tags and style
                .Tag = FORMOutput.GridTagSummary(1)
                .Dock = DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                oldpumpnum = 0
                ' nl is np + 1 here, because each For nl loop above leaves it one past np. The
                ' extra row is the header.
                .Rows = nl ' Sets the colheadings
                ' For example, 4 parameters with the diagram column give 6 columns: name, button
                ' and four data columns.
                .Cols = nparams + 1 + resultsdiagcol ' add diagram button if called for
            End If

            'Now load the parameters
            For nl = 1 To np
                If SetupOutput Then
                    'Load up text strings
                    textvalues(nl) = GetRowTextWithSpclCondSymbol(objtypesEnum.objtypePumpSummary, nl, bShowMultiScen, TimeStep) & vbTab & textvalues(nl)
                    ' The tab separated string fills the whole row from column 0 to the last
                    ' column.
                    .Cell(CellPropertySettings.flexcpText, nl, 0, nl, .Cols - 1) = textvalues(nl)
                    .InitCellDataStructForRow(nl)
                Else
                    ' Appending text string
                    .Row = nl
                    .RowSel = nl
                    .Col = 0
                    ' The selection spans the same columns as the row string, so Clip splits the
                    ' tabs into exactly those cells.
                    .ColSel = nparams + resultsdiagcol
                    ' Sort control with RowData being object index
                    ' Set columns to text then append clip string to
                    ' avoid blank rows with text true.
                    .Clip = GetRowTextWithSpclCondSymbol(objtypesEnum.objtypePumpSummary, nl, bShowMultiScen, TimeStep) & vbTab & textvalues(nl)
                End If
                'Required to make chart to grid hotlinking work
                .RowData(nl) = MSPumpSumOutput.CurrentScenarioObjIndex(nl)
            Next

            For nl = 1 To np
                If bMultiScenDisplay Then
                Else
                    CommonControls.SetGridCellColor(FORMOutput.GRDLST_Summary.Item(OutputForm.summarygridEnum.summarygridPump), _
                                                    Color.White, nl, 1, nl, nparams + resultsdiagcol)
                End If

                If bMultiScenDisplay Then
                    ' Rows of one pump are assumed to be next to each other. A change of object
                    ' index starts a new outline group.
                    If oldpumpnum <> .RowData(nl) Then
                        'New pump, start outline node and set a subtotal row
                        .OutlineCol = 0
                        .OutlineBar = OutlineBarSettings.flexOutlineBarSimple
                        .IsSubtotal(nl) = True
                        ' The border marks the first row of each pump group.
                        .DrawTopBorder(nl, 0, nl, nparams + resultsdiagcol, 1)
                    Else
                        .IsSubtotal(nl) = False
                    End If
                    oldpumpnum = .RowData(nl)
                End If
            Next

            ' Only the header row is left, so the tab is removed. The grid stays hidden.
            If .Rows = 1 Then
                With FORMOutput
                    CommonControls.RemoveTabFromTabStrip(.TAB_GeneralOutput, "Pump_Summary")
                End With
            Else
                .Row = 0
                .Col = 0 'Set caption for button column
                If TimeStep < 0 Then 'Need Jct here
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                Else
                    Dim TimeString As String = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":"
                    TimeString = TimeString & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                    TimeString = TimeString & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                    .Text = TimeString
                End If
                'Now set the column captions...
                For n = 1 To nparams
                    .Col = n + resultsdiagcol
                    .Row = 0
                    ' A refresh without header wrapping keeps a single line header. Otherwise the
                    ' header width is measured first.
                    If SetupOutput = False And COMPDATA.OutputData.WrapHeaders = 0 Then
                        .Text = COMPDATA.PumpSumOutputParams(ParameterIDs(n)).HeaderText(Units(n))
                    Else
                        ' Blanking the header first lets AutoSizeCol measure the width of the data
                        ' alone.
                        .Text = "" ' Set the text to nothing
                        ' Set autosize so column size is reset if visibility is turned off/on
                        .AutoSizeCol(.Col) ' Size the column to the text i.e. reset width
                        Dim oldcol = FORMOutput.GRDLST_Summary.Item(1).ColumnCollection.Item(.Col).Width ' Measure the colwidth
                        ' Measure the whole header with units to check too wide
                        .Text = COMPDATA.PumpSumOutputParams(ParameterIDs(n)).HeaderNoUnits 'Header text without units if same as type sub
                        .AutoSizeCol(.Col) ' Size the column to the text i.e. reset width
                        Dim newcol = FORMOutput.GRDLST_Summary.Item(1).ColumnCollection.Item(.Col).Width ' Measure the colwidth
                        ' Select the full suffix or first letter/number based on newcolwidth vs oldcolwidth
                        If newcol > oldcol Then
                            .Text = COMPDATA.PumpSumOutputParams(ParameterIDs(n)).HeaderText3Lines(Units(n))
                        Else
                            .Text = COMPDATA.PumpSumOutputParams(ParameterIDs(n))(Units(n))
                        End If
                    End If
                    .AutoSizeCol(.Col) ' Size the column to the text i.e. reset width
                    If COMPDATA.PumpSumOutputParams(ParameterIDs(n)).TextOnlyOutput = False Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary.Item(OutputForm.summarygridEnum.summarygridPump), _
                            TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary.Item(OutputForm.summarygridEnum.summarygridPump), _
                            TextAlignEnum.LeftBottom, .Col, 1, TextAlignEnum.CenterTop)
                    End If
                    Dim ParameterUnit As Integer
                    With COMPDATA.PumpSumOutputParams(ParameterIDs(n))
                        If .UnitType >= 0 Then
                            ParameterUnit = GetUnitIndex(.UnitType, Units(n))
                        Else
                            ParameterUnit = -1
                        End If
                    End With 'UnitType
                    ' ColData holds the unit index for this column, or -1 when the parameter has
                    ' no unit type.
                    .ColData(.Col) = ParameterUnit 'Put index os unit in colData if unit type is specified
                Next
                ' Set dblclk results diagram buttons
                If resultsdiagcol Then
                    .Col = 1
                    .Row = 0
                    If SetupOutput = False And COMPDATA.OutputData.WrapHeaders = 0 Then
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results Diagram", "", "", "", "")
                    Else
                        'Compose two lines of text
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Diagram", "", "", "", "")
                    End If
                    For nl = 1 To np
                        .TextMatrix(nl, .Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Show", "", "", "", "")
                    Next
                    CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary.Item(OutputForm.summarygridEnum.summarygridPump), _
                            TextAlignEnum.CenterCenter, .Col, 1, TextAlignEnum.CenterCenter)
                    ' The button column has no unit.
                    .ColData(.Col) = -1
                    .AutoSizeCol(.Col)
                    ' The extra 10 leaves room for the button beside the text.
                    .ColWidth(.Col) = .ColWidth(.Col) + 10
                    .ShowButtons = ShowButtonsEnum.Always  ' Put in diagram....
                Else
                    .ShowButtons = ShowButtonsEnum.Never ' Nada button....
                End If
                'Set alignment for object names
                If SetupOutput Then
                    If bMultiScenDisplay Then
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary.Item(OutputForm.summarygridEnum.summarygridPump), _
                            TextAlignEnum.LeftBottom, 0, 1, TextAlignEnum.CenterCenter)
                    Else
                        CommonControls.SetGridColAlignment(FORMOutput.GRDLST_Summary.Item(OutputForm.summarygridEnum.summarygridPump), _
                            TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterCenter)
                    End If
                End If

                ' With scenario grouping the name column also holds the outline tree, so it gets
                ' extra width.
                If bMultiScenDisplay Then
                    .AutoSizeCol(0) 'We want to see the full tagged name
                    .ColWidth(0) = .ColWidth(0) + 20 ' Make it just a little wider
                Else
                    .AutoSizeCol(0)
                End If

                ' Setting Row and Col to -1 clears the selection. TopRow and LeftCol scroll back
                ' to the first data cell.
                .Row = -1 'Added to get rid of selected cell
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
                .Visible = True
            End If
        End With 'FORMOutput.GRDLST_Summary.Item(1)

    End Sub

#End Region

End Module
