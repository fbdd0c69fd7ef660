Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class SystemPropertiesForm_Fathom
    Inherits System.Windows.Forms.Form

#Region "Local Variables"
#End Region


#Region "Public Properties"

    Public WithEvents CMB_SlurryBulkModulusUnits As AFTComboBox
    Public WithEvents TXT_PureFluidBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents TXT_SlurryBulkModulus As System.Windows.Forms.TextBox
    Public WithEvents LBL_SlurryBulkModulus As System.Windows.Forms.Label
    Public WithEvents TXT_SlurryBulkModulusAdv As System.Windows.Forms.TextBox
    Public WithEvents BTN_SetAsDefault As System.Windows.Forms.Button
    Public WithEvents BTN_UserDefault As System.Windows.Forms.Button
#End Region

#Region "Local Properties"

    Public ReadOnly Property LocalRheologicalData() As CRawDataSet
        Get
            LocalRheologicalData = mvarLocalRheologicalData
        End Get
    End Property
#End Region


#Region "Functions and Procedures"
    ''' <summary>
    ''' Reports whether CurrentFluidObj differs from the saved project fluid at OldFluidIndex in
    ''' SaveSystemData. Checks run in order: name, then type, then mixture makeup. The first
    ''' difference found decides the result.
    ''' </summary>
    Private Function HasFluidChanged(ByVal OldFluidIndex As Integer) As Boolean
        ' In EXE_Mode a runtime error does not stop the function. Execution resumes at the next
        ' statement, so False set below can remain the result.
        If EXE_Mode Then On Error Resume Next

        HasFluidChanged = False

        With CurrentFluidObj
            'compare fluid name and type
            If .FluidName <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidName Then
                HasFluidChanged = True
            ElseIf .FluidType <> SaveSystemData.ProjectFluid(OldFluidIndex).FluidType Then
                HasFluidChanged = True
            ElseIf (.FluidType = eFluidType.Mixture And FLUID.IsMixtureDifferent(SaveSystemData.ProjectFluid(OldFluidIndex), CurrentFluidObj)) Then
                HasFluidChanged = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Index 5 switches the dialog to the Bayer liquor layout. Any other index restores the
    ''' standard layout. Index is only read, never assigned.
    ''' </summary>
    Private Sub AdjustBayerControls(ByRef Index As Integer)
        If EXE_Mode Then On Error Resume Next

        ' Each branch sets every Top and Visible value it relies on, so switching between them in
        ' either direction gives the same result.
        Select Case Index
            ' Only the tree's Height changes here. The tree's Top, the available fluids list, the
            ' Add button and the project fluids label keep the positions from the other branch or
            ' the designer.
            Case 5
                'project fluids treeview on top of add button and a buffer
                Me.TVW_ProjectFluids.Height = 22
                'place remove on top of add button
                Me.BTN_Remove.Top = 209
                'bring the Add to Databse button  on top Remove button
                Me.BTN_AddToDatabase.Top = 239
                ' If the tree keeps the Top of 243 set by the other branch, its bottom is 243 + 22
                ' = 265, leaving 7 pixels above this group box.
                Me.FRM_BayerLiquor.Top = 272
                Me.FRM_BayerLiquor.Visible = True
                'pressure controls
                Me.LBL_Pressure.Visible = False
                Me.TXT_Pressure.Visible = False
                Me.CMB_PressureUnits.Visible = False
                'temperature controls
                Me.LBL_Temperature.Top = 16 * 1 + 5
                Me.TXT_Temperature.Top = 16 * 1 + 5
                Me.CMB_TemperatureUnits.Top = 16 * 1 + 5
                'calculate button
                Me.BTN_Calculate.Top = 16 * 3 + 5
                'density controls
                Me.LBL_Density.Top = 16 * 5 + 9
                Me.TXT_Density.Top = 16 * 5 + 4
                Me.CMB_DensityUnits.Top = 16 * 5 + 4
                'viscosity controls
                Me.LBL_Viscosity.Top = 16 * 7 + 1
                Me.TXT_Viscosity.Top = 16 * 7 - 4
                Me.CMB_ViscosityUnits.Top = 16 * 7 - 4
                'vapor controls
                Me.LBL_VaporPressure.Top = 16 * 8 + 9
                Me.TXT_VaporPressure.Top = 16 * 8 + 4
                Me.CMB_VaporPressureUnits.Top = 16 * 8 + 4
                'specific heat
                Me.LBL_SpecificHeat.Visible = True
                Me.LBL_SpecificHeat.Top = 16 * 10 + 1
                Me.TXT_SpecificHeat.Visible = True
                Me.TXT_SpecificHeat.Top = 16 * 10 - 4
                Me.CMB_SpecificHeatUnits.Visible = True
                Me.CMB_SpecificHeatUnits.Top = 16 * 10 - 4
                'thermal conductivity
                Me.LBL_ThermalConductivity.Visible = True
                Me.LBL_ThermalConductivity.Top = 16 * 11 + 9
                Me.TXT_ThermalConductivity.Visible = True
                Me.TXT_ThermalConductivity.Top = 16 * 11 + 4
                Me.CMB_ThermalConductivityUnits.Visible = True
                Me.CMB_ThermalConductivityUnits.Top = 16 * 11 + 4
            Case Else
                'available fluids list on top of add button and a buffer
                Me.LVW_AvailableFluids.Height = 16 * 7 + 2
                'add along with database on top of available fluids 
                Me.BTN_Add.Top = 16 * 12 + 6
                'Place project Fluids on top of remove and a buffer
                Me.LBL_ProjectFluids.Top = 16 * 14 + 5
                'project fluids treeview on top of add button and a buffer
                Me.TVW_ProjectFluids.Top = 16 * 15 + 3
                'project fluids treeview on top of add button and a buffer
                Me.TVW_ProjectFluids.Height = 16 * 4 + 11
                'place remove on top of add button
                Me.BTN_Remove.Top = 16 * 15 + 2
                'bring the Add to Databse button  on top Remove button
                Me.BTN_AddToDatabase.Top = 16 * 18 + 10
                Me.FRM_BayerLiquor.Visible = False
                'pressure controls
                Me.LBL_Pressure.Visible = True
                Me.TXT_Pressure.Visible = True
                Me.CMB_PressureUnits.Visible = True
                'temperature controls
                Me.LBL_Temperature.Top = 16 * 3 + 1
                Me.TXT_Temperature.Top = 16 * 3 - 3
                Me.CMB_TemperatureUnits.Top = 16 * 3 - 3
                'calculate button
                Me.BTN_Calculate.Top = 16 * 5 + 10
                'density controls
                Me.LBL_Density.Top = 16 * 8 + 1
                Me.TXT_Density.Top = 16 * 8 - 4
                Me.CMB_DensityUnits.Top = 16 * 8 - 4
                'viscosity controls
                Me.LBL_Viscosity.Top = 16 * 9 + 9
                Me.TXT_Viscosity.Top = 16 * 9 + 4
                Me.CMB_ViscosityUnits.Top = 16 * 9 + 4
                'vapor controls
                Me.LBL_VaporPressure.Top = 16 * 11 + 1
                Me.TXT_VaporPressure.Top = 16 * 11 - 4
                Me.CMB_VaporPressureUnits.Top = 16 * 11 - 4
                'specific heat
                Me.LBL_SpecificHeat.Visible = False
                Me.TXT_SpecificHeat.Visible = False
                Me.CMB_SpecificHeatUnits.Visible = False
                'thermal conductivity
                Me.LBL_ThermalConductivity.Visible = False
                Me.TXT_ThermalConductivity.Visible = False
                Me.CMB_ThermalConductivityUnits.Visible = False
        End Select
    End Sub
#End Region

End Class
