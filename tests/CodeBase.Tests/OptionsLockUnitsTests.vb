Option Compare Text

' Arrange > Lock Object, Tools > User Options (the NFPA settings kept and in force), and the
' preferred units of a metric model in System Properties.
<Collection("Program")>
Public Class OptionsLockUnitsTests

    ''' <summary>
    ''' The program session shared by the tests of the Program collection; each test hands its body
    ''' to Run.
    ''' </summary>
    Private ReadOnly mSession As ProgramSession

    ''' <summary>
    ''' xUnit passes in the session that the Program collection shares, so all these tests act on
    ''' one running program.
    ''' </summary>
    Public Sub New(ByVal Session As ProgramSession)
        mSession = Session
    End Sub

    ' A junction placed and selected, locked from the Arrange menu: it can't be dragged; again, it can.
    <Fact>
    Public Sub LockObjectLocksTheSelectedJunctionAndUnlocksItAgain()
        mSession.Run(
            Sub()
                ' A click on the branch image of the toolbox adds a junction; the test takes the
                ' junction at MaxJctIndex as that new one.
                CodeBase.GlobalMod.FORMWorkspace.IMG_Toolbox(CodeBase.GlobalMod.JunctionTypeEnum.BRANCH).PerformClick()
                Dim Index As Integer = CodeBase.GlobalMod.MaxJctIndex
                Dim Jct As CodeBase.CJctCommon = CodeBase.GlobalMod.JctObj(Index)
                CodeBase.WORKMOD.SelectObjectGraphics(Index)
                ' The same menu call does both jobs: with the lock button unpressed it locks the
                ' selection, and with it pressed it unlocks it.
                Assert.False(CodeBase.GlobalMod.FORMMenus.tb_Arrange_lock.Pressed)
                CodeBase.GlobalMod.FORMMDI.MNU_ArrangeLock()
                Assert.True(Jct.Locked)
                ' The lock is checked twice, on the junction's flag and on its diagram image,
                ' where Movable being False is what stops a drag.
                Assert.False(Jct.GoJunction.Image.Movable)
                ' The junction is selected again so the toolbar catches up with the lock, and the
                ' button then reads as pressed before the second call.
                CodeBase.WORKMOD.SelectObjectGraphics(Index)
                Assert.True(CodeBase.GlobalMod.FORMMenus.tb_Arrange_lock.Pressed)
                CodeBase.GlobalMod.FORMMDI.MNU_ArrangeLock()
                Assert.False(Jct.Locked)
            End Sub)
    End Sub

    ' NFPA enabled with Hazen-Williams 130 on the NFPA tab: in force on OK (the NFPA Options item shows), kept by
    ' an OK on the General tab alone, and in the settings file, read back as the program reads it at start.
    <Fact>
    Public Sub NFPASettingsTakeEffectOnOKAndLastInTheSettingsFile()
        mSession.Run(
            Sub()
                ' Finally turns NFPA off in memory, in the settings file and in the menus, so
                ' later tests in the shared session start without it even when an assert fails.
                Try
                    SettingsWindowsTests.OpenWindow(Of CodeBase.UserOptionsForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_OptionsGeneral,
                        Sub(F)
                            F.TAB_Options.SelectedTab = F.TAB_NFPA
                            F.NFPA_Options.CHK_NFPAEnable.Checked = True
                            F.NFPA_Options.TXT_HWValue.Text = "130"
                            F.BTN_OK.PerformClick()
                        End Sub)
                    ' A second OK from the General tab alone must not clear the NFPA values set on
                    ' the first visit.
                    SettingsWindowsTests.OpenWindow(Of CodeBase.UserOptionsForm)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_OptionsGeneral, Sub(F) F.BTN_OK.PerformClick())
                    Assert.Equal(CodeBase.GlobalMod.NFPAmodeEnum.NFPAmodeExhaustive, CodeBase.GlobalMod.FORMMDI.NFPAMode)
                    Assert.True(CodeBase.GlobalMod.FORMMenus.tb_Tools_NFPAOptions.Visible)
                    ' Both values are cleared before the read, so the exhaustive mode and the 130
                    ' can only come back from the settings file.
                    CodeBase.COMPDATA.GeneralPref.NFPAAccessMode = CodeBase.GlobalMod.NFPAmodeEnum.NFPAmodeUnavailable
                    CodeBase.COMPDATA.GeneralPref.NFPAHWValue = 0
                    CodeBase.IOFILES.Read_INI_GeneralPref(1)
                    Assert.Equal(CodeBase.GlobalMod.NFPAmodeEnum.NFPAmodeExhaustive, CodeBase.COMPDATA.GeneralPref.NFPAAccessMode)
                    Assert.Equal(130.0!, CodeBase.COMPDATA.GeneralPref.NFPAHWValue)
                Finally
                    CodeBase.COMPDATA.GeneralPref.NFPAAccessMode = CodeBase.GlobalMod.NFPAmodeEnum.NFPAmodeUnavailable
                    ' The off state is written back to the file; otherwise the next read of the
                    ' settings would turn NFPA on again.
                    CodeBase.IOFILES.Write_INI_GeneralPref()
                    CodeBase.GlobalMod.FORMMDI.NFPAMode = CodeBase.GlobalMod.NFPAmodeEnum.NFPAmodeDisable
                    ' The menus are rebuilt for the active window, so the NFPA Options item goes
                    ' back to its normal state.
                    CodeBase.PRIMARY.ChangeMenus(CodeBase.GlobalMod.FORMMDI.PrimaryWindowActive)
                End Try
            End Sub)
    End Sub

    ' The start-up dialog's Metric Defaults with standard water: System Properties shows the
    ' fluid's density, viscosity and vapour pressure in the model's preferred units.
    <Fact>
    Public Sub SystemPropertiesOfAMetricModelShowThePreferredUnits()
        mSession.Run(
            Sub()
                ' Clone gives a separate array, so the changes made through the start-up dialog
                ' don't reach the copy that Finally puts back.
                Dim Preferred() As String = CType(CodeBase.COMPDATA.ParameterData.PreferredUnits.Clone(), String())
                Dim UnitSystem As Integer = CodeBase.COMPDATA.ParameterData.UnitSystem
                Dim Shown As New List(Of String)
                Try
                    ' The fluid list is read from Fluids.dat beside the program assembly before
                    ' the dialog opens, so standard water can be offered.
                    CodeBase.COMPDATA.DatabaseObj(1).FileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(CodeBase.StartForm).Assembly.Location), "Fluids.dat")
                    CodeBase.CUSTOM.ReadCustomFluids()
                    ' With this preference on, SetupPSIM shows the start-up form; Finally turns it
                    ' off again.
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = True
                    SettingsWindowsTests.OpenWindow(Of CodeBase.PSIMStartupForm)(AddressOf CodeBase.COMMON.SetupPSIM,
                        Sub(F)
                            F.OPT_O1_UnitSystem_BothMetric.Checked = True
                            F.OPT_O1_Water.Checked = True
                            F.BTN_O1_BuildModel.PerformClick()
                        End Sub)
                    ' This checks that metric units are in force as soon as the model is built,
                    ' before System Properties is opened.
                    Assert.Equal("kg/m3", CodeBase.COMPDATA.ParameterData.PreferredUnits(CodeBase.UNITS.UnitTypeEnum.UnitType_Density))
                    SettingsWindowsTests.OpenWindow(Of CodeBase.SystemPropertiesForm_Fathom)(AddressOf CodeBase.GlobalMod.FORMMDI.MNU_AnalysisFluid,
                        Sub(F)
                            ' Only the texts of the unit boxes are read; Cancel leaves the fluid
                            ' settings of the model unchanged.
                            Shown.AddRange({F.CMB_DensityUnits.Text, F.CMB_ViscosityUnits.Text, F.CMB_VaporPressureUnits.Text, F.CMB_TemperatureUnits.Text})
                            F.BTN_Cancel.PerformClick()
                        End Sub)
                    ' Viscosity is compared with the model's own preferred unit rather than a
                    ' fixed text.
                    Assert.Equal({"kg/m3", CodeBase.COMPDATA.ParameterData.PreferredUnits(CodeBase.UNITS.UnitTypeEnum.UnitType_Viscosity), "kPa", "deg. C"}, Shown)
                Finally
                    CodeBase.COMPDATA.GeneralPref.ShowStartUpWindow = False
                    ' The units, the unit system and SIDefault are put back, so later tests again
                    ' see the units they began with.
                    CodeBase.COMPDATA.ParameterData.PreferredUnits = Preferred
                    CodeBase.COMPDATA.ParameterData.UnitSystem = UnitSystem
                    CodeBase.COMPDATA.ParameterData.SIDefault = False
                End Try
            End Sub)
    End Sub

End Class
