Option Compare Text

Imports System.Windows.Forms

' Output Control, Graph Results and the Visual Report after a solve of SimpleNetwork.psm (a
' reservoir, two pipes, a branch, an assigned pressure), opened from its file and run.
<Collection("Program")>
Public Class OutputGraphReportTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' Opens the model as File > Open does and runs it as Analysis > Run Model does.
    Private Sub OpenAndRun()
        mSession.OpenAndRun()
        CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FormGraphTabber)
        Application.DoEvents()
    End Sub

    ' Output Control: the pipe name unticked (a click on its check box), the mass flow ticked, the
    ' volume flow (a click on its name selects it, ticked still) shown in other units, which it keeps
    ' when selected again, and numbers with 8 significant digits; the output table follows on OK.
    <Fact>
    Public Sub OutputControlChoosesTheParametersTheirUnitsAndDigits()
        mSession.Run(
            Sub()
                OpenAndRun()
                Dim Form As New CodeBase.OutputPreferenceForm
                Form.Show()
                Dim Used As Integer = CodeBase.COMPDATA.OutputData.NumPipeParamsUsed
                ' A press and its release at X on a parameter, as a click of the mouse gives them.
                Dim Click = Sub(Index As Integer, X As Integer)
                                For Each Name As String In {"OnMouseDown", "OnMouseUp"}
                                    GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.LST_PipeParams, {New MouseEventArgs(MouseButtons.Left, 1, X, Form.LST_PipeParams.GetItemRectangle(Index).Top + 2, 0)})
                                Next
                            End Sub
                With Form.LST_PipeParams
                    Assert.Equal({"Name of Pipe", "Volumetric Flow Rate", "Mass Flow Rate"}, { .Items(0), .Items(1), .Items(Used)})
                    Click(0, 4)
                    .SetItemChecked(Used, True)
                    Click(1, 80)
                    Assert.Equal({False, True, 1}, { .GetItemChecked(0), .GetItemChecked(1), .SelectedIndex})
                End With
                Form.CMB_PipeUnits.SelectedItem = "liters/hr"
                Click(2, 80)
                Click(1, 80)
                Assert.Equal("liters/hr", Form.CMB_PipeUnits.Text)
                Form.NUM_Digits.Value = 8
                Form.BTN_OK.PerformClick()
                Dim Grid As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRD_PipeOutput
                Dim Headers = Enumerable.Range(1, Grid.Cols - 1).Select(Function(C) Grid.TextMatrix(0, C).Replace(vbCrLf, " ")).ToList()
                Assert.DoesNotContain(Headers, Function(H) H.StartsWith("Name"))
                Assert.Equal("Vol. Flow Rate (liters/hr)", Headers(0))
                Assert.Equal("Mass Flow Rate (lbm/sec)", Headers.Last())
                Assert.Equal("8.2262363", Grid.TextMatrix(1, 2))
            End Sub)
    End Sub

    ' Output > General after the model is run again: its list (tolerances, fluid) lies on its page, as after the first run.
    <Fact>
    Public Sub TheGeneralOutputShowsAfterEachRun()
        mSession.Run(
            Sub()
                OpenAndRun()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMOutput)
                Application.DoEvents()
                ' Analysis > Run Model again, left by View Output.
                CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
                CodeBase.GlobalMod.FORMIterate.Show()
                Application.DoEvents()
                CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.PerformClick()
                CodeBase.GlobalMod.FORMIterate.Close()
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMOutput)
                Application.DoEvents()
                With CodeBase.GlobalMod.FORMOutput.LST_GeneralOutput
                    Assert.Contains("Pressure/Head Tolerance= 0.0001 relative change", .Items.Cast(Of String))
                    Assert.True(.Parent.RectangleToScreen(.Bounds).Contains(.PointToScreen(Drawing.Point.Empty)), .PointToScreen(Drawing.Point.Empty).ToString())
                End With
            End Sub)
    End Sub

    ' A system curve at the reservoir (0 psig) and at the assigned pressure (10 psig) from 1 to 15
    ' lbm/sec (mass flow and pressure chosen in the page's type lists) passes through the solved
    ' operating point; an empty flow range gives the code's message.
    <Fact>
    Public Sub TheSystemCurvePassesThroughTheOperatingPoint()
        mSession.Run(
            Sub()
                OpenAndRun()
                Dim Flow As Double = CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe
                ' The junctions' static and stagnation pressures at inlet and outlet.
                Dim Pressures = Function() Enumerable.Range(1, CodeBase.GlobalMod.MaxJctIndex).SelectMany(Function(N) Enumerable.Range(1, 4).Select(Function(D) CodeBase.SolveMod.InOutJctPress(N, D))).ToList()
                Dim Baseline = Pressures()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_SystemCurve
                    .cmb_SystemFlowType.SelectedIndex = 1
                    .cmb_SystemPressureType.SelectedIndex = 1
                    For Each J As Integer In {0, 1}
                        .cmb_SystemJunctions.SelectedIndex = J
                        .txt_SystemFlowStart.Text = "1"
                        .txt_SystemFlowEnd.Text = "15"
                        Assert.True(CBool(.Generate(False)), String.Join(" | ", mSession.DialogsShown))
                        Dim Curve = CodeBase.GlobalMod.FORMGraph.GRA_Data.Series(0).Points.Cast(Of DevExpress.XtraCharts.SeriesPoint).ToList()
                        Assert.Equal(15.0, Curve.Last().NumericalArgument, 2)
                        Dim i As Integer = Curve.FindIndex(Function(P) P.NumericalArgument > Flow)
                        Dim Y As Double = Curve(i - 1).Values(0) + (Flow - Curve(i - 1).NumericalArgument) * (Curve(i).Values(0) - Curve(i - 1).Values(0)) / (Curve(i).NumericalArgument - Curve(i - 1).NumericalArgument)
                        Assert.Equal({0.0, 10.0}(J), Y, 1)
                        ' The baseline output is put back after each curve.
                        Assert.Equal(Flow, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 4)
                        Assert.Equal(Baseline, Pressures())
                    Next
                    .txt_SystemFlowStart.Text = ""
                    .Generate(False)
                    Assert.Equal("Numeric Value required", .ErrorProvider1.GetError(.txt_SystemFlowStart))
                End With
            End Sub)
    End Sub

    ' The gradelines' graph shows its title once drawn.
    <Fact>
    Public Sub TheGraphTitleIsShown()
        mSession.Run(
            Sub()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                With CodeBase.GlobalMod.FORMGraph.GraphHeader
                    Assert.StartsWith("Energy Gradeline vs. Flow Length", .Text)
                    Assert.NotEqual(DevExpress.Utils.DefaultBoolean.False, .Visibility)
                End With
            End Sub)
    End Sub

    ' The Visual Report's title block shows the output title, and the file name only when asked.
    <Fact>
    Public Sub TheVisualReportShowsTheTitleAndTheFileNameAsChosen()
        mSession.Run(
            Sub()
                OpenAndRun()
                For Each ShowFilename As Boolean In {False, True}
                    Dim Options As New CodeBase.VisualOptionsForm
                    Options.Show()
                    Options.CHK_ShowTitle.Checked = True
                    Options.CHK_ShowFilename.Checked = ShowFilename
                    Options.BTN_OK.PerformClick()
                    Dim Labels = CodeBase.GlobalMod.FORMVisual.DiagramVR.Document.OfType(Of Northwoods.Go.GoText).Select(Function(T) T.Text).ToList()
                    Assert.Contains(If(ShowFilename, "PSIM Model" & vbCrLf & CodeBase.GlobalMod.ProjectName, "PSIM Model"), Labels)
                    Assert.Equal(ShowFilename, Labels.Any(Function(L) L.Contains(CodeBase.GlobalMod.ProjectName)))
                Next
            End Sub)
    End Sub

    ' A press on a legend item's text (to drag the legend) keeps its series; one on its check box
    ' unticks it.
    <Fact>
    Public Sub OnlyALegendCheckBoxTogglesItsSeries()
        mSession.Run(
            Sub()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Chart As DevExpress.XtraCharts.ChartControl = CodeBase.GlobalMod.FORMGraph.GRA_Data
                Chart.DrawToBitmap(New Drawing.Bitmap(Chart.Width, Chart.Height), New Drawing.Rectangle(0, 0, Chart.Width, Chart.Height))
                ' The legend item under a point (the hit's series, kept from the program).
                Dim SeriesAt = Function(P As Drawing.Point) GetType(DevExpress.XtraCharts.ChartHitInfo).GetProperty("Series", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Chart.CalcHitInfo(P))
                Dim Item As List(Of Drawing.Point) = (From X In Enumerable.Range(0, Chart.Width) From Y In Enumerable.Range(0, Chart.Height \ 2).Select(Function(i) 2 * i)
                                                      Let P = New Drawing.Point(X, Y) Where Chart.CalcHitInfo(P).HitTest = DevExpress.XtraCharts.ChartHitTest.Legend AndAlso SeriesAt(P) IsNot Nothing Select P).ToList()
                Dim Series As DevExpress.XtraCharts.Series = SeriesAt(Item(0))
                ' A press and its release, as a click of the mouse gives them.
                Dim Press = Sub(P As Drawing.Point)
                                For Each Name As String In {"OnMouseDown", "OnMouseUp"}
                                    GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Chart, {New MouseEventArgs(MouseButtons.Left, 1, P.X, P.Y, 0)})
                                Next
                            End Sub
                Press(Item.Where(Function(P) SeriesAt(P) Is Series).Last())
                Assert.True(Series.CheckedInLegend)
                Press(Item(0))
                Assert.False(Series.CheckedInLegend)
            End Sub)
    End Sub

    ' The graph formatting pane: every control within reach (the pane scrolls), and Apply puts a
    ' title typed there on the graph; Format > Graph Title... edits it, and the pane's Apply keeps that.
    <Fact>
    Public Sub TheFormattingPaneAppliesATitle()
        mSession.Run(
            Sub()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Pane As CodeBase.GraphFormattingForm = CodeBase.GlobalMod.FORMGraphFormatting
                Pane.reInit()
                ' Every control lies within the pane's scrollable area.
                Assert.True(Pane.DisplayRectangle.Height >= Pane.BTN_Apply.Bottom OrElse Pane.ClientSize.Height >= Pane.BTN_Apply.Bottom, Pane.DisplayRectangle.ToString())
                Pane.TXT_Title.Text = "My Gradelines"
                Pane.BTN_Apply.PerformClick()
                Application.DoEvents()
                Assert.Equal("My Gradelines", CodeBase.GlobalMod.FORMGraph.GraphHeader.Text)
                ' Format > Graph Title...: the title's editor, with no axis scale panel left showing over it.
                With CodeBase.GlobalMod.FORMGraph
                    .SetupFormatMenu(CodeBase.GraphForm.GraphAreaEnum.Header, False)
                    .cmGraphObject.ShowContextMenu(.GRA_Data, New Drawing.Point(100, 100))
                    Assert.Equal("My Gradelines", .txtGr.Text)
                    Assert.True(.pnlText.Visible)
                    Assert.False(.pnlScale.Visible)
                    .txtGr.Text = "Edited Gradelines"
                    CType(GetType(C1.Win.C1Command.C1CommandMenu).GetField("mStrip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(.cmGraphObject), ToolStripDropDown).Close()
                End With
                ' The title edited there stays when the pane's Apply is pressed for an axis change.
                Pane.CHK_AutoScaleX.Checked = False
                Pane.BTN_Apply.PerformClick()
                Assert.Equal("Edited Gradelines", CodeBase.GlobalMod.FORMGraph.GraphHeader.Text)
            End Sub)
    End Sub

End Class
