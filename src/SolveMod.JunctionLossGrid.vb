' Fills the junction loss output grid and holds solver helpers that read and update the shared
' junction and pipe arrays (JctObj, PipeObj). For each junction in display order, the grid routine
' computes each connected pipe's loss as RJct resistance times flow squared, using steady flows or
' one time step's flows. It then writes pressure loss, head loss and K columns as tab-delimited
' rows. ReadArchiveDataIntoSolver loads stored pipe flows into the solver legs, then runs the
' dependent updates in a fixed order, ending with control valve state checks. The other helpers
' add dynamic pressure to stagnation setpoints, give junction hydrostatic offsets, clear status
' flags, pick pump speeds and map temperature units. Option Compare Text makes the string tests
' here, including Select Case on unit names, case-insensitive.
Option Compare Text
Option Explicit On
Imports System.Math
Imports DevExpress.Utils.Paint
Imports System.Security.Permissions
Imports C1.Win.C1FlexGrid.FormatEventArgs
Imports C1.Win.C1FlexGrid
Imports DevExpress.XtraEditors.Controls
Imports VB = Microsoft.VisualBasic
Imports DevExpress.XtraCharts.Wizard
Imports DevExpress.XtraCharts.Native

Partial Module SolveMod

#Region "  Normal Solver"

    ''' <summary>
    ''' SetupOutput True rebuilds the grid and appends rows with AddItem. False overwrites rows 1,
    ''' 2, … in place with redraw suspended, so it relies on an earlier setup call having produced
    ''' the same rows in the same order. TimeStep below zero uses each pipe's OutputFlowPipe; zero
    ''' or above reads flows for that step through GetPipeOutputVars and adds the time to the corner
    ''' header.
    ''' </summary>
    Public Sub PrintJunctionLossToGrid(Optional ByRef SetupOutput As Boolean = True, Optional ByRef TimeStep As Integer = -1)
        Dim i As Integer
        Dim j As Integer
        Dim RowCount As Integer
        Dim RowIndex As Integer
        Dim IColNum As Integer
        Dim KColNum As Integer
        Dim ColStart As Integer
        Dim NumCols As Integer
        Dim PressureCol As Integer
        Dim HeadCol As Integer
        Dim LossUnits As String = Nothing
        Dim LossP As Single
        Dim phUnits As String = Nothing
        Dim LossH As Single
        Dim Kvalue As Single
        Dim CurrentPipeIndex As Integer
        Dim NewJct As Boolean

        ' Stays False in this routine, so each optional column appears only when its junction
        ' output parameter is selected.
        Dim DiameterColUsed As Boolean = False
        Dim pd As Double
        Dim pJunctionResistance As Double

        ' Columns 0 to 2 hold junction number, pipe number and direction, and optional columns are
        ' appended from column 3 on. For example, with parameters 6 and 38 selected but not 11,
        ' PressureCol = 3, KColNum = 4 and NumCols = 5.
        ColStart = 3

        NumCols = ColStart

        ' Zero marks a column as absent; that is unambiguous because optional columns never start
        ' below 3.
        PressureCol = 0
        HeadCol = 0
        KColNum = 0

        If IsJctOutputParameterUsed(6) Or DiameterColUsed = True Then
            PressureCol = NumCols
            NumCols = NumCols + 1

            ' Units are chosen from parameter 6's output units, then parameter 5's, then preferred
            ' units entry 11.
            If OUTPUT.IsJctOutputParameterUsed(6) Then
                LossUnits = GetOutputUnitsForType(objtypesEnum.objtypeJct, 6)

            ElseIf (OUTPUT.IsJctOutputParameterUsed(5)) Then
                LossUnits = GetOutputUnitsForType(objtypesEnum.objtypeJct, 5)
            Else
                LossUnits = ParameterData.PreferredUnits(11)
            End If


        End If

        If IsJctOutputParameterUsed(11) Or DiameterColUsed = True Then
            HeadCol = NumCols
            NumCols = NumCols + 1

            If IsJctOutputParameterUsed(11) Then
                phUnits = GetOutputUnitsForType(objtypesEnum.objtypeJct, 11)
            Else
                phUnits = ParameterData.PreferredUnits(0)
            End If
        End If

        If IsJctOutputParameterUsed(38) Or DiameterColUsed = True Then
            KColNum = NumCols
            NumCols = NumCols + 1
        End If

        If SetupOutput = True Then
            With FORMOutput.GRD_JunctionLoss
                .Visible = False
                .Clear()
                .Rows = 1
                .Cols = NumCols
                .Dock = System.Windows.Forms.DockStyle.Fill
                .InitAFTGrid(FORMOutput.Name, True)
                FORMOutput.GRD_JunctionLoss.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End With
        Else
            ' Redraw stays off until the end of the routine so in-place row updates do not repaint
            ' one by one.
            FORMOutput.GRD_JunctionLoss.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        End If
        Dim TimeStepValue() As Double
        ' The array is indexed by absolute pipe index, so it is sized to MaxPipeIndex.
        If TimeStep >= 0 Then
            ReDim TimeStepValue(MaxPipeIndex)
            Call GetPipeOutputVars(TimeStepValue, 4, "", 0, False, False, TimeStep, True, 3)
        End If
        RowCount = 0
        ' Rows are visited in display order, and JctIndexFromRow maps each row to the junction
        ' index that the arrays use.
        For RowIndex = 1 To MaxJctIndex
            i = JctIndexFromRow(RowIndex)

            ' A shown junction qualifies if it has more than two pipes. It also qualifies if it is
            ' type 1 with a flow above 1e-8 in magnitude, type 16 with a positive equation number,
            ' or type 4, 24 or 2 with more than one pipe.
            If JctObj(i).ShowInOutput <> 0 AndAlso (JctObj(i).NumberOfPipes > 2 Or
                (JctObj(i).JctType = 1 And Abs(JctObj(i).FlowJct) > 0.00000001) Or
                 (JctObj(i).JctType = 16 And JctObj(i).JctEqnNumber > 0) Or
                    (JctObj(i).JctType = 4 And JctObj(i).NumberOfPipes > 1) Or
                    (JctObj(i).JctType = 24 And JctObj(i).NumberOfPipes > 1) Or
                    (JctObj(i).JctType = 2 And JctObj(i).NumberOfPipes > 1)) Then

                Dim bDoPrint As Boolean
                bDoPrint = False

                ' A qualifying junction is printed only if some K is nonzero, or it is type 7
                ' whose tee/wye LossType is not 2.
                If AllZeroK(i) = False Then

                    bDoPrint = True

                ElseIf JctObj(i).JctType = 7 Then

                    If JctObj(i).JTeeWye.LossType <> 2 Then
                        bDoPrint = True
                    End If

                ElseIf DiameterColUsed = True Then

                    bDoPrint = True

                End If

                If bDoPrint = True Then
                    ' NewJct stays False until the junction's first row is added. That first row
                    ' alone gets the junction number and, after the first grid row, a top border.
                    NewJct = False
                    For j = 1 To JctObj(i).NumberOfPipes

                        Dim bPipeAdded As Boolean
                        bPipeAdded = False

                        ' The sign of the pipe index carries direction: positive is labeled In and
                        ' negative Out. The absolute value indexes the pipe arrays.
                        CurrentPipeIndex = JctObj(i).PipeIndexSigned(j)
                        If TimeStep < 0 Then
                            pd = PipeObj(Abs(CurrentPipeIndex)).OutputFlowPipe
                        Else
                            pd = TimeStepValue(Abs(CurrentPipeIndex))
                        End If


                        ' RJct returns the resistance and sets Kvalue through its ByRef argument.
                        ' The loss is resistance times flow squared, so R = 2 and flow 3 give
                        ' LossP = 18. Squaring gives the same loss for either flow sign.
                        pJunctionResistance = RJct(i, Abs(CurrentPipeIndex), pd, 0, TimeStep, Kvalue, False, False)
                        Dim LossStr As String = ""

                        If CurrentPipeIndex > 0 Then

                            LossP = CSng(pJunctionResistance * Pow(pd, 2))
                            LossStr = "P" & ToSTR(PipeObj(CurrentPipeIndex).Number) & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "In", "", "", "", "")


                        ElseIf CurrentPipeIndex < 0 Then

                            ' Both branches leave CurrentPipeIndex positive, and PToH below relies
                            ' on that.
                            CurrentPipeIndex = Abs(CurrentPipeIndex)
                            LossP = CSng(pJunctionResistance * Pow(pd, 2))
                            LossStr = "P" & ToSTR(PipeObj(CurrentPipeIndex).Number) & vbTab & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Out", "", "", "", "")

                        End If
                        If NewJct = False Then
                            LossStr = ToSTR(JctObj(i).Number) & vbTab & LossStr
                        Else
                            LossStr = vbTab & LossStr
                        End If

                        If PressureCol > 0 Then

                            ' LossH is reused here to hold the pressure loss converted into
                            ' LossUnits before formatting.
                            LossH = ConvertPressure(LossP, "", LossUnits, -1)

                            bPipeAdded = True
                            LossStr = LossStr & vbTab & FormattedNumber(LossH, Abs(LossH), Abs(LossH), OutputData.Digits)
                        End If

                        If HeadCol > 0 Then
                            ' Head loss is the pressure loss times the pipe's PToH factor, then
                            ' scaled by Convert_From_Feet into phUnits.
                            LossH = CSng(Convert_From_Feet(phUnits) * LossP * PToH(CurrentPipeIndex, G))
                            bPipeAdded = True
                            LossStr = LossStr & vbTab & FormattedNumber(LossH, Abs(LossH), Abs(LossH), OutputData.Digits)
                        End If

                        If KColNum > 0 Then
                            bPipeAdded = True
                            LossStr = LossStr & vbTab & FormattedNumber(Kvalue, Kvalue, Kvalue, OutputData.Digits)
                        End If

                        ' A row is written only when at least one value column exists. With none,
                        ' the grid keeps only its header, and setup mode then removes the tab.
                        If bPipeAdded = True Then
                            With FORMOutput.GRD_JunctionLoss
                                RowCount = RowCount + 1
                                If SetupOutput = True Then
                                    .AddItem(LossStr)
                                    .InitCellDataStructForRow(RowCount)
                                Else

                                    ' The tab-delimited string is assigned to the selection
                                    ' spanning row RowCount from column 0 to the last column,
                                    ' filling one cell per field.
                                    IColNum = .Cols - 1

                                    .Row = RowCount
                                    .RowSel = RowCount
                                    .Col = 0
                                    .ColSel = IColNum
                                    .Clip = LossStr
                                End If
                                ' The border separates junction groups and is skipped on the first
                                ' data row, which has nothing above it to separate.
                                If NewJct = False And RowCount > 1 Then
                                    .DrawTopBorder(RowCount, 0, RowCount, .Cols - 1, 1)
                                End If

                            End With

                            NewJct = True
                        End If

                    Next j
                End If
            End If

        Next RowIndex

        With FORMOutput.GRD_JunctionLoss
            ' Only the header row remains, so the table and its tab are removed. In update mode
            ' the headers are rewritten even when no rows were produced.
            If (.Rows = 1 And SetupOutput = True) Then
                .Visible = False
                RemoveTabFromTabStrip(FORMOutput.TAB_JunctionOutput, "Junction_Loss_Table")
            Else
                ' The header row is written cell by cell by moving the current column and setting
                ' Text.
                .Row = 0
                .Col = 0
                Dim TimeStr As String
                If TimeStep < 0 Then
                    .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                Else
                    TimeStr = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Time", "", "", "", "") & ":"
                    TimeStr = TimeStr & vbCrLf & FORMOutput.CurrentTimeText(TimeStep, False)
                    TimeStr = TimeStr & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Jct", "", "", "", "")
                    .Text = TimeStr
                End If
                SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.CenterBottom, .Col, 1, TextAlignEnum.CenterTop)
                .AutoSizeCol(0)

                .Col = 1
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & vbCrLf & "#"
                SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.CenterBottom, .Col, 1, TextAlignEnum.CenterTop)
                .AutoSizeCol(.Col)

                .Col = 2
                .Text = LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Pipe", "", "", "", "") & vbCrLf & LanguageObj.GetLangString(LangGroupEnum.langgroupGENERAL, "Dir.", "", "", "", "")
                SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.CenterBottom, .Col, 1, TextAlignEnum.CenterTop)
                .AutoSizeCol(.Col)

                If HeadCol > 0 Then
                    .Col = HeadCol
                    .Text = JctOutputParams(11).HeaderText(phUnits)
                    SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If

                If PressureCol > 0 Then
                    .Col = PressureCol
                    .Text = JctOutputParams(6).HeaderText(LossUnits)
                    SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If

                If KColNum > 0 Then
                    .Col = KColNum
                    .Text = JctOutputParams(38).HeaderText("")
                    SetGridColAlignment(FORMOutput.GRD_JunctionLoss, TextAlignEnum.RightBottom, .Col, 1, TextAlignEnum.CenterTop)
                    .AutoSizeCol(.Col)
                End If
            End If

            ' Clears the current cell and scrolls the view back to the first data row and column.
            .Row = -1
            .Col = -1

            .TopRow = 1
            .LeftCol = 1

            ' Restores the redraw that was switched off at the start of an update pass.
            If SetupOutput = False Then
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End If

        End With

    End Sub

#End Region

#Region "  Optimization Solver"


    Private Sub UpdateOptimizationParameters(ByRef SetObjectiveScale As Boolean)

    End Sub
    Public Sub WriteOptDebug(Optional ByRef FirstItem As Boolean = False)

    End Sub

#End Region

#Region "  Unique Pipes"

    Private Sub UpdateLinkedParameters()

    End Sub
    Private Sub SetUniquePipes()

    End Sub
    Private Sub ChkNonNewtonianLimits()

    End Sub

#End Region

#Region " Velocity "

    ''' <summary>
    ''' Velocity is mass flow divided by density times area, so mdot 10, rho 2 and Area 0.5 give 10.
    ''' A zero or negative area returns the value from GetSpecialOutputFlags(0, True) instead of
    ''' dividing.
    ''' </summary>
    Public Function Velocity(ByRef mdot As Double, ByRef rho As Single, ByRef Area As Single) As Double

        If Area > 0 Then
            Return mdot / (rho * Area)
        Else
            Return GetSpecialOutputFlags(0, True)
        End If

    End Function


