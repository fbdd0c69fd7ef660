Option Compare Text

Imports System.Reflection

' Scenarios in the running program: a child scenario made in the Scenario Manager keeps its own
' pipe data, and the saved model opens again with both scenarios.
<Collection("Program")>
Public Class ScenarioTests

    ''' <summary>
    ''' The session is handed in through the "Program" collection, and each test body runs inside
    ''' its Run.
    ''' </summary>
    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub AChildScenarioKeepsItsOwnPipeDataAndIsSavedWithTheModel()
        mSession.Run(
            Sub()
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "Scenarios.psm")
                ' Only dialogs raised after this count are checked at the end, through the Skip on
                ' the last line of the test.
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                Dim Ws As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                Dim Mgr As CodeBase.CScenarioManager = CodeBase.COMPDATA.ScenarioMgr
                Dim Panel As CodeBase.ScenarioMgrControl = CodeBase.GlobalMod.FORMMDI.ScenarioMgrControl1

                ' Two reservoirs from the toolbox and a pipe drawn between them.
                Dim FirstJct As Integer = CodeBase.GlobalMod.MaxJctIndex + 1
                ' The test takes the reservoir a toolbox click adds to be the next index after
                ' MaxJctIndex, so FirstJct and FirstJct + 1 are the two new reservoirs.
                Ws.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR).PerformClick()
                CodeBase.GlobalMod.JctObj(FirstJct).GoJunction.Center = New PointF(96, 96)
                Ws.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR).PerformClick()
                CodeBase.GlobalMod.JctObj(FirstJct + 1).GoJunction.Center = New PointF(288, 96)
                ' The pipe's two end points are the reservoirs' centers set just above, so the
                ' pipe runs between them; AddPipeFromToolbox is private, so it is called through
                ' reflection.
                GetType(CodeBase.WorkspaceForm).GetMethod("AddPipeFromToolbox", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ws, New Object() {New PointF(96, 96), New PointF(288, 96)})
                Dim PipeIndex As Integer = CodeBase.GlobalMod.MaxPipeIndex
                CodeBase.GlobalMod.PipeObj(PipeIndex).ID = 6
                CodeBase.GlobalMod.PipeObj(PipeIndex).OptimizeFlag = CodeBase.GlobalMod.optlevelEnum.optlevelDiscrete
                ' Pipes are found again by Number, not by index, after each scenario load (see
                ' PipeByNumber).
                Dim PipeNumber As Integer = CodeBase.GlobalMod.PipeObj(PipeIndex).Number

                ' A child of the base scenario, loaded, and the pipe made larger there.
                Panel.initialize()
                ' CreateChild also loads the new child, so the current path becomes the child's,
                ' and the ID of 10 set next belongs to the child only.
                PanelStep(Panel, "CreateChild", 1, "Larger Pipe")
                Assert.Equal(2, Mgr.NumScenarios)
                Dim ChildPath As String = Mgr.Scenario(2).FullPath
                Assert.Equal(ChildPath, Mgr.CurrentPathName)
                CodeBase.GlobalMod.PipeObj(PipeIndex).ID = 10

                Dim JctNumber As Integer = CodeBase.GlobalMod.JctObj(FirstJct).Number
                ' Loading the base must bring back its own ID of 6, unchanged by the child's edit.
                Panel.SetScenarioTreeToBase()
                Assert.Equal(6.0!, PipeByNumber(PipeNumber).ID)
                ' The workspace shows the loaded scenario's junctions alone, where they were.
                Dim OnWorkspace As Integer = 0
                For Each Obj As Object In Ws.DiagramWS.Document
                    If TypeOf Obj Is CodeBase.AFTDiagramJunction Then OnWorkspace = OnWorkspace + 1
                Next
                ' Every junction on the diagram belongs to the loaded scenario, so the count
                ' equals MaxJctIndex.
                Assert.Equal(CodeBase.GlobalMod.MaxJctIndex, OnWorkspace)
                For i As Integer = 1 To CodeBase.GlobalMod.MaxJctIndex
                    If CodeBase.GlobalMod.JctObj(i).Number = JctNumber Then Assert.Equal(New PointF(96, 96), CodeBase.GlobalMod.JctObj(i).GoJunction.Center)
                Next i
                Panel.FindScenarioNode(ChildPath, True)
                ' Selecting the child's node and loading it must restore its ID of 10.
                PanelStep(Panel, "LoadSelected")
                Assert.Equal(10.0!, PipeByNumber(PipeNumber).ID)

                ' The child's own sizing goal (Optimization Control).
                CodeBase.Optimization.OptimizationData.MinMaxFlag = 1

                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = "Scenarios.psm"
                ' The model is saved under the temporary name and then opened again from that
                ' file.
                CodeBase.Dialog.SaveBuildFile(0, 0, True)
                CodeBase.Dialog.OpenNamedBuildFile()

                ' The manager is read again from COMPDATA after reopening, not taken from the
                ' reference held before.
                Mgr = CodeBase.COMPDATA.ScenarioMgr
                Assert.Equal(2, Mgr.NumScenarios)
                Assert.Equal(ChildPath, Mgr.Scenario(2).FullPath)
                ' The reopened model starts in the base scenario, so the base ID of 6 and
                ' MinMaxFlag 0 show first.
                Assert.Equal(1, Mgr.CurrentNumber)
                Assert.Equal(6.0!, PipeByNumber(PipeNumber).ID)
                Assert.Equal(0, CodeBase.Optimization.OptimizationData.MinMaxFlag)
                Panel.FindScenarioNode(ChildPath, True)
                PanelStep(Panel, "LoadSelected")
                Assert.Equal(10.0!, PipeByNumber(PipeNumber).ID)
                Assert.Equal(1, CodeBase.Optimization.OptimizationData.MinMaxFlag)
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
            End Sub)
    End Sub

    ' A scenario keeps, of each object, the fields that differ from its parent, and the tag that
    ' finds the object again: a junction's number follows its type, a pipe's leads the line.
    <Fact>
    Public Sub AScenarioDifferenceKeepsTheTagOfItsObject()
        mSession.Run(
            Sub()
                Dim Mgr As CodeBase.CScenarioManager = CodeBase.COMPDATA.ScenarioMgr
                ' For junctions (type 1) the number is the field after the type, and a leading
                ' DELETED moves it one field right; for pipes (type 2) it is the first field.
                Assert.Equal(7, CodeBase.COMPDATA.GetObjTag(1, "2,7,6,0,J7,1"))
                Assert.Equal(7, CodeBase.COMPDATA.GetObjTag(1, "DELETED,2,7,J7"))
                Assert.Equal(5, CodeBase.COMPDATA.GetObjTag(2, "5,P5,feet"))

                ' Mode 2 keeps the type and number, blanks every field equal to the parent's and
                ' keeps only x = 96, which differs from 100, giving "2,7,,,,96,".
                Dim Jct As String = Mgr.BuildJctScenarioData(2, "2,7,6,0,J7,100,100", "2,7,6,0,J7,96,100", "")
                Assert.Equal("2,7,,,,96,", Jct)
                Assert.Equal(7, CodeBase.COMPDATA.GetObjTag(1, Jct))
                ' Mode 1 lays that difference over the parent line and rebuilds the full child
                ' line.
                Assert.Equal("2,7,6,0,J7,96,100", Mgr.BuildJctScenarioData(1, "2,7,6,0,J7,100,100", Jct, ""))
                ' An identical pipe line leaves no difference at all, so the result is empty; in
                ' the next check only the number 5 and the changed 10 remain.
                Assert.Equal("", Mgr.BuildPipeScenarioData(2, "5,P5,feet,6", "5,P5,feet,6", ""))
                Assert.Equal("5,,,10", Mgr.BuildPipeScenarioData(2, "5,P5,feet,6", "5,P5,feet,10", ""))
            End Sub)
    End Sub

    ' A command of the Scenario Manager panel, after its prompt.
    Private Sub PanelStep(ByVal Panel As CodeBase.ScenarioMgrControl, ByVal Name As String, ByVal ParamArray Args() As Object)
        GetType(CodeBase.ScenarioMgrControl).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Panel, Args)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no pipe from 1 to MaxPipeIndex has that number.
    ''' </summary>
    Private Function PipeByNumber(ByVal Number As Integer) As CodeBase.CPipe
        For i As Integer = 1 To CodeBase.GlobalMod.MaxPipeIndex
            If CodeBase.GlobalMod.PipeObj(i).Number = Number Then Return CodeBase.GlobalMod.PipeObj(i)
        Next i
        Return Nothing
    End Function

End Class
