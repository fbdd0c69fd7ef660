Option Compare Text

Imports System.Reflection
Imports System.Windows.Forms

' The Edit, View and Arrange menus of the main window on the Workspace, with SimpleNetwork.psm
' open (a reservoir, a branch and an assigned pressure joined by two pipes), as the menu items
' call the program's routines.
<Collection("Program")>
Public Class EditToolsTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    Private Sub OpenSimpleNetworkOnTheWorkspace()
        mSession.OpenModel("SimpleNetwork")
        CodeBase.GlobalMod.FORMMDI.SetActiveForm(CodeBase.GlobalMod.FORMWorkspace)
        Application.DoEvents()
        Assert.Equal(CodeBase.GlobalMod.PrimaryWindowEnum.WORKSPACE_WINDOW, CodeBase.GlobalMod.FORMMDI.PrimaryWindowActive)
    End Sub

    ' Edit > Select All, Edit > Duplicate, the copy's picture dragged to a free place, Edit > Undo.
    <Fact>
    Public Sub SelectAllDuplicatesTheNetworkAndUndoTakesTheCopyBack()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                Dim Diagram As CodeBase.RENVEVIADiagram = CodeBase.GlobalMod.FORMWorkspace.DiagramWS
                CodeBase.GlobalMod.FORMMDI.MNU_EditSelectAll()
                Assert.Equal(3, CodeBase.GlobalMod.NumberSelectedJunctions)
                Assert.Equal(2, CodeBase.GlobalMod.NumberSelectedPipes)

                CodeBase.GlobalMod.FORMMDI.MNU_EditDuplicate()
                Dim Picture As CodeBase.WorkspacePrePaste = CodeBase.WORKMOD.WorkspacePrePasteObject
                Assert.True(Picture.IsInDocument)
                Assert.Equal(3, CodeBase.GlobalMod.MaxJctIndex)

                ' As the dragging tool drops it: the move is its transaction, the drop comes inside.
                Diagram.StartTransaction()
                Picture.Position = New PointF(Picture.Left, Picture.Top + 300)
                GetType(CodeBase.WorkspacePrePaste).GetMethod("PictureDropped", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Picture, New Object() {Diagram, EventArgs.Empty})
                Diagram.FinishTransaction("Move Selection")
                Application.DoEvents()
                Assert.Equal(6, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(4, CodeBase.GlobalMod.MaxPipeIndex)
                Assert.Equal(4, CodeBase.GlobalMod.JctObj(4).Number)

                CodeBase.WORKMOD.WorkspaceUndo(Diagram)
                Assert.Equal(3, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(2, CodeBase.GlobalMod.MaxPipeIndex)
            End Sub)
    End Sub

    ' Arrange > Select Icon, Default: the junction takes its type's icon again and keeps it (no
    ' icon, rotation or colour of its own left to be saved or redrawn).
    <Fact>
    Public Sub TheDefaultIconChosenIsKept()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                Dim Jct As CodeBase.CJctCommon = CodeBase.GlobalMod.JctObj(1)
                Jct.IconIndex = 2
                Jct.IconRotation = 1
                With CodeBase.GlobalMod.FORMWorkspace
                    .DiagramWS.Selection.Clear()
                    .DiagramWS.Selection.Add(Jct.GoJunction.Image)
                    .SelectionArraysUpdate(.DiagramWS, 0)
                End With
                SettingsWindowsTests.OpenWindow(Of CodeBase.IconForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_Edit_SelectIcon, Sub(F) F.BTN_Default.PerformClick())
                Assert.Equal(-1, Jct.IconIndex)
                Assert.Equal(-1, Jct.IconRotation)
            End Sub)
    End Sub

    ' Arrange > Rotate Selection Left on the whole row J1, J2, J3: a quarter turn against the clock,
    ' so J3, right of J1, ends above it.
    <Fact>
    Public Sub RotateSelectionLeftTurnsAgainstTheClock()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                CodeBase.GlobalMod.FORMMDI.MNU_EditSelectAll()
                CodeBase.GlobalMod.FORMMDI.MNU_ArrangeRotateObjectsLeft()
                Dim J1 As PointF = CodeBase.GlobalMod.JctObj(1).GoJunction.Image.Center
                Dim J3 As PointF = CodeBase.GlobalMod.JctObj(3).GoJunction.Image.Center
                Assert.Equal(J1.X, J3.X)
                Assert.True(J3.Y < J1.Y - 300, J3.ToString() & " not above " & J1.ToString())
            End Sub)
    End Sub

    ' Arrange > Align > Junctions > Centers, then Middles, on J2 and J3 moved below it: both icons
    ' end centred on the middle of the selection's bounds.
    <Fact>
    Public Sub AlignedJunctionsAreCentredOnTheMiddleOfTheSelection()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                Dim J2 As CodeBase.AFTDiagramJunction = CodeBase.GlobalMod.JctObj(2).GoJunction
                Dim J3 As CodeBase.AFTDiagramJunction = CodeBase.GlobalMod.JctObj(3).GoJunction
                J3.Center = New PointF(J3.Center.X, J3.Center.Y + 200)
                Dim Middle As New PointF((J2.Image.Left + J3.Image.Right) / 2, (J2.Image.Top + J3.Image.Bottom) / 2)
                With CodeBase.GlobalMod.FORMWorkspace.DiagramWS
                    .Selection.Clear()
                    .Selection.Add(J2.Image)
                    .Selection.Add(J3.Image)
                End With
                CodeBase.WORKMOD.AlignObjects(CodeBase.COMPDATA.objtypesEnum.objtypeJct, CodeBase.WORKMOD.AlignObjectsEnum.Centers, Nothing)
                CodeBase.WORKMOD.AlignObjects(CodeBase.COMPDATA.objtypesEnum.objtypeJct, CodeBase.WORKMOD.AlignObjectsEnum.Middles, Nothing)
                Assert.Equal(Middle, J2.Image.Center)
                Assert.Equal(Middle, J3.Image.Center)
            End Sub)
    End Sub

    ' Arrange > Align > Both > Centers, then Middles, on J3 moved down and a new pipe not yet joined,
    ' above and left of it: the pipe's middle and J3's centre end on the same point.
    <Fact>
    Public Sub AlignedPipeAndJunctionShareTheMiddleOfTheSelection()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                Dim Workspace As CodeBase.WorkspaceForm = CodeBase.GlobalMod.FORMWorkspace
                Dim J3 As CodeBase.AFTDiagramJunction = CodeBase.GlobalMod.JctObj(3).GoJunction
                J3.Center = New PointF(J3.Center.X, J3.Center.Y + 240)
                GetType(CodeBase.WorkspaceForm).GetMethod("AddPipeFromToolbox", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Workspace, New Object() {New PointF(304, 96), New PointF(368, 96)})
                Dim Pipe As CodeBase.AFTDiagramPipe = CodeBase.GlobalMod.PipeObj(3).GoPipe
                With Workspace.DiagramWS
                    .Selection.Clear()
                    .Selection.Add(J3.Image)
                    .Selection.Add(Pipe)
                End With
                CodeBase.WORKMOD.AlignObjects(CodeBase.COMPDATA.objtypesEnum.objtypeBoth, CodeBase.WORKMOD.AlignObjectsEnum.Centers, Nothing)
                CodeBase.WORKMOD.AlignObjects(CodeBase.COMPDATA.objtypesEnum.objtypeBoth, CodeBase.WORKMOD.AlignObjectsEnum.Middles, Nothing)
                Assert.Equal(J3.Image.Center, New PointF(Pipe.RealLink.Left + Pipe.RealLink.Width / 2, Pipe.RealLink.Top + Pipe.RealLink.Height / 2))
            End Sub)
    End Sub

    ' View > Show Object Status: the reservoir (an infinite one, tank type 0) is defined, and so
    ' is the model.
    <Fact>
    Public Sub ShowObjectStatusFindsTheReservoirDefined()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                CodeBase.WORKMOD.ShowObjStatus()
                Try
                    Assert.True(CodeBase.GlobalMod.FORMMenus.tb_View_ShowObjectStatus.Pressed)
                    Assert.NotEqual(CodeBase.COMPDATA.WorkspacePref.UndefinedColor, CodeBase.GlobalMod.JctObj(1).GoJunction.AFTLabel.TextColor)
                    Assert.True(CodeBase.GlobalMod.FORMMDI.CheckList_Status(3))
                    Assert.True(CodeBase.GlobalMod.FORMMDI.ModelReady)
                Finally
                    CodeBase.WORKMOD.ShowObjStatus()
                End Try
            End Sub)
    End Sub

    ' Analysis > Run Model, then Close: the Workspace keeps its Edit and Arrange menus.
    <Fact>
    Public Sub AfterARunTheWorkspaceKeepsItsEditAndArrangeMenus()
        mSession.Run(
            Sub()
                OpenSimpleNetworkOnTheWorkspace()
                CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
                CodeBase.GlobalMod.FORMIterate.Show()
                Application.DoEvents()
                Assert.Equal("Solution Progress - Complete", CodeBase.GlobalMod.FORMIterate.Text)
                CodeBase.GlobalMod.FORMIterate.Close()
                Assert.True(CodeBase.GlobalMod.FORMMenus.ts_Edit.Enabled)
                Assert.True(CodeBase.GlobalMod.FORMMenus.ts_Arrange.Enabled)
            End Sub)
    End Sub

End Class
