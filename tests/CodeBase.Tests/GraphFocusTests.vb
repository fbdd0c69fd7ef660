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

End Class
