' Opens the system-properties dialog for editing one pipe's fluid. It snapshots the project system
' data and resolves which project fluid the pipe uses, searching that snapshot. It then overwrites
' the global system data with the pipe's own fluid values and shows the form modally.
#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
#End Region

Partial Friend Class SystemPropertiesForm_Fathom
	Inherits System.Windows.Forms.Form
	
    'UPGRADE_WARNING: Arrays in structure SaveSystemData may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFFF-E12E5DBDFF53"'
	
    Sub ShowPipeFluid(ByRef FormPipeObj As CPipe)
        mvarFormUsageType = 2
        ' The snapshot must be taken before the pipe values below overwrite COMPDATA.SystemData,
        ' because the fluid lookups search this copy.
        SaveSystemData.CopyMeFrom(COMPDATA.SystemData)
        CurrentFluidObj = Nothing
        CurrentFluidObj = New CFluid
        LocalPipeObj = FormPipeObj
        InitializeSysPropsForm()
        ' Settling-slurry and Newtonian pipes reuse a stored FluidIndex and only search by name
        ' and type when it is 0. Other viscosity models always search again and store the result
        ' on the pipe.
        If IsSettlingSlurryMode() Then
            PipeFluidObjectIndex = LocalPipeObj.FluidIndex
            If PipeFluidObjectIndex = 0 Then
                PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0)
                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
            End If
        ElseIf LocalPipeObj.ViscosityData.ViscosityModel = ViscosityModelEnum.Newtonian_Viscosity_Model Then
            PipeFluidObjectIndex = LocalPipeObj.FluidIndex
            If PipeFluidObjectIndex = 0 Then
                PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0)
                LocalPipeObj.FluidIndex = PipeFluidObjectIndex
            End If
        Else
            PipeFluidObjectIndex = FindProjectFluidIndex(SaveSystemData, LocalPipeObj.FluidName, LocalPipeObj.FluidType, 0)
            LocalPipeObj.FluidIndex = PipeFluidObjectIndex
        End If
        ' An index above 1 shares the project fluid object directly. Otherwise index 1 is used and
        ' its data is copied into the fresh CFluid, so a lookup returning 0 falls back to the
        ' first project fluid.
        If PipeFluidObjectIndex > 1 Then
            CurrentFluidObj = COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex)
        Else
            PipeFluidObjectIndex = 1
            CurrentFluidObj.CopyMeFromFluidData(COMPDATA.SystemData.ProjectFluid(PipeFluidObjectIndex), False, False)
        End If


        ' The pipe's own fluid state replaces the system-level values before Load_SystemData runs.
        COMPDATA.SystemData.Temperature = LocalPipeObj.FluidTemperature
        COMPDATA.SystemData.TemperatureUnits = LocalPipeObj.FluidTemperatureUnits
        COMPDATA.SystemData.Pressure = LocalPipeObj.FluidPressure
        COMPDATA.SystemData.PressureUnits = LocalPipeObj.FluidPressureUnits
        COMPDATA.SystemData.Density = LocalPipeObj.FluidDensity
        COMPDATA.SystemData.DensityUnits = LocalPipeObj.FluidDensityUnits
        COMPDATA.SystemData.Viscosity = LocalPipeObj.FluidViscosity
        COMPDATA.SystemData.ViscosityUnits = LocalPipeObj.FluidViscosityUnits
        COMPDATA.SystemData.BulkModulus = LocalPipeObj.FluidBulkModulus
        COMPDATA.SystemData.BulkModulusUnits = LocalPipeObj.FluidBulkModulusUnits
        COMPDATA.SystemData.VaporPressure = LocalPipeObj.FluidVaporPressure
        COMPDATA.SystemData.VaporPressureUnits = LocalPipeObj.FluidVaporPressureUnits
        COMPDATA.SystemData.ViscosityData.CopyMeFrom(LocalPipeObj.ViscosityData)


        PIC_ButtonImage.Visible = False
        BTN_SameAsParent.Visible = False
        BTN_EditSolidDB.Visible = False
        SSTab_SystemData.TabVisible = False
        Text = "Pipe Fluid Properties"
        LBL_ProjectFluids.Text = "Fluid in &Current Pipe"
        FRM_Constant.Height = 210

        ' In settling slurry mode the basic/advanced slurry choice is locked.
        If WORKMOD.SlurryMode = slurrymodeEnum.slurrymodeSettling Then
            OPT_SlurryType_Basic.Enabled = False
            OPT_SlurryType_Advanced.Enabled = False
        End If
        Load_SystemData()
        ' The dialog is modal, so this call returns only after the dialog closes.
        Me.ShowDialog()

    End Sub

	
End Class
