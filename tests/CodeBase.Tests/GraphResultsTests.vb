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

    ' The first profile parameter along both pipes: one series, a point at each pipe end.
    <Fact>
    Public Sub AProfileAlongThePipesIsDrawnWithAPointAtEachPipeEnd()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                ToGraphResults()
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
                Dim Drawn = DrawnSeries()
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
                mSession.OpenAndRun()
                ToGraphResults()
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
                Dim Drawn = DrawnSeries()
                Assert.Single(Drawn)
                Dim First As Integer = 1
                Dim Last As Integer = 2
                Assert.Equal(CodeBase.SolveMod.MaxMinPipePress(First, 1), Drawn(0).Points(0).Values(0), 3)
                Assert.Equal(CodeBase.SolveMod.MaxMinPipePress(Last, 2), Drawn(0).Points(3).Values(0), 3)
            End Sub)
    End Sub

    ' A static pressure profile in psig: the line starts at the first pipe's inlet static
    ' pressure less the 1 atm (14.696 psia) ambient of the model.
    <Fact>
    Public Sub AStaticPressureProfileInGaugeUnitsIsDrawnLessTheAmbient()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Profile
                    .cmb_ProfilePathType.SelectedIndex = 0
                    For i As Integer = 0 To .chklst_ProfilePipes.Items.Count - 1
                        .chklst_ProfilePipes.SetItemChecked(i, True)
                    Next
                    .tvw_ProfileParameters.SetGraphs(New List(Of CodeBase.GraphMultiParms) From {New CodeBase.GraphMultiParms With {.Y1 = CodeBase.GlobalMod.GraphProfileEnum.GraphProfilePressureStatic, .Y1Units = "psig", .Y1Show = True, .Y1SteadyState = True}})
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Assert.Equal(CodeBase.SolveMod.MaxMinPipePress(1, 1) - 14.696, DrawnSeries()(0).Points(0).Values(0), 2)
            End Sub)
    End Sub

    ' The gradeline page with its All button: energy and hydraulic gradelines and the elevation
    ' along both pipes.
    <Fact>
    Public Sub TheGradelinesAreDrawnAlongThePipesTheAllButtonChecks()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.Equal(2, .chklst_GradelinePipes.CheckedItems.Count)
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Drawn = DrawnSeries()
                Assert.Equal(3, Drawn.Count)
                Assert.All(Drawn, Sub(S) Assert.Equal(200.0, S.Points(S.Points.Count - 1).NumericalArgument, 1))
            End Sub)
    End Sub

    ' The gradelines with both Maximum and Minimum ticked (as a transient run sets them): the EGL
    ' and HGL each give the plot list one maximum and one minimum line.
    <Fact>
    Public Sub TheGradelineMaximumAndMinimumArePlottedOnceEach()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    .chk_GradelineMax.Checked = True
                    .chk_GradelineMin.Checked = True
                    .Generate(False)
                End With
                Dim Plots = CodeBase.GlobalMod.FORMGraph.GraphGrTransObj.GradelinePlots
                For Each Line In {CodeBase.GlobalMod.paramValGradelineEnum.EGLMax, CodeBase.GlobalMod.paramValGradelineEnum.EGLMin, CodeBase.GlobalMod.paramValGradelineEnum.HGLMax, CodeBase.GlobalMod.paramValGradelineEnum.HGLMin}
                    Assert.Equal(1, Plots.Where(Function(P) P = Line).Count())
                Next
            End Sub)
    End Sub

    ' The gradeline page's All button with the profile page set to groups: the gradeline page's
    ' own path type, a single path, decides, so both pipes in its list are checked.
    <Fact>
    Public Sub TheGradelineAllButtonFollowsTheGradelinePathType()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .cmb_ProfilePathType.SelectedIndex = 1
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    Assert.Equal(0, .cmb_GradelinePathType.SelectedIndex)
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.Equal(2, .chklst_GradelinePipes.CheckedItems.Count)
                End With
            End Sub)
    End Sub

    ' Two gradeline parameters ticked and drawn, the Output tab and back: the same two come back
    ' ticked (by their values, 0 and 3), and Generate draws them again.
    <Fact>
    Public Sub TheGradelineParametersTickedComeBackAfterTheOutputTab()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    .chklst_GradelineParameters.SetItemChecked(2, False)
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                    ToTheOutputTabAndBack()
                    Assert.Equal({0, 3}, .chklst_GradelineParameters.CheckedItems.Cast(Of CodeBase.AFTListItem).Select(Function(I) I.Value))
                    Assert.True(CBool(.Generate(True)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Assert.Equal(2, DrawnSeries().Count)
            End Sub)
    End Sub

    ' A note put on the gradelines whose text holds a semicolon: the graph's format, written and read
    ' back as the model file keeps it, gives the note its text again.
    <Fact>
    Public Sub ANoteWithASemicolonKeepsItsTextInTheGraphsFormat()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Note = CodeBase.GlobalMod.FORMGraph.GRA_Data.Annotations.AddTextAnnotation("A0", "Peak; see J2")
                Note.AnchorPoint = New DevExpress.XtraCharts.PaneAnchorPoint
                Note.ShapePosition = New DevExpress.XtraCharts.RelativePosition
                Dim Written As New CodeBase.CGraphSetFormat
                Written.SetProperties(CodeBase.GlobalMod.FORMGraph)
                Dim Read As New CodeBase.CGraphSetFormat
                Read.SetProperties(Written.GetProperties())
                Assert.Equal("Peak; see J2", Read.Annotations.Single().Text)
            End Sub)
    End Sub

    ' Pump vs. System on PumpNetwork.psm with the pump's legend text typed with a semicolon (as the
    ' Plot Lines/Legend Text dialog sets it): the graph's scenario copy, written and read back as
    ' the model file keeps it, gives back both lines with their texts.
    <Fact>
    Public Sub ALegendWithASemicolonKeepsEveryLineInTheGraphsScenarioCopy()
        mSession.Run(
            Sub()
                mSession.OpenAndRun("PumpNetwork")
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_PvS
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                CodeBase.GlobalMod.FORMGraph.GRA_Data.Series(0).LegendText = "Pump; new impeller"
                Dim Written As New CodeBase.CGraphScenario With {.ScenarioFullPath = "Base"}
                Written.AddAllSeries(CodeBase.GlobalMod.FORMGraph.GRA_Data.Series, CodeBase.GlobalMod.FORMGraph.GraphGraphset)
                Dim Read As New CodeBase.CGraphScenario
                Read.SetProperties(Written.GetProperties())
                Assert.Equal({"Pump; new impeller", "System Curve"}, Read.Series.Select(Function(S) S.LegendText))
            End Sub)
    End Sub

    ' The first gradeline hidden (as the plot lines dialog's Visible box does) and the data list
    ' shown: the second line listed, once picked, is still the one picked when the list is built
    ' again.
    <Fact>
    Public Sub TheLinePickedInTheDataListStaysPickedBehindAHiddenOne()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Drawn = DrawnSeries()
                Drawn(0).Visible = False
                With CodeBase.GlobalMod.FORMGraph
                    .tb_gr_ShowData.Checked = True
                    .ShowDataPointData(True)
                    Assert.Equal(2, .lstData.Nodes.Count)
                    .lstData.SelectedNode = .lstData.Nodes(1)
                    .ShowDataPointData(True)
                    Assert.Same(Drawn(2), .lstData.SelectedNode.Tag)
                End With
            End Sub)
    End Sub

    ' The format menu's X axis and then its Y axis on the drawn gradelines: with auto scale on, as
    ' a new graph has it, the scale panel shows each axis's own range.
    <Fact>
    Public Sub TheFormatMenuShowsTheRangeOfEachAxis()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                With CodeBase.GlobalMod.FORMGraph
                    .SetupFormatMenu(CodeBase.GraphForm.GraphAreaEnum.XAxis)
                    Assert.True(.chkAutoScale.Checked)
                    Assert.Equal(CStr(.GraphAxisX.WholeRange.MaxValue), .txtMax.Text)
                    .SetupFormatMenu(CodeBase.GraphForm.GraphAreaEnum.YAxis)
                    Assert.Equal(CStr(.GraphAxisY.WholeRange.MaxValue), .txtMax.Text)
                End With
            End Sub)
    End Sub

    ' As a user goes to the Output tab and back to Graph Results.
    Private Shared Sub ToTheOutputTabAndBack()
        CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMOutput)
        Application.DoEvents()
        ToGraphResults()
    End Sub

    ' As a user goes to the Graph Results tab.
    Private Shared Sub ToGraphResults()
        CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FormGraphTabber)
        Application.DoEvents()
    End Sub

    ' The series drawn for the graph's parameters, without the junction markers.
    Private Shared Function DrawnSeries() As List(Of DevExpress.XtraCharts.Series)
        Return CodeBase.GlobalMod.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).Where(Function(S) S.Name <> "Junctions").ToList()
    End Function

    ' The same on the Solutions page: the parameter ticked there comes back after the Output tab.
    <Fact>
    Public Sub TheSolutionsParameterTickedComesBackAfterTheOutputTab()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Solutions
                    .chklst_SolutionsComponents.SetItemChecked(0, True)
                    .chklst_SolutionsParameters.SetItemChecked(1, True)
                    Dim Ticked = .chklst_SolutionsParameters.CheckedItems.Cast(Of CodeBase.AFTListItem).Select(Function(I) I.Value).ToList()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                    ToTheOutputTabAndBack()
                    Assert.Equal(Ticked, .chklst_SolutionsParameters.CheckedItems.Cast(Of CodeBase.AFTListItem).Select(Function(I) I.Value))
                End With
            End Sub)
    End Sub

    ' The graph pane follows the model opened: the pump vs. system page with the pump of
    ' PumpNetwork.psm after the plain model was graphed, and no such page once that is back.
    <Fact>
    Public Sub APumpModelGraphedAfterThePlainOneOffersItsPump()
        mSession.Run(
            Sub()
                For Each Model As String In {"SimpleNetwork", "PumpNetwork", "SimpleNetwork"}
                    mSession.OpenAndRun(Model)
                    ToGraphResults()
                    With CodeBase.GlobalMod.FORMGraphData
                        Assert.Equal(Model = "PumpNetwork", .tab_PvS.PageVisible)
                        If Model = "PumpNetwork" Then
                            Assert.Equal(1, .lst_PvSSinglePumps.Items.Count)
                            Assert.Equal(0, .lst_PvSSinglePumps.SelectedIndex)
                            Assert.Matches("^2\s+Pump\s", .lst_PvSSinglePumps.GetItemText(.lst_PvSSinglePumps.Items(0)))
                        End If
                    End With
                Next
            End Sub)
    End Sub

    ' Pump vs. System on PumpNetwork.psm's pump, in the volumetric flow and head it offers: the
    ' pump's curve is labelled a pump curve, and the system curve starts near the 50 ft static lift
    ' between the reservoirs. The System Curve page offers volumetric flow and head too.
    <Fact>
    Public Sub ThePumpCurveIsLabelledAPumpsAndTheSystemCurveIsInFlowAndHead()
        mSession.Run(
            Sub()
                mSession.OpenAndRun("PumpNetwork")
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_PvS
                    Assert.Equal({"Volumetric", "Head"}, {.cmb_PVSFlowType.Text, .cmb_PvSPressureType.Text})
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                    Dim Drawn = CodeBase.GlobalMod.FORMGraph.GRA_Data.Series.Cast(Of DevExpress.XtraCharts.Series).ToList()
                    Assert.Equal({"Pump Curve (1)", "System Curve"}, Drawn.Select(Function(S) S.LegendText))
                    Assert.Equal("Head (feet)", CodeBase.GlobalMod.FORMGraph.GraphAxisY.Title.Text)
                    Assert.Equal(50.0, Drawn(1).Points(0).Values(0), 0)
                    .tab_Specs.SelectedTabPage = .tab_SystemCurve
                    Assert.Equal({"Volumetric", "Head"}, {.cmb_SystemFlowType.Text, .cmb_SystemPressureType.Text})
                End With
            End Sub)
    End Sub

    ' Pump vs. System on PumpRangeNetwork.psm, PumpNetwork.psm's pump given an efficiency curve and
    ' an allowable operating range of 40 to 130 gal/min at full speed: the AOR box is offered.
    <Fact>
    Public Sub APumpWithAnAllowableOperatingRangeOffersToShowIt()
        mSession.Run(
            Sub()
                mSession.OpenAndRun("PumpRangeNetwork")
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_PvS
                    Assert.True(.chk_PVSShowAOR.Enabled)
                    Assert.False(.chk_PVSShowPOR.Enabled)
                End With
            End Sub)
    End Sub

    ' A system curve at the reservoir of SimpleNetwork.psm over 100 to 1,200 gal/min, the end flow
    ' typed with a thousands separator: the range is taken, and the curve ends at 1200 gal/min.
    <Fact>
    Public Sub ASystemCurveTakesAnEndFlowWithAThousandsSeparator()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                ToGraphResults()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_SystemCurve
                    .cmb_SystemJunctions.SelectedIndex = 0
                    .txt_SystemFlowStart.Text = "100"
                    .txt_SystemFlowEnd.Text = "1,200"
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Curve As DevExpress.XtraCharts.Series = CodeBase.GlobalMod.FORMGraph.GRA_Data.Series(0)
                Assert.Equal(1200.0, Curve.Points(Curve.Points.Count - 1).NumericalArgument, 0)
            End Sub)
    End Sub

    ' The Visual Report, drawn from its control dialog, labels each pipe and junction with the
    ' output values checked in the dialog's lists: here the pipes' stagnation pressure drop and the
    ' junctions' inlet static pressure, as the output tables show them, after each its report text.
    <Fact>
    Public Sub TheVisualReportLabelsThePipesWithTheChosenOutput()
        mSession.Run(
            Sub()
                mSession.OpenAndRun()
                Dim Grid As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Dim JGrid As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_JunctionOutput(0)
                Dim Col As Integer = Enumerable.Range(0, Grid.Cols).First(Function(C) Grid.TextMatrix(0, C).StartsWith("dP Stag."))
                Dim Options As New CodeBase.VisualOptionsForm
                Options.Show()
                Dim D, JCol As Integer
                Dim PipeText, JctText, JctUnits As String
                With CodeBase.COMPDATA.OutputData
                    D = CodeBase.OUTPUT.GetDisplayIndexFromColumn(.NumPipeParamsUsed, .DisplayOrderPipe, Col)
                    PipeText = CodeBase.COMPDATA.PipeOutputParams(.DisplayOrderPipe(D).ParamID).VRText
                    Options.LST_PipeOutput.SetItemChecked(D - 1, True)
                    JctText = CodeBase.COMPDATA.JctOutputParams(.DisplayOrderJct(2).ParamID).VRText
                    JctUnits = .DisplayOrderJct(2).OutputDisplayUnits
                    Options.LST_JctOutput.SetItemChecked(1, True)
                    For JCol = 1 To JGrid.Cols - 1
                        If CodeBase.OUTPUT.GetDisplayIndexFromColumn(.NumJctParamsUsed, .DisplayOrderJct, JCol) = 2 Then Exit For
                    Next
                End With
                Options.CHK_ShowUnits.Checked = True
                Options.BTN_OK.PerformClick()
                Dim Labels As List(Of String) = CodeBase.GlobalMod.FORMVisual.DiagramVR.Document.OfType(Of Northwoods.Go.GoText).Select(Function(T) T.Text).ToList()
                For Each Row As Integer In {1, 2}
                    Dim Expected As String = PipeText & " " & Grid.TextMatrix(Row, Col) & " psid"
                    Assert.Contains(Labels, Function(L) L.StartsWith("P" & Row & " ") AndAlso L.EndsWith(vbCrLf & Expected))
                Next
                Dim J1 As String = JctText & " " & JGrid.TextMatrix(CodeBase.GlobalMod.JctObj(1).OutputGridRow, JCol) & " " & JctUnits
                Assert.Contains(Labels, Function(L) L.StartsWith("J1 ") AndAlso L.EndsWith(vbCrLf & J1))
                ' The assigned pressure has no inlet value: the label shows N/A without units.
                Assert.Contains(Labels, Function(L) L.StartsWith("J3 ") AndAlso L.EndsWith(vbCrLf & JctText & " N/A"))
                ' Clearing the results clears the report drawn from them.
                CodeBase.GRAPHICS.ClearOutputWindows()
                Assert.Equal(0, CodeBase.GlobalMod.FORMVisual.DiagramVR.Document.Count)
            End Sub)
    End Sub

End Class