#End Region

    ''' <summary>
    ''' Each solver leg takes the output flow of its first signed pipe, negated when that index is
    ''' negative. With leg flows in place, the routine updates diameter-dependent loss factors, then
    ''' resistances, then hydrostatic and closed-leg pressures. Pump arrays are updated only when
    ''' type 17 or 18 components exist. Stagnation setpoints follow, without writing junction output
    ''' pressures, then energy if heat transfer is modeled. Last, each control valve is reviewed and
    ''' given its failure state.
    ''' </summary>
    Public Sub ReadArchiveDataIntoSolver()
        Dim i As Integer
        Dim ErrorStateChange As CVFailedCause
        Dim TimeStepChange As Integer
        Dim j As Integer
        Dim PipeIndex As Integer

        For j = 1 To NumSolverLegObjs
            PipeIndex = SolverLegObj(j).PipeIndexSigned(1)
            With PipeObj(Abs(PipeIndex))
                If PipeIndex > 0 Then
                    SolverLegObj(j).FlowLeg = .OutputFlowPipe
                Else
                    PipeIndex = Abs(PipeIndex)
                    SolverLegObj(j).FlowLeg = -.OutputFlowPipe
                End If
            End With
        Next j

        SetupSolverOnlyArrays_DiameterDependent()
        Call RUpdate(True, 0)
        CalcLegHydroPress()
        UpdateClosedLegPressures()

        If (NumberOfComponentTypes(17) + NumberOfComponentTypes(18)) > 0 Then
            UpdatePumpDPArrays()
        End If

        UpdateStaticPressureJcts(False)

        If OUTPUT.IsHeatTransferModeled() = True Then
            Call CalcPipeJctEnergy(False, False)
        End If

        ' NumberOfComponentTypes(9) gives the count of entries in JctControlValve, each pointing
        ' back to its junction through JctIndex.
        For i = 1 To NumberOfComponentTypes(9)
            Call JctControlValve(i).JControlValve.ReviewValveCondition(0)
            Call ControlValveStateChange(JctControlValve(i).JctIndex, TimeStepChange, ErrorStateChange, 0)
            JctControlValve(i).JControlValve.SolverFailureState = ErrorStateChange
        Next i

    End Sub
    ''' <summary>
    ''' Stagnation setpoints are turned into solver pressures by adding the dynamic pressure of a
    ''' reference pipe's output flow. This is done for control valves (type 9), known-pressure
    ''' junctions (type 4) and controlling pumps (type 17). Passing False keeps OutputPressureStag
    ''' unchanged for the type 9 normal and type 4 cases.
    ''' </summary>
    Private Sub UpdateStaticPressureJcts(Optional ByVal UpdateJctOutPressures As Boolean = True)
        Dim Pindex As Integer
        Dim j As Integer
        Dim cvObj As CJctControlValve
        Dim nObj As CJctPressureKnown


        For j = 1 To MaxJctIndex
            Select Case JctObj(j).JctType
                Case 9
                    cvObj = JctObj(j).JControlValve


                    If cvObj.OverrideState = cvoverrideStateEnum.cvoverrideStateNormal Then
                        Select Case cvObj.ValveType
                            ' Valve type 0 takes its reference pipe from the second pipe slot and
                            ' type 1 from the first. Other valve types are left unchanged.
                            Case 0, 1


                                If cvObj.Stagnation = 1 Then
                                    Select Case cvObj.ValveType
                                        Case 0
                                            Pindex = JctObj(j).PipeIndex(2)

                                        Case 1

                                            Pindex = JctObj(j).PipeIndex(1)


                                    End Select

                                    ' For example, a control pressure of 100 plus a dynamic
                                    ' pressure of 5 gives PrSet = 105.
                                    cvObj.PrSet = cvObj.PressureControlSolver + DynPressureInPipe_Fathom(PipeObj(Pindex).OutputFlowPipe, Pindex)


                                    If UpdateJctOutPressures = True Then
                                        JctObj(j).OutputPressureStag = cvObj.PrSet
                                    End If
                                End If
                        End Select

                    Else
                        Select Case cvObj.OverrideFunction

                            Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure, cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure

                                ' Override type 0 adds ambient pressure at the junction's first
                                ' elevation to the stored override value, and type 1 reconverts
                                ' ControlValue from ControlUnits. High outlet pressure then uses
                                ' the second pipe and low inlet pressure the first. Unlike the
                                ' normal branch, this writes OutputPressureStag whatever the flag.
                                If cvObj.OverrideStagnation = 1 Then
                                    Select Case cvObj.OverrideType
                                        Case 0
                                            cvObj.OverrideControlSolver = cvObj.OverrideControlSolver + GetPAmbientAt(PressureAmbientLocationEnum.UseElevation, 0, 0, JctObj(j).JctElevation(1), 0)
                                        Case 1
                                            cvObj.OverrideControlSolver = ConvertPressure(cvObj.ControlValue, cvObj.ControlUnits, "", -1)
                                    End Select
                                    Select Case cvObj.OverrideFunction
                                        Case cvoverrideFunctionEnum.cvoverrideFunctionHighOutletPressure
                                            Pindex = JctObj(j).PipeIndex(2)
                                        Case cvoverrideFunctionEnum.cvoverrideFunctionLowInletPressure
                                            Pindex = JctObj(j).PipeIndex(1)
                                    End Select

                                    cvObj.OverrideControlSolver = cvObj.OverrideControlSolver + DynPressureInPipe_Fathom(PipeObj(Pindex).OutputFlowPipe, Pindex)
                                    JctObj(j).OutputPressureStag = cvObj.OverrideControlSolver

                                End If
                            Case Else

                        End Select

                    End If
                Case 4

                    nObj = JctObj(j).JPresKnown

                    ' The known pressure becomes stagnation by adding the dynamic pressure of the
                    ' junction's first pipe.
                    If nObj.Stagnation = 1 Then
                        If UpdateJctOutPressures = True Then
                            JctObj(j).OutputPressureStag = nObj.PressureSolver
                            Pindex = JctObj(j).PipeIndex(1)
                            JctObj(j).OutputPressureStag = JctObj(j).OutputPressureStag + DynPressureInPipe_Fathom(PipeObj(Pindex).OutputFlowPipe, Pindex)

                        End If
                    End If
                Case 17

                    If JctIsControlOrFlowPump(j, True) = True Then
                        With JctObj(j).JPump
                            ' Only stagnation control types other than 1 and 2 are adjusted. Types
                            ' 3 and 4 use the first pipe for a submerged pump and the second
                            ' otherwise, and types 5 and 6 use the first pipe.
                            If .ControlPressureStagnation = 1 And (.ControlType <> 2) And (.ControlType <> 1) Then
                                Select Case .ControlType
                                    Case 3, 4
                                        If IsSubmergedPump(j) Then
                                            Pindex = JctObj(j).PipeIndex(1)
                                        Else
                                            Pindex = JctObj(j).PipeIndex(2)
                                        End If
                                    Case 5, 6
                                        Pindex = JctObj(j).PipeIndex(1)


                                End Select

                                ' The output pressure is written only when PumpCtrlState is 5 or
                                ' more and the caller asked for output updates.
                                If PumpCtrlState(j) >= 5 And UpdateJctOutPressures = True Then

                                    JctObj(j).OutputPressureStag = .PumpControlPressure(DynPressureInPipe_Fathom(PipeObj(Pindex).OutputFlowPipe, Pindex))

                                End If
                            End If
                        End With


                    End If
            End Select

        Next j

    End Sub

    Private Sub IncreaseInitalFlowRates()

    End Sub

    ''' <summary>
    ''' Returns (second elevation − first elevation) × HToP for the reference pipe, so elevations 10
    ''' and 4 with HToP 0.5 give 3. It is zero when no second elevation is used. It is also zero for
    ''' single-pipe junctions other than submerged pumps and exit types, which use their only pipe;
    ''' junctions with more pipes use the second pipe.
    ''' </summary>
    Public Function DP_JctHydro(ByRef JctIndex As Integer) As Single
        Dim pPipeIndex As Integer

        With JctObj(JctIndex)
            If Not .SecondElevationUsed Then
                Return 0.0F
            End If

            If .NumberOfPipes = 1 Then
                If IsSubmergedPump(JctIndex) = True Or Is_Exit_Type(JctIndex) = True Then
                    pPipeIndex = .PipeIndex(1)
                    Return CSng((.JctElevation(2) - .JctElevation(1)) * HToP(pPipeIndex, G, True, False))
                Else
                    Return 0.0F
                End If
            Else
                pPipeIndex = .PipeIndex(2)
                Return CSng((.JctElevation(2) - .JctElevation(1)) * HToP(pPipeIndex, G, True, False))
            End If
        End With


    End Function


    ''' <summary>
    ''' Only the first two pipe slots are checked: 1 or 2 names the matching slot and 0 means
    ''' neither holds PipeIndex.
    ''' </summary>
    Private Function FindJctEndPoint(ByRef JctIndex As Integer, ByRef PipeIndex As Integer) As Integer
        With JctObj(JctIndex)
            If .PipeIndex(1) = PipeIndex Then
                Return 1
            ElseIf .PipeIndex(2) = PipeIndex Then
                Return 2
            Else
                Return 0
            End If
        End With
    End Function

    ''' <summary>
    ''' Resets status on every junction and pipe, plus valve and pump states. Closed-by tags are
    ''' cleared only when ResetClosedByTags is True, and type 11 junctions keep theirs even then.
    ''' </summary>
    Public Sub ClearModelStatus(Optional ByRef ResetClosedByTags As Boolean = False)

        Dim i As Integer
        Dim j As Integer
        Dim JctIndex As Integer
        Dim PipeIndex As Integer

        For JctIndex = 1 To MaxJctIndex
            With JctObj(JctIndex)
                .ModelStatus = 0
                If .JctType = 9 Then
                    .JControlValve.ValveState = 0
                ElseIf .JctType = 17 Then
                    .JPump.PumpState = 0
                End If
                If .JctType <> 11 And ResetClosedByTags = True Then
                    .JctClosedBy = ""
                End If
            End With
        Next JctIndex

        For PipeIndex = 1 To MaxPipeIndex
            With PipeObj(PipeIndex)
                .ModelStatus = 0
                If ResetClosedByTags = True Then
                    .PipeClosedBy = ""
                End If
            End With
        Next PipeIndex

        If GeneralDebugFlag = gendebugEnum.gendebugInterCancel Then Call WriteDebugLineToFile("Leaving ClearModelStatus Error = " & Err.Description, 0, "", 1, 0, False)

    End Sub
    ''' <summary>
    ''' Err is cleared first so the final check sees only this call's error state. A special
    ''' condition gives speed 0 unless ignored. Config 0, or a fixed-flow pump with no runout flow
    ''' units, gives 1. A controlling pump computes its speed and stores it in SpeedSolver and
    ''' LastSpeed. Any other pump returns SpeedSolver. A negative result or error asserts in debug
    ''' builds and falls back to 1.
    ''' </summary>
    Public Function GetPumpSpeed(ByRef JctIndex As Integer, Optional ByVal IgnoreSpecialCondition As Boolean = False) As Single
        Dim Speed As Single
        Err.Clear()

        With JctObj(JctIndex).JPump
            If JctObj(JctIndex).SpecialConditionSolver >= 1 And IgnoreSpecialCondition = False Then
                Speed = 0
            ElseIf .CurrentConfig = 0 Then

                Speed = 1

            ElseIf .IsFixedFlowPump = True And UnitsExist(.PumpConfig(.CurrentConfig).RunoutFlowUnits) = False Then

                Speed = 1

            ElseIf .IsPumpControlling = True Then

                Speed = CalcCtrlPumpSpeed(JctIndex, 0)
                .SpeedSolver = Speed

                .LastSpeed = Speed

            Else
                Speed = .SpeedSolver
            End If
        End With

        If Speed < 0 Or Err.Number > 0 Then
            Debug.Assert(False)
            Speed = 1
        End If

        Return Speed
    End Function
    ''' <summary>
    ''' A positive JctIndex limits the scan to that junction, and zero scans all. Among pumps, it
    ''' returns True on the first with ViscosityCorrection = -1, a slurry derate of 1 or more in
    ''' settling slurry mode, or derate method 3.
    ''' </summary>
    Public Function ViscousPumpCorrectionsExist(Optional ByRef JctIndex As Integer = 0) As Boolean
        Dim i As Integer
        Dim Index1 As Integer
        Dim Index2 As Integer

        ViscousPumpCorrectionsExist = False

        If JctIndex > 0 Then

            Index1 = JctIndex

            Index2 = JctIndex

        Else

            Index1 = 1

            Index2 = MaxJctIndex

        End If

        For i = Index1 To Index2
            With (JctObj(i))
                If .JctType = 17 Then

                    If .JPump.ViscosityCorrection = -1 Then

                        ViscousPumpCorrectionsExist = True

                        Exit For

                    ElseIf SlurryMode() = slurrymodeEnum.slurrymodeSettling And .JPump.SlurryDerateMethod >= 1 Then

                        ViscousPumpCorrectionsExist = True

                        Exit For

                    ElseIf (.JPump.SlurryDerateMethod = 3) Then

                        ViscousPumpCorrectionsExist = True

                        Exit For

                    End If

                End If

            End With

        Next i

    End Function
    Private Function CalcPipeExitTemperature(ByRef PipeIndex As Integer) As Double
    End Function

    ''' <summary>
    ''' Diameter-dependent solver data here consists of the loss factors refreshed by
    ''' UpdateSolverLossFactors.
    ''' </summary>
    Private Sub SetupSolverOnlyArrays_DiameterDependent()

        UpdateSolverLossFactors()

    End Sub

    ''' <summary>
    ''' Maps unit names to 1 to 4, ignoring case. An empty or unrecognized name returns 4, the same
    ''' as "deg. R".
    ''' </summary>
    Public Function GetTemperatureUnitsIndex(Optional ByRef TempUnits As String = "") As Integer

        Select Case TempUnits
            Case "deg. C" : Return 1
            Case "deg. F" : Return 2
            Case CP_TEMPERATURE_UNITS : Return 3
            Case "deg. R" : Return 4
        End Select
        Return 4


    End Function

End Module
