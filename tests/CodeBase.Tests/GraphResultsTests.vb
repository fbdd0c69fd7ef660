Option Compare Text

Imports System.Windows.Forms

' Graph Results after a solve: the model of SolveTests (a reservoir, two pipes, an assigned
' pressure) opened from its file and run, then a profile drawn from the graph data pane.
<Collection("Program")>
Public Class GraphResultsTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' Opens SimpleNetwork.psm and runs it as Analysis > Run Model does, leaving by View Graphs.
    Private Sub OpenAndRun()
        Dim Name As String = "SimpleNetwork" & Guid.NewGuid().ToString("N") & ".psm"
        Dim FileName As String = IO.Path.Combine(mSession.TempDir, Name)
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(GraphResultsTests).Assembly.Location), "SimpleNetwork.psm"), FileName, True)
        CodeBase.GlobalMod.ProjectPathName = FileName
        CodeBase.GlobalMod.ProjectName = Name
        CodeBase.Dialog.OpenNamedBuildFile()
        CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
        CodeBase.GlobalMod.FORMIterate.Show()
        Application.DoEvents()
        Assert.True(CodeBase.GlobalMod.FORMIterate.BTN_ViewGraphs.Enabled, CodeBase.GlobalMod.FORMIterate.Text)
        CodeBase.GlobalMod.FORMIterate.BTN_ViewGraphs.PerformClick()
        CodeBase.GlobalMod.FORMIterate.Close()
        CodeBase.OUTPUT.ArrangeFormOutput()
    End Sub

    ' The first profile parameter along both pipes: one series, a point at each pipe end.
    <Fact>
    Public Sub AProfileAlongThePipesIsDrawnWithAPointAtEachPipeEnd()
        mSession.Run(
            Sub()
                OpenAndRun()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FormGraphTabber)
                Application.DoEvents()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Profile
                    .cmb_ProfilePathType.SelectedIndex = 0
                    For i As Integer = 0 To .chklst_ProfilePipes.Items.Count - 1
                        .chklst_ProfilePipes.SetItemChecked(i, True)
                    Next
                    .tvw_ProfileParameters.SetGraphs(New List(Of CodeBase.GraphMultiParms) From {New CodeBase.GraphMultiParms With {.Y1 = 0, .Y1Show = True}})
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
                Dim Drawn = CodeBase.GlobalMod.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).Where(Function(S) S.Name <> "Junctions").ToList()
                Assert.Single(Drawn)
                Assert.Equal(4, Drawn(0).Points.Count)
                Assert.Equal(200.0, Drawn(0).Points(3).NumericalArgument, 1)
            End Sub)
    End Sub

    ' A static pressure profile, drawn again after the pane is shown the graph once more (as
    ' Graph Results does when it comes back): the pane takes the graph's pipes back, and the line
    ' runs from the first pipe's inlet static pressure to the last pipe's outlet static pressure.
    <Fact>
    Public Sub AStaticPressureProfileIsDrawnAgainFromTheGraphsOwnPipes()
        mSession.Run(
            Sub()
                OpenAndRun()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FormGraphTabber)
                Application.DoEvents()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Profile
                    .cmb_ProfilePathType.SelectedIndex = 0
                    For i As Integer = 0 To .chklst_ProfilePipes.Items.Count - 1
                        .chklst_ProfilePipes.SetItemChecked(i, True)
                    Next
                    .tvw_ProfileParameters.SetGraphs(New List(Of CodeBase.GraphMultiParms) From {New CodeBase.GraphMultiParms With {.Y1 = CodeBase.GlobalMod.GraphProfileEnum.GraphProfilePressureStatic, .Y1Units = "psia", .Y1Show = True, .Y1SteadyState = True}})
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                    .chklst_ProfilePipes.SetItemChecked(0, False)
                    .GraphParamsLoad(CodeBase.GlobalMod.FORMGraph.GraphGraphset.GetProperties())
                    Assert.Equal(2, .chklst_ProfilePipes.CheckedItems.Count)
                    Assert.True(CBool(.Generate(True)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Drawn = CodeBase.GlobalMod.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).Where(Function(S) S.Name <> "Junctions").ToList()
                Assert.Single(Drawn)
                Dim First As Integer = 1
                Dim Last As Integer = 2
                Assert.Equal(CodeBase.SolveMod.MaxMinPipePress(First, 1), Drawn(0).Points(0).Values(0), 3)
                Assert.Equal(CodeBase.SolveMod.MaxMinPipePress(Last, 2), Drawn(0).Points(3).Values(0), 3)
            End Sub)
    End Sub

    ' The gradeline page with its All button: energy and hydraulic gradelines and the elevation
    ' along both pipes.
    <Fact>
    Public Sub TheGradelinesAreDrawnAlongThePipesTheAllButtonChecks()
        mSession.Run(
            Sub()
                OpenAndRun()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FormGraphTabber)
                Application.DoEvents()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.Equal(2, .chklst_GradelinePipes.CheckedItems.Count)
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Drawn = CodeBase.GlobalMod.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).Where(Function(S) S.Name <> "Junctions").ToList()
                Assert.Equal(3, Drawn.Count)
                Assert.All(Drawn, Sub(S) Assert.Equal(200.0, S.Points(S.Points.Count - 1).NumericalArgument, 1))
            End Sub)
    End Sub

    ' The Visual Report, drawn from its control dialog, labels each pipe with the output values
    ' chosen for it: here the stagnation pressure drop, as the pipe output table shows it.
    <Fact>
    Public Sub TheVisualReportLabelsThePipesWithTheChosenOutput()
        mSession.Run(
            Sub()
                OpenAndRun()
                Dim Grid As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Dim Col As Integer = Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C).StartsWith("dP Stag."))
                With CodeBase.COMPDATA.OutputData
                    CodeBase.GRAPHICS.VisualOutput.NumPipeParams(1) = 1
                    CodeBase.GRAPHICS.VisualOutput.PipeParameters(1, 1) = .DisplayOrderPipe(CodeBase.OUTPUT.GetDisplayIndexFromColumn(.NumPipeParamsUsed, .DisplayOrderPipe, Col)).ParamID
                End With
                Dim Options As New CodeBase.VisualOptionsForm
                Options.Show()
                Options.CHK_ShowUnits.Checked = True
                Options.BTN_OK.PerformClick()
                Dim Labels As List(Of String) = CodeBase.GlobalMod.FORMVisual.DiagramVR.Document.OfType(Of Northwoods.Go.GoText).Select(Function(T) T.Text).ToList()
                For Each Row As Integer In {1, 2}
                    Dim Expected As String = Grid.TextMatrix(Row, Col) & " psid"
                    Assert.Contains(Labels, Function(L) L.StartsWith("P" & Row & " ") AndAlso L.EndsWith(vbCrLf & Expected))
                Next
            End Sub)
    End Sub

End Class
