Option Compare Text

Imports System.Windows.Forms

' The steady-state solve of models built with the toolbox and saved by the program, their
' pipes as in SimpleNetwork.psm (100 ft each, 2 in, 0.0018 in roughness), water at 70 deg. F
' (62.30 lbm/ft3, 0.9817 cP), checked by hand with Darcy-Weisbach and Colebrook's f.
<Collection("Program")>
Public Class PumpSolveTests
    Implements IDisposable

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' The model is cleared afterwards as File > Open clears it, so the tests that read a model
    ' file straight in find no pump or valve of this one.
    Public Sub Dispose() Implements IDisposable.Dispose
        mSession.Run(AddressOf ClearModel)
    End Sub

    Private Shared Sub ClearModel()
        CodeBase.WORKMOD.ClearModelObjects()
        CodeBase.GRAPHICS.ClearOutputWindows(False, False, False, False, False)
        CodeBase.WORKMOD.InitializeProjectObjects()
    End Sub

    ' Opens the model from its file as File > Open does (the last model cleared first), runs
    ' BeforeRun, and solves it as Analysis > Run Model and View Output do (see SolveTests).
    Private Sub OpenAndSolve(ByVal Model As String, Optional ByVal BeforeRun As Action = Nothing)
        ClearModel()
        mSession.OpenModel(Model)
        If BeforeRun IsNot Nothing Then BeforeRun()
        Solve()
    End Sub

    Private Sub Solve()
        Dim DialogsBefore As Integer = mSession.DialogsShown.Count
        CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
        CodeBase.GlobalMod.FORMIterate.Show()
        Application.DoEvents()
        Assert.Equal("Solution Progress - Complete", CodeBase.GlobalMod.FORMIterate.Text)
        CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.PerformClick()
        CodeBase.GlobalMod.FORMIterate.Close()
        CodeBase.OUTPUT.ArrangeFormOutput()
        Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
    End Sub

    Private Shared Function Cell(ByVal Grid As CodeBase.AFTGrid, ByVal Row As Integer, ByVal Header As String) As String
        For Col As Integer = 0 To Grid.Cols - 1
            If Grid.TextMatrix(0, Col).StartsWith(Header) Then Return Grid.TextMatrix(Row, Col)
        Next
        Throw New Exception("No column " & Header)
    End Function

    ' PumpNetwork.psm: a reservoir at 50 ft of water, a pipe, a pump of curve
    ' H = 120 - 0.005 Q^2 (feet, gal/min) and 70% efficiency, a pipe, a reservoir at 100 ft.
    ' By hand, where the curve meets the 50 ft lift and the pipes' losses: 87.63 gal/min
    ' (12.163 lbm/s, 8.949 ft/s, Re 140,900, f 0.02123, 15.80 ft lost in each pipe), 81.61 ft of
    ' head, 35.31 psid; 62.30 * 0.19523 * 81.61 / 550 / 0.7 = 2.578 hp.
    <Fact>
    Public Sub APumpRunsWhereItsCurveMeetsTheLiftAndPipeLossesAndItsSummaryShowsIt()
        mSession.Run(
            Sub()
                OpenAndSolve("PumpNetwork")
                Assert.Equal(12.163, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.01)
                Assert.Equal(35.31, CodeBase.GlobalMod.PipeObj(2).OutputPressureStag(1) - CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(2), 0.02)

                Dim Pumps As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_Summary(CodeBase.OutputForm.summarygridEnum.summarygridPump)
                Assert.Equal(2, Pumps.Rows)
                Assert.Equal(87.63, CDbl(Cell(Pumps, 1, "Vol." & vbCrLf & "Flow")), 0.05)
                Assert.Equal(35.31, CDbl(Cell(Pumps, 1, "dP")), 0.02)
                Assert.Equal(81.61, CDbl(Cell(Pumps, 1, "dH")), 0.05)
                Assert.Equal(70.0, CDbl(Cell(Pumps, 1, "Overall" & vbCrLf & "Efficiency")), 0.01)
                Assert.Equal(2.578, CDbl(Cell(Pumps, 1, "Overall" & vbCrLf & "Power")), 0.005)
            End Sub)
    End Sub

    ' ControlValveNetwork.psm: SimpleNetwork.psm with a flow control valve set to 50 gal/min in
    ' place of the branch. By hand: 6.940 lbm/s at 5.106 ft/s, Re 80,370, f 0.02235, 2.351 psi
    ' lost in each pipe, so the valve takes 36.328 - 2.351 = 33.978 psia down to
    ' 24.696 + 2.351 = 27.047 psia, 6.931 psid (16.02 ft); its inlet static pressure is
    ' 0.176 psi (rho V^2 / 2 gc) below.
    <Fact>
    Public Sub AFlowControlValveHoldsItsFlowAndTheValveSummaryShowsItOpenWithItsDrop()
        mSession.Run(
            Sub()
                OpenAndSolve("ControlValveNetwork")
                Assert.Equal(6.9404, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.001)
                Assert.Equal(6.9404, CodeBase.GlobalMod.PipeObj(2).OutputFlowPipe, 0.001)
                Assert.Equal(33.978, CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(2), 0.01)
                Assert.Equal(27.047, CodeBase.GlobalMod.PipeObj(2).OutputPressureStag(1), 0.01)

                Dim Valves As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_Summary(CodeBase.OutputForm.summarygridEnum.summarygridValve)
                Assert.Equal(2, Valves.Rows)
                Assert.Equal("FCV", Cell(Valves, 1, "Valve" & vbCrLf & "Type"))
                Assert.Equal(50.0, CDbl(Cell(Valves, 1, "Vol." & vbCrLf & "Flow")), 0.02)
                Assert.Equal(6.931, CDbl(Cell(Valves, 1, "dP")), 0.02)
                Assert.Equal(16.02, CDbl(Cell(Valves, 1, "dH")), 0.05)
                Assert.Equal(33.80, CDbl(Cell(Valves, 1, "P Static" & vbCrLf & "In")), 0.02)
                Assert.Equal("Open", Cell(Valves, 1, "Valve" & vbCrLf & "State"))
            End Sub)
    End Sub

    ' Whether a failed control valve closed its leg itself: the solver runs the tags of the
    ' objects that close a leg together ("P5J12"), and junction 1 is among them only where its
    ' own tag stands whole.
    <Fact>
    Public Sub AControlValveIsClosedByItselfOnlyWhereItsTagStandsWhole()
        mSession.Run(
            Sub()
                Dim Jct As CodeBase.COMPDATA.objtypesEnum = CodeBase.COMPDATA.objtypesEnum.objtypeJct
                Assert.False(CodeBase.WORKMOD.IsObjClosedByItself(Jct, 1, "P5J12"))
                Assert.True(CodeBase.WORKMOD.IsObjClosedByItself(Jct, 1, "P5J1"))
                Assert.True(CodeBase.WORKMOD.IsObjClosedByItself(Jct, 1, "J1P12"))
            End Sub)
    End Sub

    ' PressureReducingValveNetwork.psm: ControlValveNetwork.psm with the valve a pressure reducing
    ' valve holding 27 psia (stagnation) at its outlet, saved open as the program saves a new valve.
    ' The second pipe then carries what 27 less 24.696 psia drives through it, by hand 2.304 psi:
    ' 6.867 lbm/s at 5.052 ft/s, Re 79,530, f 0.02237 (the 5 ft/s starting guess is 6.796 lbm/s);
    ' the first pipe loses as much, so the valve takes 36.328 - 2.304 = 34.024 psia down to 27.
    <Fact>
    Public Sub APressureReducingValveHoldsItsOutletPressureAndTheFlowIsWhatThatDrivesDownstream()
        mSession.Run(
            Sub()
                OpenAndSolve("PressureReducingValveNetwork")
                Assert.Equal(6.8673, CodeBase.GlobalMod.PipeObj(2).OutputFlowPipe, 0.002)
                Assert.Equal(6.8673, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.002)
                Assert.Equal(27.0, CodeBase.GlobalMod.PipeObj(2).OutputPressureStag(1), 0.005)
                Assert.Equal(34.024, CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(2), 0.01)
            End Sub)
    End Sub

    ' SimpleNetwork.psm with the branch replaced by a junction of another kind, its loss entered in
    ' its window. By hand, with the junction's loss K rho V^2 / 2 gc beside the pipes' (80.53
    ' gal/min without it): K 5 73.40 gal/min; Cd 0.6 through 1 in2 of the pipe's 3.1416 in2,
    ' K = (1 - 0.3183^2) / (0.6 * 0.3183)^2 = 24.64, 56.99; K 3 76.02; the curve 0/50/100 gal/min
    ' against 0/2.5/10 ft (0.001 Q^2 ft) 72.00; a bend of K 1.5 entered 78.18.
    <Theory>
    <InlineData("AreaChangeNetwork", 73.4)>
    <InlineData("OrificeNetwork", 56.99)>
    <InlineData("HeatExchangerNetwork", 76.02)>
    <InlineData("GeneralComponentNetwork", 72.0)>
    <InlineData("BendNetwork", 78.18)>
    Public Sub AJunctionsLossTakesTheFlowDownToTheHandFigure(ByVal Model As String, ByVal GalPerMin As Double)
        mSession.Run(
            Sub()
                OpenAndSolve(Model)
                Dim Jcts As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0)
                Assert.Equal(GalPerMin, CDbl(Cell(Jcts, 2, "Vol. Flow")), 0.05)
            End Sub)
    End Sub

    ' OrificeNetwork.psm with the curve above chosen in the orifice's window and its flow area
    ' emptied: a curve reads no area, so the orifice is defined and takes the curve's 72.00 gal/min.
    <Fact>
    Public Sub AnOrificeOfAPressureDropCurveIsDefinedWithoutAFlowArea()
        mSession.Run(
            Sub()
                OpenAndSolve("OrificeNetwork", Sub()
                                                   JunctionWindowTests.OpenJct(Of CodeBase.OrificeForm)(2, Sub(F)
                                                                                                             CType(JunctionWindowTests.Entry(F, "Loss Model"), ComboBox).SelectedItem = "Pressure Drop Curve"
                                                                                                             JunctionWindowTests.Entry(F, "Curve Flows").Text = "0, 50, 100"
                                                                                                             JunctionWindowTests.Entry(F, "Curve Pressure Drops").Text = "0, 2.5, 10"
                                                                                                             CodeBase.CommonControls.Change_ComboBox_ListIndex(JunctionWindowTests.UnitsOf(F, "Curve Flows"), "gal/min")
                                                                                                             CodeBase.CommonControls.Change_ComboBox_ListIndex(JunctionWindowTests.UnitsOf(F, "Curve Pressure Drops"), "feet")
                                                                                                             JunctionWindowTests.Entry(F, "Flow Area").Text = ""
                                                                                                             F.BTN_OK.PerformClick()
                                                                                                         End Sub)
                                                   Assert.Equal(-1, CodeBase.GlobalMod.JctObj(2).IsJctDefined(False, False))
                                               End Sub)
                Assert.Equal(72.0, CDbl(Cell(CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0), 2, "Vol. Flow")), 0.05)
            End Sub)
    End Sub

    ' SprayNetwork.psm: the reservoir of SimpleNetwork.psm, one pipe and a spray of 0.1 in2 holes
    ' of Cd 0.9 discharging at 0 psig, moved on the workspace. Two holes entered in its window make
    ' CdA 0.18 in2; by hand 21.632 psi = (m / CdA)^2 / (2 rho gc) + the pipe's loss at 4.3176
    ' lbm/s, 31.10 gal/min.
    <Fact>
    Public Sub ASprayMovedDischargesThroughAllTheHolesEnteredInItsWindow()
        mSession.Run(
            Sub()
                OpenAndSolve("SprayNetwork", Sub()
                                                 CodeBase.GlobalMod.FORMWorkspace.DiagramWS.Selection.Select(CodeBase.GlobalMod.JctObj(2).GoJunction)
                                                 CodeBase.WORKMOD.SelectionMoved(CodeBase.GlobalMod.FORMWorkspace.DiagramWS)
                                                 JunctionWindowTests.OpenJct(Of CodeBase.SprayForm)(2, Sub(F)
                                                                                                          JunctionWindowTests.Entry(F, "Number of Holes").Text = "2"
                                                                                                          F.BTN_OK.PerformClick()
                                                                                                      End Sub)
                                             End Sub)
                Dim Jcts As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0)
                Assert.Equal(31.1, CDbl(Cell(Jcts, 2, "Vol. Flow")), 0.05)
            End Sub)
    End Sub

    ' AssignedFlowNetwork.psm: SprayNetwork.psm with an assigned flow of -50 gal/min (out of the
    ' system) in place of the spray. By hand the pipe carries 6.940 lbm/s and loses 2.351 psi (see
    ' the flow control valve above), so the junction shows 36.328 - 2.351 = 33.977 psia.
    <Fact>
    Public Sub AnAssignedFlowAtAPipesEndDrawsItsFlowAndItsPressureShows()
        mSession.Run(
            Sub()
                OpenAndSolve("AssignedFlowNetwork")
                Dim Jcts As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0)
                Assert.Equal(33.977, CDbl(Cell(Jcts, 2, "P Stag." & vbCrLf & "In")), 0.01)
            End Sub)
    End Sub

    ' Types Text into a cell of a grid as a user does: the grid's check runs as the edit ends.
    Private Shared Sub TypeIn(ByVal Grid As Object, ByVal Row As Integer, ByVal Col As Integer, ByVal Text As String)
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Grid.GetType().GetMethod("StartEditing", Flags).Invoke(Grid, New Object() {Row, Col, Text})
        Grid.GetType().GetMethod("FinishEditing", Flags).Invoke(Grid, New Object() {True})
    End Sub

    ' ThreeWayNetwork.psm: SimpleNetwork.psm with a three-way valve for the branch, its second port
    ' feeding another 100 ft of the same pipe to a second 10 psig assigned pressure. With Cv 30 and
    ' 20 at 100% open entered in its table, each port loses K = 891 d^4 / Cv^2 (15.83 and 35.61)
    ' of its pipe's velocity head: by hand 86.71 gal/min in, 49.02 and 37.70 gal/min out.
    <Fact>
    Public Sub AThreeWayValveSplitsTheFlowByTheCvOfEachPort()
        mSession.Run(
            Sub()
                OpenAndSolve("ThreeWayNetwork", Sub() EnterThreeWayCvs("30", "20"))
                Dim Pipes As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Assert.Equal(49.02, CDbl(Cell(Pipes, 2, "Vol." & vbCrLf & "Flow Rate")), 0.05)
                ' A K for each port, none for the valve as a whole.
                Assert.Equal("See Losses", Cell(CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0), 2, "Loss"))
            End Sub)
    End Sub

    ' The three-way valve's table of ThreeWayNetwork.psm: Cv1 and Cv2 at 100% open, the valve at 100%.
    Private Shared Sub EnterThreeWayCvs(ByVal Cv1 As String, ByVal Cv2 As String)
        JunctionWindowTests.OpenJct(Of CodeBase.ThreeWayForm)(2, Sub(F)
                                                                     TypeIn(F.GRD_PctOpen, 1, 1, "100")
                                                                     TypeIn(F.GRD_PctOpen, 1, 2, Cv1)
                                                                     TypeIn(F.GRD_PctOpen, 1, 4, Cv2)
                                                                     F.CMB_PctOpen.Text = "100"
                                                                     F.BTN_OK.PerformClick()
                                                                 End Sub)
    End Sub

    ' ThreeWayNetwork.psm with its reservoir at 100 ft and those Cvs, solved.
    Private Sub SolveThreeWayFrom100Ft(ByVal Cv1 As String, ByVal Cv2 As String)
        OpenAndSolve("ThreeWayNetwork", Sub()
                                            JunctionWindowTests.OpenJct(Of CodeBase.TankForm)(1, Sub(F)
                                                                                                     F.TXT_LiquidElevation.Text = "100"
                                                                                                     F.BTN_OK.PerformClick()
                                                                                                 End Sub)
                                            EnterThreeWayCvs(Cv1, Cv2)
                                        End Sub)
    End Sub

    ' The reservoir at 100 ft and Cv 30 and 20: by hand 148.85, 84.28 and 64.57 gal/min (15.20,
    ' 8.61 and 6.59 ft/s) and the valve, a junction of three pipes, at 38.93 psia stagnation; its
    ' static is that less rho v^2 / 2 gc / 144 of the pipes' mean velocity, 0.69: 38.24 psia.
    <Fact>
    Public Sub AThreeWayValvesStaticPressureIsItsStagnationLessTheMeanVelocitysDynamicPressure()
        mSession.Run(
            Sub()
                SolveThreeWayFrom100Ft("30", "20")
                Dim Jcts As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0)
                Assert.Equal(38.93, CDbl(Cell(Jcts, 2, "P Stag." & vbCrLf & "In")), 0.01)
                Assert.Equal(38.24, CDbl(Cell(Jcts, 2, "P Static" & vbCrLf & "In")), 0.01)
            End Sub)
    End Sub

    ' The same with the reservoir at 100 ft and Cv 0 at the second port: that port passes nothing
    ' and the first takes it all, by hand 107.79 gal/min through K 15.83 (10.18 psi lost in each
    ' pipe, 12.90 at the valve); the valve summary shows the second port closed.
    <Fact>
    Public Sub AThreeWayValvePortOfCvZeroIsClosedAndTheOtherTakesTheFlow()
        mSession.Run(
            Sub()
                SolveThreeWayFrom100Ft("30", "0")
                Dim Pipes As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Assert.Equal(107.79, CDbl(Cell(Pipes, 1, "Vol." & vbCrLf & "Flow Rate")), 0.05)
                Assert.Equal(107.79, CDbl(Cell(Pipes, 2, "Vol." & vbCrLf & "Flow Rate")), 0.05)
                Assert.Equal(0, CDbl(Cell(Pipes, 3, "Vol." & vbCrLf & "Flow Rate")), 0.05)
                Assert.Equal("Closed By User", Cell(CodeBase.GlobalMod.FORMOutput.GRDLST_Summary(3), 2, "Valve State"))
                ' The assigned pressure at the closed port's pipe takes no flow, so its inlet is at its 24.70 psia.
                Assert.Equal(24.7, CDbl(Cell(CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0), 4, "P Static" & vbCrLf & "In")), 0.01)
            End Sub)
    End Sub

    ' The same with Cv 0 at both ports: the valve is closed, so no pipe carries flow; the first
    ' stands at the reservoir's static 100 ft of water, 14.70 + 43.26 = 57.96 psia, the others at
    ' their assigned 24.70 psia.
    <Fact>
    Public Sub AThreeWayValveOfCvZeroAtBothPortsIsClosedAndOpensAgainWithACv()
        mSession.Run(
            Sub()
                SolveThreeWayFrom100Ft("0", "0")
                Dim Pipes As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                For Pipe As Integer = 1 To 3
                    Assert.Equal(0, CDbl(Cell(Pipes, Pipe, "Vol." & vbCrLf & "Flow Rate")), 0.005)
                    Assert.Equal(If(Pipe = 1, 57.96, 24.7), CDbl(Cell(Pipes, Pipe, "P Static" & vbCrLf & "Out")), 0.01)
                Next
                ' Opened again at its first port, it passes that port's 107.79 gal/min.
                JunctionWindowTests.OpenJct(Of CodeBase.ThreeWayForm)(2, Sub(F)
                                                                             TypeIn(F.GRD_PctOpen, 1, 2, "30")
                                                                             F.BTN_OK.PerformClick()
                                                                         End Sub)
                Solve()
                Assert.Equal(107.79, CDbl(Cell(Pipes, 2, "Vol." & vbCrLf & "Flow Rate")), 0.05)
            End Sub)
    End Sub

    ' TeeNetwork.psm: ThreeWayNetwork.psm with a wye (type 3, 90 deg) for the valve, the outlet
    ' pipes its run and branch. Each takes K = (1 + (1 - 0.36) 0.5^2 - 2 0.5 cos 45) (v / v out)^2
    ' = 1.8116 of its velocity head (Ks' 0.36 at 45 deg): by hand 13.975 lbm/s in (100.68 gal/min,
    ' 8.930 psi lost), the wye at 36.328 - 8.930 = 27.399 psia, each outlet pipe 0.322 psi lower.
    <Fact>
    Public Sub AWyeSplittingTheFlowTakesItsLossOnEachOutlet()
        mSession.Run(
            Sub()
                OpenAndSolve("TeeNetwork")
                Assert.Equal(100.68, CDbl(Cell(CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput, 1, "Vol." & vbCrLf & "Flow Rate")), 0.05)
                Assert.Equal(27.399, CodeBase.GlobalMod.JctObj(2).OutputPressureStag, 0.01)
                Assert.Equal(27.077, CodeBase.GlobalMod.PipeObj(3).OutputPressureStag(1), 0.01)
            End Sub)
    End Sub

    ' SimpleNetwork.psm with an additional K of 10 entered in the window of its first pipe: by hand
    ' the pipes' friction and K rho V^2 / 2 gc take the 11.632 psi at 9.4258 lbm/s, 67.91 gal/min.
    <Fact>
    Public Sub AnAdditionalKEnteredInThePipeWindowTakesItsLossInTheRun()
        mSession.Run(
            Sub()
                OpenAndSolve("SimpleNetwork", Sub() PipeWindowTests.OpenPipe(Sub(F)
                                                                                  JunctionWindowTests.Entry(F, "Additional K").Text = "10"
                                                                                  F.BTN_OK.PerformClick()
                                                                              End Sub))
                Dim Pipes As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Assert.Equal(67.91, CDbl(Cell(Pipes, 1, "Vol." & vbCrLf & "Flow Rate")), 0.05)
            End Sub)
    End Sub

End Class
