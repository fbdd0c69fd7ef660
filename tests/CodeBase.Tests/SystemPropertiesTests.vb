Option Compare Text

' The settings windows of the Analysis menu, opened as the menu opens them.
<Collection("Program")>
Public Class SystemPropertiesTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    <Fact>
    Public Sub SystemPropertiesOpensWithTheModelsFluid()
        mSession.Run(
            Sub()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                ' The standard fluids beside the program (the runner is the process here).
                CodeBase.COMPDATA.DatabaseObj(1).FileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(CodeBase.StartForm).Assembly.Location), "Fluids.dat")
                CodeBase.CUSTOM.ReadCustomFluids()
                CodeBase.GlobalMod.FORMMDI.MNU_AnalysisFluid()
                Assert.Equal(1, mSession.DialogsShown.Skip(DialogsBefore).Count())
            End Sub)
    End Sub

End Class
