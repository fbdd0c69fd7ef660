Option Compare Text

' The File menu's job: a new model, a junction from the toolbox and a pipe drawn to it, saved,
' a new model again, and the saved file opened.
<Collection("Program")>
Public Class FileJobTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub NewSaveOpenKeepsTheJunctionAndThePipe()
        mSession.Run(
            Sub()
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "FileJob.psm")
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                Assert.Equal(0, CodeBase.GlobalMod.MaxJctIndex)

                ' A bend from the toolbox, then a pipe drawn from the left to it, on grid points (an
                ' opened junction is snapped to the grid).
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(6).PerformClick()
                Assert.Equal(1, CodeBase.GlobalMod.MaxJctIndex)
                With CodeBase.GlobalMod.JctObj(1)
                    .Name = "Elbow A"
                    .GoJunction.Center = New PointF(384, 288)
                End With
                Dim AddPipe As Reflection.MethodInfo = GetType(CodeBase.WorkspaceForm).GetMethod("AddPipeFromToolbox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                AddPipe.Invoke(CodeBase.GlobalMod.FORMWorkspace, New Object() {New PointF(192, 288), New PointF(384, 288)})
                Assert.Equal(1, CodeBase.GlobalMod.MaxPipeIndex)
                CodeBase.GlobalMod.PipeObj(1).Name = "Line A"
                Dim JctNumber As Integer = CodeBase.GlobalMod.JctObj(1).Number
                Dim PipeNumber As Integer = CodeBase.GlobalMod.PipeObj(1).Number

                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = "FileJob.psm"
                CodeBase.Dialog.SaveProjectDialog(False)
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                Assert.Equal(0, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(0, CodeBase.GlobalMod.MaxPipeIndex)

                CodeBase.GlobalMod.ProjectPathName = FileName
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.Dialog.OpenNamedBuildFile()
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
                Assert.Equal(1, CodeBase.GlobalMod.MaxJctIndex)
                Assert.Equal(1, CodeBase.GlobalMod.MaxPipeIndex)
                With CodeBase.GlobalMod.JctObj(1)
                    Assert.Equal(JctNumber, .Number)
                    Assert.Equal("Elbow A", .Name)
                    Assert.Equal(384.0F, .CenterX, 1)
                    Assert.Equal(288.0F, .CenterY, 1)
                End With
                With CodeBase.GlobalMod.PipeObj(1)
                    Assert.Equal(PipeNumber, .Number)
                    Assert.Equal("Line A", .Name)
                    Assert.Equal(New PointF(192, 288), .GoPipe.RealLink.GetPoint(0))
                    Assert.Equal(New PointF(384, 288), .GoPipe.RealLink.GetPoint(1))
                End With
            End Sub)
    End Sub

    ' Edit > Copy and Paste of a junction: the copy gets a number of its own.
    <Fact>
    Public Sub APastedJunctionTakesANewNumber()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(6).PerformClick()
                With CodeBase.GlobalMod.FORMWorkspace
                    .DiagramWS.Selection.Add(CodeBase.GlobalMod.JctObj(1).GoJunction.Image)
                    .SelectionArraysUpdate(.DiagramWS, 0)
                End With
                CodeBase.GlobalMod.FORMMDI.MNU_EditCopy()
                CodeBase.GlobalMod.FORMMDI.MNU_EditPaste(CodeBase.WORKMOD.ProcessClipStrOffsetEnum.AvailableSpace)
                Assert.Equal(2, CodeBase.GlobalMod.MaxJctIndex)
                Assert.NotEqual(CodeBase.GlobalMod.JctObj(1).Number, CodeBase.GlobalMod.JctObj(2).Number)
            End Sub)
    End Sub

    ' File > recent file 1, a path as the file dialog gives it here (with "/").
    <Fact>
    Public Sub ARecentFileOpens()
        Dim WorkDir As String = Environment.CurrentDirectory
        Try
            mSession.Run(
                Sub()
                    Dim FileName As String = IO.Path.Combine(mSession.TempDir, "Recent.psm")
                    CodeBase.GlobalMod.ModelSavedFlag = True
                    CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                    CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(6).PerformClick()
                    CodeBase.GlobalMod.ProjectPathName = FileName
                    CodeBase.GlobalMod.ProjectName = "Recent.psm"
                    CodeBase.Dialog.SaveProjectDialog(False)
                    CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                    CodeBase.GlobalMod.LastFile(1) = FileName
                    CodeBase.GlobalMod.FORMMDI.MNU_FilePrevious(1)
                    Assert.Equal(FileName, CodeBase.GlobalMod.ProjectPathName)
                    Assert.Equal(1, CodeBase.GlobalMod.MaxJctIndex)
                End Sub)
        Finally
            Environment.CurrentDirectory = WorkDir
        End Try
    End Sub

    ' A model saved where its file can't be opened (its folder gone): the message says so, the
    ' save stops there, and the model still counts as unsaved.
    <Fact>
    Public Sub ASaveThatCannotOpenTheFileLeavesTheModelUnsaved()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(6).PerformClick()
                CodeBase.GlobalMod.ModelSavedFlag = False
                CodeBase.GlobalMod.ProjectPathName = IO.Path.Combine(mSession.TempDir, "Gone", "Unsaved.psm")
                CodeBase.GlobalMod.ProjectName = "Unsaved.psm"
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.Dialog.SaveProjectDialog(False)
                Assert.Contains("Failed to open file", String.Join(" | ", mSession.DialogsShown.Skip(DialogsBefore)))
                Assert.False(CodeBase.GlobalMod.ModelSavedFlag)
            End Sub)
    End Sub

    ' A model another user has open (its lock file beside it, as the program writes it): opening it
    ' warns that the changes of that user, named whole, will be lost if the lock is removed.
    <Fact>
    Public Sub OpeningALockedModelNamesTheUserWhoLockedIt()
        mSession.Run(
            Sub()
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "Locked.psm")
                IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ProgramSession).Assembly.Location), "SimpleNetwork.psm"), FileName, True)
                IO.File.WriteAllText(CodeBase.Dialog.ProjectPathNameLocked(FileName), "     Date: 1/2/2026" & vbCrLf & "     Time: 9:00 AM" & vbCrLf & "     Computer: PC2" & vbCrLf & "     User: alice" & vbCrLf)
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = "Locked.psm"
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.Dialog.OpenNamedBuildFile()
                Assert.Contains("Changes made by alice will be lost", String.Join(" | ", mSession.DialogsShown.Skip(DialogsBefore)))
            End Sub)
    End Sub

End Class
