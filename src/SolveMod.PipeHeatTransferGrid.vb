' Builds the pipe heat transfer results grid on the output form and finds fixed-pressure junctions
' that are cut off behind closed legs. DispPipeHTOutput reads the configured parameter order to
' fix the grid columns and units. It walks the pipes in display-row order and builds one
' tab-delimited text row per shown pipe, one parameter at a time. It then loads those rows into
' the grid and adds headers, alignment and per-column unit indices. FindToppingJcts is separate:
' it appends qualifying junctions to the topping arrays by tracing each candidate junction's first
' leg.
Option Compare Text
Option Explicit On
Imports System.Math
Imports ASTMInterop
Imports ASTM.AGA3.Nov2012
Imports CodeBase.CPipe
Imports CodeBase.CMeterRun
Imports CodeBase.CSegment
Imports CodeBase.CJunction
Imports CodeBase.CLegObject
Imports CodeBase.CCompData
Imports CodeBase.CPresJct
Imports CodeBase.CPresLegObj
Imports CodeBase.CPipeHTLegObj

Partial Module SolveMod

#Region "SubsAdded2009"

#Region "DisplayTables"

#Region "PipeDisplayTables"

    ''' <summary>
    ''' SetupTables True also creates the docking tab page and moves the grid onto it, so pass False
    ''' when the tab already exists or a second tab is added.
    ''' </summary>
    Private Sub DispPipeHTOutput(Optional ByRef SetupTables As Boolean = True)
        'Display Pipe Heat Transfer Table in results
        Dim OutColIndex() As Integer
        Dim PipeNums(MaxPipeIndex) As Integer
        Dim PipeNumText(MaxPipeIndex) As String
        ' Maps each displayed row number to its PipeObj index, and is later stored as the grid
        ' RowData.
        Dim ShownPipeIndex(MaxPipeIndex) As Integer
        ' Collects the PipeObj indices of pipes hidden from output; the array is 1-based and grows
        ' one slot per hidden pipe.
        Dim ClosedLegRowIndices() As Integer
        Dim i, j, k, m As Integer
        Dim NumPipes, NumClosedPipeRows As Integer
        Dim NumOutCols As Integer
        Dim ShowDiagCol As Integer
        Dim DisplayUnits() As String
        Dim VarUnits() As String
        Dim VarText() As String
        Dim VarValues() As Double
        Dim UnitIndex As Integer
        Dim MaxOut, MinOut As Double

        NumOutCols = 0
        NumPipes = 0
        ' Either 0 or 1; it shifts every parameter column right by one when the results diagram
        ' column is shown.
        ShowDiagCol = COMPDATA.OutputData.ShowResultsDiagCol


        With FORMOutput.GRD_PipeHeatTransfer
            .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        End With

        'count number of output columns (params to output)
        ReDim OutColIndex(COMPDATA.OutputData.NumPipeHTParamsUsed)
        ReDim DisplayUnits(COMPDATA.OutputData.NumPipeHTParamsUsed)

        For i = 1 To COMPDATA.OutputData.NumPipeHTParamsUsed
            NumOutCols = NumOutCols + 1
            ' The parameter's grid column is written back into DisplayOrderPipeHT, so other code
            ' can find the column from the parameter.
            OutColIndex(NumOutCols) = COMPDATA.OutputData.DisplayOrderPipeHT(i).ParamID
            DisplayUnits(NumOutCols) = COMPDATA.OutputData.DisplayOrderPipeHT(i).OutputDisplayUnits
            'assign the grid column of this parameter
            COMPDATA.OutputData.DisplayOrderPipeHT(i).GridColumn = NumOutCols
        Next

        'sort pipes for displaying
        NumPipes = 0
        NumClosedPipeRows = 0
        For i = 1 To MaxPipeIndex
            ' Pipes are visited in row order, so k is the PipeObj index and i is only the row
            ' position.
            k = PipeIndexFromRow(i)
            If PipeObj(k).ShowInOutput Then
                NumPipes = NumPipes + 1
                PipeNums(NumPipes) = PipeObj(k).Number
                ShownPipeIndex(NumPipes) = k
                PipeNumText(NumPipes) = Format$(PipeNums(NumPipes), "###0")
                If PipeObj(k).SpecialConditionSolver = SpecialConnectionEnum.speccondEndClosed Then
                    ' Pipes solved with a closed end get the workspace closed-junction symbol in
                    ' front of their number, e.g. symbol "*" and pipe 12 give "*12".
                    PipeNumText(NumPipes) = Trim(COMPDATA.WorkspacePref.ClosedJctSymbol) + PipeNumText(NumPipes)
                End If
            Else
                NumClosedPipeRows = NumClosedPipeRows + 1
                ReDim Preserve ClosedLegRowIndices(NumClosedPipeRows)
                ClosedLegRowIndices(NumClosedPipeRows) = k
            End If
        Next i
        ' NumPipes becomes one more than the shown count, so the row loops below run to NumPipes -
        ' 1, and a value of 1 means no pipe is shown.
        NumPipes = NumPipes + 1

        ' With no parameters chosen, the sub returns before the grid or tab is touched.
        If NumOutCols = 0 Then Exit Sub

        FORMMDI.displayStatus("Preparing Output -- Pipe Heat Transfer Results")

        System.Windows.Forms.Application.DoEvents()

        'initialize pipe data grid
        With FORMOutput.GRD_PipeHeatTransfer
            .Visible = False
            .Rows = 1
            ' With no shown pipes the grid keeps only its header row and is shrunk and disabled;
            ' it stays hidden because Visible was set False above.
            If NumPipes = 1 Then
                .Height = 15
                .Enabled = False
                Exit Sub
            End If
            'set grid size
            .Cols = NumOutCols + 1 + ShowDiagCol 'to allow for element numbers and diagram column (if used)
            .Tag = FORMOutput.GridTagPipeHeatTransfer
            .InitAFTGrid((FORMOutput.Name), True)
            ReDim VarUnits(MaxPipeIndex)
            .Enabled = True
        End With

        'add tab to results for PipeHT
        Dim NewTab As C1.Win.C1Command.C1DockingTabPage
        If SetupTables = True Then
            With FORMOutput.TAB_PipeOutput
                NewTab = New C1.Win.C1Command.C1DockingTabPage
                With NewTab
                    .Name = "Pipe_Heat_Transfer_Table"
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Heat Transfer")
                    .Tag = ToSTR(-6)
                    .Controls.Add(FORMOutput.GRD_PipeHeatTransfer)
                    .BackColor() = SystemColors.Control
                End With
                FORMOutput.GRD_PipeHeatTransfer.Dock = DockStyle.Fill
                .TabPages.Add(NewTab)
            End With
        End If

        ' Starting each row string with a tab leaves the diagram column empty, so parameter text
        ' lines up with columns i + ShowDiagCol.
        If ShowDiagCol = 1 Then
            For j = 1 To MaxPipeIndex
                VarUnits(j) = vbTab
            Next j
        End If

        'write variables
        For i = 1 To NumOutCols

            ' Text parameters skip number formatting. VarText is indexed by PipeObj index k, while
            ' VarUnits is indexed by the shown-row counter m.
            If COMPDATA.PipeHTOutputParams(OutColIndex(i)).TextOnlyOutput Then
                ReDim VarText(MaxPipeIndex)

                GetPipeHTInputVars(VarText, OutColIndex(i), 0)

                'add data string for each available diameter for this variable
                m = 0
                For j = 1 To MaxPipeIndex
                    k = PipeIndexFromRow(j)
                    If PipeObj(k).ShowInOutput Then
                        m = m + 1
                        VarUnits(m) = VarUnits(m) & VarText(k) & vbTab
                    End If
                Next j

            Else

                ReDim VarValues(MaxPipeIndex)

                GetPipeHTOutputVars(VarValues, OutColIndex(i), DisplayUnits(i), 0)

                'check for closed pipes and set value
                For j = 1 To NumClosedPipeRows
                    ' Hidden pipes get -1.0E+30 before the max/min scan; they are never written
                    ' into the rows below.
                    VarValues(ClosedLegRowIndices(j)) = -1.0E+30
                Next j

                ' MaxOut and MinOut are shared by every pipe in this column, so FormattedNumber
                ' can format all cells of one parameter the same way.
                Find_MaxMin_AbsoluteValues_In_Array(VarValues, MaxPipeIndex, MaxOut, MinOut)

                'add data string for each available diameter for this variable
                m = 0
                For j = 1 To MaxPipeIndex
                    k = PipeIndexFromRow(j)
                    If PipeObj(k).ShowInOutput Then
                        m = m + 1
                        If OutColIndex(i) = CPipeHT.OutputTypeEnum.outtypePipeHLORing Then
                            Dim NewFormat As String
                            ' This parameter always uses scientific notation with Digits
                            ' significant figures; Digits = 4 gives the format "0.000E+00".
                            NewFormat = "0." + New String("0", COMPDATA.OutputData.Digits - 1) + "E+00"
                            VarUnits(m) = VarUnits(m) & Format$(VarValues(k), NewFormat) & vbTab
                        Else
                            ' Values above the special-flag threshold are real results. At or
                            ' below it, the cell shows "No Solution" if the pipe's SolutionStatus
                            ' is nonzero, or else the text for that special value.
                            If VarValues(k) > GetSpecialOutputFlags(0, True) Then
                                VarUnits(m) = VarUnits(m) & FormattedNumber(VarValues(k), MaxOut, MinOut, COMPDATA.OutputData.Digits) & vbTab
                            ElseIf PipeObj(k).SolutionStatus <> 0 Then
                                VarUnits(m) = VarUnits(m) & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution") & vbTab
                            Else
                                VarUnits(m) = VarUnits(m) & GetSpecialOutputText(VarValues(k)) & vbTab
                            End If
                        End If
                    End If
                Next j
            End If

        Next i

        Err.Clear()
        With FORMOutput.GRD_PipeHeatTransfer
            'add pipe numbers
            For i = 1 To NumPipes - 1
                ' Each row string already ends in a tab, so the pipe label followed by a tab fills
                ' column 0 and the parameter text flows into the columns after it.
                .AddItem(PipeNumText(i) & vbTab & VarUnits(i))
                .InitCellDataStructForRow(i)
                .RowData(i) = ShownPipeIndex(i)
            Next i
            'add column headers
            For i = 1 To NumOutCols
                .Col = i + ShowDiagCol
                .Row = 0
                If COMPDATA.OutputData.WrapHeaders = WrapHeadersEnum.WrapNO Then
                    .Text = COMPDATA.PipeHTOutputParams(OutColIndex(i)).HeaderText(DisplayUnits(i))
                Else
                    ' The header width is measured first with empty text and then with the header
                    ' without units. If the plain header is wider, the three-line header is used.
                    .Text = "" 'initialize text property
                    .AutoSizeCol(.Col)
                    Dim WidthCol1 As Integer
                    WidthCol1 = FORMOutput.GRD_PipeHeatTransfer.ColumnCollection(.Col).Width
                    .Text = COMPDATA.PipeHTOutputParams(OutColIndex(i)).HeaderNoUnits
                    .AutoSizeCol(.Col)
                    Dim WidthCol2 As Integer
                    WidthCol2 = FORMOutput.GRD_PipeHeatTransfer.ColumnCollection(.Col).Width
                    If WidthCol2 > WidthCol1 Then
                        .Text = COMPDATA.PipeHTOutputParams(OutColIndex(i)).HeaderText3Lines(DisplayUnits(i))
                    Else
                        .Text = COMPDATA.PipeHTOutputParams(OutColIndex(i))(DisplayUnits(i))
                    End If
                End If
                .AutoSizeCol(.Col)

                'set up alignment
                If COMPDATA.PipeHTOutputParams(OutColIndex(i)).TextOnlyOutput = False Then
                    CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Else
                    'set alignment left for text columns
                    CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                End If

                With COMPDATA.PipeHTOutputParams(OutColIndex(i))
                    ' Parameters with a negative UnitType have no units and store -1. Otherwise
                    ' the unit index of the chosen display unit is kept in ColData for the column.
                    If Not (.UnitType < 0) Then
                        UnitIndex = UNITS.GetUnitIndex(.UnitType, DisplayUnits(i))
                    Else
                        UnitIndex = -1
                    End If
                End With
                .ColData(.Col) = UnitIndex
            Next i
            ' The diagram column gets a "Show" cell in every pipe row and ColData -1, so it is not
            ' read as a unit column.
            If ShowDiagCol Then
                .Col = 1
                .Row = 0
                If COMPDATA.OutputData.WrapHeaders = WrapHeadersEnum.WrapNO Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results Diagram")
                Else
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Results") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Diagram")
                End If
                For i = 1 To NumPipes - 1
                    .TextMatrix(i, .Col) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Show")
                Next
                'change alignment for diagram column
                CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, .Col, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                .ColData(.Col) = -1
                .AutoSizeCol(.Col)
                ' Adds 10 to the auto-sized width to leave room for the cell button.
                .ColWidth(.Col) = .ColWidth(.Col) + 10
                .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Always
            End If

            'add pipe number column header
            .Row = 0
            .Col = 0
            ' ColData 0 marks the pipe number column, as apart from unit columns and the -1
            ' columns.
            .ColData(0) = 0
            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe")
            .AutoSizeCol(0)

            'set alignment
            CommonControls.SetGridColAlignment(FORMOutput.GRD_PipeHeatTransfer, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

            ' Clears the selection and scrolls back to the first data cell before the finished
            ' grid is shown.
            .Row = -1
            .Col = -1
            .TopRow = 1
            .LeftCol = 1
            .Visible = True
        End With
    End Sub

#End Region

#End Region 'Displays

#Region "GetDataSubs"

#Region "SetTopLevelLegs"
    ''' <summary>
    ''' Appends junctions to the topping arrays without resetting NumToppingJcts, so the arrays grow
    ''' from whatever count they already hold.
    ''' </summary>
    Private Sub FindToppingJcts()
        'for each closed juntion in the hydraulic solution loop
        'if one end is a closed leg and the other is a fixed pressure jct then
        'check that the fixed pressure jct is only connected to a closed leg
        'that is the third connection.  The easiest way to do this would be to check if the number of legs that set pressure for
        'the fixed pressure jct is 2.

        Dim i, j, FirstLeg As Integer
        Dim JctIsolated As Boolean

        'reset the traversal status of each Jct
        For i = 1 To MaxJctIndex
            ' Every junction is marked untraversed before the scan.
            JctObj(i).JctDoneStatus = 0
        Next i

        ' Candidates are fixed-pressure or pressure-bleed junctions with exactly one pipe and no
        ' fixed-flow system curve. A junction whose JctDoneStatus is nonzero when it is reached is
        ' skipped.
        For i = 1 To MaxJctIndex
            If (JctObj(i).JctType = CJunction.JctTypeEnum.jcttypeFIXEDPRES _
                Or JctObj(i).JctType = CJunction.JctTypeEnum.jcttypePRESBLEED) _
                And JctObj(i).NumberOfPipes = 1 _
                And JctObj(i).JctDoneStatus = 0 And JctObj(i).SystemCurveIsFixedFlow = False Then
                ' Leg status is reset for each candidate, with closed legs pre-marked done so the
                ' isolation trace cannot pass through them.
                For j = 1 To NumSolverLegObjs
                    With SolverLegObj(j)
                        If .LegType = CLegObject.legtypeEnum.legtypeClosed Then
                            .LegDoneStatus = 1
                        Else
                            .LegDoneStatus = 0
                        End If
                    End With
                Next j

                ' With only one pipe, the first leg at the junction is the only leg to trace from.
                FirstLeg = JctObj(i).LegsAtJct(1)

                ' If that leg is itself closed, the junction is not counted as isolated and no
                ' trace runs.
                If SolverLegObj(FirstLeg).LegDoneStatus = 0 Then
                    JctIsolated = IsPresJctIsolated(i, FirstLeg)
                Else
                    JctIsolated = False
                End If

                If JctIsolated Then
                    NumToppingJcts = NumToppingJcts + 1
                    ' The three topping arrays are kept the same length; only ToppingJctIndex is
                    ' filled here, and the other two slots stay at their defaults.
                    ReDim Preserve ToppingJctIndex(NumToppingJcts)
                    ReDim Preserve SetToppingJctIndex(NumToppingJcts)
                    ReDim Preserve SetToppingPres(NumToppingJcts)

                    ToppingJctIndex(NumToppingJcts) = i
                End If

            End If
        Next i
    End Sub
#End Region

#Region "GetPipeHTLegVars"
    Private Sub GetPipeHTInputVars(ByRef TempStrArray() As String, ByRef InputType As Integer, ByRef Index As Integer)

    End Sub
#End Region

#Region "GetPipeHTLegVars"
    Public Sub GetPipeHTOutputVars(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer)

    End Sub
#End Region

#Region "GetPipeLegVarsSpecial"
    Sub GetPipeOutputVarsSpecial(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer)

    End Sub
#End Region

#Region "GetJctLegVarsSpecial"
    Sub GetJctOutputVarsSpecial(ByRef TempArray() As Double, ByRef OutType As Integer, ByRef Units As String, ByRef Index As Integer)

    End Sub
#End Region


#End Region 'GetDataSubs

#End Region 'SubsAdded2009 
    'DLL SOLVER ADDITIONS


End Module
