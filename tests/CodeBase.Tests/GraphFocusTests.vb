Option Compare Text

Imports System.Windows.Forms

' Graph Results after a graph was drawn and its chart clicked: the next model opened keeps a graph.
<Collection("Program")>
Public Class GraphFocusTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' Opens SimpleNetwork.psm as File > Open does and runs it as Analysis > Run Model does.
    Private Sub OpenAndRun()
        mSession.OpenAndRun()
        CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FormGraphTabber)
        Application.DoEvents()
    End Sub

    ' The chart focused (as a click does), the next model opened: its Graph Results draws again.
    <Fact>
    Public Sub TheNextModelOpenedAfterAFocusedChartDrawsAGraph()
        mSession.Run(
            Sub()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                CodeBase.GlobalMod.FORMGraph.GRA_Data.Select()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
            End Sub)
    End Sub

    ' Generate pressed (its button keeps the side pane's focus), the chart clicked, then the Output
    ' tab: the side pane's pages give way to Output's page, with no fault in a paint between.
    <Fact>
    Public Sub TheOutputTabOpensAfterAGraphWasGenerated()
        Dim Faults As New List(Of Exception)
        Dim Record As Threading.ThreadExceptionEventHandler = Sub(s, e) Faults.Add(e.Exception)
        mSession.Run(
            Sub()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    .btn_Apply.Select()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                CodeBase.GlobalMod.FORMGraph.GRA_Data.Select()
                AddHandler Application.ThreadException, Record
                Try
                    CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMOutput)
                    Application.DoEvents()
                Finally
                    RemoveHandler Application.ThreadException, Record
                End Try
                Assert.Empty(Faults)
                Assert.Same(CodeBase.GlobalMod.FORMMDIControls.tbProperties, CodeBase.GlobalMod.FORMMDIControls.tabTop.SelectedTabPage)
            End Sub)
    End Sub

End Class
