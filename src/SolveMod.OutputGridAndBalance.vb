' Builds two output displays from the solved model held in module-level state, with string
' comparisons case-insensitive under Option Compare Text. ResetOutputGridInformation empties a
' CMSOutput grid object and refills it with one entry per pipe, junction or junction of a summary
' kind chosen for output. For pipes and junctions it also writes each one's grid position back
' onto the object. DispGenMassEnergyBalance fills the balance summary grid on the output form: for
' each junction it lists every connected pipe's signed flow, any boundary flow, and their total.
' With SetupOutput it builds the tab page and appends rows; without it, it rewrites the existing
' rows in place and reuses the grid's current columns.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Partial Module SolveMod

#Region "Output"
    ''' <summary>
    ''' Rebuilds LocalOutGridObj for its own GridType. Pipes and junctions that are not added are
    ''' left with OutputGridRow = 0, and those that are added get NumItems read right after their
    ''' add, which is the position of that item. No item is added while OutputData.MultiScenDisplay
    ''' is nonzero, so the grid stays empty in that mode.
    ''' </summary>
    Private Sub ResetOutputGridInformation(ByRef LocalOutGridObj As CMSOutput)
        Dim I, J, K As Integer
        Dim valve_status As Boolean
        Dim JIndex As Integer
        Dim J1 As Integer
        Dim SumNumValves As Integer
        Dim NumSVV, NumCVV, NumSCV, NumCCV, NumV3W As Integer
        Dim SVVIndex() As Integer
        Dim CVVIndex() As Integer
        Dim CCVIndex() As Integer
        Dim SCVIndex() As Integer
        Dim V3WIndex() As Integer
        Dim ValveIndex() As Integer
        Dim TypeOfBlk As Boolean
        Dim strValue1 As String

        Dim ObjType As objtypesEnum
        ObjType = LocalOutGridObj.GridType
        ' Clearing before the Select means every path leaves the grid cleared, including the early
        ' Exit Sub paths below when a component count is zero.
        Call LocalOutGridObj.ClearAll()
        Select Case ObjType 'Which type of output grid (selection variable)

            Case objtypesEnum.objtypePipe
                For I = 1 To MaxPipeIndex
                    ' PipeIndexFromRow maps display row to storage index, so grid entries follow
                    ' display row order rather than storage order.
                    J = PipeIndexFromRow(I)
                    ' Reset before the visibility test so a pipe that is no longer shown does not
                    ' keep a row number from an earlier build.
                    PipeObj(J).OutputGridRow = 0
                    If (PipeObj(J).ShowInOutput <> 0) Then
                        If OutputData.MultiScenDisplay = 0 Then
                            strValue1 = Format(PipeObj(J).Number, "###0")
                            Call LocalOutGridObj.AddGridItem(J, J, PipeObj(J).Number, ScenarioMgr.CurrentNumber, 1, strValue1, 0)
                            If ObjType = objtypesEnum.objtypePipe Then PipeObj(J).OutputGridRow = LocalOutGridObj.NumItems
                        End If
                    End If
                Next I

            Case objtypesEnum.objtypeJct  'All junctions?
                For I = 1 To MaxJctIndex
                    ' Same row-ordered walk and OutputGridRow reset as for pipes, applied to every
                    ' junction.
                    JIndex = JctIndexFromRow(I)
                    JctObj(JIndex).OutputGridRow = 0
                    If (JctObj(JIndex).ShowInOutput <> 0) Then
                        If OutputData.MultiScenDisplay = 0 Then
                            strValue1 = Format(JctObj(JIndex).Number, "###0")
                            Call LocalOutGridObj.AddGridItem(JIndex, JIndex, JctObj(JIndex).Number, ScenarioMgr.CurrentNumber, 1, strValue1, 0)
                            If ObjType = objtypesEnum.objtypeJct Then JctObj(JIndex).OutputGridRow = LocalOutGridObj.NumItems
                        End If
                    End If
                Next I

            Case objtypesEnum.objtypePumpSummary
                ' With a zero count the grid is left cleared and the junction loop is skipped.
                If NumberOfComponentTypes(17) = 0 Then Exit Sub
                For I = 1 To MaxJctIndex
                    JIndex = JctIndexFromRow(I)
                    If ((JctObj(JIndex).JctType = ComponentType.eJctTypePump) And (JctObj(JIndex).ShowInOutput <> 0)) Then
                        If OutputData.MultiScenDisplay = 0 Then
                            strValue1 = Format(JctObj(JIndex).Number, "###0")
                            J1 = 0
                            Call LocalOutGridObj.AddGridItem(JIndex, JIndex, JctObj(JIndex).Number, ScenarioMgr.CurrentNumber, 1, strValue1, J1)
                        End If
                    End If
                Next I

            Case objtypesEnum.objtypeValveSummary
                ' The five counts are summed only to size the per-kind index lists. The lists are
                ' filled from slot 1, so ReDim(N) gives slots 0..N and slot 0 stays unused.
                SumNumValves = NumberOfComponentTypes(8) + NumberOfComponentTypes(21) + NumberOfComponentTypes(10) + NumberOfComponentTypes(9) + NumberOfComponentTypes(27)
                If SumNumValves = 0 Then Exit Sub
                valve_status = False
                ReDim SVVIndex(SumNumValves)
                ReDim SCVIndex(SumNumValves)
                ReDim CCVIndex(SumNumValves)
                ReDim CVVIndex(SumNumValves)
                ReDim V3WIndex(SumNumValves)
                NumSVV = 0
                NumSCV = 0
                NumCCV = 0
                NumCVV = 0
                NumV3W = 0
                For I = 1 To MaxJctIndex
                    JIndex = JctIndexFromRow(I)
                    With JctObj(JIndex)
                        If (Not .ShowInOutput) Then
                        ElseIf valve_status Then
                            TypeOfBlk = False
                            If (.JctType = ComponentType.eJctTypeValve And OutputData.ShowRegularValves <> 0) Then
                                TypeOfBlk = True
                            ElseIf (.JctType = ComponentType.eJctTypeControlValve And OutputData.ShowControlValves <> 0) Then
                                TypeOfBlk = True
                            ElseIf (.JctType = ComponentType.eJctTypeRelief And OutputData.ShowReliefValves <> 0) Then
                                TypeOfBlk = True
                            ElseIf (.JctType = ComponentType.eJctTypeCheckValve And OutputData.ShowCheckValves <> 0) Then
                                TypeOfBlk = True
                            ElseIf (.JctType = ComponentType.eJctType3Way And OutputData.ShowThreeWayValves <> 0) Then
                                TypeOfBlk = True
                            End If
                            If TypeOfBlk Then
                                NumSVV = NumSVV + 1
                                SVVIndex(NumSVV) = JIndex
                            End If
                        Else
                            ' Valves are sorted into five buckets by kind, each bucket keeping
                            ' display row order. A valve is kept only when the OutputData show
                            ' flag for its kind is nonzero.
                            If (.JctType = ComponentType.eJctTypeValve) Then
                                If (OutputData.ShowRegularValves <> 0) Then
                                    NumSVV = NumSVV + 1
                                    SVVIndex(NumSVV) = JIndex
                                End If
                            ElseIf (.JctType = ComponentType.eJctTypeControlValve) Then
                                If (OutputData.ShowControlValves <> 0) Then
                                    NumSCV = NumSCV + 1
                                    SCVIndex(NumSCV) = JIndex
                                End If
                            ElseIf (.JctType = ComponentType.eJctTypeCheckValve) Then
                                If (OutputData.ShowCheckValves <> 0) Then
                                    NumCCV = NumCCV + 1
                                    CCVIndex(NumCCV) = JIndex
                                End If
                            ElseIf (.JctType = ComponentType.eJctTypeRelief) Then
                                If (OutputData.ShowReliefValves <> 0) Then
                                    NumCVV = NumCVV + 1
                                    CVVIndex(NumCVV) = JIndex
                                End If
                            ElseIf (.JctType = ComponentType.eJctType3Way) Then
                                If (OutputData.ShowThreeWayValves <> 0) Then
                                    NumV3W = NumV3W + 1
                                    V3WIndex(NumV3W) = JIndex
                                End If
                            End If
                        End If
                    End With
                Next I
                ' The buckets are concatenated in a fixed order: regular, control, check, relief,
                ' three-way. For example, regular valves on rows 2 and 5 plus one check valve give
                ' K = 3, with the row-2 valve first and the check valve last.
                K = 0
                ReDim ValveIndex(SumNumValves)
                For I = 1 To NumSVV
                    K = K + 1
                    ValveIndex(K) = SVVIndex(I)
                Next I
                For I = 1 To NumSCV
                    K = K + 1
                    ValveIndex(K) = SCVIndex(I)
                Next I
                For I = 1 To NumCCV
                    K = K + 1
                    ValveIndex(K) = CCVIndex(I)
                Next I
                For I = 1 To NumCVV
                    K = K + 1
                    ValveIndex(K) = CVVIndex(I)
                Next I
                For I = 1 To NumV3W
                    K = K + 1
                    ValveIndex(K) = V3WIndex(I)
                Next I
                For I = 1 To K
                    JIndex = ValveIndex(I)
                    With JctObj(JIndex)
                        If (OutputData.MultiScenDisplay = 0) Then
                            ' A three-way valve is labelled with its number plus the bracketed
                            ' number of its second connected pipe. Abs drops the sign that
                            ' PipeNumber carries.
                            If (.JctType = ComponentType.eJctType3Way) Then
                                strValue1 = Format(.Number, "###0") & " " & AddBrackets("P" & ToSTR(Abs(.PipeNumber(2))), False)
                            Else
                                strValue1 = Format(.Number, "###0")
                            End If
                            J1 = 0
                            Call LocalOutGridObj.AddGridItem(JIndex, JIndex, .Number, ScenarioMgr.CurrentNumber, 1, strValue1, J1)
                            ' A three-way valve gets a second item for its third pipe. That item
                            ' has a negated index and number and J1 = 1, so the two items for one
                            ' valve stay distinct.
                            If (.JctType = ComponentType.eJctType3Way) Then
                                strValue1 = Format(.Number, "###0") & " " & AddBrackets("P" & ToSTR(Abs(.PipeNumber(3))), False)
                                J1 = J1 + 1
                                Call LocalOutGridObj.AddGridItem(-JIndex, JIndex, -.Number, ScenarioMgr.CurrentNumber, 1, strValue1, J1)
                            End If
                        End If
                    End With
                Next I

            Case objtypesEnum.objtypeHexSummary
                If NumberOfComponentTypes(15) = 0 Then Exit Sub
                For I = 1 To MaxJctIndex
                    JIndex = JctIndexFromRow(I)
                    ' Heat exchangers follow the pump pattern, with the multi-scenario check
                    ' folded into the same condition.
                    If (JctObj(JIndex).JctType = ComponentType.eJctTypeHex And JctObj(JIndex).ShowInOutput <> 0 And OutputData.MultiScenDisplay = 0) Then
                        strValue1 = Format(JctObj(JIndex).Number, "###0")
                        J1 = 0
                        Call LocalOutGridObj.AddGridItem(JIndex, JIndex, JctObj(JIndex).Number, ScenarioMgr.CurrentNumber, 1, strValue1, J1)
                    End If
                Next I

            Case objtypesEnum.objtypeTankSummary
                If NumberOfComponentTypes(2) = 0 Then Exit Sub
                For I = 1 To MaxJctIndex
                    JIndex = JctIndexFromRow(I)
                    ' Tanks use the same single-condition filter as heat exchangers.
                    If (JctObj(JIndex).JctType = ComponentType.eJctTypeTank And JctObj(JIndex).ShowInOutput <> 0 And OutputData.MultiScenDisplay = 0) Then
                        strValue1 = Format(JctObj(JIndex).Number, "###0")
                        J1 = 0
                        Call LocalOutGridObj.AddGridItem(JIndex, JIndex, JctObj(JIndex).Number, ScenarioMgr.CurrentNumber, 1, strValue1, J1)
                    End If
                Next I

        End Select

    End Sub

