Option Compare Text

' Saving a model (Dialog.SaveBuildFile) and opening it again (Dialog.OpenNamedBuildFile), in the
' running program.
<Collection("Program")>
Public Class ModelFileTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub ASavedModelOpensWithItsSettings()
        mSession.Run(
            Sub()
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "RoundTrip.psm")
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = "RoundTrip.psm"

                ' A workspace preference, kept in its own section, and Visual Report settings,
                ' kept in the scenario's lines.
                Dim ShowGrid As Boolean = Not CodeBase.COMPDATA.WorkspacePref.ShowGrid
                CodeBase.COMPDATA.WorkspacePref.ShowGrid = ShowGrid
                CodeBase.COMPDATA.WorkspacePref.PipeLabelColor = Color.FromArgb(255, 200, 10, 20)
                CodeBase.GRAPHICS.VisualOutput.ShowGrid = 0
                CodeBase.GRAPHICS.VisualOutput.Digits = 7

                CodeBase.Dialog.SaveBuildFile(0, 0, True)
                Dim Lines() As String = IO.File.ReadAllLines(FileName)
                Assert.EndsWith("INPUT FILE", Lines(0))
                Assert.Contains("[APPLICATION]", Lines)
                Assert.Contains("[SCENARIO MANAGER]", Lines)

                ' Back to the defaults, then the file again.
                CodeBase.COMPDATA.LoadWorkspacePrefDefaults()
                CodeBase.GRAPHICS.ResetVRSettings(CodeBase.GRAPHICS.VisualOutput)
                Assert.NotEqual(7, CodeBase.GRAPHICS.VisualOutput.Digits)
                CodeBase.Dialog.OpenNamedBuildFile()

                Assert.Equal(FileName, CodeBase.GlobalMod.ProjectPathName)
                Assert.Equal(ShowGrid, CodeBase.COMPDATA.WorkspacePref.ShowGrid)
                Assert.Equal(Color.FromArgb(255, 200, 10, 20).ToArgb(), CodeBase.COMPDATA.WorkspacePref.PipeLabelColor.ToArgb())
                Assert.Equal(0, CodeBase.GRAPHICS.VisualOutput.ShowGrid)
                Assert.Equal(7, CodeBase.GRAPHICS.VisualOutput.Digits)
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))
            End Sub)
    End Sub

    ' ControlValveNetwork.psm's valve given a closing rate (the file holds its rate settings),
    ' saved and opened again: the rate settings are read back, not reset.
    <Fact>
    Public Sub AControlValvesClosingRateIsReadBackAfterSaveAndOpen()
        mSession.Run(
            Sub()
                mSession.OpenModel("ControlValveNetwork")
                CodeBase.GlobalMod.JctObj(2).JControlValve.ApplyClosingRate = True
                CodeBase.GlobalMod.JctObj(2).JControlValve.MaxUserClosingRate(1) = 5
                CodeBase.Dialog.SaveBuildFile(0, 0, True)
                CodeBase.Dialog.OpenNamedBuildFile()
                Assert.True(CodeBase.GlobalMod.JctObj(2).JControlValve.ApplyClosingRate)
                Assert.Equal(5.0F, CodeBase.GlobalMod.JctObj(2).JControlValve.MaxUserClosingRate(1))
            End Sub)
    End Sub

    ' Design alerts of a junction and of a pipe (as the pipe window adds them) keep their saved
    ' version (the field after the set ID).
    <Fact>
    Public Sub DesignAlertsAreReadBackWithTheirVersionAfterSaveAndOpen()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                CodeBase.GlobalMod.JctObj(1).AddDesignAlert(3, 1, CodeBase.COMPDATA.objtypesEnum.objtypeJct)
                CodeBase.GlobalMod.PipeObj(1).AddDesignAlert(4, 1)
                CodeBase.Dialog.SaveBuildFile(0, 0, True)
                CodeBase.Dialog.OpenNamedBuildFile()
                Assert.Equal(3, CodeBase.GlobalMod.JctObj(1).DesignAlertSetID(1))
                Assert.Equal(1, CodeBase.GlobalMod.JctObj(1).DesignAlertVersion(1))
                Assert.Equal(1, CodeBase.GlobalMod.PipeObj(1).NumDesignAlerts)
                Assert.Equal(1, CodeBase.GlobalMod.PipeObj(1).DesignAlertVersion(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAModelIsRefused()
        mSession.Run(
            Sub()
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "NotAModel.psm")
                IO.File.WriteAllLines(FileName, {"Some other text", "", "[NOTHING]", "Key= 1"})
                CodeBase.GlobalMod.ProjectPathName = FileName
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                CodeBase.Dialog.OpenNamedBuildFile()
                ' The user is told, and the program is left with a new untitled model.
                Assert.NotEmpty(mSession.DialogsShown.Skip(DialogsBefore))
                Assert.Equal("Untitled", CodeBase.GlobalMod.ProjectPathName)
            End Sub)
    End Sub

End Class
