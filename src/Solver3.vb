Option Compare Text

Module Solver3
    ''' <summary>
    ''' Builds the transient pipe results tab. The grid gets one column per selected transient
    ''' parameter and, for each pipe shown in output, a block of NumRows rows with one row per saved
    ''' time step. Cell text is first gathered into SolutionArray as one tab-separated string per
    ''' grid row, and each string is then pushed into the grid in a single assignment. The routine
    ''' leaves early for steady runs, when no transient parameters are chosen, or when no pipe is
    ''' shown.
    ''' </summary>
    Public Sub DispPipeTransientResults()

        Dim j, k, r, index, I, n As Integer
        Dim c, pIndex As Integer
        Dim Param() As Integer
        Dim UnitsString() As String
        Dim FormatStr As String
        Dim NumData As Integer
        Dim UVal As Integer
        Dim Min, Max As Double
        Dim NumUsedPipes As Integer
        Dim SolutionArray() As String
        Dim NumRows As Integer
        Dim OPV() As Double
        Dim tab As C1.Win.C1Command.C1DockingTabPage

        Dim UnusedPipes() As Integer
        Dim NumUnusedPipes As Integer

        Dim time As Integer
        Dim TimeIndex As Integer

        Dim PipeNumString() As String

        ' Both arrays are filled from slot 1 onward, only for shown pipes and in display-row
        ' order. state keeps each pipe's tag so the row can be mapped back to a pipe later, and
        ' pipeno keeps the same tag as label text.
        Dim state(MaxPipeIndex) As Integer
        Dim pipeno(MaxPipeIndex) As String

        ' With the error trap active in the executable, any runtime error is skipped and the fill
        ' goes on, so a failing step leaves a partly filled grid instead of stopping the routine.
        If EXE_Mode And ErrorTrap Then On Error Resume Next

        If FORMMDI.AnalysisType = analysisTypeEnum.analysisTypeSteady Then Exit Sub

        NumUsedPipes = 0
        If OutputData.NumPipeTransParamsUsed = 0 Then Exit Sub

        ReDim Param(OutputData.NumPipeTransParamsUsed)
        ReDim UnitsString(OutputData.NumPipeTransParamsUsed)

        ' Despite its name, NumUsedPipes counts parameters, that is grid columns, and ends equal
        ' to NumPipeTransParamsUsed. Each parameter's GridColumn records the column it lands in,
        ' and slot 0 of Param and UnitsString is left unused.
        For c = 1 To OutputData.NumPipeTransParamsUsed
            NumUsedPipes = NumUsedPipes + 1
            Param(NumUsedPipes) = OutputData.DisplayOrderPipeTrans(c).ParamID
            UnitsString(NumUsedPipes) = OutputData.DisplayOrderPipeTrans(c).OutputDisplayUnits
            OutputData.DisplayOrderPipeTrans(c).GridColumn = NumUsedPipes
        Next c

        I = 0 : NumUnusedPipes = 0

        Dim tPipeIndex As Integer
        ' Pipes are walked in display-row order. Shown pipes take consecutive slots, and hidden
        ' pipes are collected by pipe index so that their numeric values can be blanked before the
        ' range scan.
        For j = 1 To MaxPipeIndex
            tPipeIndex = PipeIndexFromRow(j)
            If PipeObj(tPipeIndex).ShowInOutput Then
                I = I + 1
                state(I) = PipeTagArray(j)
                pipeno(I) = Format(state(I), "###0")
            Else
                NumUnusedPipes = NumUnusedPipes + 1
                ReDim Preserve UnusedPipes(NumUnusedPipes)
                UnusedPipes(NumUnusedPipes) = tPipeIndex
            End If
        Next j

        I = I + 1
        If NumUsedPipes = 0 Then Exit Sub

        FORMMDI.displayStatus("Preparing Output -- Pipe Transient Results")
        ' DoEvents lets the status message paint before the long fill starts.
        Application.DoEvents()
        With FORMOutput.GRD_TransientPipeOutput
            .Rows = 1
            .Visible = False
            .Tag = FORMOutput.GridTagPipeTransient
            .Dock = DockStyle.Fill
            .InitAFTGrid(FORMOutput.Name, True)

            ' With no shown pipes, the grid is disabled and the routine returns before any tab
            ' page is created.
            If I = 1 Then
                .Enabled = False
                Exit Sub
            End If
            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple
            ' Gives the number of saved time points per pipe, using integer division. For example,
            ' 100 total steps with a frequency of 10 gives 100 \ 10 + 1 = 11 rows, for times 0,
            ' 10, and so on up to 100.
            NumRows = TransientControl.TotalTimeSteps \ TransientControl.Frequency + 1
            NumData = I - 1

            ' SolutionArray is used from index 1 to NumData * NumRows, one entry per data row of
            ' the grid.
            ReDim SolutionArray(NumData * NumRows)
            ' Column 0 carries the pipe and time label, so the parameters take columns 1 to
            ' NumUsedPipes.
            .Cols = NumUsedPipes + 1
            .Enabled = True
        End With

        With FORMOutput.TAB_PipeOutput
            ' A new tab page is created on each call and takes the transient grid as its child
            ' control.
            tab = New C1.Win.C1Command.C1DockingTabPage
            With tab
                .Name = "Pipe_Transient_Results"
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Transient", "", "", "", "")
                .Tag = ToSTR(-7)
                .Controls.Add(FORMOutput.GRD_TransientPipeOutput)
                .BackColor = System.Drawing.SystemColors.Control
            End With
            .TabPages.Add(tab)
        End With

        TimeIndex = 0
        ' The outer loop runs over saved times, the middle loop over parameters, and the inner
        ' loop over shown pipes. Each inner pass appends one value and a tab to the row string for
        ' that pipe and time, so the value order within a row follows the parameter order.
        For time = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
            TimeIndex = TimeIndex + 1
            'Store Data
            'First Store Text Data Columns/Rows
            For c = 1 To NumUsedPipes
                ' Text-only parameters are fetched as strings indexed by pipe index. They are
                ' appended to the current time's row of each shown pipe.
                If PipeTransOutputParams(Param(c)).TextOnlyOutput Then
                    ReDim PipeNumString(MaxPipeIndex)
                    GetPipeInputVars(PipeNumString, Param(c), 0, 0, -1)
                    n = 0
                    For j = 1 To MaxPipeIndex
                        pIndex = PipeIndexFromRow(j)
                        If PipeObj(pIndex).ShowInOutput Then
                            n = n + 1
                            ' Row of pipe slot n at this time. For example, with NumRows = 11,
                            ' Frequency = 10, the second shown pipe and time 30, r = 11 + 1 + 3 =
                            ' 15, the fourth row of the second block.
                            r = (n - 1) * NumRows + 1 + (time \ TransientControl.Frequency)
                            SolutionArray(r) = SolutionArray(r) & PipeNumString(pIndex) & vbTab
                        End If
                    Next j

                Else
                    'Store numbers
                    ReDim OPV(MaxPipeIndex)
                    GetPipeOutputVars(OPV, Param(c), UnitsString(c), 0, False, True, time, True, 3)
                    'blank out the pipes that are not shown
                    For k = 1 To NumUnusedPipes
                        ' Hidden pipes get -1.0E+30 before the range scan. Their entries are never
                        ' appended to a row, because the loop below only writes shown pipes.
                        OPV(UnusedPipes(k)) = -1.0E+30
                    Next k

                    ' Min and Max are passed to FormattedNumber, so the numbers of one parameter
                    ' at one time are formatted against a shared range.
                    Find_MaxMin_AbsoluteValues_In_Array(OPV, MaxPipeIndex, Min, Max)
                    n = 0
                    For j = 1 To MaxPipeIndex
                        pIndex = PipeIndexFromRow(j)
                        If PipeObj(pIndex).ShowInOutput Then
                            n = n + 1
                            r = (n - 1) * NumRows + 1 + (time \ TransientControl.Frequency)
                            ' Parameter 89 is always written in scientific notation with Digits
                            ' significant figures. For example, Digits = 4 builds "0.000E+00",
                            ' which shows 12340 as "1.234E+04".
                            If Param(c) = 89 Then
                                FormatStr = "0." & StrDup(OutputData.Digits - 1, "0") & "E+00"
                                SolutionArray(r) = SolutionArray(r) & Format(OPV(pIndex), FormatStr) & vbTab
                            Else
                                ' Values above the special-flag threshold are shown as numbers. At
                                ' or below it, the value is a code: a pipe with a nonzero
                                ' SolutionStatus shows "No Solution", and any other pipe shows the
                                ' text for that code.
                                If OPV(pIndex) > GetSpecialOutputFlags(0, True) Then
                                    SolutionArray(r) = SolutionArray(r) & FormattedNumber(OPV(pIndex), Min, Max, OutputData.Digits) & vbTab
                                Else
                                    'now see if a flow was calculated at the pipes
                                    If (PipeObj(pIndex).SolutionStatus <> 0) Then
                                        SolutionArray(r) = SolutionArray(r) & LanguageObj.GetLangString(LangGroupEnum.langgroupJCT_STATUS, "No Solution", "", "", "", "") & vbTab
                                    Else
                                        SolutionArray(r) = SolutionArray(r) & GetSpecialOutputText(OPV(pIndex)) & vbTab
                                    End If
                                End If
                            End If
                        End If
                    Next j
                End If
            Next c

        Next time
        ' Clears any error left over from the resumed fill, so later error checks start fresh.
        Err.Clear()

        With FORMOutput.GRD_TransientPipeOutput
            ' Drawing is held off while rows are sized and filled, and is turned back on at the
            ' end.
            .SupressDrawing = True
            .Rows = NumData * NumRows + 1
            .Cols = NumUsedPipes + 1
            .OutlineCol = 0
            .OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarSimple

            For r = 1 To NumData * NumRows
                ' The row's accumulated tab-separated string is assigned across columns 1 to Cols
                ' - 1 of row r.
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, r, 1, r, .Cols - 1) = SolutionArray(r)
                .InitCellDataStructForRow(r)
                ' The first row of each pipe block becomes the outline node, and the remaining
                ' rows are its children. With NumRows = 11, rows 1, 12 and 23 are the subtotal
                ' rows.
                If r Mod NumRows = 1 Then
                    .IsSubtotal(r) = True
                Else
                    .IsSubtotal(r) = False
                End If
            Next r

            ' Borders go on top of row 1 and then on top of rows NumRows + 1, 2 * NumRows + 1 and
            ' so on, which separates the pipe blocks.
            .DrawTopBorder(1, 0, 1, NumUsedPipes, 1)
            For r = NumRows To (NumData - 1) * NumRows Step NumRows
                .DrawTopBorder(r + 1, 0, r + 1, NumUsedPipes, 1)
            Next r

            .Row = 0 : .Col = 0
            .ColData(0) = 0
            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & vbCrLf & AddParen(LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", ""), False)
            For c = 1 To NumUsedPipes
                .Col = c : .Row = 0
                ' When headers wrap, the column is sized once with empty text and once with the
                ' header without units. If the header alone widens the column, the three-line
                ' header is used.
                If OutputData.WrapHeaders = False Then
                    .Text = PipeTransOutputParams(Param(c)).HeaderText(UnitsString(c))
                Else
                    ' we are wrapping headers -- first try text on one line
                    .Text = ""
                    .AutoSizeCol(c)
                    Dim wid1 As Integer = FORMOutput.GRD_TransientPipeOutput.ColumnCollection.Item(.Col).Width
                    .Text = PipeTransOutputParams(Param(c)).HeaderNoUnits
                    .AutoSizeCol(c)
                    Dim wid2 As Integer = FORMOutput.GRD_TransientPipeOutput.ColumnCollection.Item(.Col).Width
                    If wid2 > wid1 Then
                        .Text = PipeTransOutputParams(Param(c)).HeaderText3Lines(UnitsString(c))
                    Else
                        .Text = PipeTransOutputParams(Param(c))(UnitsString(c))
                    End If
                End If
                .AutoSizeCol(c)
            Next c

            ' fill in the rowdata
            For r = 1 To I - 1
                For time = 0 To TransientControl.TotalTimeSteps Step TransientControl.Frequency
                    ' Same row formula as the fill, so each label lines up with its data row.
                    ' Column 0 shows an indent, the closed-pipe symbol when the status flag is 1,
                    ' the pipe number and the time in parentheses.
                    index = (r - 1) * NumRows + 1 + (time \ TransientControl.Frequency)
                    Dim CT As String = FORMOutput.CurrentTimeText(time, False)
                    Dim flag As Integer = GetSpecCondAndStatus(objtypesEnum.objtypePipe, r, 145, time)
                    Dim ctlstr As String
                    If flag = 1 Then
                        ctlstr = Trim(CStr(WorkspacePref.ClosedPipeSymbol))
                    Else
                        ctlstr = ""
                    End If
                    ctlstr = "    " & ctlstr
                    .TextMatrix(index, 0) = ctlstr & pipeno(r) & " " & AddParen(CT, False)
                    ' RowData stores the pipe index recovered from the tag, so a selected row can
                    ' be traced back to its pipe.
                    .RowData(index) = PipeIndexFromTag(state(r))
                Next time
            Next r

            SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

            .AutoSizeCol(0)
            ' Twenty extra width units give the outline bar and the indent room beside the
            ' auto-sized labels.
            .ColWidth(0) = .ColWidth(0) + 20

            For c = 1 To NumUsedPipes
                If PipeTransOutputParams(Param(c)).TextOnlyOutput = False Then
                    SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, c, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                Else
                    SetGridColAlignment(FORMOutput.GRD_TransientPipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, c, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                End If
                With PipeTransOutputParams(Param(c))
                    ' A negative UnitType means the parameter has no units, and its column data is
                    ' then -1. Otherwise the column stores the unit index of its display units.
                    If .UnitType >= 0 Then
                        UVal = GetUnitIndex(.UnitType, UnitsString(c))
                    Else
                        UVal = -1
                    End If
                End With
                .ColData(c) = UVal
            Next c

            ' The grid opens collapsed, so only the first row of each pipe block shows until it is
            ' expanded.
            CollapseEntireGrid(FORMOutput.GRD_TransientPipeOutput)
            .GridCollapsed = True

            ' Clears the selection and scrolls back to the first data row and column.
            .Row = -1 : .Col = -1
            .TopRow = 1 : .LeftCol = 1

            .SupressDrawing = False
            .Visible = True
        End With

    End Sub
    ''' <summary>
    ''' With constant properties, pipe 1's density stands for the whole system. Otherwise the result
    ''' is the plain mean of the densities of the connected pipes; for example, pipes at 62 and 64
    ''' give 63.
    ''' </summary>
    Function AvgRhoAtJct(ByRef jct As Integer) As Single

        Dim cnt, p As Integer

        AvgRhoAtJct = 0
        If SystemData.VariableProperties = False Then
            AvgRhoAtJct = PipeObj(1).rho
            Exit Function
        End If

        For cnt = 1 To JctObj(jct).NumberOfPipes
            p = JctObj(jct).PipeIndex(cnt)
            AvgRhoAtJct = AvgRhoAtJct + PipeObj(p).rho
        Next cnt

        AvgRhoAtJct = AvgRhoAtJct / JctObj(jct).NumberOfPipes

    End Function
    Function CP_Fathom(ByVal T As Single, ByRef P1 As Double, Optional ByRef FluidIndex As Integer = 1) As Single

        Dim CP As Single = 0

        Dim tempTemp As Single
        ' The temperature is first mapped through the fluid's property temperature setting before
        ' the specific-heat lookup.
        tempTemp = GetTemperatureForProperty(T, Temp_Prop(FluidIndex))

        With SystemData.ProjectFluid(FluidIndex)
            Select Case .FluidType
                ' Only fluid types 1 and 5 give a result, converted to Btu/lbm-R. Any other type
                ' leaves the function at its default of 0.
                Case 1, 5
                    CP = .GetSpecificHeatValue(tempTemp, True)
                    CP_Fathom = CP * Convert_To_Btu_p_lbm_R(.SpecificHeatUnits)

                Case Else
            End Select
        End With
    End Function
    Function Cv_From_K_Fathom(ByRef PipeIndex As Integer, ByRef k As Single, Optional ByRef LocaldiaType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single

        Cv_From_K_Fathom = 0
        If k > 0 Then
            ' For positive k, the result is the square root of the constant times the squared area
            ' over k. Quadrupling k halves the result, and doubling the area doubles it.
            Cv_From_K_Fathom = CSng(Math.Sign(k) * Math.Sqrt(29926318.226984765 * (PipeObj(PipeIndex).Area(LocaldiaType) ^ 2) / System.Math.Abs(k)))
        ElseIf k < 0 Then
            Cv_From_K_Fathom = 0
        Else
            ' A k of exactly zero returns special output flag 3 instead of dividing by zero, while
            ' a negative k returns 0.
            Cv_From_K_Fathom = GetSpecialOutputFlags(3, False)
        End If

    End Function
    Function Kv_From_K_Fathom(ByRef PipeIndex As Integer, ByRef k As Single, Optional ByRef LocaldiaType As diaChangeEnum = diaChangeEnum.diaSolverReduced) As Single

        Dim cv As Single
        Kv_From_K_Fathom = 0
        If k > 0 Then
            ' Same conversion as the Cv routine above, and the resulting Cv is then changed to Kv.
            cv = CSng(Math.Sign(k) * Math.Sqrt(29926318.226984765 * (PipeObj(PipeIndex).Area(LocaldiaType) ^ 2) / System.Math.Abs(k)))
            Kv_From_K_Fathom = Cv_To_Kv(cv)

        ElseIf k < 0 Then
            Kv_From_K_Fathom = 0
        Else
            Kv_From_K_Fathom = GetSpecialOutputFlags(3, False)
        End If

    End Function
    Function K_From_Cv_Fathom(ByRef PipeIndex As Integer, ByRef Cv As Single) As Single

        If Cv > 0 Then
            ' Inverse of the positive-k branch of the Cv routine. For the same pipe and the
            ' solver-reduced area, feeding that Cv back in here returns the original k, up to
            ' Single rounding.
            K_From_Cv_Fathom = 29926318.226984765 * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (Cv ^ 2)
        Else
            ' A Cv of zero or less gives -1 instead of a division by zero.
            K_From_Cv_Fathom = -1
        End If

    End Function
    Function K_From_Kv_Fathom(ByRef PipeIndex As Integer, ByRef Kv As Single) As Single

        Dim cv As Single
        ' Kv is turned into Cv first, so the same K formula serves both inputs.
        cv = Kv_To_Cv(Kv)
        If cv > 0 Then
            K_From_Kv_Fathom = 29926318.226984765 * (PipeObj(PipeIndex).Area(diaChangeEnum.diaSolverReduced) ^ 2) / (cv ^ 2)
        Else
            K_From_Kv_Fathom = -1
        End If
    End Function
    Function GetPipeIndexForArea(ByRef jct As Integer) As Integer

        Select Case JctObj(jct).JctType

            ' For these junction types the function returns its default of 0, meaning there is no
            ' reference pipe area.
            Case 1, 2, 4, 7, 16, 22, 23, 24, 25, 27, 28

                'no pipe area for these junctions
            Case Else
                ' The second connection is used when its signed index is positive; otherwise the
                ' first connection is used.
                If JctObj(jct).PipeIndexSigned(2) > 0 Then
                    GetPipeIndexForArea = JctObj(jct).PipeIndex(2)
                Else
                    GetPipeIndexForArea = JctObj(jct).PipeIndex(1)
                End If
        End Select

    End Function
    Function GetEventStartTime(ByRef JctIndex As Integer, ByRef EventIndex As Integer) As Single

    End Function
    ''' <summary>
    ''' Finds the relative pump speed at which the pump's dp at the fixed flow qInitial matches the
    ''' target hd. A first guess comes from head scaling with the square of speed. Each pass then
    ''' recomputes dp at the current speed and tracks the closest speeds above and below the target.
    ''' Quadratic interpolation is used once both sides are known, and averaging steps are used
    ''' before that.
    ''' </summary>
    Function CalcCtrlPumpSpeed(ByRef JctIndex As Integer, Optional ByRef SolverMode As Integer = 0) As Single

        'steady state solver -- to calc pump speed in control case

        Const ErrVal As Single = -10 ^ 20

        Dim ex, H, hd As Single
        Dim HHigh, HLow As Single
        Dim SpeedHigh, SpeedLow As Single
        Dim down As Single
        Dim cnt As Integer

        Dim tol As Single
        Dim MaxIterations As Integer
        Dim PipeIndex As Integer
        Dim qInitial As Double
        Dim SpeedLocal As Single
        Dim NewSpeed As Single

        tol = 0.00001
        MaxIterations = 10000

        PipeIndex = JctObj(JctIndex).PipeIndex(1)

        If SolverMode = 0 Then
            qInitial = PipeObj(PipeIndex).OutputFlowPipe
        Else
            qInitial = PipeObj(PipeIndex).OutputFlowPipe
        End If

        'first get how much dp we must achieve (hd)
        With JctObj(JctIndex).JPump
            ' The target hd is only computed when SolverMode is 0; in any other mode it keeps its
            ' default of 0.
            If SolverMode = 0 Then
                If .IsControlDischargePressurePump And .IsPumpControlling Then
                    hd = PumpDP(JctIndex, qInitial, False, False, -1, False, False, -1)

                ElseIf .IsControlSuctionPressurePump And .IsPumpControlling Then
                    hd = PumpDP(JctIndex, qInitial, False, False, -1, False, False, -1)

                ElseIf .IsControlFlowPump Then
                    'here the goal is to set the DP, so that the flow is satisfied
                    'the one exeption to that is when the fixed flow is controlling a submerged pipe
                    If .SubmergedPump Then
                        ' For a submerged fixed-flow pump, the target is the junction dp less its
                        ' hydrostatic part, with the sign reversed.
                        hd = -(DP_Jct(JctIndex) - DP_JctHydro(JctIndex))
                    Else
                        hd = -DP_FCV_or_PumpFlow(JctIndex, True)  'DP
                    End If
                Else
                    hd = PumpDP(JctIndex, qInitial, False, False, -1, False, False, -1)
                End If
            End If

            Call UpdateViscConst(False, JctIndex, qInitial, False, -1, False)
            ' H is the pump dp at qInitial with the speed argument -1, and it serves as the
            ' reference head for the first speed guess.
            H = PumpDP(JctIndex, qInitial, True, False, -1, False, False, -1)
            'if have zero dP use full speed
            If H = 0 Then
                SpeedLocal = 1
            Else
                ' A negative target starts from a near-zero speed instead of taking a square root
                ' of a sign-mixed ratio.
                If hd < 0 Then
                    SpeedLocal = 0.00001
                Else
                    ' First guess from the affinity relation. For example, hd = 25 and H = 100
                    ' give sqrt(0.25) = 0.5, and with SpeedSolver = 0.8 the guess is 0.4.
                    If .SpeedSolver <= 0 Then
                        SpeedLocal = CSng(System.Math.Sqrt(System.Math.Abs(hd / H)))
                    Else
                        SpeedLocal = CSng(.SpeedSolver * (System.Math.Sqrt(System.Math.Abs(hd / H))))
                    End If
                End If
            End If

            ex = 0
            cnt = 0
            down = 1
            SpeedHigh = 0.0F
            SpeedLow = 0.0F
            ' Values of 1.1 times ErrVal sit below ErrVal and mark a bracket side as not yet
            ' found. The tests "> ErrVal" and "< ErrVal" read that marker.
            HHigh = ErrVal * 1.1
            HLow = ErrVal * 1.1

            ' down starts at 1, so at least one pass runs. The loop stops when the relative speed
            ' change falls under tol or when more than MaxIterations passes have run.
            Do While Not ((down < tol) Or (cnt > MaxIterations))
                cnt = cnt + 1
                ex = H
                Call UpdateViscConst(False, JctIndex, qInitial, False, SpeedLocal, False)
                H = PumpDP(JctIndex, qInitial, True, False, SpeedLocal, True, False, -1)
                NewSpeed = SpeedLocal
                'so, now H is computed based on the current impeller speed
                'here we are going to find the speed ratio to use
                If HHigh > ErrVal And HLow > ErrVal Then
                    ' Interpolates the speed for hd from the (dp, speed) pairs at the low bracket,
                    ' the current point and the high bracket.
                    SpeedLocal = CSng(Interpolate_Quadratic(hd, HLow, H, HHigh, SpeedLow, NewSpeed, SpeedHigh))
                    If H > hd And H < HHigh Then
                        HHigh = H
                        SpeedHigh = NewSpeed
                    ElseIf H < hd And H > HLow Then
                        HLow = H
                        SpeedLow = NewSpeed
                    Else
                        ' When the new dp tightens neither side, the interpolated speed is
                        ' replaced by the bracket midpoint; for example, sides of 0.6 and 0.8 give
                        ' 0.7.
                        SpeedLocal = (SpeedHigh + SpeedLow) / 2
                    End If
                Else

                    If H > 0 Then
                        ' Steps halfway toward the affinity estimate. For example, speed 0.5 with
                        ' hd = 25 and H = 36 gives 0.25 * (1 + 0.833) = 0.458.
                        SpeedLocal = CSng(SpeedLocal / 2.0F * (1 + System.Math.Sqrt(System.Math.Abs(hd / H))))
                    Else
                        ' A dp of zero or less cannot feed the square root, so the speed is raised
                        ' by 5% instead.
                        SpeedLocal = CSng(1.05 * SpeedLocal)
                    End If
                    ' The first dp above the target fills the high side while it still holds the
                    ' marker. After that, a side only moves when the new dp is closer to hd.
                    If H > hd And HHigh < ErrVal Then
                        HHigh = H
                        SpeedHigh = NewSpeed
                    ElseIf H > hd And H < HHigh Then
                        HHigh = H
                        SpeedHigh = NewSpeed
                    ElseIf H < hd And H > HLow Then
                        HLow = H
                        SpeedLow = NewSpeed
                    End If
                End If


                ' The change is relative to the new speed unless that speed is zero, in which case
                ' the absolute change is used.
                If SpeedLocal <> 0 Then
                    down = System.Math.Abs((SpeedLocal - NewSpeed) / SpeedLocal)
                Else
                    down = System.Math.Abs(SpeedLocal - NewSpeed)
                End If

            Loop
            ' Running out of iterations writes a log entry, and the last speed is still returned.
            If cnt > MaxIterations Then
                Call WriteLog()
            End If
        End With
        CalcCtrlPumpSpeed = SpeedLocal
    End Function
    ''' <summary>
    ''' Checks each control valve junction with ModelStatus 0. Among those whose state-change check
    ''' returns true with Flag &gt; 0 and that are not AlwaysControl, the one with the largest
    ''' AvailCav is picked. On a tie the earlier valve is kept, and 0 is returned when no valve
    ''' qualifies.
    ''' </summary>
    Function WeakestControlValve() As Integer
        'returns junction index of weakest control valve or 0 if none are failing.
        Dim Jct As Integer
        Dim JctIndex As Integer
        Dim Cav As Single = -1.0E+30
        Dim FailJct As Integer = 0
        For Jct = 1 To NumberOfComponentTypes(9)
            JctIndex = JctControlValve(Jct).JctIndex
            Dim Flag As Integer = 0
            Dim AvailCav As Single
            If JctObj(JctIndex).ModelStatus = 0 Then
                With JctObj(JctIndex).JControlValve
                    Dim FailedCause As CVFailedCause
                    If ControlValveStateChange(JctIndex, Flag, FailedCause, AvailCav) Then
                        If Not .AlwaysControl Then
                            If ((Flag > 0) AndAlso (AvailCav > Cav)) Then
                                Cav = AvailCav
                                FailJct = JctIndex
                            End If
                        End If
                    End If
                End With
            End If
        Next Jct
        WeakestControlValve = FailJct

    End Function
    Sub ReviewControlValveFailure(Optional ByRef CurrentTime As Single = -1)
        Dim jct As Integer
        For jct = 1 To NumberOfComponentTypes(9)
            ' Each control valve reviews its own condition. CurrentTime defaults to -1 when no
            ' time is passed.
            JctControlValve(jct).JControlValve.ReviewValveCondition(CurrentTime)
        Next jct
    End Sub
    Function ThreeWayValveCanPassPressure(ByRef Leg As Integer, ByRef OtherLeg As Integer, ByRef JctIndex As Integer) As Boolean
        'special condition 3 closes the port of pipe 2, 4 that of pipe 3; the other two legs stay joined
        Dim ClosedLeg As Integer
        With JctObj(JctIndex)
            ' Any special condition other than 3 picks the leg of pipe 3. IIf evaluates both
            ' PipeIndex(2) and PipeIndex(3) before it chooses.
            ClosedLeg = PipeObj(IIf(.SpecialConditionSolver = 3, .PipeIndex(2), .PipeIndex(3))).PipeInWhichLeg
        End With
        ' Pressure passes between two legs only when neither of them is the closed leg.
        ThreeWayValveCanPassPressure = (Leg <> ClosedLeg And OtherLeg <> ClosedLeg)
    End Function
    Function AddStringToBatchErrorArray(ByRef NewErrorString As String) As String
        ' The array grows by one slot per message and is filled from index 1, leaving slot 0
        ' empty.
        NumBatchErrorArray = NumBatchErrorArray + 1
        ReDim Preserve BatchErrorArray(NumBatchErrorArray)
        BatchErrorArray(NumBatchErrorArray) = NewErrorString
    End Function
    Function BuildEventMessage(ByRef jct As Integer, ByRef CurrentTime As Single, ByRef ShortMessage As String) As String

    End Function
    Function CheckEventPipes() As Boolean

        CheckEventPipes = True

    End Function
    Function CheckEventsExist() As Boolean
        CheckEventsExist = False

    End Function
    Sub CheckDisabledBalance()

        Dim warned As Boolean = False

        With FORMOutput.LST_GeneralWarnings
            If SolutionData.FlowBalance = False Then
                FORMOutput.WarningLevel = 3
                ' A blank spacer line is added only when the warning list is still empty, so the
                ' warning does not sit flush against earlier text.
                If .Items.Count = 0 Then
                    CommonControls.AddBlankLineIfNeeded(FORMOutput.LST_GeneralWarnings)
                    warned = True
                End If
                .Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "WARNING", "", "", "", "") & "*** " & LanguageObj.GetLangString(LangGroupEnum.langgroupSOLUTION_INFO, "Flow balance has been disabled in Solution Control window.", "", "", "", ""))
            End If
        End With

    End Sub
    Function CanFlowGoThroughJct(ByRef JctIndex As Integer) As Boolean
        If EXE_Mode Then On Error Resume Next

        CanFlowGoThroughJct = True
        With JctObj(JctIndex)
            Select Case .JctType
                Case 15
                    CanFlowGoThroughJct = True
                Case 16
                    ' A type 16 junction with a single pipe blocks flow only under special
                    ' condition 1. With more than one pipe it always passes flow.
                    If .NumberOfPipes = 1 Then
                        If .SpecialConditionSolver = 1 Then
                            CanFlowGoThroughJct = False
                        End If
                    Else
                        CanFlowGoThroughJct = True
                    End If
                ' Any other type is blocked by special condition 1, by ModelStatus 5, or by a
                ' closed state, and is open otherwise. Type 15 is always open.
                Case Else
                    If .SpecialConditionSolver = 1 Then
                        CanFlowGoThroughJct = False
                    ElseIf .ModelStatus = 5 Then
                        CanFlowGoThroughJct = False
                    ElseIf .GetJctState = jctstatusEnum.jctstatusClosed Then
                        CanFlowGoThroughJct = False
                    End If
            End Select
        End With

    End Function
    Function CalcNPSHA(ByRef JctIndex As Integer, Optional ByRef CalcTransient As Boolean = False) As Single

        Dim pIndex As Integer
        Dim Head As Single
        Dim P_SP As Single

        pIndex = JctObj(JctIndex).PipeIndex(1)

        ' Suction pressure minus the vapor pressure at this junction's end of the suction pipe,
        ' converted to head through PToH.
        P_SP = InOutJctPress(JctIndex, 3)
        Head = (P_SP - PipeObj(pIndex).vp(FindPipeEndpoint(pIndex, JctIndex))) * PToH(pIndex, G)
        ' With a second elevation in use, the head is shifted by junction elevation 1 minus the
        ' NPSH reference elevation; for example, a junction 5 ft above the reference adds 5.
        If JctObj(JctIndex).SecondElevationUsed Then
            Head = Head + JctObj(JctIndex).JctElevation(1) - JctObj(JctIndex).JPump.NPSHRefElevationFt
        End If

        CalcNPSHA = Head

    End Function
    Function CalcNPSHR(ByRef JctIndex As Integer) As Single

        Dim PipeIndex As Integer
        Dim Q As Double
        Dim ImpellerRPM As Single

        PipeIndex = JctObj(JctIndex).PipeIndex(1)
        Q = PipeObj(PipeIndex).OutputFlowPipe

        ' The pump curve is rescaled to the current speed before the lookup, so GetPumpNPSH reads
        ' curve data that matches that speed.
        ImpellerRPM = GetPumpSpeed(JctIndex, False)
        With JctObj(JctIndex).JPump
            .UpdatePumpCurveData(.ImpellerSizeSolver, .ImpellerRatioSolver, ImpellerRPM, .PumpCH, .PumpCQ, .PumpCE)
        End With

        CalcNPSHR = JctObj(JctIndex).JPump.GetPumpNPSH(Q)

    End Function
    ''' <summary>
    ''' Returns heat-exchanger effectiveness from NTU and the two capacity rates. CMin and CMax are
    ''' written back to the caller's variables, and b = CMin / CMax is the capacity ratio used by
    ''' each configuration formula. A HexType that is not listed returns 0.
    ''' </summary>
    Function CalcHexEffectiveness(ByRef HexType As Integer, ByRef NTU As Single, ByRef CSystem As Single, ByRef CSecond As Single, ByRef CMax As Single, ByRef CMin As Single) As Single

        If CSystem < CSecond Then
            CMin = CSystem
            CMax = CSecond
        Else
            CMin = CSecond
            CMax = CSystem
        End If

        Dim b As Single
        b = CMin / CMax

        Dim lambda, c1 As Single

        Select Case HexType

            Case 1
                ' Parallel-flow form. For example, NTU = 1 and b = 1 give (1 - e^-2) / 2 = 0.432.
                CalcHexEffectiveness = (1 - System.Math.Exp(-NTU * (1 + b))) / (1 + b)

            Case 2
                ' Counterflow form. For example, NTU = 1 and b = 0.5 give (1 - 0.6065) / (1 -
                ' 0.3033) = 0.565.
                CalcHexEffectiveness = (1 - System.Math.Exp(-NTU * (1 - b))) / (1 - b * System.Math.Exp(-NTU * (1 - b)))

            Case 3
                ' Crossflow form with both streams unmixed.
                CalcHexEffectiveness = 1 - System.Math.Exp((1 / b) * (NTU ^ 0.22) * (System.Math.Exp(-b * (NTU ^ 0.78)) - 1))

            Case 4
                ' Crossflow with one stream mixed. The formula depends on which side has the
                ' larger capacity rate, and case 5 repeats the test from the secondary side's
                ' view.
                If CSystem = CMax Then
                    CalcHexEffectiveness = 1 / b * (1 - System.Math.Exp(-b * (1 - System.Math.Exp(-NTU))))
                Else
                    CalcHexEffectiveness = 1 - System.Math.Exp((-1 / b) * (1 - System.Math.Exp(-b * NTU)))
                End If

            Case 5
                If CSecond = CMax Then
                    CalcHexEffectiveness = 1 / b * (1 - System.Math.Exp(-b * (1 - System.Math.Exp(-NTU))))
                Else
                    CalcHexEffectiveness = 1 - System.Math.Exp((-1 / b) * (1 - System.Math.Exp(-b * NTU)))
                End If

            Case 6
                ' Shell-and-tube with one shell pass. lambda holds the exponential term shared by
                ' the numerator and the denominator.
                lambda = System.Math.Exp(-NTU * ((1 + b ^ 2) ^ 0.5))
                CalcHexEffectiveness = 2 / (1 + b + ((1 + b ^ 2) ^ 0.5) * ((1 + lambda) / (1 - lambda)))
                'ShellAndTube 1-2 (2 passes ) (Number of System Side Flow Passes = 2)

            Case 9

                lambda = System.Math.Exp(-NTU * ((1 + b ^ 2) ^ 0.5))
                ' c1 is the one-shell-pass effectiveness, which is then combined over two shell
                ' passes in the next line.
                c1 = 2 / (1 + b + ((1 + b ^ 2) ^ 0.5) * ((1 + lambda) / (1 - lambda)))
                CalcHexEffectiveness = (((1 - c1 * b) / (1 - c1)) ^ 2 - 1) / (((1 - c1 * b) / (1 - c1)) ^ 2 - b)

            Case Else

        End Select

    End Function
    Sub CalcPumpTempRise(ByRef jct As Integer, ByVal mdot1 As Double, ByRef T1 As Double, ByRef T2 As Double, ByRef RunningSolver As Boolean)

    End Sub
    ''' <summary>
    ''' Sets the density, viscosity and vapor pressure of every pipe, and in modes 2 and 3 also
    ''' specific heat and thermal conductivity, according to VariableProperties. Mode 0 copies
    ''' system values to all pipes. Mode 1 uses each pipe's own fluid values and falls back to
    ''' system values, then to 1. Modes 2 and 3 evaluate the fluid property curves at each pipe's
    ''' representative temperature. Tank densities and solids data are refreshed afterwards.
    ''' </summary>
    Public Sub ChangeProperties()

        Dim ch As CPipe
        Dim i As Integer
        Dim PSP As Double

        Dim TempTemp As Single
        Dim TempProperty As Single
        Dim DeltaTemp As Double

        If EXE_Mode And ErrorTrap Then On Error Resume Next

        ' Property updates are skipped while the solver runs for a system curve.
        If (FORMGraph.RunningSolverForSystemCurve = True) Then Exit Sub

        Dim DispForSlurryMode As Boolean = IsSettlingSlurryMode()
        Select Case SystemData.VariableProperties
            Case 0
                For i = 1 To MaxPipeIndex
                    ch = PipeObj(i)
                    ' A missing unit means the value cannot be converted, so 1 is used instead.
                    ' Vapor pressure is only updated when its units exist; otherwise the earlier
                    ' value stays.
                    If UnitsExist(SystemData.ViscosityUnits) Then
                        ch.mu = SystemData.Viscosity * Convert_To_lbm_p_sec_ft(SystemData.ViscosityUnits)
                    Else
                        ch.mu = 1
                    End If
                    If UnitsExist(SystemData.DensityUnits) Then
                        ch.rho = CSng(SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
                    Else
                        ch.rho = 1
                    End If
                    If UnitsExist(SystemData.VaporPressureUnits) Then
                        ch.vp(1) = ConvertPressure(SystemData.VaporPressure, SystemData.VaporPressureUnits, "", -1)
                        ch.vp(2) = ch.vp(1)
                    End If
                Next i
            Case 1
                For i = 1 To MaxPipeIndex
                    ch = PipeObj(i)
                    ' DemoType 2 always takes the system density and ignores per-pipe values.
                    If DemoType <> 2 Then
                        If (UnitsExist(ch.FluidDensityUnits) And (SystemData.ConstantDensity = False)) Then
                            'If there is no FluidDensityUnits specified, then assume the value was entered in the default form units.
                            ch.rho = CSng(ch.FluidDensity * Convert_To_lbm_ft3(ch.FluidDensityUnits))
                        ElseIf UnitsExist(SystemData.DensityUnits) Then
                            ch.rho = CSng(SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
                        Else
                            ch.rho = 1
                        End If
                    Else
                        ch.rho = CSng(SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
                    End If
                    If UnitsExist(ch.FluidViscosityUnits) Then
                        ch.mu = ch.FluidViscosity * Convert_To_lbm_p_sec_ft(ch.FluidViscosityUnits)
                    ElseIf UnitsExist(SystemData.ViscosityUnits) Then
                        ch.mu = SystemData.Viscosity * Convert_To_lbm_p_sec_ft(SystemData.ViscosityUnits)
                    Else
                        ch.mu = 1
                    End If
                    If UnitsExist(ch.FluidVaporPressureUnits) Then
                        ch.vp(1) = ConvertPressure(ch.FluidVaporPressure, ch.FluidVaporPressureUnits, "", -1)
                    ElseIf UnitsExist(SystemData.VaporPressureUnits) Then
                        ch.vp(1) = ConvertPressure(SystemData.VaporPressure, SystemData.VaporPressureUnits, "", -1)
                    End If
                    ' Both pipe ends share one vapor pressure in this mode.
                    ch.vp(2) = ch.vp(1)

                Next i
            Case 2, 3
                For i = 1 To MaxPipeIndex
                    ch = PipeObj(i)

                    If ch.HeatTransferModel = 2 Or ch.HeatTransferModel = 5 Then
                        If (ch.OutputTemperatureStag(1) = ch.OutputTemperatureStag(2)) Then
                            TempTemp = ch.OutputTemperatureStag(1)
                        Else
                            ' For heat transfer models 2 and 5 with differing end temperatures, a
                            ' log-mean temperature against ambient is used. Equal ends skip it.
                            TempTemp = CSng(GetLogMeanTemperature(ch.OutputTemperatureStag(1), ch.OutputTemperatureStag(2), ch.AmbientTemperatureDegR))
                        End If
                    Else
                        ' Other models use the arithmetic mean; for example, ends at 600 and 500
                        ' give 550.
                        TempTemp = CSng(0.5 * (ch.OutputTemperatureStag(1) + ch.OutputTemperatureStag(2)))
                    End If

                    'special cases for non-condensible gas, CNG and Steam
                    TempProperty = GetTemperatureForProperty(TempTemp, Temp_Prop(ch.FluidIndex))
                    Select Case SystemData.ProjectFluid(ch.FluidIndex).FluidType
                        Case 2, 3, 4
                            DeltaTemp = TempProperty
                            PSP = ch.OutputPipePressureAverage(-1)
                    End Select

                    If DemoType <> 2 Then
                        If SystemData.ConstantDensity = False Then
                            Select Case SystemData.ProjectFluid(ch.FluidIndex).FluidType
                                Case 1, 5
                                    With SystemData.ProjectFluid(ch.FluidIndex)
                                        Const RhoT As Boolean = True
                                        ' Only fluid types 1 and 5 get a density from the curve,
                                        ' which is then converted to lbm/ft3. Other types keep the
                                        ' density they already had.
                                        PipeObj(i).rho = CSng(.GetDensityValue(TempProperty, RhoT))
                                        PipeObj(i).rho = PipeObj(i).rho * Convert_To_lbm_ft3(.DensityUnits)
                                    End With
                            End Select
                        Else
                            ch.rho = CSng(SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
                        End If
                        ' A density of zero or less falls back to 100, and DemoType 2 fixes it at
                        ' 10.
                        If ch.rho <= 0 Then ch.rho = 100
                    Else
                        ch.rho = 10
                    End If
                    Select Case SystemData.ProjectFluid(ch.FluidIndex).FluidType
                        Case 1, 5
                            With SystemData.ProjectFluid(ch.FluidIndex)
                                Const RhoT As Boolean = True
                                PipeObj(i).mu = CSng(.GetViscosityValue(TempProperty, RhoT))
                                PipeObj(i).mu = PipeObj(i).mu * Convert_To_lbm_p_sec_ft(.ViscosityUnits)
                                If UnitsExist(.SpecificHeatUnits) Then
                                    PipeObj(i).FluidSpecificHeat = .GetSpecificHeatValue(TempProperty, True)
                                    PipeObj(i).FluidSpecificHeat = PipeObj(i).FluidSpecificHeat * Convert_To_Btu_p_lbm_R(.SpecificHeatUnits)
                                End If
                                If UnitsExist(.ThermalConductivityUnits) Then
                                    PipeObj(i).FluidThermalConductivity = .GetThermalConductivityValue(TempProperty, True)
                                    PipeObj(i).FluidThermalConductivity = PipeObj(i).FluidThermalConductivity * Convert_To_Btu_p_hr_ft_R(.ThermalConductivityUnits)
                                End If
                            End With
                    End Select
                    ' These fallbacks keep the three properties positive for any fluid type,
                    ' including types whose values were not set above.
                    If ch.mu <= 0 Then ch.mu = 1
                    If ch.FluidSpecificHeat <= 0 Then ch.FluidSpecificHeat = 1
                    If ch.FluidThermalConductivity <= 0 Then ch.FluidThermalConductivity = 1
                Next i
        End Select
        ' Runs after every pipe is updated, so tanks and solids data see the new pipe properties.
        Call UpdateTankDensities(0)
        Call SetSolidInformationInPipes()
    End Sub
    ''' <summary>
    ''' Converts a Rankine temperature to the scale chosen by TempType: 4 stays Rankine, 2 gives
    ''' Fahrenheit, 1 gives Celsius and 3 gives Kelvin. For example, 671.67 gives 212, 100 and
    ''' 373.15 respectively. Any other type returns 0.
    ''' </summary>
    Function GetPropTemp(ByVal Temperature As Single, ByRef TempType As Integer) As Single
        Select Case TempType
            Case 4
                GetPropTemp = Temperature
            Case 2
                GetPropTemp = Temperature - 459.67
            Case 1
                GetPropTemp = Temperature / 1.8 - 273.15
            Case 3
                GetPropTemp = Temperature / 1.8
        End Select
    End Function
    Sub UpdateTankDensities(Optional ByRef JctIndex As Integer = 0)
    End Sub


    Function PipeViscosity(ByRef PipeIndex As Integer) As Double
        ' In modes 2 and 3 the stored pipe viscosity is returned directly. In modes 0 and 1 it is
        ' only returned for the listed viscosity models; other models write a log entry and return
        ' 0.
        Select Case SystemData.VariableProperties
            Case 2, 3
                PipeViscosity = PipeObj(PipeIndex).mu
                Exit Function
            Case 0
                With SystemData.ViscosityData
                    Select Case .ViscosityModel
                        Case 0, 1, 2, 5, 7
                            PipeViscosity = PipeObj(PipeIndex).mu
                            Exit Function
                        Case Else
                            Call WriteLog()
                    End Select
                End With
            Case 1
                With PipeObj(PipeIndex).ViscosityData
                    Select Case .ViscosityModel
                        ' The per-pipe list also accepts model 6, which the system-level list
                        ' above does not.
                        Case 0, 1, 2, 5, 6, 7
                            PipeViscosity = PipeObj(PipeIndex).mu
                            Exit Function
                        Case Else
                            Call WriteLog()
                    End Select
                End With
        End Select
    End Function
    Function ControlledPumpsExist() As Boolean
        Dim Jct As Integer

        ControlledPumpsExist = False
        ' A pump counts when it is fixed-flow or currently controlling. The loop checks every pump
        ' and does not stop at the first match.
        For Jct = 1 To NumberOfComponentTypes(17)
            With JctPump(Jct).JPump
                If .IsFixedFlowPump Then
                    ControlledPumpsExist = True
                ElseIf .IsPumpControlling Then
                    ControlledPumpsExist = True
                End If
            End With
        Next Jct

    End Function
    Function fBinghamPlastic(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single


    End Function


    Function fWilsonAddieClift(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single

    End Function
    Sub CheckChempakPropertyRange()

    End Sub
    ''' <summary>
    ''' Looks up each pipe's named material in the databases. It collects pipes whose lookup reports
    ''' no material, a zero RV or a zero count, and shows them in a modal list sorted by pipe
    ''' number. Returns -35 when any pipe is listed and 0 otherwise. Batch runs skip the check and
    ''' return 0.
    ''' </summary>
    Function CheckForUserPipeMaterials() As Integer

        Dim MaterialFound As Integer
        Dim MSTcount As Integer
        Dim ArrayCount As Integer = 0
        Dim MST_Data() As Integer
        Dim PipeNumArray() As Integer
        Dim counter As Integer
        Dim TransientRunning As Boolean
        Dim tempCursor As Cursor
        Dim RV As Integer

        If EXE_Mode Then On Error Resume Next

        If BatchMode = True Then
            CheckForUserPipeMaterials = 0
            Exit Function
        End If

        Dim LocalAnswer As Integer
        Dim InfoBox As InfoForm

        LocalAnswer = 0
        TransientRunning = False

        'First check for a valid piping material
        For counter = 1 To MaxPipeIndex
            With PipeObj(counter)
                ' Pipes with no material name are not checked.
                If EmptyString(.Material) = False Then
                    Call GetPipeMST(.Material, .Size, .MaterialType, MaterialFound, RV, MSTcount)
                    If MaterialFound = 0 Or RV = 0 Or MSTcount = 0 Then
                        ArrayCount = ArrayCount + 1
                        ReDim Preserve PipeNumArray(ArrayCount)
                        ReDim Preserve MST_Data(ArrayCount)
                        PipeNumArray(ArrayCount) = .Number
                        MST_Data(ArrayCount) = counter
                    End If
                End If
            End With
        Next counter

        'Then show the pipes whose material is undefined.

        If ArrayCount > 0 Then

            ' The global message form is hidden so that it does not cover the modal list, and it
            ' is restored after the dialog closes.
            If FormGlobalMesssage.Visible = True Then
                FormGlobalMesssage.Visible = False
                TransientRunning = True
            End If

            ' Sorting by pipe number also moves the matching pipe indices, so each text line below
            ' still describes the right pipe.
            Call Sort_Integer_Array_With_IntegerData(PipeNumArray, MST_Data, ArrayCount, False)

            Dim GridString(ArrayCount) As String
            Dim index As Integer

            For index = 1 To ArrayCount
                With PipeObj(MST_Data(index))
                    GridString(index) = .NumberAndName(True, 2, False) & " -- " & .Material & ", " & .Size & ", " & .MaterialType
                End With

            Next index

            tempCursor = Cursor.Current
            ' The default cursor is shown during the dialog, and the saved cursor is restored
            ' afterwards.
            Cursor.Current = Cursors.Default
            InfoBox = New InfoForm
            With InfoBox
                .LBL_Header.Text = "The material was not found in the databases for the following pipes."
                .ShowDataWithArray(0, 0, GridString, ArrayCount, True, True)
            End With
            InfoBox.ShowDialog()

            If TransientRunning Then
                FormGlobalMesssage.Visible = True
                FormGlobalMesssage.Refresh()
                TransientRunning = False
            End If
            LocalAnswer = -35
            Cursor.Current = tempCursor
        End If
        CheckForUserPipeMaterials = LocalAnswer

    End Function
    Function fPowerLaw(ByRef PipeIndex As Integer, ByRef mdot As Double) As Single


    End Function
    Sub ChempakError(ByRef ErrorFlag As Integer, ByRef ErrorString As String, ByRef Display As Boolean)
    End Sub
    Sub ClearTransientMessagesByTime()

    End Sub
    Function CheckHeatTransferData() As Boolean

        Dim InfoBox As New InfoForm

        CheckHeatTransferData = True

    End Function
    ''' <summary>
    ''' Joins the numbers of the connected pipes with commas, writing a number as negative when its
    ''' signed index is negative. For example, pipes 3 and -12 give "3,-12". LengthColumnText is
    ''' widened by reference to the longest single entry, here at least 3.
    ''' </summary>
    Function ConnectPipeText(ByRef JctIndex As Integer, ByRef LengthColumnText As Integer) As String

        'returns a string of connected pipes to an input variable
        Dim s As String = ""
        Dim PipeText As String
        Dim k As Integer
        With JctObj(JctIndex)
            For k = 1 To .NumberOfPipes
                'Get text showing pipes connected
                If .PipeIndexSigned(k) > 0 Then
                    PipeText = ToSTR(PipeObj(.PipeIndex(k)).Number)
                ElseIf .PipeIndexSigned(k) < 0 Then
                    PipeText = ToSTR(-PipeObj(.PipeIndex(k)).Number)
                End If
                If Len(PipeText) > LengthColumnText Then
                    LengthColumnText = Len(PipeText)
                End If
                If k > 1 Then s = s & ","
                s = s & PipeText
            Next k
        End With

        ConnectPipeText = Trim(s)

    End Function

    Function ChempakFluidIndex() As Integer

    End Function
    Sub AddMessageToIterateForm(ByRef NewMessage As String)
        ' Appends the message, scrolls so the newest line is visible and lets the form repaint.
        ' Any exception from the form is swallowed so that the caller keeps running.
        Try
            With FORMIterate.LST_Message
                .Items.Add(NewMessage)
                .TopIndex = .Items.Count - 1
            End With
            Application.DoEvents()
        Catch ex As Exception
        End Try

    End Sub
    Sub ChkPumpViscosityCorrections()
        Call UpdateViscConst(False, 0, -1, False, -1, True)
    End Sub
    Sub CheckTimingParameters()


    End Sub
    Function ChkFluidSolids() As Boolean

        If EXE_Mode Then On Error Resume Next

        ChkFluidSolids = True

    End Function
    Function ClearClosedByFlags()
        Dim jct, pIndex As Integer
        For jct = 1 To MaxJctIndex
            With JctObj(jct)
                ' Junctions of type 11 keep their closed-by text; every other junction and every
                ' pipe is cleared.
                If Not (.JctType = 11) Then .JctClosedBy = ""
            End With
        Next jct
        For pIndex = 1 To MaxPipeIndex
            With PipeObj(pIndex)
                .PipeClosedBy = ""
            End With
        Next pIndex
    End Function
    Function GetPipeLinkText(ByRef LocalOptFlag As optlevelEnum, ByRef LocalLinkData As Integer) As String

    End Function
    ''' <summary>
    ''' Warns about junctions whose open connected pipes carry different densities, which only
    ''' matters with per-pipe properties. For each junction, the first pipe with empty PipeClosedBy
    ''' sets the reference density and fluid name. Each later open pipe is compared against that
    ''' reference.
    ''' </summary>
    Sub CheckVariableDensityUse()

        Dim DensErrLevel As Single
        Dim OutputString As String

        If SystemData.VariableProperties <> 1 Then Exit Sub

        Dim FirstErrorFound As Boolean = False
        Dim jct, PipeIndex As Integer
        Dim SameDensity As Boolean
        Dim SameFluid As Boolean
        Dim SameDens_Fluid As Boolean
        Dim CurrentFluidName As String
        Dim TempJctPtr As CJctCommon

        For jct = 1 To MaxJctIndex
            SameDens_Fluid = False
            SameFluid = True
            SameDensity = False
            TempJctPtr = JctObj(jct)
            For PipeIndex = 1 To TempJctPtr.NumberOfPipes
                ' Pipes with any closed-by text are left out of the comparison.
                If (Len(PipeObj(TempJctPtr.PipeIndex(PipeIndex)).PipeClosedBy) > 0) Then Continue For
                ' SameDensity only marks that a reference has been taken. The mismatch itself is
                ' recorded in SameDens_Fluid.
                If SameDensity = False Then
                    DensErrLevel = PipeObj(TempJctPtr.PipeIndex(PipeIndex)).rho
                    CurrentFluidName = PipeObj(TempJctPtr.PipeIndex(PipeIndex)).FluidName
                    SameDensity = True
                Else
                    If SameDensity Then
                        ' A density outside the NearRealNumbers match at 0.99999 of the reference
                        ' flags a change.
                        If Not CBool(NearRealNumbers(DensErrLevel, PipeObj(TempJctPtr.PipeIndex(PipeIndex)).rho, 0.99999)) Then
                            SameDens_Fluid = True
                        End If
                        If CurrentFluidName <> PipeObj(TempJctPtr.PipeIndex(PipeIndex)).FluidName Then SameFluid = False
                    End If
                End If
            Next PipeIndex

            ' Type 19 junctions never warn, and type 15 junctions only warn when the fluid name
            ' also changes.
            Select Case TempJctPtr.JctType
                Case 19
                    SameDens_Fluid = False
                Case 15
                    If SameFluid Then SameDens_Fluid = False
            End Select
            If SameDens_Fluid Then
                ' The first warning adds a blank separator and sets warning level 2, and each
                ' flagged junction adds one caution line.
                If FirstErrorFound = False Then
                    FORMOutput.WarningLevel = 2
                    FORMOutput.LST_GeneralWarnings.Items.Add("")
                End If
                OutputString = "Junction xxxx has a density change across it. If this is due to a moving interface and not heat input or output then a Volume Balance junction is recommended."
                OutputString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, OutputString, TempJctPtr.NumberAndName(False, 1, True), "", "", "")
                OutputString = "***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CAUTION", "", "", "", "") & "*** " & OutputString
                FORMOutput.LST_GeneralWarnings.Items.Add(OutputString)
                FirstErrorFound = True
            End If
        Next jct
        ' A single explanatory line follows all the caution lines when at least one was written.
        If FirstErrorFound Then
            OutputString = "performs mass balances at junctions. Moving interfaces require volume balances. Otherwise results will be incorrect."
            OutputString = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, OutputString, "", "", "", "")
            OutputString = vbTab & AFTAppName & " " & OutputString
            FORMOutput.LST_GeneralWarnings.Items.Add(OutputString)
        End If

    End Sub
    ''' <summary>
    ''' Friction factor for a Bingham plastic. The laminar value comes from fixed-point iteration on
    ''' the Fanning-form laminar equation in the Reynolds and Hedstrom numbers, and is then scaled
    ''' by 4. A turbulent value is computed separately. The two are blended as (HL^M + Hab^M)^(1/M)
    ''' with M = 1.7 + 40000 / NRe; for example, NRe = 10000 gives M = 5.7.
    ''' </summary>
    Function fBinghamPlasticCalc(ByVal NRe As Double, ByVal NHe As Double) As Single

        Dim a As Double
        Dim cnt As Long
        Dim HOld As Double = 0
        Dim HL As Double
        Dim tol As Single
        Dim criter As Single
        Dim MaxIterations As Long

        tol = 0.000001
        criter = 1
        MaxIterations = 10000
        Dim Hab As Double

        'calc HL in laminar range
        HL = 16 * (1 + (NHe / NRe) / 6) / NRe
        ' The start value above is the laminar equation without its quartic term. Each pass adds
        ' that term back using the previous estimate.
        cnt = 0
        Do While Not ((criter < tol) Or (cnt > MaxIterations))
            cnt = cnt + 1
            HOld = HL
            HL = 16 * (1 + (NHe / NRe) / 6 - NHe ^ 4 / (HOld ^ 3 * NRe ^ 7) / 3) / NRe


            ' The change is tested relatively for estimates above 1 and absolutely otherwise,
            ' against a tolerance of 1e-6.
            If HOld > 1 Then
                criter = CSng(System.Math.Abs((HL - HOld) / HOld))
            Else
                criter = CSng(System.Math.Abs(HL - HOld))
            End If
        Loop
        ' After the iteration limit, the friction convergence error is only raised when the last
        ' change still exceeds ten times the tolerance.
        If cnt > MaxIterations Then
            If criter > tol * 10 Then SolverError = SolverErrorEnum.FRICTION_FACTOR_CONVERGENCE_ERROR
        End If
        ' Multiplying by 4 turns the Fanning-form laminar value into the Darcy form used by Hab
        ' and by the blend.
        HL = HL * 4
        'check for turbulent case as well

        a = -1.47 * (1 + 0.146 * System.Math.Exp(-0.000029 * NHe))
        ' The exponent a decays toward -1.47 as the Hedstrom number grows.
        Hab = (4 * 10 ^ a / (NRe ^ 0.193))

        Dim M As Double
        M = 1.7 + (40000 / NRe)

        Dim fResult As Double
        'If the laminar impact is less than 0.1%, don't take an exponent, just take HL
        If ((Hab / (HL + Hab)) < 0.001) Then
            ' When the turbulent share is under 0.1%, the power blend is skipped. For example, HL
            ' = 0.1 and Hab = 0.00005 give a share of 0.0005, so HL is returned.
            fResult = HL
        Else
            Err.Clear()
            ' An overflow, or an infinite result from the large powers, falls back to the laminar
            ' value.
            Try
                fResult = (HL ^ M + Hab ^ M) ^ (1 / M)
                If Double.IsInfinity(fResult) Then
                    fResult = HL
                End If
            Catch ex As Exception
                fResult = HL
            End Try
        End If
        fBinghamPlasticCalc = CSng(fResult)
    End Function
    ''' <summary>
    ''' Darcy friction factor for a power-law fluid. The laminar value 64 / NRePL is blended with a
    ''' turbulent part through a logistic weight centred on the transition Reynolds number 2100 +
    ''' 875 * (1 - n). For example, n = 1 centres the blend at 2100, where the weight is 0.5, and n
    ''' = 0.5 centres it at 2537.5.
    ''' </summary>
    Function fPowerLawCalc(ByVal NRePL As Single, ByVal n As Single) As Single

        Dim HOld As Single
        Dim HL, HT, MM As Single
        Dim Hcf As Single

        HL = 64 / NRePL
        ' Turbulent value in Darcy form, four times the Fanning expression.
        HT = (4 * (0.0682 * n ^ (-0.5)) / NRePL ^ (1 / (1.87 + 2.39 * n)))
        ' Transitional value, which rises with NRePL.
        Hcf = 0.000716 * System.Math.Exp(-5.24 * n) * (NRePL ^ (0.414 + 0.757 * n))
        HOld = 2100 + 875 * (1 - n)
        MM = (NRePL - HOld)
        ' Far below the transition the laminar value is returned directly. This also keeps 4^-MM
        ' finite, since a power of 4 beyond about 512 overflows a Double.
        If MM < -500 Then
            fPowerLawCalc = HL
        Else
            Dim f As Single
            f = 1 / (1 + 4 ^ -MM)
            ' The -8 power blend gives roughly the smaller of HT and Hcf, weighted by f against
            ' the laminar value.
            fPowerLawCalc = (1 - f) * HL + f / (HT ^ -8 + Hcf ^ -8) ^ (1 / 8)
        End If
    End Function

    Function HedstromNumber(ByVal PipeIndex As Integer) As Double

        Dim tyield As Single
        Dim Rc As Single

        Dim rho As Single
        With PipeObj(PipeIndex)
            ' A density of zero or less falls back to the system density.
            If .rho > 0 Then
                rho = .rho
            Else
                rho = CSng(SystemData.Density * Convert_To_lbm_ft3(SystemData.DensityUnits))
            End If

            ' Mode 1 takes the yield stress and plastic viscosity from the pipe; mode 0 takes them
            ' from the system.
            Select Case SystemData.VariableProperties
                Case 1
                    tyield = .ViscosityData.SyBinghamSolver
                    Rc = .ViscosityData.RcBinghamSolver
                Case 0
                    With SystemData.ViscosityData
                        tyield = .SyBinghamSolver
                        Rc = .RcBinghamSolver
                    End With
            End Select
            '   HN (NHe) is diameter * diameter * density * yieldstress / viscosity squared
            HedstromNumber = (.IDFeet(diaChangeEnum.diaSolverReduced) ^ 2) * rho * tyield / (Rc ^ 2)
        End With

    End Function
    ''' <summary>
    ''' Adds a critical warning when the original design's initial cost is already above the maximum
    ''' initial cost constraint. The check only runs when a constraint is set (zero or more) and the
    ''' objective is non-monetary.
    ''' </summary>
    Private Sub DispGenCostConstraintWarning(ByVal LocalList As ListBox)
        'this is in place to catch a case when the original cost is already above
        '   the cost constraint
        If CostSettings.MaxInitialCost >= 0 And OptimizationData.ObjectiveCategory = optobjCategoryEnum.optobjCatNonMonetary Then
            ' The original cost is converted from US dollars into the constraint's units before
            ' the comparison.
            Dim originialCostConvert As Double = OriginalDesignInitalCost * Convert_From_USDollars(CostSettings.MaxInitialCostUnits)
            If originialCostConvert > CostSettings.MaxInitialCost Then
                Dim l0 As String
                Dim OutputString As String
                Dim LocalUnitStyle As unitstyleEnum = OutputData.UnitStyle
                l0 = BuildFormatString(OutputData.SubtotalNumDecimal)
                OutputString = LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Constraint Violated", "", "", "", "") & ": " & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Maximum Initial Cost", "", "", "", "") & " -- " _
                & LanguageObj.GetLangString(LangGroupEnum.langgroupCONSTRAINTS, "Cost", "", "", "", "") & " = " & FormatCostValue(CSng(originialCostConvert), LocalUnitStyle, -1, l0)
                OutputString = OutputString & " " & CostSettings.MaxInitialCostUnits & "  "
                OutputString = OutputString & " (" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Constraint", "", "", "", "") & " = " & FormatCostValue(CostSettings.MaxInitialCost, LocalUnitStyle, -1, l0)
                OutputString = OutputString & " " & CostSettings.MaxInitialCostUnits & ")"
                LocalList.Items.Add("***" & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "CRITICAL WARNING", "", "", "", "") & "*** " & OutputString)
                FORMOutput.WarningLevel = 4
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ratio of the friction factor at mdot to the friction factor at a very large reference flow,
    ''' density times input area times 1e6. For example, 0.02 at mdot against 0.01 at the reference
    ''' gives 2. The last argument of f_factor differs between the two calls.
    ''' </summary>
    Private Function EquivalentLengthMultiplier(ByVal ipipe As Integer, ByVal mdot As Double) As Single

        Dim mdotRef As Double
        Dim FlowScale As Single
        Dim fLocal As Single


        Dim dens As Single
        With PipeObj(ipipe)
            ' A density of zero or less falls back to 62.375.
            If .rho > 0 Then
                dens = .rho
            Else
                dens = 62.375
            End If

            FlowScale = 1000000.0
            mdotRef = dens * .Area(diaChangeEnum.diaInputReduced) * FlowScale

            fLocal = f_factor(ipipe, mdotRef, -1, False, -1, False)

        End With

        EquivalentLengthMultiplier = f_factor(ipipe, mdot, -1, False, -1, True) / fLocal

    End Function
    ''' <summary>
    ''' Returns true only for a type 17 pump with at least two configurations that meets three
    ''' conditions. Some configuration's impeller diameter must differ from configuration 1's. Some
    ''' configuration must have best-efficiency data, either a positive user value with units or
    ''' efficiency data under PowerType 0. Some configuration must have a positive RPM.
    ''' </summary>
    Function IsPumpOKForReliability(ByRef JctIndex As Integer) As Boolean

        Dim ImpSizeReference As Single
        Dim DifferentImpellerSizeFound As Boolean = False
        Dim DifferentBEPFound As Boolean = False
        Dim ConfigIndex As Integer
        Dim SpeedFound As Boolean

        IsPumpOKForReliability = False
        With JctObj(JctIndex)
            If .JctType = 17 Then
                With .JPump
                    If .NumConfigs >= 2 Then
                        For ConfigIndex = 1 To .NumConfigs
                            ' Configuration 1 sets the reference diameter that the others are
                            ' compared with.
                            If ConfigIndex = 1 Then
                                ImpSizeReference = .PumpConfig(ConfigIndex).ImpellerDia
                            ElseIf ImpSizeReference <> (.PumpConfig(ConfigIndex).ImpellerDia) Then
                                DifferentImpellerSizeFound = True
                            End If
                            ' Despite its name, DifferentBEPFound only records that
                            ' best-efficiency data exists in some configuration.
                            If .PumpConfig(ConfigIndex).BEPUser > 0 And UnitsExist(.PumpConfig(ConfigIndex).BEPUserUnits) Then
                                DifferentBEPFound = True
                            ElseIf .PowerType = 0 AndAlso .EfficiencyDataExists(ConfigIndex) Then
                                DifferentBEPFound = True
                            End If

                            If .PumpConfig(ConfigIndex).RPM > 0 Then SpeedFound = True
                        Next ConfigIndex
                    End If
                End With

                If DifferentImpellerSizeFound And DifferentBEPFound And SpeedFound Then IsPumpOKForReliability = True
            End If
        End With

    End Function
End Module
