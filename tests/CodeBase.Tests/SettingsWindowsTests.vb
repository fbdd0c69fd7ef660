Option Compare Text

' The settings windows of the Analysis menu, opened as the menu opens them: a temperature
' changed and accepted is kept in the model, ticks the check list and is shown again; one
' cancelled is not.
<Collection("Program")>
Public Class SettingsWindowsTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' Runs the menu command Open; once its window of type T is up, Answer works it (handed to the
    ' window's thread, as the session's guard hands it its Close).
    Friend Shared Sub OpenWindow(Of T As System.Windows.Forms.Form)(ByVal Open As Action, ByVal Answer As Action(Of T))
        Dim Failure As Exception = Nothing
        Dim Answered As Integer = 0
        Dim Watch As New System.Threading.Timer(
            Sub(State)
                Dim Forms As New List(Of System.Windows.Forms.Form)
                Try
                    For Each F As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                        Forms.Add(F)
                    Next
                Catch ex As InvalidOperationException
                    Exit Sub
                End Try
                For Each F As System.Windows.Forms.Form In Forms
                    If TypeOf F Is T AndAlso F.Visible AndAlso F.IsHandleCreated _
                        AndAlso Threading.Interlocked.Exchange(Answered, 1) = 0 Then
                        F.BeginInvoke(New Action(
                            Sub()
                                Try
                                    Answer(CType(F, T))
                                Catch ex As Exception
                                    Failure = ex
                                    F.Close()
                                End Try
                            End Sub))
                    End If
                Next
            End Sub, Nothing, 5, 5)
        ProgramSession.Answering = GetType(T)
        Try
            Open()
        Finally
            ProgramSession.Answering = Nothing
            Watch.Dispose()
        End Try
        If Failure IsNot Nothing Then Throw New Exception("In the window", Failure)
    End Sub

    <Fact>
    Public Sub ATemperatureAcceptedIsKeptAndACancelledOneIsNot()
        mSession.Run(
            Sub()
                ' The standard fluids beside the program (the runner is the process here).
                CodeBase.COMPDATA.DatabaseObj(1).FileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(CodeBase.StartForm).Assembly.Location), "Fluids.dat")
                CodeBase.CUSTOM.ReadCustomFluids()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                Dim Shown As String = ""
                ' The check list docked in the main window follows the fluid's status.
                Dim CheckList As System.Windows.Forms.CheckedListBox = CodeBase.GlobalMod.FormChecklist.CheckListUC_OnForm.LST_CheckList
                CodeBase.GlobalMod.FORMMDI(2) = False
                Assert.False(CheckList.GetItemChecked(1))
                ' Its lines are those of the status bar: the transient and optimization modules' are hidden here.
                Assert.DoesNotContain("Specify Transient Control", CheckList.Items.Cast(Of String)())

                OpenWindow(Of CodeBase.SystemPropertiesForm_Fathom)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisFluid, Sub(F)
                                         Assert.Equal("Water at 1 atm", F.TVW_ProjectFluids.Nodes(0).Text)
                                         F.TXT_Temperature.Text = "85"
                                         F.BTN_OK.PerformClick()
                                     End Sub)
                Assert.Equal(85.0!, CodeBase.COMPDATA.SystemData.Temperature)
                Assert.True(CheckList.GetItemChecked(1))
                Assert.Equal("Water at 1 atm", CodeBase.COMPDATA.SystemData.ProjectFluid(1).FluidName)

                OpenWindow(Of CodeBase.SystemPropertiesForm_Fathom)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisFluid, Sub(F)
                                         Shown = F.TXT_Temperature.Text
                                         F.TXT_Temperature.Text = "40"
                                         F.BTN_Cancel.PerformClick()
                                     End Sub)
                Assert.Equal(85.0!, CInt(Shown))
                Assert.Equal(85.0!, CodeBase.COMPDATA.SystemData.Temperature)
                ' No message on the way (the window itself may be seen by the session's guard).
                Assert.DoesNotContain(mSession.DialogsShown.Skip(DialogsBefore), Function(D) D.StartsWith(CodeBase.GlobalMod.AFTAppName & ":"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ASolutionToleranceAcceptedIsKept()
        mSession.Run(
            Sub()
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                Dim Shown As String = ""
                ' The relative change is checked; the absolute tolerance, unused, stays 0.
                OpenWindow(Of CodeBase.SolutionControlForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisSolution,
                                                            Sub(F)
                                                                F.CMB_FlowType.SelectedIndex = 1
                                                                F.TXT_AbsFlow.Text = "0"
                                                                F.TXT_RelFlow.Text = "0.0002"
                                                                F.BTN_OK.PerformClick()
                                                            End Sub)
                OpenWindow(Of CodeBase.SolutionControlForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisSolution,
                                                            Sub(F)
                                                                Shown = F.TXT_RelFlow.Text
                                                                F.BTN_Cancel.PerformClick()
                                                            End Sub)
                Assert.Equal(0.0002!, CodeBase.COMPDATA.SolutionData.RelFlow)
                Assert.Equal(0.0002!, CSng(Shown))
                Assert.DoesNotContain(mSession.DialogsShown.Skip(DialogsBefore), Function(D) D.StartsWith(CodeBase.GlobalMod.AFTAppName & ":"))
            End Sub)
    End Sub

    ' Sizing is the APS and ANS modules' and neither is licensed here: the Sizing menu and
    ' Automated Sizing stay hidden, and Cost Settings offers the cost settings alone.
    <Fact>
    Public Sub WithoutTheSizingModulesOnlyTheCostSettingsAreOffered()
        mSession.Run(
            Sub()
                Dim Menus As CodeBase.MDI_Form = CodeBase.GlobalMod.FORMMenus
                Dim Tabs As New List(Of String)
                CodeBase.PRIMARY.ChangeMenus(CodeBase.GlobalMod.FORMMDI.PrimaryWindowActive)
                Assert.False(Menus.ts_Optimization.Visible)
                Assert.False(Menus.ts_sm_Analysis_AutoSize.Visible)
                Assert.True(Menus.tb_Analysis_CostSettings.Visible)
                OpenWindow(Of CodeBase.OptimizationControlForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisOptimization,
                                                                Sub(F)
                                                                    For Each Page As System.Windows.Forms.TabPage In F.TAB_Control.TabPages
                                                                        Tabs.Add(Page.Text)
                                                                    Next
                                                                    F.BTN_Cancel.PerformClick()
                                                                End Sub)
                Assert.Equal(New String() {"Cost Settings"}, Tabs)
            End Sub)
    End Sub

    ' The laminar correction chosen for the fittings (the Adjusted Turbulent K Factor method) is
    ' kept on OK and shown again; it is not overwritten with None at the usual complexity level.
    <Fact>
    Public Sub TheChosenLaminarCorrectionMethodIsKept()
        mSession.Run(
            Sub()
                Dim Method As Integer = CodeBase.COMPDATA.SystemData.KCorrectForNonnewtonianMethod
                Dim InTurbulent As Boolean = CodeBase.COMPDATA.SystemData.UseATKFInTurbulent
                Dim Corrections As Integer = CodeBase.COMPDATA.SystemData.KCorrectForNonnewtonian
                Dim Shown As Boolean = False
                Try
                    OpenWindow(Of CodeBase.SystemPropertiesForm_Fathom)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisFluid, Sub(F)
                                             F.OPT_Fittings_EqLen.Checked = True
                                             F.CHK_ATKFInTurbulent.Checked = True
                                             F.BTN_OK.PerformClick()
                                         End Sub)
                    Assert.Equal(1, CodeBase.COMPDATA.SystemData.KCorrectForNonnewtonianMethod)
                    Assert.True(CodeBase.COMPDATA.SystemData.UseATKFInTurbulent)
                    OpenWindow(Of CodeBase.SystemPropertiesForm_Fathom)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisFluid, Sub(F)
                                             Shown = F.OPT_Fittings_EqLen.Checked
                                             F.BTN_Cancel.PerformClick()
                                         End Sub)
                    Assert.True(Shown)
                Finally
                    CodeBase.COMPDATA.SystemData.KCorrectForNonnewtonianMethod = Method
                    CodeBase.COMPDATA.SystemData.UseATKFInTurbulent = InTurbulent
                    CodeBase.COMPDATA.SystemData.KCorrectForNonnewtonian = Corrections
                End Try
            End Sub)
    End Sub

    ' Chempak's fluids read from a folder that lacks its data files: a message says so and the
    ' list stays empty, and no empty data file is made there.
    <Fact>
    Public Sub MissingChempakDataFilesAreReported()
        mSession.Run(
            Sub()
                Dim Folder As String = IO.Path.Combine(mSession.TempDir, "chempak")
                Dim ChempakPath As CodeBase.CPathObj = CodeBase.GlobalMod.PathObj(CodeBase.CommonFiles.PathTypeEnum.ChemPakObj)
                Dim OldFolder As String = ChempakPath.CurrentPath
                IO.Directory.CreateDirectory(Folder)
                Dim DialogsBefore As Integer = mSession.DialogsShown.Count
                ChempakPath.SetUpPathObj("CHEMPAK", "", Folder)
                Try
                    CodeBase.Fluid.LoadChempakFluidsFromDisk()
                Finally
                    ChempakPath.SetUpPathObj("CHEMPAK", "", OldFolder)
                End Try
                Assert.Equal(0, CodeBase.Fluid.NumChempakFluids)
                Assert.Contains(mSession.DialogsShown.Skip(DialogsBefore), Function(D) D.Contains("Cannot find Chempak data file"))
                Assert.Empty(IO.Directory.GetFiles(Folder))
            End Sub)
    End Sub

    ' The number checks as the settings windows call them: a bound a value must pass with 1 (a
    ' density 0, 1 refuses 0), one it may equal with 0, no maximum with 2.
    <Fact>
    Public Sub TheNumberChecksTakeTheKindsTheWindowsPass()
        mSession.Run(
            Sub()
                Dim Box As New System.Windows.Forms.TextBox
                Dim Check = Function(Text As String, MinKind As Integer, Max As Single, MaxKind As Integer) As Boolean
                                Dim Failed As Boolean = False
                                Box.Text = Text
                                CodeBase.CommonControls.CheckParameterMagnitude(Box, "Value", 0, MinKind, Max, MaxKind, Failed)
                                Return Failed
                            End Function
                Assert.False(Check("4000", 1, 1, 2))
                Assert.True(Check("0", 1, 0, 2))
                Assert.True(Check("-1", 1, 0, 2))
                Assert.False(Check("0", 0, 0, 2))
                Assert.False(Check("2300", 1, 4000, 1))
                Assert.True(Check("5000", 1, 4000, 1))
            End Sub)
    End Sub

End Class
