Option Compare Text

' The pipe window's material library, fittings and design alerts, and the loss models of the
' orifice, heat exchanger and general component windows, as the workspace opens them.
<Collection("Program")>
Public Class PipeWindowTests

    Private ReadOnly mSession As ProgramSession

    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' Opens the window of pipe 1 as a double-click on the workspace does.
    Friend Shared Sub OpenPipe(ByVal Answer As Action(Of CodeBase.PipeForm))
        SettingsWindowsTests.OpenWindow(Of CodeBase.PipeForm)(Sub()
                                                                  CodeBase.GlobalMod.FORMWorkspace.WorkspacePipeIndex = 1
                                                                  CodeBase.WORKMOD.OpenSpecWindow(0, 0)
                                                              End Sub, Answer)
    End Sub

    Private Shared Sub Choose(ByVal F As CodeBase.PipeForm, ByVal Caption As String, ByVal Item As String)
        Dim List As System.Windows.Forms.ComboBox = JunctionWindowTests.Entry(F, Caption)
        List.SelectedIndex = List.Items.IndexOf(Item)
    End Sub

    ' Steel, 2 inch, schedule 40 of the program's own database: the window shows its 2.067 inch
    ' inner diameter, and the pipe keeps it after OK.
    <Fact>
    Public Sub AMaterialSizeAndScheduleChosenGiveThePipeItsInnerDiameter()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                ' The program's own database beside the program (the runner is the process here).
                CodeBase.COMPDATA.DatabaseObj(1).FileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(CodeBase.StartForm).Assembly.Location), "Fluids.dat")
                CodeBase.CUSTOM.ReadCustomFluids()
                Dim Shown As String = ""
                OpenPipe(Sub(F)
                             Choose(F, "Material", "Steel - ANSI")
                             Choose(F, "Size", "2 inch")
                             Choose(F, "Schedule", "Schedule 40")
                             CodeBase.CommonControls.Change_ComboBox_ListIndex(JunctionWindowTests.UnitsOf(F, "Inner Diameter"), "inches")
                             Choose(F, "Schedule", "Schedule 80")
                             Choose(F, "Schedule", "Schedule 40")
                             Shown = JunctionWindowTests.Entry(F, "Inner Diameter").Text
                             F.BTN_OK.PerformClick()
                         End Sub)
                Assert.Equal("2.067", Shown)
                With CodeBase.GlobalMod.PipeObj(1)
                    Assert.Equal("Steel - ANSI/2 inch/Schedule 40", .Material & "/" & .Size & "/" & .MaterialType)
                    Assert.Equal(2.067, 12 * .ID * CodeBase.UNITS.Convert_To_Feet(.IDUnits), 3)
                End With
            End Sub)
    End Sub

    ' A pipe just drawn on a new model given a 2 inch inner diameter and no material keeps it
    ' (1/6 ft) and shows it again.
    <Fact>
    Public Sub AnInnerDiameterEnteredWithoutAMaterialIsKeptAtTheFirstEntry()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                GetType(CodeBase.WorkspaceForm).GetMethod("AddPipeFromToolbox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(CodeBase.GlobalMod.FORMWorkspace, New Object() {New PointF(96, 288), New PointF(288, 288)})
                Dim Shown As String = ""
                OpenPipe(Sub(F)
                             CodeBase.CommonControls.Change_ComboBox_ListIndex(JunctionWindowTests.UnitsOf(F, "Inner Diameter"), "inches")
                             JunctionWindowTests.Entry(F, "Inner Diameter").Text = "2"
                             F.BTN_OK.PerformClick()
                         End Sub)
                Assert.Equal(1 / 6, CodeBase.GlobalMod.PipeObj(1).IDFeet, 5)
                OpenPipe(Sub(F)
                             Shown = JunctionWindowTests.Entry(F, "Inner Diameter").Text & " " & JunctionWindowTests.UnitsOf(F, "Inner Diameter").Text
                             F.BTN_Cancel.PerformClick()
                         End Sub)
                Assert.Equal("2 inches", Shown)
            End Sub)
    End Sub

    ' An additional K and a design alert set entered are kept in the pipe's loss list and alerts.
    <Fact>
    Public Sub AnAdditionalKAndADesignAlertSetAreKeptByThePipe()
        mSession.Run(
            Sub()
                mSession.OpenModel("SimpleNetwork")
                OpenPipe(Sub(F)
                             JunctionWindowTests.Entry(F, "Additional K").Text = "1.5"
                             JunctionWindowTests.Entry(F, "Design Alert Sets").Text = "3"
                             F.BTN_OK.PerformClick()
                         End Sub)
                With CodeBase.GlobalMod.PipeObj(1)
                    Assert.Equal(1.5F, .AddLossObj.CalcTotalK(False, 1), 3)
                    Assert.Equal("1/3", .NumDesignAlerts & "/" & .DesignAlertSetID(1))
                End With
            End Sub)
    End Sub

    ' A pipe whose bends also carry their actual places (vertex type 1), as a model file may give
    ' them, keeps them through its window's OK and the save.
    <Fact>
    Public Sub ThePipesActualVertexPlacesAreSavedAfterItsWindow()
        mSession.Run(
            Sub()
                Dim FileName As String = IO.Path.Combine(mSession.TempDir, "ActualVertices.psm")
                Dim Line As String = "1,Pipe,feet,feet,0,1,100,0,1,2,96,96,0,10,20,5,288,96,0,210,20,5,feet,"
                IO.File.WriteAllText(FileName, IO.File.ReadAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ProgramSession).Assembly.Location), "SimpleNetwork.psm")).Replace("1,Pipe,feet,feet,0,1,100,0,0,2,100,100,0,300,100,0,None,", Line))
                CodeBase.GlobalMod.ProjectPathName = FileName
                CodeBase.GlobalMod.ProjectName = "ActualVertices.psm"
                CodeBase.Dialog.OpenNamedBuildFile()
                OpenPipe(Sub(F) F.BTN_OK.PerformClick())
                CodeBase.Dialog.SaveProjectDialog(False)
                Assert.Contains(vbLf & Line, IO.File.ReadAllText(FileName))
            End Sub)
    End Sub

    ' DP = 2 + 0.001 Q^2 (feet, gal/min) entered as points with the curve model: the orifice keeps
    ' the model and the fitted curve, which it reads as an orifice of type 2.
    <Fact>
    Public Sub ALossCurveChosenInTheOrificeWindowIsFitted()
        mSession.Run(
            Sub()
                CodeBase.GlobalMod.ModelSavedFlag = True
                CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.ORIFICE).PerformClick()
                Dim Jct As Integer = CodeBase.GlobalMod.MaxJctIndex
                JunctionWindowTests.OpenJct(Of CodeBase.OrificeForm)(Jct, Sub(F)
                                                                               CType(JunctionWindowTests.Entry(F, "Loss Model"), System.Windows.Forms.ComboBox).SelectedItem = "Pressure Drop Curve"
                                                                               JunctionWindowTests.Entry(F, "Curve Flows").Text = "0, 50, 100"
                                                                               JunctionWindowTests.Entry(F, "Curve Pressure Drops").Text = "2, 4.5, 12"
                                                                               CodeBase.CommonControls.Change_ComboBox_ListIndex(JunctionWindowTests.UnitsOf(F, "Curve Flows"), "gal/min")
                                                                               CodeBase.CommonControls.Change_ComboBox_ListIndex(JunctionWindowTests.UnitsOf(F, "Curve Pressure Drops"), "feet")
                                                                               F.BTN_OK.PerformClick()
                                                                           End Sub)
                With CodeBase.GlobalMod.JctObj(Jct).JOrifice
                    Assert.Equal("3/2/gal/min/feet", .LossType & "/" & .OrificeType & "/" & .FlowUnits & "/" & .PressureUnits)
                    Assert.Equal(2.0F, .CurveFitConstant(0), 3)
                    Assert.Equal(0.001F, .CurveFitConstant(2), 5)
                End With
            End Sub)
    End Sub

End Class