#Region "Mass and Energy Balance Checks"

    ''' <summary>
    ''' Does nothing unless OutputData.BalanceDetail is True. All flows are shown in one unit, which
    ''' appears in the flow column header. That unit is the pipe Q output unit when that parameter
    ''' is in use, otherwise the preferred volume/time unit. TimeStep is passed straight to
    ''' GetPipeOutputVars.
    ''' </summary>
    Public Sub DispGenMassEnergyBalance(Optional ByRef SetupOutput As Boolean = True,
                                        Optional ByRef TimeStep As Integer = -1)
        ' Shows flows in Q for the general balance check.
        Dim TotalFlow As Double
        Dim describe As String
        Dim RowCount As Integer
        Dim MyColTotal, ColIndex As Integer
        Dim MyMaxTotal As Integer
        Dim JctIndex As Integer
        Dim jt As Integer
        Dim PipeIndex As Integer
        Dim LargestCol As Integer
        ' Indexed by junction storage index and zero by default, so only junctions given a value
        ' in the boundary loop produce a boundary row.
        Dim JBoundQ(MaxJctIndex) As Double
        Dim PipeFlow(MaxPipeIndex) As Double
        Dim PipeQ As Double
        Dim LocalMassFlowUnits As String
        Dim InEnergy As String = GetSpecialOutputTextNA()
        If (OutputData.BalanceDetail = True) Then
            If (IsPipeOutputParameterUsed(PipeValueTypeEnum.Q) = True) Then
                LocalMassFlowUnits = GetOutputUnitsForType(objtypesEnum.objtypePipe, PipeValueTypeEnum.Q)
            Else
                LocalMassFlowUnits = ParameterData.PreferredUnits(UnitFamilyEnum.VolumeTime)
            End If
            ' Boundary flows
            For JctIndex = 1 To MaxJctIndex
                jt = JctObj(JctIndex).JctType
                If jt = ComponentType.eJctTypeSS Then
                    If UnitsExist(JctObj(JctIndex).JBranch.BoundaryFlowUnits) Then
                        ' Converts the solver boundary flow from the volume/time base unit into
                        ' LocalMassFlowUnits. Junctions whose boundary flow units do not exist
                        ' keep zero.
                        JBoundQ(JctIndex) = JctObj(JctIndex).JBranch.BoundaryFlowSolver * GetConversionFactor(UnitFamilyEnum.VolumeTime, UnitFamily(UnitFamilyEnum.VolumeTime).BaseUnit, LocalMassFlowUnits)
                    End If
                End If
            Next JctIndex
            ' PipeFlow is filled by pipe index with Q in LocalMassFlowUnits, so pipe flows and
            ' boundary flows can be added directly.
            Call GetPipeOutputVars(PipeFlow, PipeValueTypeEnum.Q, LocalMassFlowUnits, 0, False, True, TimeStep, False, ResultTypeEnum.ResultTypeSolution)
            ' The tab page and grid hosting are only created during setup, so a refresh does not
            ' add another page.
            If SetupOutput Then
                With FORMOutput.TAB_GeneralOutput
                    Dim TabMaxSol As New C1.Win.C1Command.C1DockingTabPage()
                    With TabMaxSol
                        .Name = "Solution_Balance_Summary"
                        .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupSPECIAL_VALVE_INFO, "Solution Balance Summary", "", "", "", "")
                        .Tag = FORMOutput.GridTagSummary(OutputForm.summarygridEnum.summarygridBalanceSum)
                        .Controls.Add(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum))
                        .BackColor = System.Drawing.SystemColors.Control
                    End With
                    .TabPages.Add(TabMaxSol)
                End With
            End If
            With FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum)
                Call .Clear()
                If SetupOutput Then
                    Call .InitAFTGrid(FORMOutput.Name, True)
                    .Dock = DockStyle.Fill
                    .Tag = "Solution Balance Summary"
                    ' The four columns are junction, pipe, flow and a fourth column. The fourth is
                    ' removed after the rows are written when heat transfer is not modeled.
                    .Cols = 4
                    .Rows = 1
                End If
                .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum), TextAlignEnum.CenterBottom, 0, 1, TextAlignEnum.CenterTop)
                .TextMatrix(0, 1) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Connected Pipes", "", "", "", "")
                Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum), TextAlignEnum.CenterBottom, 1, 1, TextAlignEnum.CenterTop)
                .TextMatrix(0, 2) = LanguageObj.GetLangString(LangGroupEnum.langgroupHEX_INFO, "Mass Flow", "", "", "", "") & vbCrLf & "(" & LocalMassFlowUnits & ")"
                Call SetGridColAlignment(FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum), TextAlignEnum.CenterBottom, 2, 1, TextAlignEnum.CenterTop)
            End With

            ' RowCount is the last data row written. Row 0 is the header, so data rows start at 1.
            RowCount = 0 ' counts general summary
            For MyMaxTotal = 1 To MaxJctIndex
                ' Junction groups appear in display row order, while JBoundQ and PipeFlow are
                ' looked up by storage index.
                JctIndex = JctIndexFromRow(MyMaxTotal)
                TotalFlow = 0
                For ColIndex = 1 To JctObj(JctIndex).NumberOfPipes
                    PipeIndex = GetNthPipeIndex(JctIndex, ColIndex, False)
                    ' A positive PipeNumber takes the pipe flow as it is, and a negative one
                    ' negates it. For example, pipe +1 with flow 5 and pipe -2 with flow 3 give
                    ' rows of 5 and -3.
                    If JctObj(JctIndex).PipeNumber(ColIndex) > 0 Then
                        PipeQ = PipeFlow(PipeIndex)
                    Else
                        PipeQ = -PipeFlow(PipeIndex)
                    End If

                    TotalFlow = TotalFlow + PipeQ
                    describe = ""
                    ' Only the first pipe row of a junction carries the junction label, so the
                    ' following rows leave column 0 blank.
                    If ColIndex = 1 Then
                        describe = JctObj(JctIndex).NumberAndName(False, 1, False)
                    End If
                    describe = describe & vbTab & PipeObj(PipeIndex).NumberAndName(False, 1, True)
                    describe = describe & vbTab & FormattedNumber(PipeQ, PipeQ, PipeQ, OutputData.Digits)
                    With FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum)
                        RowCount = RowCount + 1
                        If SetupOutput Then
                            Call .AddItem(describe)
                            Call .InitCellDataStructForRow(.Rows - 1)
                        Else
                            ' In refresh mode the row is grown if needed. The whole row is then
                            ' selected and the tab-separated text is written through Clip,
                            ' overwriting what a previous run left there.
                            If RowCount + 1 > .Rows Then
                                .Rows = RowCount + 1
                            End If
                            LargestCol = .Cols - 1
                            .Row = RowCount
                            .RowSel = RowCount
                            .Col = 0
                            .ColSel = LargestCol
                            .Clip = describe
                        End If
                        ' The first row of each junction group gets the Control back color in
                        ' column 0. Every group except the first gets a width-2 top border across
                        ' all columns to separate it from the group above.
                        If ColIndex = 1 Then
                            .Select(RowCount, 0, RowCount, 0)
                            .CellBackColor = System.Drawing.SystemColors.Control
                            If RowCount > 1 Then
                                .Select(RowCount, 0, RowCount, .Cols - 1)
                                .DrawTopBorder(RowCount, 0, RowCount, .Cols - 1, 2)
                            End If
                        Else
                            .Select(RowCount, 0, RowCount, 0)
                            .CellBackColor = System.Drawing.SystemColors.Window
                        End If
                    End With
                Next ColIndex
                ' Add in boundary flows
                If Abs(JBoundQ(JctIndex)) > 0.0 Then
                    ' This row is reached only for a nonzero boundary flow. The flow is added to
                    ' the same total as the pipe rows.
                    PipeQ = JBoundQ(JctIndex)
                    TotalFlow = TotalFlow + PipeQ
                    describe = ""
                    describe = describe & vbTab & "In/Out of System"
                    describe = describe & vbTab & FormattedNumber(PipeQ, PipeQ, PipeQ, OutputData.Digits)
                    With FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum)
                        RowCount = RowCount + 1
                        If SetupOutput Then
                            Call .AddItem(describe)
                            Call .InitCellDataStructForRow(.Rows - 1)
                        Else
                            If RowCount + 1 > .Rows Then
                                .Rows = RowCount + 1
                            End If
                            LargestCol = .Cols - 1
                            .Row = RowCount
                            .RowSel = RowCount
                            .Col = 0
                            .ColSel = LargestCol
                            .Clip = describe
                        End If
                        .Select(RowCount, 0, RowCount, 0)
                        .CellBackColor = System.Drawing.SystemColors.Window
                    End With
                End If

                describe = ""
                ' The total is the signed pipe flows plus any boundary flow. For example, 5 + (-3)
                ' with a boundary flow of -2 gives 0.
                describe = describe & vbTab & "TOTAL"
                describe = describe & vbTab & FormattedNumber(TotalFlow, TotalFlow, TotalFlow, OutputData.Digits)
                With FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum)
                    RowCount = RowCount + 1
                    If SetupOutput Then
                        Call .AddItem(describe)
                        Call .InitCellDataStructForRow(.Rows - 1)
                    Else
                        If RowCount + 1 > .Rows Then
                            .Rows = RowCount + 1
                        End If
                        LargestCol = .Cols - 1
                        .Row = RowCount
                        .RowSel = RowCount
                        .Col = 0
                        .ColSel = LargestCol
                        .Clip = describe
                    End If
                    .Select(RowCount, 0, RowCount, 0)
                    .CellBackColor = System.Drawing.SystemColors.Window
                    If RowCount > 1 Then
                        ' A width-1 border is drawn above the flow columns only, from column 2
                        ' rightward, setting the total apart from the pipe rows.
                        .Select(RowCount, 2, RowCount, .Cols - 1)
                        .DrawTopBorder(RowCount, 2, RowCount, .Cols - 1, 1)
                    End If
                End With

            Next MyMaxTotal

            With FORMOutput.GRDLST_Summary(OutputForm.summarygridEnum.summarygridBalanceSum)
                ' The fourth column is removed only during setup, so a refresh keeps whatever
                ' column count the grid already has.
                If SetupOutput And (Not IsHeatTransferModeled()) Then
                    .Cols = .Cols - 1
                End If
                ' In refresh mode, rows left over from a longer earlier run are trimmed. For
                ' example, a grid of 10 rows with RowCount 6 becomes 7 rows: the header plus 6
                ' data rows.
                If Not SetupOutput And (RowCount + 1) < .Rows Then
                    .Rows = RowCount + 1
                End If

                For MyColTotal = 0 To .Cols - 1
                    Call .AutoSizeCols()
                Next MyColTotal
                ' Clears the current cell and scrolls back to the first data row and column once
                ' all rows are written.
                .Row = -1
                .Col = -1
                .TopRow = 1
                .LeftCol = 1
            End With
        End If

    End Sub
#End Region
#End Region

End Module
