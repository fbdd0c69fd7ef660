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

    ' Runs the model as Analysis > Run Model and View Output do: the pump summary's value under a
    ' heading.
    Private Shared Function RunModel() As Func(Of String, Double)
        CodeBase.GlobalMod.FORMIterate = New CodeBase.IterateForm
        CodeBase.GlobalMod.FORMIterate.Show()
        Application.DoEvents()
        CodeBase.GlobalMod.FORMIterate.BTN_ViewOutput.PerformClick()
        CodeBase.GlobalMod.FORMIterate.Close()
        CodeBase.OUTPUT.ArrangeFormOutput()
        Dim Pumps As CodeBase.AFTGrid = CodeBase.GlobalMod.FORMOutput.GRDLST_Summary(CodeBase.OutputForm.summarygridEnum.summarygridPump)
        Return Function(Header) CDbl(Pumps.TextMatrix(1, Enumerable.Range(0, Pumps.Cols).First(Function(C) Pumps.TextMatrix(0, C).StartsWith(Header))))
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

                Dim Cell As Func(Of String, Double) = RunModel()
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

    ' PumpNetwork.psm's pump made a fixed flow pump of 100 gal/min with a nominal efficiency of 65 %
    ' and NPSH required of 10 ft. By hand: 13.881 lbm/s at 10.21 ft/s, Re 160,700, f 0.02095,
    ' 20.372 ft lost in each pipe, so 50 + 40.744 = 90.744 ft of head and
    ' 13.881 * 90.744 / 0.65 / 550 = 3.523 hp. They are offered for the fixed flow pump only, not
    ' for the model's curve pump.
    <Fact>
    Public Sub AFixedFlowPumpsNominalEfficiencyAndNpshGiveItsPowerAndNpshRequired()
        mSession.Run(
            Sub()
                mSession.OpenModel("PumpNetwork")
                Dim Offered As String = ""
                OpenPump(Sub(F)
                             Offered = (Entry(F, "Nominal Efficiency").Enabled Or Entry(F, "Nominal NPSH Required", 2).Enabled) & "/"
                             CType(Entry(F, "Pump Model"), ComboBox).SelectedIndex = 1
                             Offered &= Entry(F, "Nominal Efficiency", 2).Enabled And Entry(F, "Nominal NPSH Required").Enabled
                             CodeBase.CommonControls.Change_ComboBox_ListIndex(Entry(F, "Design Flow or Fixed Value", 2), "gal/min")
                             Entry(F, "Design Flow or Fixed Value").Text = "100"
                             CodeBase.CommonControls.Change_ComboBox_ListIndex(Entry(F, "Nominal Efficiency", 2), "Percent")
                             Entry(F, "Nominal Efficiency").Text = "65"
                             CodeBase.CommonControls.Change_ComboBox_ListIndex(Entry(F, "Nominal NPSH Required", 2), "feet")
                             Entry(F, "Nominal NPSH Required").Text = "10"
                             F.BTN_OK.PerformClick()
                         End Sub)
                Assert.Equal("False/True", Offered)
                Dim Cell As Func(Of String, Double) = RunModel()
                Assert.Equal(100.0, Cell("Vol." & vbCrLf & "Flow"), 0.01)
                Assert.Equal(90.744, Cell("dH"), 0.03)
                Assert.Equal(65.0, Cell("Overall" & vbCrLf & "Efficiency"), 0.01)
                Assert.Equal(3.523, Cell("Overall" & vbCrLf & "Power"), 0.002)
                Assert.Equal(10.0, Cell("NPSHR"), 0.001)
            End Sub)
    End Sub

End Class
