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

    ' The start-up dialog's standard water at 60 deg. F, US units: the fluid is defined (ticked in
    ' the check list), by hand from the database's curves at 15.556 deg. C 999.00 kg/m3 =
    ' 62.366 lbm/ft3, 1.1353 cP, 1.7758 kPa = 0.2576 psia.
    <Fact>
    Public Sub TheStartUpDialogsStandardWaterDefinesTheFluid()
        mSession.Run(
            Sub()
                Try
                    CodeBase.GlobalMod.ModelSavedFlag = True
                    CodeBase.GlobalMod.FORMMDI.MNU_FileNew()
                    CodeBase.COMPDATA.DatabaseObj(1).FileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(CodeBase.StartForm).Assembly.Location), "Fluids.dat")
                    CodeBase.CUSTOM.ReadCustomFluids()
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = True
                    SettingsWindowsTests.OpenWindow(Of CodeBase.PSIMStartupForm)(AddressOf CodeBase.COMMON.SetupPSIM,
                        Sub(F)
                            F.OPT_O1_UnitSystem_BothUS.Checked = True
                            F.OPT_O1_Water.Checked = True
                            F.TXT_O1_Temperature.Text = "60"
                            F.BTN_O1_BuildModel.PerformClick()
                        End Sub)
                Finally
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = False
                End Try
                Assert.True(CodeBase.GlobalMod.FORMMDI.CheckList_Status(2))
                With CodeBase.COMPDATA.SystemData
                    Assert.Equal("lbm/ft3/cP/psia", .DensityUnits & "/" & .ViscosityUnits & "/" & .VaporPressureUnits)
                    Assert.Equal(62.366, .Density, 3)
                    Assert.Equal(1.1353, .Viscosity, 4)
                    Assert.Equal(0.2576, .VaporPressure, 4)
                End With
            End Sub)
    End Sub

    ' The start-up dialog's temperature emptied and the unit system switched to SI: the box stays
    ' empty, and 100 typed in deg. C then shown in deg. F is 212.
    <Fact>
    Public Sub AnEmptiedStartUpTemperatureSurvivesAUnitSystemSwitch()
        mSession.Run(
            Sub()
                Dim Shown As String = ""
                Try
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = True
                    SettingsWindowsTests.OpenWindow(Of CodeBase.PSIMStartupForm)(AddressOf CodeBase.COMMON.SetupPSIM,
                        Sub(F)
                            F.OPT_O1_UnitSystem_BothUS.Checked = True
                            F.TXT_O1_Temperature.Text = ""
                            F.OPT_O1_UnitSystem_BothMetric.Checked = True
                            Shown = F.TXT_O1_Temperature.Text & "/" & F.CMB_O1_TemperatureUnits.Text
                            F.TXT_O1_Temperature.Text = "100"
                            CodeBase.CommonControls.Change_ComboBox_ListIndex(F.CMB_O1_TemperatureUnits, "deg. F")
                            Shown &= " " & F.TXT_O1_Temperature.Text
                            F.Close()
                        End Sub)
                Finally
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = False
                End Try
                Assert.Equal("/deg. C 212", Shown)
            End Sub)
    End Sub

    ' The start-up dialog's quick start panel lights up while the pointer is over its banner, the
    ' child along its top edge; pressed there and dragged up out of the dialog, the pointer leaves
    ' the panel straight from the banner, and the panel goes back to its normal gradient.
    <Fact>
    Public Sub TheQuickStartPanelsHoverEndsWhenThePointerLeavesByItsTopBanner()
        mSession.Run(
            Sub()
                Dim Lit As String = ""
                Try
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = True
                    SettingsWindowsTests.OpenWindow(Of CodeBase.PSIMStartupForm)(AddressOf CodeBase.COMMON.SetupPSIM,
                        Sub(F)
                            Dim Pnl As CodeBase.RENVEVIAPanel = F.PNL_QuickStartOptions
                            Dim Bottom As New Point(Pnl.Width \ 2, Pnl.Height - 3)
                            Dim Shot As Func(Of Boolean) =
                                Function()
                                    Using Pic As New Bitmap(Pnl.Width, Pnl.Height)
                                        Pnl.DrawToBitmap(Pic, New Rectangle(0, 0, Pnl.Width, Pnl.Height))
                                        Return Pic.GetPixel(Bottom.X, Bottom.Y).ToArgb() = SystemColors.Info.ToArgb()
                                    End Using
                                End Function
                            Dim MoveTo As Action(Of Point) =
                                Sub(P)
                                    System.Windows.Forms.Cursor.Position = P
                                    For i As Integer = 1 To 20
                                        System.Windows.Forms.Application.DoEvents()
                                        Threading.Thread.Sleep(10)
                                    Next
                                End Sub
                            MoveTo(F.PNL_QuickStartBanner.PointToScreen(New Point(40, 10)))
                            Lit = Shot().ToString()
                            F.PNL_QuickStartBanner.Capture = True
                            MoveTo(F.PNL_QuickStartBanner.PointToScreen(New Point(40, -60)))
                            F.PNL_QuickStartBanner.Capture = False
                            MoveTo(F.PNL_QuickStartBanner.PointToScreen(New Point(40, -60)))
                            Lit &= " " & Shot().ToString()
                            F.Close()
                        End Sub)
                Finally
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = False
                End Try
                Assert.Equal("True False", Lit)
            End Sub)
    End Sub

End Class
