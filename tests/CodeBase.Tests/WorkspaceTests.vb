Option Compare Text

Imports System.Reflection
Imports System.Windows.Forms

' The Workspace: junctions placed from the toolbox and a pipe drawn between them, in the running
' program, as the toolbox buttons and the Pipe Drawing Tool call the program's routines.
<Collection("Program")>
Public Class WorkspaceTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub TheToolboxShowsTheProgramsJunctionKindsInTheirOrder()
        mSession.Run(
            Sub()
                Dim Items As ToolStripItemCollection = CodeBase.GlobalMod.FORMWorkspace.TS_Toolbox.Items
                Dim Buttons As List(Of ToolStripButton) = CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox
                Dim I As Integer
                Dim Shown As New SortedList(Of Integer, Integer)
                For I = 1 To 29
                    Assert.Equal(CodeBase.VERSION.IsJctTypeValidForApp(I), Buttons(I).Available)
                    If Buttons(I).Available Then
                        Assert.NotNull(Buttons(I).Image)
                        Shown.Add(CodeBase.COMPDATA.ToolboxData(I).Position, Items.IndexOf(Buttons(I)))
                    End If
                Next I
                ' By position: the three-way valve (12) comes before the orifice (14).
                Assert.Equal(Shown.Values.OrderBy(Function(Index) Index), Shown.Values)
            End Sub)
    End Sub

    <Fact>
    Public Sub TwoJunctionsFromTheToolboxJoinedByAPipe()
        mSession.Run(
            Sub()
                Dim Workspace As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                Dim FirstJct As Integer = CodeBase.GlobalMod.MaxJctIndex + 1
                Dim FirstPipe As Integer = CodeBase.GlobalMod.MaxPipeIndex + 1

                ' A reservoir, moved aside, then an assigned pressure (its icon carries a letter).
                Workspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR).PerformClick()
                Dim Upstream As CodeBase.CJctCommon = CodeBase.GlobalMod.JctObj(FirstJct)
                Upstream.GoJunction.Center = New PointF(Upstream.GoJunction.Center.X + 200, Upstream.GoJunction.Center.Y)
                Workspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.PRESSURE_KNOWN).PerformClick()
                Dim Downstream As CodeBase.CJctCommon = CodeBase.GlobalMod.JctObj(FirstJct + 1)

                Assert.Equal(FirstJct + 1, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(CInt(CodeBase.GlobalMod.JunctionTypeEnum.RESERVOIR), Upstream.JctType)
                Assert.Equal(CInt(CodeBase.GlobalMod.JunctionTypeEnum.PRESSURE_KNOWN), Downstream.JctType)
                Assert.NotEqual(Upstream.Number, Downstream.Number)

                ' The Pipe Drawing Tool's stroke, from the reservoir to the assigned pressure.
                Dim AddPipe As MethodInfo = GetType(CodeBase.WorkspaceForm).GetMethod("AddPipeFromToolbox", BindingFlags.NonPublic Or BindingFlags.Instance)
                AddPipe.Invoke(Workspace, New Object() {Upstream.GoJunction.Center, Downstream.GoJunction.Center})

                Assert.Equal(FirstPipe, CodeBase.GlobalMod.MaxPipeIndex)
                Dim Pipe As CodeBase.CPipe = CodeBase.GlobalMod.PipeObj(FirstPipe)
                Assert.Equal(Upstream.Number, Pipe.UpstreamJctLabel)
                Assert.Equal(Downstream.Number, Pipe.DownstreamJctLabel)

                ' The pipe window works on a copy and copies it back on OK: the pipe keeps its
                ' place on the workspace.
                Dim Copy As New CodeBase.CPipe
                Copy.ThisIsATempObj = True
                Copy.CopyMeFrom(Pipe, 1)
                Pipe.CopyMeFrom(Copy, 2)
                Assert.Equal(Upstream.GoJunction.Center, Pipe.PointStart)
                Assert.Equal(Downstream.GoJunction.Center, Pipe.PointEnd)
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
            End Sub)
    End Sub

    ' SimpleNetwork.psm opened as File > Open reads it, then its branch J2 dragged down: the pipe
    ' ending there and the pipe leaving it follow, with their labels.
    <Fact>
    Public Sub AJunctionOfAnOpenedModelTakesItsPipesAlong()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                Dim Branch As CodeBase.AFTDiagramJunction = CodeBase.GlobalMod.JctObj(2).GoJunction
                Dim Into As Northwoods.Go.GoLink = CodeBase.GlobalMod.PipeObj(1).GoPipe.RealLink
                Dim OutOf As Northwoods.Go.GoLink = CodeBase.GlobalMod.PipeObj(2).GoPipe.RealLink
                Dim Label As PointF = CodeBase.GlobalMod.PipeObj(1).GoPipe.AFTLabel.Position

                Branch.Center = New PointF(Branch.Center.X, Branch.Center.Y + 150)
                Assert.Equal(Branch.Center, Into.GetPoint(Into.PointsCount - 1))
                Assert.Equal(Branch.Center, OutOf.GetPoint(0))
                Assert.Equal(Label.Y + 75, CodeBase.GlobalMod.PipeObj(1).GoPipe.AFTLabel.Top)
            End Sub)
    End Sub

    ' The Workspace toolbar's Hints tell how to zoom and scroll as the program does: the zoom slider zooms, the mouse
    ' wheel scrolls.
    <Fact>
    Public Sub TheWorkspaceHintsTellHowToZoomAndScroll()
        mSession.Run(
            Sub()
                Dim Workspace As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CType(CObj(CodeBase.GlobalMod.FORMMenus.tsb_Workspace), ToolStrip).Items.Cast(Of ToolStripItem)().First(Function(I) I.Text = "Hints").PerformClick()
                Dim Hints As String = mSession.DialogsShown.Skip(DialogsBefore).Single()
                Assert.Contains("zoom slider in the status bar to zoom", Hints)
                Assert.Contains("mouse wheel scrolls the Workspace", Hints)
                Dim Zoom As Integer = Workspace.tb_ZoomGlobalTrack.Value
                Workspace.tb_ZoomGlobalTrack.Value = 150
                Assert.Equal(1.5!, Workspace.DiagramWS.DocScale)
                Workspace.tb_ZoomGlobalTrack.Value = Zoom
            End Sub)
    End Sub

    ' Pipes drawn square (the orthogonal style): P1 of SimpleNetwork.psm laid as a U whose last leg
    ' runs down to J2, and its last bend dragged a little off that leg: the bend stays on the leg and
    ' the bend before it follows, so every leg stays square.
    <Fact>
    Public Sub ABendDraggedNextToAPipesEndKeepsThePipeSquare()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                Dim Diagram As CodeBase.RENVEVIADiagram = CodeBase.GlobalMod.FORMWorkspace.DiagramWS
                Dim Style As CodeBase.RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum = Diagram.RENVEVIAPipeDrawStyle
                Diagram.RENVEVIAPipeDrawStyle = CodeBase.RENVEVIADiagram.RENVEVIAPipeDrawStyleEnum.Orthogonal
                Try
                    Dim Link As Northwoods.Go.GoStroke = CodeBase.GlobalMod.PipeObj(1).GoPipe.RealLink
                    Dim First As PointF = Link.GetPoint(0)
                    Dim Last As PointF = Link.GetPoint(Link.PointsCount - 1)
                    Link.SetPoints({First, New PointF(First.X, First.Y - 50), New PointF(Last.X, First.Y - 50), Last})
                    Link.SetPoint(2, New PointF(Last.X + 7, First.Y - 80))
                    Dim Points = Enumerable.Range(0, Link.PointsCount).Select(Function(I) Link.GetPoint(I)).ToList()
                    Assert.Equal({First, New PointF(First.X, First.Y - 80), New PointF(Last.X, First.Y - 80), Last}, Points)
                Finally
                    Diagram.RENVEVIAPipeDrawStyle = Style
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub AMoveAfterAnUndoIsUndoneNext()
        mSession.Run(
            Sub()
                Dim Workspace As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                Workspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.BRANCH).PerformClick()
                Dim Jct As CodeBase.CJctCommon = CodeBase.GlobalMod.JctObj(CodeBase.GlobalMod.MaxJctIndex)
                Dim Before As PointF = Jct.GoJunction.Center
                ' As after Edit > Undo, then a move as the diagram's dragging commits it.
                Workspace.RedoFlag = True
                Workspace.DiagramWS.StartTransaction()
                Jct.GoJunction.Center = New PointF(Before.X + 50, Before.Y + 30)
                Workspace.DiagramWS.FinishTransaction("Move Selection")

                CodeBase.WORKMOD.WorkspaceUndo(Workspace.DiagramWS)
                Assert.Equal(Before, Jct.GoJunction.Center)
            End Sub)
    End Sub

    ' The side panel follows the primary window: the Visual Report's note and button on the
    ' properties page, then the Workspace's properties page under its own heading again.
    <Fact>
    Public Sub TheSidePanelFollowsThePrimaryWindow()
        mSession.Run(
            Sub()
                Dim Side As CodeBase.MDIControls = CodeBase.GlobalMod.FORMMDIControls
                Dim Heading As Control = CodeBase.GlobalMod.FORMMDI.DockLayer.DockPanelScenario
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMVisual)
                Assert.Same(Side.tbProperties, Side.tabTop.SelectedTabPage)
                Assert.Equal("Visual Report", Heading.Text)
                Assert.Equal("Visual Report Control", CodeBase.GlobalMod.FORMMDI.WrkspaceObjProps1.btnInfo.Text)
                CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMWorkspace)
                Assert.Same(Side.tbProperties, Side.tabTop.SelectedTabPage)
                Assert.StartsWith("Properties", Heading.Text)
            End Sub)
    End Sub

End Class
