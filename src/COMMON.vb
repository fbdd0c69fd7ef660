Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Start-up and general routines: messages, delays, the application number, the start-up
''' dialog.
''' </summary>
Partial Module COMMON

    ''' <summary>
    ''' Shows a message box with the program name as its title.
    ''' </summary>
    Public Function ShowMessage(ByVal Message As String, ByVal Style As MsgBoxStyle, Optional ByVal HelpContextID As Integer = -1) As MsgBoxResult
        Return MsgBox(Message, Style, AFTAppName)
    End Function

    ''' <summary>
    ''' Shows a message box with the program name as its title. HelpContextID is -1 when there is
    ''' no help topic.
    ''' </summary>
    Public Function ShowMessage(ByVal Message As String, ByVal Icon As MessageBoxIcon, ByVal Buttons As MessageBoxButtons, ByVal HelpContextID As Integer) As DialogResult
        Return MessageBox.Show(Message, AFTAppName, Buttons, Icon)
    End Function

    ' LaunchApp's launch mode: in a normal window.
    Public Const LAUNCHMODENORMAL As Integer = 1

    ''' <summary>
    ''' Waits the given number of tenths of a second, keeping the windows painted.
    ''' </summary>
    Public Sub Delay(ByVal Tenths As Single)
        Dim Watch As Stopwatch = Stopwatch.StartNew()
        Do While Watch.ElapsedMilliseconds < Tenths * 100
            Application.DoEvents()
            System.Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' The number of this application (appNumbers); AppName is given its name.
    ''' </summary>
    Public Function GetAppNumber(Optional ByRef AppName As String = "") As Integer
        AppName = GetAppVersionString(5)
        Return appNumbers.appNumberPSIM
    End Function

    ''' <summary>
    ''' Writes the memory in use to the debug file, and shows it when ShowMsg is set.
    ''' </summary>
    Public Sub DbgWriteGlobalMemoryStatus(ByVal ShowMsg As Boolean)
        Dim Text As String
        Text = "Memory: managed " & Format(GC.GetTotalMemory(False) / 1024, "#,##0") & " KB, working set " &
               Format(Environment.WorkingSet / 1024, "#,##0") & " KB"
        WriteDebugLineToFile(Text, 0)
        If ShowMsg Then ShowMessage(Text, MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Start-up step for the debug call tree; the program records no calls, so there is nothing
    ''' to set up.
    ''' </summary>
    Public Sub InitializeCallTree()
    End Sub

    ''' <summary>
    ''' The start-up dialog, unless the general preferences turn it off: the user starts a new
    ''' model in US or metric units, with water at a temperature or with the fluid left for later,
    ''' or opens a model file.
    ''' </summary>
    Public Sub SetupPSIM()
        Dim UnitSystem As Integer
        Dim i As Integer

        If Not COMPDATA.GeneralPref.ShowStartUpWindow Then Exit Sub
        Dim Startup As New PSIMStartupForm

        If Startup.ShowDialog() <> DialogResult.OK Then
            Startup.Dispose()
            Exit Sub
        End If

        If Startup.FileToOpen = "None" Then
            If Startup.OPT_O1_UnitSystem_BothMetric.Checked Then
                UnitSystem = unitsystemEnum.unitsystemSI
            Else
                UnitSystem = unitsystemEnum.unitsystemEnglish
            End If
            COMPDATA.ParameterData.UnitSystem = UnitSystem
            COMPDATA.ParameterData.SIDefault = (UnitSystem = unitsystemEnum.unitsystemSI)
            For i = 0 To UBound(COMPDATA.ParameterData.PreferredUnits)
                COMPDATA.ParameterData.PreferredUnits(i) = GetDefaultUnits(i, UnitSystem)
            Next i

            If Startup.OPT_O1_Water.Checked Then
                COMPDATA.SystemData.Temperature = CSingle(Startup.TXT_O1_Temperature.Text, False, False)
                COMPDATA.SystemData.TemperatureUnits = Startup.CMB_O1_TemperatureUnits.Text
                ' The standard water's properties at that temperature, in the preferred units, as
                ' System Properties' OK keeps them.
                With COMPDATA.SystemData
                    CUSTOM.SetUpCustomFluidData(.ProjectFluid(1).FluidName, .ProjectFluid(1), 0, i)
                    Dim T As Single = ConvertTemperature(.Temperature, .TemperatureUnits, .ProjectFluid(1).TemperatureUnits)
                    .DensityUnits = COMPDATA.ParameterData.PreferredUnits(UnitTypeEnum.UnitType_Density)
                    .Density = .ProjectFluid(1).GetDensityValue(T, False) * Convert_To_lbm_ft3(.ProjectFluid(1).DensityUnits) * Convert_From_lbm_ft3(.DensityUnits)
                    .ViscosityUnits = COMPDATA.ParameterData.PreferredUnits(UnitTypeEnum.UnitType_Viscosity)
                    .Viscosity = .ProjectFluid(1).GetViscosityValue(T, False) * Convert_To_lbm_p_sec_ft(.ProjectFluid(1).ViscosityUnits) * Convert_From_lbm_p_sec_ft(.ViscosityUnits)
                    .VaporPressureUnits = COMPDATA.ParameterData.PreferredUnits(UnitTypeEnum.UnitType_Pressure)
                    .VaporPressure = ConvertPressure(.ProjectFluid(1).GetVaporPressureValue(T), .ProjectFluid(1).VaporPressureUnits, .VaporPressureUnits, -1)
                End With
                FORMMDI(2) = FLUID.IsFluidAllDefined()
            End If
        ElseIf Len(Startup.FileToOpen) > 0 Then
            ProjectPathName = Startup.FileToOpen
            ProjectName = GetFileNameOnly(ProjectPathName)
            Dialog.OpenNamedBuildFile()
        End If
        Startup.Dispose()
    End Sub

End Module
