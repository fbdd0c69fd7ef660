Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports AFTModule
Imports AFTModule.CLook

Partial Module SolveMod

#Region "DIM statements"



    'MULTI-SCENARIO OUTPUT VARIABLES

#End Region


#Region "Solver Time Dependent Subroutines"

    ''' <summary>
    ''' Recomputes each leg's hydrostatic pressure from zero on every call, so repeated calls do not
    ''' accumulate.
    ''' </summary>
    Private Sub CalcLegHydroPress()
        Dim i As Integer
        Dim FirstJctIndex As Integer
        Dim LastJctIndex As Integer
        Dim JctElev1, JctElev2 As Single

        Dim PipeElev1, PipeElev2 As Single
        Dim ViscCalcType As Integer
        Dim PipeIndex As Integer

        For i = 1 To NumSolverLegObjs
            With SolverLegObj(i)
                .LegDP_Hydro = 0.0
                ' Add in the elevation (hydrostatic) pressure difference of each pipe in the leg.
                ' NOTE: The leg friction loss, PipeFrictDp, is not added in, but is calculated directly in the pipe solvers.
                For j As Integer = 1 To .NumPipes 'NOTE: A leg may include a pump or control valves.
                    ' A negative signed index means the pipe lies against the leg direction. Its
                    ' junctions are then swapped so FirstJctIndex is always the end where the leg
                    ' starts.
                    PipeIndex = .PipeIndexSigned(j)
                    If PipeIndex > 0 Then
                        GetPipeUpDownJcts(PipeIndex, FirstJctIndex, LastJctIndex)
                    Else
                        ' Abs is needed because PipeIndex is used as an array index from here on,
                        ' including PipeDepthFt and rho.
                        PipeIndex = Abs(PipeIndex)
                        FirstJctIndex = PipeObj(PipeIndex).DownstreamJctIndex
                        LastJctIndex = PipeObj(PipeIndex).UpstreamJctIndex
                    End If
                    ' These are reset per pipe so a tank correction never carries over to the next
                    ' pipe.
                    PipeElev1 = 0.0
                    PipeElev2 = 0.0
                    If JctObj(FirstJctIndex).JctType = ModelObjectType.Tank And JctObj(FirstJctIndex).SystemCurveIsFixedFlow = False Then
                        Dim deltatVert As Single
                        ' A non-negative depth becomes an equivalent height of pipe fluid, depth *
                        ' (TankDensity - rho) / rho. Example: depth 10, tank 70, pipe 62.4 gives
                        ' about 1.22. When rho is not positive the correction stays 0, so there is
                        ' no division by zero.
                        deltatVert = JctObj(FirstJctIndex).JTank.PipeDepthFt(0, PipeIndex)
                        If deltatVert >= 0 Then
                            'vert from tank to pipe center elev
                            If PipeObj(PipeIndex).rho > 0 Then PipeElev1 = deltatVert * (JctObj(FirstJctIndex).JTank.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                        Else
                            'actual (-) elev diff
                            PipeElev1 = -deltatVert
                        End If
                    End If
                    ' This mirrors the first-junction block above. Keep the two matched.
                    If JctObj(LastJctIndex).JctType = ModelObjectType.Tank And JctObj(LastJctIndex).SystemCurveIsFixedFlow = False Then
                        Dim deltatVert As Single
                        deltatVert = JctObj(LastJctIndex).JTank.PipeDepthFt(0, PipeIndex)
                        If deltatVert >= 0 Then
                            'vert from tank to pipe center elev
                            If PipeObj(PipeIndex).rho > 0 Then PipeElev2 = deltatVert * (JctObj(LastJctIndex).JTank.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                        Else
                            'actual (-) elev diff
                            PipeElev2 = -deltatVert
                        End If
                    End If
                    ' Only the leg's first junction uses JctElevation(2) for PRVs and flow or
                    ' discharge-pressure pumps, because the leg leaves from their outlet. The tank
                    ' test must come first.
                    If JctObj(FirstJctIndex).JctType = ModelObjectType.Tank And JctObj(FirstJctIndex).SystemCurveIsFixedFlow = False Then
                        JctElev1 = JctObj(FirstJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro)
                    ElseIf JctIsPRV(FirstJctIndex) Then
                        'Must use the downstream pressure of the PRV, since the junction (PRV) elevation may be different than the elevation of the control point.
                        JctElev1 = JctObj(FirstJctIndex).JctElevation(2)
                    ElseIf JctIsFlowPump(FirstJctIndex) Then
                        'Since one must enter the pressure or hydraulic grade at the downstream end of the pump, 
                        ' we must modify this algorithm to use the downstream pressure as the 
                        ' pressure of the pump.  This is yet another elevation change that is accompanied by a pressure change at the pump.
                        JctElev1 = JctObj(FirstJctIndex).JctElevation(2)
                    ElseIf JctIsControlDischargePressurePump(FirstJctIndex) Then
                        'Since one must enter the pressure or hydraulic grade at the downstream end of the pump, 
                        ' we must modify this algorithm to use the downstream pressure as the 
                        ' pressure of the pump.  This is yet another elevation change that is accompanied by a pressure change at the pump.
                        JctElev1 = JctObj(FirstJctIndex).JctElevation(2)
                    Else
                        JctElev1 = JctObj(FirstJctIndex).JctElevation(1)
                    End If
                    If JctObj(LastJctIndex).JctType = ModelObjectType.Tank And JctObj(LastJctIndex).SystemCurveIsFixedFlow = False Then
                        JctElev2 = JctObj(LastJctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelHydro)
                    Else
                        JctElev2 = JctObj(LastJctIndex).JctElevation(1)
                    End If
                    If SSLEnabled = True Then
                        If COMPDATA.SystemData.VariableProperties = 0 Then
                            ViscCalcType = COMPDATA.SystemData.ViscosityData.ViscosityModel
                        Else
                            ViscCalcType = PipeObj(PipeIndex).ViscosityData.ViscosityModel
                        End If
                        Select Case ViscCalcType
                            Case Else
                                .LegDP_Hydro = .LegDP_Hydro + (JctElev1 + PipeElev1 - JctElev2 - PipeElev2) * PipeObj(PipeIndex).rho
                        End Select
                    Else
                        ' The term is positive when the pipe's start is higher than its end. rho
                        ' is taken per pipe, so each pipe in a mixed-density leg is weighted by
                        ' its own density.
                        .LegDP_Hydro = .LegDP_Hydro + (JctElev1 + PipeElev1 - JctElev2 - PipeElev2) * PipeObj(PipeIndex).rho
                    End If
                Next

                ' The scale factor is applied once, after the sum over all pipes. Example: a 10 ft
                ' net drop with rho 62.3 and G 32.174 gives about 4.33.
                .LegDP_Hydro = .LegDP_Hydro * G * pCon 'g / gc * psi/ft

            End With
        Next


    End Sub


    Private Sub CalcPipeJctEnergy(ByRef RunningSolver As Boolean, Optional CalcPipeValsBecauseOfGSC As Boolean = False)
    End Sub


    ''' <summary>
    ''' Uses the inlet pipe, PipeIndex(1), for both the flow and the pressure-to-head conversion.
    ''' </summary>
    Public Function CalcPumpIdealPower(ByRef JctIndex As Integer, ByRef RunningSolver As Boolean) As Single
        Dim PumpDeltaP As Single
        Dim Results As Single
        Dim PipeIndex As Integer

        PipeIndex = JctObj(JctIndex).PipeIndex(1) 'The inlet end of the pump

        If JctIsControlOrFlowPump(JctIndex, False) And (JctObj(JctIndex).JPump.IsPumpControlling = True Or JctObj(JctIndex).JPump.IsFixedFlowPump = True) Then
            If RunningSolver = True Then
                ' Runs before DP_FCV_or_PumpFlow, which reads junction OutputPressureStag and the
                ' leg's RLeg and FlowLeg.
                XferSolutionVars(0, True, True, False, 0)
                ResetControlledDischargePressureJcts() 'Since we would not recalc these pump pressure valus before.  But, RunSol6Solvers might change these.
            End If
            ' DP_FCV_or_PumpFlow's result is negated to give PumpDeltaP.
            PumpDeltaP = -DP_FCV_or_PumpFlow(JctIndex, True)

        Else
            PumpDeltaP = PumpDP(JctIndex, PipeObj(PipeIndex).OutputFlowPipe, False, False, -1, False, False, -1)
        End If

        'Ideal power = pump pressure difference converted to head * flow * unit conversion factor
        Results = PumpDeltaP * PToH(PipeIndex, 32.17404F) * PipeObj(PipeIndex).OutputFlowPipe * 0.00128506746

        ' The sign follows the inlet pipe's OutputFlowPipe, so reverse flow gives negative power
        ' and zero flow gives zero.
        CalcPumpIdealPower = Results

    End Function


    ''' <summary>
    ''' Walks outward from each topping junction (a tank or a known-pressure node) through chained
    ''' legs. It builds a starting stagnation pressure from the surface or node pressure, the
    ''' zero-flow rise of non-flow pumps and the elevation head of each leg. The walk stops at a
    ''' junction with more than two open legs, which then gets that pressure as its guess.
    ''' </summary>
    Private Function ChkConfig(Optional ByRef ShowFormIterateMessages As Boolean = False) As Boolean
        ChkConfig = True
        Dim NumJctsOrOrifs As Integer
        Dim JctIndex As Integer
        Dim j As Integer
        Dim k As Integer
        Dim StagPressure As Double
        Dim PipeIndex As Integer
        Dim legindex As Integer
        Dim NextLegIndex As Integer
        Dim NumOpenLegs As Integer
        Dim JctElev, oppJctElev As Single
        Dim Leg As Integer
        Dim dp As Double

        NumJctsOrOrifs = 0
        k = 0

        NumToppingJcts = 0
        FindToppingJcts()

        For i As Integer = 1 To NumToppingJcts
            JctIndex = ToppingJctIndex(i)
            PipeIndex = JctObj(JctIndex).PipeIndex(1)
            If JctObj(JctIndex).SystemCurveIsFixedFlow Then
            ElseIf JctObj(JctIndex).JctType = ModelObjectType.Tank Then    'only assume tank pressure if the junction is a tank
                With JctObj(JctIndex).JTank
                    If .IsReferencePressure Then
                        StagPressure = .SurfacePressureSolver
                        ' The depth correction scales the head by the density difference over pipe
                        ' density. When the tank and pipe densities are equal, the correction is
                        ' zero.
                        StagPressure = StagPressure + HToP(PipeIndex, G, True, False) * .PipeDepthFt(0, PipeIndex) * (.TankDensity - PipeObj(PipeIndex).rho) / PipeObj(PipeIndex).rho
                    End If
                End With 'JctObj(JctIndex).JTank
            ElseIf JctObj(JctIndex).JctType = ModelObjectType.PressureKnownNode Then
                With JctObj(JctIndex).JPresKnown
                    'jct is not a tank, so you must use the specified pressure
                    StagPressure = .PressureSolver 'this is already adjusted by atm pressure.

                End With
            End If
            ' legindex holds the junction at the far end of leg k, not a leg index.
            k = JctObj(JctIndex).LegsAtJct(1)
            legindex = SolverLegObj(k).GetOtherJctIndex(JctIndex)
            Do
                'Mark this leg and those connected to it as topping legs, until we encounter a junction with more than two open legs.
                SolverLegObj(k).LegType = CLegObject.legtypeEnum.legtypeTopping
                PipeIndex = SolverLegObj(k).PipeIndex(1)
                If SolverLegObj(k).IsAPumpInLeg Then
                    Dim LegObj2 As CLegObject
                    LegObj2 = SolverLegObj(k)
                    For j = 1 To LegObj2.NumJcts - 1
                        If JctObj(LegObj2.JctIndex(j)).JctType = ModelObjectType.Pump Then
                            If Not JctIsFlowPump(LegObj2.JctIndex(j)) Then
                                ' The pump curve is read at zero flow. Flow pumps are skipped
                                ' because their rise is not taken from the curve.
                                dp = PumpDP(LegObj2.JctIndex(j), 0.0#, False, False, -1, False, False, -1) 'there is a pump in the leg
                                StagPressure = StagPressure + dp
                            End If
                        End If
                    Next
                End If


                ' Here tank elevations use LiqLevelInitial, while CalcLegHydroPress uses
                ' LiqLevelHydro.
                If JctObj(JctIndex).JctType = ModelObjectType.Tank And JctObj(JctIndex).SystemCurveIsFixedFlow = False Then
                    JctElev = JctObj(JctIndex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                Else
                    JctElev = JctObj(JctIndex).JctElevation(1)
                End If

                If JctObj(legindex).JctType = ModelObjectType.Tank And JctObj(legindex).SystemCurveIsFixedFlow = False Then
                    oppJctElev = JctObj(legindex).JTank.LiquidElevationFt(LiqLevelEnum.LiqLevelInitial)
                Else
                    oppJctElev = JctObj(legindex).JctElevation(1)
                End If

                ' The added pressure is positive when the near junction is higher than the far
                ' one.
                StagPressure = StagPressure + (JctElev - oppJctElev) * HToP(PipeIndex, G, True, False) 'there is an elevation head difference between the inlet and outlet junction
                'Try to locate a trifurcation or bifurcation.
                'In addition, note that the "junctions" can be cvs, pumps or closed valves.
                NumOpenLegs = 0
                For Leg = 1 To JctObj(legindex).NumLegsAtJct
                    'To ignore the closed valves, we keep track of how many open legs there are and stop if there are more than two.
                    NextLegIndex = JctObj(legindex).LegsAtJct(Leg)
                    If SolverLegObj(NextLegIndex).LegType <> CLegObject.legtypeEnum.legtypeClosed Then NumOpenLegs += 1
                Next

                If NumOpenLegs > 2 Then
                    Exit Do 'if this jct is a fork, exit this loop.
                End If

                ' Picks the next leg at the far junction whose other end is not the junction just
                ' left, so the walk never turns back. The walk ends when no such leg exists.
                NextLegIndex = 0
                For Leg = 1 To JctObj(legindex).NumLegsAtJct
                    k = JctObj(legindex).LegsAtJct(Leg)
                    If SolverLegObj(k).LegType < 8 Then 'all legs without pumps
                        If SolverLegObj(k).FirstJctIndex = legindex Then
                            If SolverLegObj(k).LastJctIndex <> JctIndex Then
                                ' JctIndex must be updated before legindex, because the old
                                ' legindex becomes the new near junction.
                                JctIndex = legindex
                                legindex = SolverLegObj(k).LastJctIndex
                                NextLegIndex = k
                                Exit For
                            End If
                        ElseIf SolverLegObj(k).LastJctIndex = legindex Then
                            If SolverLegObj(k).FirstJctIndex <> JctIndex Then
                                JctIndex = legindex
                                legindex = SolverLegObj(k).FirstJctIndex
                                NextLegIndex = k
                                Exit For
                            End If
                        End If
                    End If
                Next Leg
                ' When no next leg is found, k keeps the last walked leg and legindex is the end
                ' junction.
                If NextLegIndex > 0 Then k = NextLegIndex
            Loop While NextLegIndex

            SetToppingJctIndex(i) = legindex 'This is the jct index of the jct at the end of the topping leg
            'Set the total pressure over all the legs between the topping junction and the next tri or bifurcation.
            SetToppingPres(i) = StagPressure

            ' When two topping walks end at the same junction, the later one overwrites this
            ' value.
            JctObj(legindex).OutputPressureStag = StagPressure 'the topping jct is guessed to have this pressure.
        Next


    End Function

    Private Function ChkHeatFlow() As Boolean
        ChkHeatFlow = True
        If OUTPUT.IsHeatTransferModeled() = False Then Exit Function

    End Function

    ''' <summary>
    ''' Builds the pipe results grid as tab-separated rows. SetupOutput adds a new tab page and
    ''' headers. When false, redraw is off during the fill and restored at the end.
    ''' </summary>
    Private Sub DispPipeResults(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim iNumCols As Integer
        Dim iNumRows As Integer
        Dim ColParam() As Integer
        Dim COL_COUNT As Integer
        Dim ColUnits() As String
        Dim k As Integer
        Dim i As Integer
        Dim j As Integer
        Dim NumRows As Integer
        Dim RowText() As String
        Dim PipeOutput() As Double
        Dim DispFormat As String = ""
        Dim MultiScenMode As Boolean
        Dim SpclColIndex As Integer
        Dim MaxValue As Double
        Dim MinMaxValue As Double
        Dim SpclCond As Boolean = False
        Dim CurrPage As C1.Win.C1Command.C1DockingTabPage
        Dim RowData() As String
        Dim LineData As String
        Dim OrigFont As Font


        If SetupOutput Then FORMOutput.ClearFormOutputCtrls(2)

        ' A nonzero MultiScenDisplay turns on the special-condition marks in both the values and
        ' the row labels.
        If COMPDATA.OutputData.MultiScenDisplay = 0 Then
            SpclCond = False
            MultiScenMode = False
        Else
            SpclCond = True
            MultiScenMode = True
        End If

        'Number of specified output parameters:
        If COMPDATA.OutputData.NumPipeParamsUsed <> 0 Then

            FORMMDI.displayStatus("Preparing Output -- Pipe Results")
            System.Windows.Forms.Application.DoEvents()
            'Specified output parameters for pipe output:
            '------------------------------------------------------------
            ReDim ColParam(COMPDATA.OutputData.NumPipeParamsUsed)
            ReDim ColUnits(COMPDATA.OutputData.NumPipeParamsUsed)
            For COL_COUNT = 1 To COMPDATA.OutputData.NumPipeParamsUsed
                Select Case COMPDATA.OutputData.DisplayOrderPipe(COL_COUNT).ParamID
                    Case PipeOutputParamEnum.PipeFromNodeLabel, PipeOutputParamEnum.PipeToNodeLabel
                        ' A GridColumn of 0 marks a parameter with no grid column, so iNumCols can
                        ' be less than NumPipeParamsUsed.
                        COMPDATA.OutputData.DisplayOrderPipe(COL_COUNT).GridColumn = 0
                    Case PipeOutputParamEnum.PTNF_VelX, PipeOutputParamEnum.PTNF_VelY_At_Outlet, PipeOutputParamEnum.PTNF_VelZY_At_Outlet,
                        PipeOutputParamEnum.PTNF_VelYZ_At_Inlet, PipeOutputParamEnum.PTNF_VelZZ_At_Inlet, PipeOutputParamEnum.PTNF_VelZZ_At_Outlet
                        COMPDATA.OutputData.DisplayOrderPipe(COL_COUNT).GridColumn = 0
                    Case Else
                        'Note: The number of columns, iNumCols, may be less that the number of parameters,
                        'NumParams, due to the special cases like FROM and TO node labels.
                        iNumCols = iNumCols + 1
                        ColParam(iNumCols) = COMPDATA.OutputData.DisplayOrderPipe(COL_COUNT).ParamID
                        ColUnits(iNumCols) = COMPDATA.OutputData.DisplayOrderPipe(COL_COUNT).OutputDisplayUnits
                        COMPDATA.OutputData.DisplayOrderPipe(COL_COUNT).GridColumn = iNumCols
                End Select
            Next COL_COUNT

            'Number of pipes:
            '------------------------------------------------------------
            NumRows = MSPipeOutput.NumItems

            'Store values (or output) for each pipe:
            '------------------------------------------------------------
            If NumRows = 0 Then Exit Sub 'no output data to place on grid
            ' The zero-row exit above also skips the heat transfer output at the end.
            iNumRows = NumRows + 1 'Title row plus number of pipes
            If iNumCols <> 0 Then


                With FORMOutput.GRD_PipeOutput
                    .Tag = FORMOutput.GridTagPipe
                    .Dock = System.Windows.Forms.DockStyle.Fill
                    If TimeStep > 0 Then
                        'Don't reinitialize the grid during a transient run. 
                    Else
                        ' The font is saved and put back so reinitializing the grid does not
                        ' change it.
                        OrigFont = .Font
                        .InitAFTGrid(FORMOutput.Name, True)
                        .Font = OrigFont
                    End If

                    If SetupOutput = True Then
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                    Else
                        .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                    End If
                    ' Dropping to the header row lets AddItem fill rows from 1.
                    .Rows = 1
                    If iNumRows = 1 Then
                        .Height = 15
                        .Enabled = False
                        Exit Sub
                    Else
                        ReDim RowData(NumRows)
                        .Cols = iNumCols + 1
                        .Enabled = True
                    End If
                End With

                If SetupOutput Then
                    With FORMOutput.TAB_PipeOutput
                        .Visible = False
                        CurrPage = New C1.Win.C1Command.C1DockingTabPage
                        With CurrPage
                            .Name = "Pipe_Output_Table"
                            .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipes", "", "", "", "")
                            .Tag = CommonStrings.ToSTR(0)
                            .Controls.Add(FORMOutput.GRD_PipeOutput)
                            .BackColor = System.Drawing.SystemColors.Control
                        End With
                        .TabPages.Add(CurrPage)
                    End With ' FORMOutput.TAB_PipeOutput
                End If
                ' Each value is followed by a tab, so column i's text must be appended in ColParam
                ' order.
                For i = 1 To iNumCols
                    If COMPDATA.PipeOutputParams(ColParam(i)).TextOnlyOutput Then
                        ReDim RowText(NumRows)
                        GetPipeInputVars(RowText, ColParam(i), -1, 0, -1)
                        For j = 1 To NumRows
                            RowData(j) = RowData(j) & RowText(j) & vbTab
                        Next j
                    Else
                        ReDim PipeOutput(NumRows)
                        GetPipeOutputVars(PipeOutput, ColParam(i), ColUnits(i), -1, False, True, TimeStep, SpclCond, 3)
                        ' The max and min are taken per column, so every number in a column is
                        ' formatted the same way.
                        Call Find_MaxMin_AbsoluteValues_In_Array(PipeOutput, NumRows, MaxValue, MinMaxValue)

                        For j = 1 To NumRows
                            If ColParam(i) = PipeOutputParamEnum.PipeReynoldsNum Then
                                ' Example: with Digits 4 the format is "0.000E+00".
                                DispFormat = "0." & New String("0"c, COMPDATA.OutputData.Digits - 1) & "E+00"
                                RowData(j) = RowData(j) & Format(PipeOutput(j), DispFormat) & vbTab
                            ElseIf PipeOutput(j) > GetSpecialOutputFlags(0, True) Then
                                RowData(j) = RowData(j) & FormattedNumber(PipeOutput(j), MaxValue, MinMaxValue, COMPDATA.OutputData.Digits) & vbTab
                            Else
                                RowData(j) = RowData(j) & GetSpecialOutputText(PipeOutput(j)) & vbTab
                            End If
                        Next j

                    End If
                Next i

                'Fill the Grid with the value data:
                '------------------------------------------------------------
                Err.Clear()
                With FORMOutput.GRD_PipeOutput
                    For j = 1 To NumRows
                        ' The pipe label goes first so that value column i lands in grid column i.
                        RowData(j) = GetRowTextWithSpclCondSymbol(COMPDATA.objtypesEnum.objtypePipe, j, SpclCond, TimeStep) & vbTab & RowData(j)
                        .AddItem(RowData(j))
                        .InitCellDataStructForRow(j)
                        ' Maps grid row j back to its scenario object index.
                        .RowData(j) = MSPipeOutput.CurrentScenarioObjIndex(j)
                    Next
                    .Row = 0
                    .Col = 0
                    If TimeStep < 0 Then
                        .TextMatrix(0, 0) = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "")
                    Else
                        LineData = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":"
                        LineData = LineData & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False) & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "")
                        .TextMatrix(0, 0) = LineData
                    End If

                    For i = 1 To iNumCols

                        .Col = i
                        .Row = 0
                        ' With wrapping on, k is the width of an empty header and j the width of
                        ' the name without units. A wider name gets the three-line header. j and k
                        ' are only scratch here.
                        If SetupOutput And COMPDATA.OutputData.WrapHeaders = 0 Then
                            .Text = COMPDATA.PipeOutputParams(ColParam(i)).HeaderText(ColUnits(i))
                        ElseIf SetupOutput Then
                            .Text = ""
                            .AutoSizeCol(i)
                            k = FORMOutput.GRD_PipeOutput.ColumnCollection(.Col).Width
                            .Text = COMPDATA.PipeOutputParams(ColParam(i)).HeaderNoUnits
                            .AutoSizeCol(i)
                            j = FORMOutput.GRD_PipeOutput.ColumnCollection(.Col).Width
                            If j > k Then
                                .Text = COMPDATA.PipeOutputParams(ColParam(i)).HeaderText3Lines(ColUnits(i))
                            Else
                                .Text = COMPDATA.PipeOutputParams(ColParam(i))(ColUnits(i))
                            End If
                        End If
                        .AutoSizeCol(i)
                    Next i


                    .Row = 0
                    .Col = 0
                    If MultiScenMode Then
                        SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        .AutoSizeCol(0)
                        ' The extra 20 leaves room for the special-condition symbol in
                        ' multi-scenario mode.
                        .ColWidth(0) = .ColWidth(0) + 20
                    Else
                        SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom, 0, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
                        .AutoSizeCol(0)
                    End If

                    For i = 1 To iNumCols

                        If COMPDATA.PipeOutputParams(ColParam(i)).TextOnlyOutput Then
                            SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom, i, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        Else
                            SetGridColAlignment(FORMOutput.GRD_PipeOutput, C1.Win.C1FlexGrid.TextAlignEnum.RightBottom, i, 1, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
                        End If
                        With COMPDATA.PipeOutputParams(ColParam(i))
                            ' A negative UnitType means no units, so ColData is set to -1.
                            If .UnitType >= 0 Then
                                j = GetUnitIndex(.UnitType, ColUnits(i))
                            Else
                                j = -1
                            End If
                        End With
                        .ColData(i) = j

                    Next i

                    SpclColIndex = 0
                    .Row = -1 'Set current row to unselect.  This prevents it from being shaded later.
                    .Col = -1 'Set current col to unselect.  This prevents it from being shaded later.
                    .TopRow = 1 'This sets the top row to the first non-fixed row
                    .LeftCol = 1 'This assures that the first label stays visible.
                End With
                If Not SetupOutput Then
                    FORMOutput.GRD_PipeOutput.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End If
            End If
        End If


        'Note: This earlier line with the "Then Exit Sub" statement disallowed the heat transfer output.
        If IsHeatTransferModeled() Then
            ' This runs even when no grid columns were built.
            Call DispPipeHTOutput(SetupOutput)
        End If

    End Sub
    Private Sub DispPipeOptOutput()
    End Sub 'DispPipeOptOutput

    Private Sub DispJctTransientData()
    End Sub

#End Region
#Region "Solver functions"
    Public Sub DispStockData()

    End Sub 'DispStockData

    ''' <summary>
    ''' Only pumps and FCV control valves are handled. Any other junction returns the default 0.
    ''' </summary>
    Public Function DP_FCV_or_PumpFlow(ByRef jct As Integer, Optional ByVal IncludeHydoPressure As Boolean = True) As Single
        'Calculates the pressure difference assoc with the downstream leg of the prv or pump valve leg, given the flow of the pump or close  of the fcv.
        'Outputs a positive number for PRV downstream, and the pressure rise from the pump inlet to the pump flow for the PUMP.
        Dim LastJctIndex, FirstJctIndex As Integer
        Dim PipeIndex_1 As Integer
        Dim LegIndex As Integer
        Dim LegObj2 As CLegObject
        Dim HPTOFLow As Single
        Dim hptoflow1 As Single

        If JctObj(jct).JctType <> ModelObjectType.Pump Then
            If JctObj(jct).JctType = ModelObjectType.ControlValve Then
                If JctObj(jct).JControlValve.ValveType = Valves.ValveTypeEnum.FCV Then
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If

        ' A negative signed first leg switches to LegsAtJct(1), the flowthrough leg. Otherwise
        ' LegsAtJct(2) is used.
        LegIndex = JctObj(jct).LegsAtJctSigned(1)  'Find the downstream leg of the control valve or PUMP(branch 2 of pump. PRV leg is branch 2)
        'The next step is to avoid the memory hit when using legsatjctsigned(2) AND to allow the PRVs to avoid the flowthrough step
        If LegIndex < 0 Then 'do the pipe valve hack
            LegIndex = JctObj(jct).LegsAtJct(1)  'Find the nonclosed leg of the control valve or PUMP (this is the flowthrough leg)
        Else
            LegIndex = JctObj(jct).LegsAtJct(2)  'Find the downstream leg of the control valve or PUMP
        End If

        ' This check runs before the closed-PRV test, so a fully open FCV always returns 0.
        If JctObj(jct).SpecialConditionSolver = JuncSpecialConditionEnum.JuncFCV_FullyOpen Then
            DP_FCV_or_PumpFlow = 0
            Exit Function
        End If
        If (JctObj(jct).SpecialConditionSolver = JuncSpecialConditionEnum.JuncPRV_FullyClosed) Or (LegIndex = 0) Then
            'This is added to simulate the case the PRV is closed down but forced open (and the PRV goes through the
            'iteration check without closing).  The line following is to simulate the open PRVs flowing from the upstream
            'pipe into the downstream pipe (not down the leg.
            'Rounding errors sometimes cause the program to exit the forward flow subroutine
            'with a negative flow through the control valve pipe.  In such cases, the program
            'enters subroutine PRV_1Closed instead of PRV_4ToMaintainPresDS.  This condition
            'is rare and results in an imposing physical situation with mass flow into the
            'downstream side and no mass flow out of the upstream side.

            PipeIndex_1 = JctObj(jct).PipeIndex(1)
            FirstJctIndex = JctObj(jct).PipeIndex(2)
            LegIndex = PipeObj(PipeIndex_1).PipeInWhichLeg
            Call XferSolutionVars(LegIndex, False, True, False, 0)

            DP_FCV_or_PumpFlow = PipeObj(PipeIndex_1).OutputPressureStag(2) - PipeObj(FirstJctIndex).OutputPressureStag(1) - DP_JctHydro(jct)  'This is added on twice since we are oversubtracting the elev pressure over the PRV
            Exit Function
        ElseIf LegIndex > 0 Then

            LegObj2 = SolverLegObj(LegIndex)

            LastJctIndex = LegObj2.LastJctIndex

            ' Static pressure change across the leg: junction OutputPressureStag minus that of the
            ' leg's last junction, plus dPAddLeg, minus RLeg times flow squared. Abs makes the
            ' loss term positive whichever way the leg flows. Example: 100 - 60 + 5 - 0.01 * 20^2
            ' = 41.
            hptoflow1 = (JctObj(jct).OutputPressureStag - JctObj(LastJctIndex).OutputPressureStag) + LegObj2.dPAddLeg - LegObj2.RLeg * (Abs(LegObj2.FlowLeg) ^ 2)   'Find the static pressure change through the pump IF IT IS CLOSED

            ' Only pumps and control valves reach this point, so the Select covers every case.
            ' Pumps subtract the junction's hydrostatic term and control valves add it.
            If IncludeHydoPressure Then
                Select Case JctObj(jct).JctType
                    Case ModelObjectType.Pump
                        HPTOFLow = hptoflow1 - DP_JctHydro(jct)

                    Case ModelObjectType.ControlValve
                        HPTOFLow = hptoflow1 + DP_JctHydro(jct)
                End Select
            Else
                HPTOFLow = hptoflow1
            End If
            DP_FCV_or_PumpFlow = HPTOFLow

        End If
    End Function




#End Region
End Module
