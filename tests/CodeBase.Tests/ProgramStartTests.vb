Option Compare Text

' The start: StartForm sets the program up and leaves the main window with a model open.
<Collection("Program")>
Public Class ProgramStartTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub TheProgramStartsInItsMainWindowWithoutMessages()
        mSession.Run(
            Sub()
                Assert.NotNull(CodeBase.GlobalMod.FORMMDI)
                Assert.True(CodeBase.GlobalMod.FORMMDI.Visible)
                Assert.NotNull(CodeBase.GlobalMod.FORMWorkspace)
                Assert.True(CodeBase.COMPDATA.ScenarioMgr.NumScenarios >= 1)
            End Sub)
        Assert.Empty(mSession.StartDialogs)
    End Sub

End Class
