Option Compare Text

Imports System.Windows.Forms

' The steady-state solve of a pump lifting water 50 ft (PumpNetwork.psm, the toolbox's model
' saved by the program, its pump curve entered in the file): a reservoir at 50 ft of water,
' 100 ft of pipe, a pump of curve H = 120 - 0.005 Q^2 (feet, gal/min) and 70% efficiency,
' 100 ft of pipe, a reservoir at 100 ft; the pipes as in SimpleNetwork.psm (2 in, 0.0018 in
' roughness), water at 70 deg. F (62.30 lbm/ft3, 0.9817 cP).
<Collection("Program")>
Public Class PumpSolveTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    Private Shared Function Cell(ByVal Grid As CodeBase.AFTGrid, ByVal Row As Integer, ByVal Header As String) As Double
        For Col As Integer = 0 To Grid.Cols - 1
            If Grid.TextMatrix(0, Col).StartsWith(Header) Then Return CDbl(Grid.TextMatrix(Row, Col))
        Next
        Throw New Exception("No column " & Header)
    End Function

    ' By hand, where the curve meets the 50 ft lift plus Darcy-Weisbach/Colebrook losses of the
    ' two pipes: 87.63 gal/min (12.163 lbm/s, 8.949 ft/s, Re 140,900, f 0.02123, 15.80 ft lost in
    ' each pipe), 81.61 ft of head, 35.31 psid; 62.30 * 0.19523 * 81.61 / 550 / 0.7 = 2.578 hp.
    <Fact>
    Public Sub APumpRunsWhereItsCurveMeetsTheLiftAndPipeLossesAndItsSummaryShowsIt()
        mSession.Run(
            Sub()
                Dim Name As String = "PumpNetwork" & Guid.NewGuid().ToString("N") & ".psm"
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, Name)
                IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(PumpSolveTests).Assembly.Location), "PumpNetwork.psm"), FileName, True)
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = Name
                CodeBase.Dialog.OpenNamedBuildFile()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                ' As Analysis > Run Model and View Output do (see SolveTests).
                CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
                CodeBase.GlobalMod.FORMIterate.Show()
                Application.DoEvents()
                Assert.Equal("Solution Progress - Complete", CodeBase.GlobalMod.FORMIterate.Text)
                CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.PerformClick()
                CodeBase.GlobalMod.FORMIterate.Close()
                CodeBase.OUTPUT.ArrangeFormOutput()
                Assert.Empty(mSession.DialogsShown.Skip(DialogsBefore))

                Assert.Equal(12.163, CodeBase.GlobalMod.PipeObj(1).OutputFlowPipe, 0.01)
                Assert.Equal(35.31, CodeBase.GlobalMod.PipeObj(2).OutputPressureStag(1) - CodeBase.GlobalMod.PipeObj(1).OutputPressureStag(2), 0.02)

                Dim Pumps As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_Summary(CodeBase.OutputForm.summarygridEnum.summarygridPump)
                Assert.Equal(2, Pumps.Rows)
                Assert.Equal(87.63, Cell(Pumps, 1, "Vol." & vbCrLf & "Flow"), 0.05)
                Assert.Equal(35.31, Cell(Pumps, 1, "dP"), 0.02)
                Assert.Equal(81.61, Cell(Pumps, 1, "dH"), 0.05)
                Assert.Equal(70.0, Cell(Pumps, 1, "Overall" & vbCrLf & "Efficiency"), 0.01)
                Assert.Equal(2.578, Cell(Pumps, 1, "Overall" & vbCrLf & "Power"), 0.005)
            End Sub)
    End Sub

End Class
