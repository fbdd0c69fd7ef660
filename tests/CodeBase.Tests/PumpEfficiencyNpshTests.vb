Option Compare Text

Imports System.Windows.Forms

' The pump's efficiency and NPSH required entered in its window as points at its curve flows,
' saved with the model, and solved into the pump's power and NPSH required.
<Collection("Program")>
Public Class PumpEfficiencyNpshTests
    Implements IDisposable

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mSession.Run(Sub()
                         CodeBase.WORKMOD.ClearModelObjects()
                         CodeBase.GRAPHICS.ClearOutputWindows(False, False, False, False, False)
                         CodeBase.WORKMOD.InitializeProjectObjects()
                     End Sub)
    End Sub

    ' Opens the pump's window as a double-click on the workspace does, and answers it.
    Private Shared Sub OpenPump(ByVal Answer As Action(Of CodeBase.PumpForm))
        Dim Cancelled As Boolean
        SettingsWindowsTests.OpenWindow(Of CodeBase.PumpForm)(Sub()
                                                                  CodeBase.GlobalMod.FORMWorkspace.WorkspaceJctIndex = Enumerable.Range(1, CodeBase.GlobalMod.MaxJctIndex).First(Function(J) CodeBase.GlobalMod.JctObj(J).JctType = CodeBase.GlobalMod.JunctionTypeEnum.Pump)
                                                                  CodeBase.WORKMOD.ShowJctSpecForm(1, Cancelled)
                                                              End Sub, Answer)
    End Sub

    ' The edit or (Col 2) units list of entry Caption.
    Private Shared Function Entry(ByVal F As CodeBase.PumpForm, ByVal Caption As String, Optional ByVal Col As Integer = 1) As Control
        Dim Label As Control = F.TBL_Data.Controls.Cast(Of Control).First(Function(C) C.Text = Caption)
        Return F.TBL_Data.GetControlFromPosition(Col, F.TBL_Data.GetRow(Label))
    End Function

    ' PumpNetwork.psm's pump given its curve H = 120 - 0.005 Q^2 (feet, gal/min) again, the
    ' efficiency 1.6 Q - 0.008 Q^2 (percent) and the NPSH required 2 + 0.0004 Q^2 (feet) as four
    ' points each. It runs at 87.63 gal/min and 81.61 ft (see PumpSolveTests), so by hand:
    ' efficiency 140.21 - 61.43 = 78.78 %, power 62.30 * 0.19523 * 81.61 / 550 / 0.7878 = 2.291 hp,
    ' NPSH required 2 + 3.072 = 5.072 ft.
    <Fact>
    Public Sub EfficiencyAndNpshPointsEnteredInThePumpWindowGiveThePowerAndNpshRequiredAfterSaveAndOpen()
        mSession.Run(
            Sub()
                mSession.OpenModel("PumpNetwork")
                OpenPump(Sub(F)
                             Entry(F, "Curve Flows").Text = "0, 50, 100, 150"
                             Entry(F, "Curve Heads").Text = "120, 107.5, 70, 7.5"
                             Entry(F, "Curve Efficiencies").Text = "0, 60, 80, 60"
                             CodeBase.CommonControls.Change_ComboBox_ListIndex(Entry(F, "Curve Efficiencies", 2), "Percent")
                             Entry(F, "Curve NPSH Required (head units)").Text = "2, 3, 6, 11"
                             F.BTN_OK.PerformClick()
                         End Sub)
                Dim FileName As String = CodeBase.GlobalMod.ProjectPathName
                CodeBase.Dialog.SaveProjectDialog(False)
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.Dialog.OpenNamedBuildFile()

                CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
                CodeBase.GlobalMod.FORMIterate.Show()
                Application.DoEvents()
                CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.PerformClick()
                CodeBase.GlobalMod.FORMIterate.Close()
                CodeBase.OUTPUT.ArrangeFormOutput()
                Dim Pumps As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_Summary(CodeBase.OutputForm.summarygridEnum.summarygridPump)
                Dim Cell As Func(Of String, Double) = Function(Header) CDbl(Pumps.TextMatrix(1, Enumerable.Range(0, Pumps.Cols).First(Function(C) Pumps.TextMatrix(0, C).StartsWith(Header))))
                Assert.Equal(87.63, Cell("Vol." & vbCrLf & "Flow"), 0.05)
                Assert.Equal(78.78, Cell("Overall" & vbCrLf & "Efficiency"), 0.02)
                Assert.Equal(2.291, Cell("Overall" & vbCrLf & "Power"), 0.005)
                Assert.Equal(5.072, Cell("NPSHR"), 0.005)

                Dim Shown As String = ""
                OpenPump(Sub(F)
                             Shown = Entry(F, "Curve Efficiencies").Text & " / " & Entry(F, "Curve NPSH Required (head units)").Text
                             F.BTN_Cancel.PerformClick()
                         End Sub)
                Assert.Equal("0, 48.75, 75, 78.75, 60 / 2, 2.5625, 4.25, 7.0625, 11", Shown)
            End Sub)
    End Sub

End Class
