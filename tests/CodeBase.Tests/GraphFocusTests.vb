Option Compare Text

Imports System.Windows.Forms

' Graph Results after a graph was drawn and its chart clicked: the next model opened keeps a graph.
' The Graph List's folders and a graph's notes as the model file keeps them.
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

    ' A graph folder named with a semicolon (as Graph List > Add New Group makes it) holding a
    ' graph, its layout kept (Save Group Layout), the model saved and opened again: the folder
    ' keeps its name and layout, and the graph stays in it.
    <Fact>
    Public Sub AGraphFolderNamedWithASemicolonIsReadBackAfterSaveAndOpen()
        mSession.Run(
            Sub()
                OpenAndRun()
                Dim Folder As New CodeBase.CGraphGroup("")
                Folder.Name = "Pumps; valves"
                Folder.DisplayName = Folder.Name
                CodeBase.Graph.CurrentGraphGroups.Add(Folder.Name, Folder)
                CodeBase.GlobalMod.CurrentGraphSets.Add(New CodeBase.CGraphSet With {.Name = "Heads", .Group = Folder.Name})
                CodeBase.GlobalMod.FORMMDI.GraphList.GraphStateLoadList("Heads")
                CodeBase.GlobalMod.FORMMDI.GraphList.menuSaveGroupLayout()
                Dim Layout As String = Folder.Layout
                CodeBase.Dialog.SaveBuildFile(0, 0, True)
                CodeBase.Dialog.OpenNamedBuildFile()
                Folder = CodeBase.Graph.CurrentGraphGroups("Pumps; valves")
                Assert.Equal("Pumps; valves", Folder.DisplayName)
                Assert.Equal(Layout, Folder.Layout)
                Assert.Equal(Folder.Name, CodeBase.GlobalMod.CurrentGraphSets.Single().Group)
            End Sub)
    End Sub

    ' A note whose text holds a colon: the graph's format, written and read back as the model file
    ' keeps it, gives the note its text and size again.
    <Fact>
    Public Sub ANoteWithAColonKeepsItsTextInTheGraphsFormat()
        mSession.Run(
            Sub()
                OpenAndRun()
                With CodeBase.GlobalMod.FORMGraphData
                    .tab_Specs.SelectedTabPage = .tab_Gradeline
                    .btn_GradelineSelectList_All.PerformClick()
                    Assert.True(CBool(.Generate(False)), CodeBase.GlobalMod.FORMGraph.lblError.Text)
                End With
                Dim Note = CodeBase.GlobalMod.FORMGraph.GRA_Data.Annotations.AddTextAnnotation("A0", "Peak: see J2")
                Note.AnchorPoint = New DevExpress.XtraCharts.PaneAnchorPoint
                Note.ShapePosition = New DevExpress.XtraCharts.RelativePosition
                Note.Width = 120
                Dim Written As New CodeBase.CGraphSetFormat
                Written.SetProperties(CodeBase.GlobalMod.FORMGraph)
                Dim Read As New CodeBase.CGraphSetFormat
                Read.SetProperties(Written.GetProperties())
                Assert.Equal("Peak: see J2", Read.Annotations.Single().Text)
                Assert.Equal(120.0F, Read.Annotations.Single().Width)
            End Sub)
    End Sub

End Class
