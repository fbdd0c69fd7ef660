Option Compare Text

Imports System.Windows.Forms

' The steady-state solve of a small model opened from its file (SimpleNetwork.psm, saved by the
' program): a reservoir, 50 ft of water at 0 psig above the pipe, feeds a branch and an
' assigned pressure of 10 psig, all at elevation 0, through two pipes of 100 ft, 2 in inside
' diameter and 0.0018 in roughness; water at 70 deg. F (62.30 lbm/ft3, 0.9817 cP).
<Collection("Program")>
Public Class SolveTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    Private Sub OpenSimpleNetwork()
        mSession.OpenModel("SimpleNetwork")
    End Sub

    Private Shared Function CellText(ByVal Grid As CodeBase.AFTGrid, ByVal Row As Integer, ByVal Header As String) As String
        For Col As Integer = 0 To Grid.Cols - 1
            If Grid.TextMatrix(0, Col).StartsWith(Header) Then Return Grid.TextMatrix(Row, Col)
        Next
        Throw New Exception("No column " & Header)
    End Function

    Private Shared Function Cell(ByVal Grid As CodeBase.AFTGrid, ByVal Row As Integer, ByVal Header As String) As Double
        Return CDbl(CellText(Grid, Row, Header))
    End Function

    ' By hand: 50 ft of water gives 62.3016 * 50 / 144 = 21.632 psi, so 11.632 psi drives the
    ' flow through 200 ft of pipe. Darcy-Weisbach, dP = f (L/D) rho V^2 / (2 gc), with Colebrook's
    ' f: V = 8.224 ft/s, Re = 129,450, eps/D = 0.0009, f = 0.02131, so 11.179 lbm/s (80.53
    ' gal/min). Each pipe loses half: the branch stagnation pressure is 36.328 - 5.816 = 30.512
    ' psia, its static pressure 0.455 psi (rho V^2 / 2 gc) lower.
    <Fact>
    Public Sub TheNetworkSolvesToTheDarcyWeisbachFlowAndItsOutputTablesShowIt()
        mSession.Run(
            Sub()
                OpenSimpleNetwork()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                ' As Analysis > Run Model does: the progress form runs the solver when shown
                ' (not modally here, so the session leaves it open), and the output window is
                ' arranged once the form is closed with View Output.
                CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
                CodeBase.GlobalMod.FORMIterate.Show()
                Application.DoEvents()
                Assert.Equal("Solution Progress - Complete", CodeBase.GlobalMod.FORMIterate.Text)
                Assert.True(CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.Enabled)
                CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.PerformClick()
                CodeBase.GlobalMod.FORMIterate.Close()
                CodeBase.OUTPUT.ArrangeFormOutput()
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))

                Assert.Equal(11.179, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.03)
                Assert.Equal(11.179, CodeBase.GlobalMod.PipeObj(2).OutputFlowPipe, 0.03)
                Assert.Equal(36.328, CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(1), 0.02)
                Assert.Equal(30.512, CodeBase.GlobalMod.JctObj(2).OutputPressureStag, 0.05)

                Dim Jcts As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0)
                Assert.Equal(4, Jcts.Rows)
                Assert.Equal(80.53, Cell(Jcts, 2, "Vol. Flow"), 0.2)
                Assert.Equal(30.51, Cell(Jcts, 2, "P Stag." & vbCrLf & "In"), 0.05)
                Assert.Equal(30.06, Cell(Jcts, 2, "P Static" & vbCrLf & "In"), 0.05)
                Dim Pipes As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Assert.Equal(3, Pipes.Rows)
                Assert.Equal(5.816, Cell(Pipes, 1, "dP Stag."), 0.02)
                Assert.Equal(80.53, Cell(Pipes, 1, "Vol." & vbCrLf & "Flow Rate"), 0.2)
                Assert.Equal(8.224, Cell(Pipes, 1, "Velocity"), 0.02)
                Assert.Equal(24.7, Cell(Pipes, 2, "P Stag." & vbCrLf & "Out"), 0.02)
                ' The pipe's name (a text column), its flow rate, and its pressures as plain
                ' decimals (only the Reynolds number takes E-notation).
                Assert.Equal("Pipe", CellText(Pipes, 1, "Name"))
                Assert.Equal(80.53, Cell(Pipes, 1, "Vol." & vbCrLf & "Flow"), 0.2)
                Assert.Equal("35.87", CellText(Pipes, 1, "P Static" & vbCrLf & "In"))
            End Sub)
    End Sub

    ' Maximum Iterations set to the passes the solve takes, as the Solution Control window sets it:
    ' the last allowed pass converges, so the run is complete, with no message, at the flow above.
    <Fact>
    Public Sub ARunThatConvergesOnItsLastAllowedPassIsComplete()
        mSession.Run(
            Sub()
                OpenSimpleNetwork()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                For Each LastPass As Boolean In {False, True}
                    If LastPass Then CodeBase.COMPDATA.SolutionData.MaxIterations = CodeBase.SolveMod.TotalFlowIterations
                    CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
                    CodeBase.GlobalMod.FORMIterate.Show()
                    Application.DoEvents()
                    Assert.Equal("Solution Progress - Complete", CodeBase.GlobalMod.FORMIterate.Text)
                    CodeBase.GlobalMod.FORMIterate.Close()
                Next
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
                Assert.Equal(11.179, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.03)
            End Sub)
    End Sub

    ' A reservoir added to the model is saved with its type's data version and read back with
    ' its level; and the solver's set-up finds each junction's pipes from their tags.
    <Fact>
    Public Sub AnAddedReservoirKeepsItsLevelAndTheSetUpFindsEachJunctionsPipes()
        mSession.Run(
            Sub()
                OpenSimpleNetwork()
                CodeBase.SolveMod.SetSolverObjConnectionIndexes()
                Assert.Equal(1, CodeBase.GlobalMod.JctObj(2).PipeIndex(1))
                Assert.Equal(2, CodeBase.GlobalMod.JctObj(2).PipeIndex(2))

                ' As the toolbox adds a junction.
                Dim ImageIndex As Integer
                CodeBase.GlobalMod.MaxJctIndex = CodeBase.GlobalMod.MaxJctIndex + 1
                Dim J As Integer = CodeBase.GlobalMod.MaxJctIndex
                CodeBase.COMPDATA.CreateJctObject("", J, CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR, False, ImageIndex)
                CodeBase.GlobalMod.JctObj(J).Number = CodeBase.WORKMOD.FindAvailJctNum(-1)
                CodeBase.WORKMOD.LoadAndSetupJctIcon(J, CodeBase.GlobalMod.FORMWorkspace.DiagramWS, True, 0)
                CodeBase.GlobalMod.JctObj(J).JTank.LiquidElevation = 20
                CodeBase.GlobalMod.JctObj(J).JTank.LiquidElevationUnits = "feet"
                Assert.Equal("Reservoir", CodeBase.GlobalMod.JctObj(J).Name)
                CodeBase.Dialog.SaveBuildFile(0, 0, True)
                CodeBase.Dialog.OpenNamedBuildFile()
                Assert.Equal(4, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(20.0F, CodeBase.GlobalMod.JctObj(4).JTank.LiquidElevation)
            End Sub)
    End Sub

    ' TeeNetwork.psm (see PumpSolveTests): the reservoir's pipe 1 in the tee's third place, pipe 2
    ' to the first 10 psig assigned pressure (junction 3) in its first, pipe 3 to the second
    ' (junction 4) in its second. Solved with the tee of type TeeType (as the file sets it) and
    ' junction Jct at Psig, as Analysis > Run Model does; cleared before and after, as File > Open
    ' clears the model.
    Private Sub SolveTee(ByVal TeeType As Integer, ByVal Jct As Integer, ByVal Psig As Single, ByVal Check As Action)
        CodeBase.WORKMOD.ClearModelObjects()
        CodeBase.WORKMOD.InitializeProjectObjects()
        mSession.OpenModel("TeeNetwork")
        CodeBase.GlobalMod.JctObj(2).JTeeWye.TYType = TeeType
        If Jct > 0 Then CodeBase.GlobalMod.JctObj(Jct).JPresKnown.Pressure = Psig
        Dim DialogsBefore As Integer = mSession.DialogsShown.Count
        CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
        CodeBase.GlobalMod.FORMIterate.Show()
        Application.DoEvents()
        Assert.Equal("Solution Progress - Complete", CodeBase.GlobalMod.FORMIterate.Text)
        CodeBase.GlobalMod.FORMIterate.Close()
        Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
        Check()
        CodeBase.WORKMOD.ClearModelObjects()
        CodeBase.WORKMOD.InitializeProjectObjects()
    End Sub

    ' An area-change tee (type 2), junction 3 at 50 psig, so pipe 2 feeds the tee (pattern 1). All
    ' pipes of one area at 90 deg: the branch (pipe 1, back to the reservoir) takes K = 1 on the
    ' velocity head of pipe 2, the run (pipe 3) 0.4 q^2, q the branch's share. By hand 23.706 lbm/s
    ' in (170.78 gal/min), q = 0.2266, the tee at 39.826 psia and pipe 1 2.045 psi below it.
    <Fact>
    Public Sub AnAreaChangeTeeTakesItsLossOnTheVelocityOfThePipeFeedingIt()
        mSession.Run(
            Sub()
                SolveTee(2, 3, 50,
                    Sub()
                        Assert.Equal(-23.706, CodeBase.GlobalMod.PipeObj(2).OutputFlowPipe, 0.03)
                        Assert.Equal(39.826, CodeBase.GlobalMod.JctObj(2).OutputPressureStag, 0.01)
                        Assert.Equal(2.045, CodeBase.GlobalMod.JctObj(2).OutputPressureStag - CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(2), 0.01)
                    End Sub)
            End Sub)
    End Sub

    ' A sharp tee (type 0), junction 4 at 50 psig, so pipe 3 feeds the tee (pattern 3). The branch
    ' (pipe 1) takes A' (1 + q^2) on the velocity head of pipe 3 (A' = 1 here), the run (pipe 2)
    ' Tau q^2 = 2 (2q - 1) q^2 on it, a gain below q = 0.5. By hand 23.690 lbm/s in (170.67
    ' gal/min), q = 0.2212, the tee at 39.858 psia, pipe 1 2.143 psi below it and pipe 2 0.111 above.
    <Fact>
    Public Sub ASharpTeeTakesItsBranchAndRunLossesOnTheVelocityOfThePipeFeedingIt()
        mSession.Run(
            Sub()
                SolveTee(0, 4, 50,
                    Sub()
                        Assert.Equal(-23.69, CodeBase.GlobalMod.PipeObj(3).OutputFlowPipe, 0.03)
                        Assert.Equal(39.858, CodeBase.GlobalMod.JctObj(2).OutputPressureStag, 0.01)
                        Assert.Equal(2.143, CodeBase.GlobalMod.JctObj(2).OutputPressureStag - CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(2), 0.01)
                        Assert.Equal(-0.111, CodeBase.GlobalMod.JctObj(2).OutputPressureStag - CodeBase.GlobalMod.PipeObj(2).OutputPressureStag(1), 0.01)
                    End Sub)
            End Sub)
    End Sub

    ' TeeNetwork.psm as it is, its tee sharp (type 0): pipe 1, in its third place, feeds the tee
    ' (pattern 5), and each outlet takes Miller's K = 1 + 0.3 q^2 on the velocity head of pipe 1,
    ' (1.075) (2)^2 = 4.3 on its own at q = 0.5. By hand 13.707 lbm/s in (98.74 gal/min), the tee at
    ' 27.726 psia and each outlet pipe 0.735 psi below it.
    <Fact>
    Public Sub ASharpTeeFedByItsThirdPipeTakesItsLossOnEachOutlet()
        mSession.Run(
            Sub()
                SolveTee(0, 0, 0,
                    Sub()
                        Assert.Equal(13.707, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.03)
                        Assert.Equal(27.726, CodeBase.GlobalMod.JctObj(2).OutputPressureStag, 0.01)
                        Assert.Equal(0.735, CodeBase.GlobalMod.JctObj(2).OutputPressureStag - CodeBase.GlobalMod.PipeObj(2).OutputPressureStag(1), 0.01)
                    End Sub)
            End Sub)
    End Sub

End Class
