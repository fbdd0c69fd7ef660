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
        CodeBase.GlobalMod.FORMMDI.Bounds = New Drawing.Rectangle(0, 0, 1600, 1000)
        CodeBase.WORKMOD.ClearModelObjects()
        CodeBase.GRAPHICS.ClearOutputWindows(False, False, False, False, False)
        CodeBase.WORKMOD.InitializeProjectObjects()
        mSession.OpenModel("SimpleNetwork")
        CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
        CodeBase.GlobalMod.FORMIterate.Show()
        Application.DoEvents()
        CodeBase.GlobalMod.FORMIterate.BTN_ViewGraphs.PerformClick()
        CodeBase.GlobalMod.FORMIterate.Close()
        CodeBase.OUTPUT.ArrangeFormOutput()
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
